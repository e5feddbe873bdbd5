' Stand-in for the AudioMixer library (Windows sound-card mixers). It lists the machine's sound
' devices from ALSA's /proc/asound/pcm ("card-device: id : name : playback n : capture n");
' a machine with no sound card lists none.
Namespace Global.AudioMixer
    Public Class MixerDetail
        Public Property DeviceId As Integer
        Public Property MixerName As String
    End Class

    Public Class MixerList
        Public ReadOnly Devices As New List(Of MixerDetail)
    End Class

    Public Class Mixers
        Public ReadOnly Recording As New MixerList
        Public ReadOnly Playback As New MixerList

        Public Sub New()
            Const pcm As String = "/proc/asound/pcm"
            If Not IO.File.Exists(pcm) Then Return
            For Each line As String In IO.File.ReadAllLines(pcm)
                Dim parts = line.Split(":"c)
                If parts.Length < 3 Then Continue For
                Dim name = parts(2).Trim()
                If line.Contains("capture") Then Recording.Devices.Add(New MixerDetail With {.DeviceId = Recording.Devices.Count, .MixerName = name})
                If line.Contains("playback") Then Playback.Devices.Add(New MixerDetail With {.DeviceId = Playback.Devices.Count, .MixerName = name})
            Next
        End Sub
    End Class
End Namespace
