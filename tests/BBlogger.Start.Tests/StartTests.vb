Imports System.Windows.Forms
Imports Xunit

Public Class StartTests
    <Fact>
    Public Sub Probe()
        Console.WriteLine("SP=" & Application.StartupPath & " EP=" & Application.ExecutablePath & " CD=" & Environment.CurrentDirectory & " BD=" & AppDomain.CurrentDomain.BaseDirectory)
    End Sub
End Class
