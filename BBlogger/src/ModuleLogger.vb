''' <summary>
''' The program's error log: each line goes with its time to BBlogger.log in the program folder.
''' </summary>
Public Module Log
    Public Sub WriteToLog(ByVal text As String)
        Try
            IO.File.AppendAllText(IO.Path.Combine(Application.StartupPath, "BBlogger.log"), Now.ToString("s") & " " & text & vbCrLf)
        Catch ex As Exception
        End Try
    End Sub
End Module
