' Exports the QSOs listed in the award details as an ADIF file at a user-chosen path and, when the
' mail settings are complete, offers to email that file to the given address.
Imports System.Windows.Forms

Imports System.Net.Mail

Imports MailKit.Net.Smtp
Imports MailKit
Imports MailKit.Search
Imports MailKit.Net.Pop3
Imports MimeKit

Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form


    Private Sub CreaAdifRichiestaCredito(eMAILaddress As String)
        Try
            Dim sFD As New SaveFileDialog
            Dim Nomefilecrediti As String = ""
            Dim filename As String = ""
            Dim mylistHam As New ArrayList
            ' DAI gets a per-callsign file name with an SWL or H suffix, depending on the log
            ' type, while other awards use the award name plus .adi.
            If MyAward = ClassAward.tipoAward.DAI Then
                If VistaLogOM.TIPOLOG = ClassBBlogger.TipoLOG.SWL Then
                    Nomefilecrediti = VistaLogOM.MYCALL & "_DAISWL.adi"
                Else
                    Nomefilecrediti = VistaLogOM.MYCALL & "_DAIH.adi"
                End If
            Else
                Nomefilecrediti = MyAward.ToString & ".adi"
            End If
            sFD.InitialDirectory = Application.StartupPath & "\FilesLog"

            sFD.FileName = Nomefilecrediti
            sFD.Filter = "File ADIF Log (*.adi)|*.adi"
            If sFD.ShowDialog(Me) = DialogResult.OK Then
                For p As Integer = 0 To ListDetails.Items.Count - 1
                    ' Val turns each item's Tag into a number and gives 0 for a missing or
                    ' non-numeric tag.
                    mylistHam.Add(Val(ListDetails.Items(p).Tag))
                Next
                'Esportazione dei QSO in formato ADIF
                filename = BBL.ExportAwardLogAdif(mylistHam, MyAward, False, "")
                ' The export returns the ADIF text itself, not a path, so an empty result leaves
                ' no file written and no mail offered.
                If filename = "" Then Exit Sub
                System.IO.File.WriteAllText(sFD.FileName, filename)
                ' Sending needs all four values non-empty, and only a Yes answer sends; No or
                ' Cancel keeps just the saved file.
                If (eMAILaddress <> "") AndAlso (VistaLogOM.MyEMAIL_Address <> "") And
                (VistaLogOM.MyEMAIL_SMTP <> "") And
                (VistaLogOM.MyEMAIL_PW <> "") Then
                    If MsgBox(BBL.GetResource("String194").Replace("XXX", MyAward.ToString), MsgBoxStyle.YesNoCancel) = MsgBoxResult.Yes Then Call BBlogger.ClassWeb.Invia_Mail(eMAILaddress, sFD.FileName)
                End If
            End If
        Catch ex As Exception
            ' Errors from the export, the file write or the mail step end up here as a critical
            ' message box.
            MsgBox(ex.Message, MsgBoxStyle.Critical)

        End Try
    End Sub


End Class
