Public Class UCSATName

    Dim filePath As String
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Dim newText As String = ""

        If Not String.IsNullOrEmpty(filePath) Then


            Try
                OrdinaESalva()
                Me.Close()
            Catch ex As Exception
                MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Else
            System.IO.File.WriteAllText(filePath, newText)
            Me.Close()
        End If

    End Sub

    Private Sub UCSATName_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        filePath = Application.StartupPath & "\Satlist.txt"

        If System.IO.File.Exists(filePath) Then
            TextBox1.Text = System.IO.File.ReadAllText(filePath)
            TextBox1.SelectionStart = 0
            TextBox1.SelectionLength = 0
        End If

    End Sub

    Private Sub OrdinaESalva()
        ' Any failure is passed to the caller, so the window stays open when the file cannot be written.
        Try
            ' Leggi il contenuto della TextBox
            Dim lines() As String = TextBox1.Text.Split(New String() {Environment.NewLine}, StringSplitOptions.None)

            ' Filtra le linee vuote e ordinale
            Dim sortedLines() As String = lines.Where(Function(line) Not String.IsNullOrWhiteSpace(line)).ToArray()
            ' Blank and whitespace-only lines were dropped above, so the saved file holds only
            ' names, sorted by culture-aware string comparison.
            Array.Sort(sortedLines)

            ' Scrivi le linee ordinate nel file (sovrascrivendo il contenuto precedente)
            IO.File.WriteAllLines(filePath, sortedLines)


        Catch ex As Exception
            ' Gestisci eventuali eccezioni
            Throw
        End Try
    End Sub

End Class
