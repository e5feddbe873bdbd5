''' <summary>The world map of the entities worked in the open log.</summary>
Public Class FormMap
    Inherits Form

    Private ReadOnly Mappa As New BBMaps.UCMap(BBMaps.UCMap.tipoAward.All_World) With {.Dock = DockStyle.Fill}

    Public Sub New()
        Text = "HAM Maps"
        ClientSize = New Size(800, 500)
        Controls.Add(Mappa)
    End Sub

    Private Sub FormMap_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim worked As New ArrayList
        Try
            ' The query returns distinct dxcc and log name pairs across every log, so rows are
            ' filtered here to keep only entities from the open log.
            For Each r As DataRow In BBL.GetDataForStoricQSO("select distinct dxcc, logname from mylog").Rows
                If r(1).ToString = VistaLogOM.LOGNAME Then worked.Add(r(0).ToString)
            Next
        Catch ex As Exception
        End Try
        ' Errors are swallowed above, so the map still loads with whatever was collected, possibly
        ' an empty list.
        Mappa.LoadMaps(worked)
    End Sub
End Class
