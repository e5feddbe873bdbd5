' Two data holders: one collects integer ids through AddQso, and the other pairs a socket with a
' byte buffer and a text builder.
Imports System.Net.Sockets


Public Class ClassFogliQso

    Public IdQso As List(Of Integer)

    Public Sub New()
        IdQso = New List(Of Integer)
    End Sub

    Public Sub AddQso(ParIdqso As Integer)

        IdQso.Add(ParIdqso)

    End Sub

End Class
Public Class ClassIpStateObject
     Public BufferSize As Integer = 1024
        Public workSocket As Socket = Nothing
     ''' <summary>
     ''' In VB the size given is the upper bound, so 1024 yields 1025 bytes.
     ''' </summary>
     Public buffer(BufferSize) As Byte
     Public data As New Text.StringBuilder
    End Class
