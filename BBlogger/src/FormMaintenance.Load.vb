' Fills the maintenance settings form from the INI file and the shared BBL settings object, and
' writes the user's choices back. The Load handler sets the controls first. Several of its
' assignments raise the CheckedChanged handlers further down, so the callbook checkboxes and the
' no-callbook option keep each other consistent, and the document-type options write to the INI as
' soon as they are set. BtnOK_Click turns the three callbook checkboxes into one TipoCallbook
' value and saves it with the paths. It then opens the matching callbook sources and stores the
' online lookup choices before closing the form. The path buttons and the power button work on
' their own, updating either a text box or the INI.
Option Strict Off
Option Explicit On

Imports System.IO
Imports BBlogger.ClassBBlogger

Partial Public Class FormMaintenance
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs once when the form opens. It reads each setting from the INI or from BBL, and for a few
    ''' keys falls back to a fixed default when the stored value is blank.
    ''' </summary>
    Private Sub FormMaintenance_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' PortaIngresso is reused below as the parsed format index for the three UDP slots, and
        ' appoggio holds each raw INI string before it is checked.
        Dim PortaIngresso As Integer
        Dim appoggio As String

        LoadLanguage()

        '' Callbook
        TextRac.Text = LeggeFileIniBBLogger("MainConfiguration", "RacPath")
        TextLogvrr.Text = LeggeFileIniBBLogger("MainConfiguration", "DBFPath")
        '' nuovo radamato
        TextRadamato.Text = LeggeFileIniBBLogger("MainConfiguration", "RadamatoPath")

        ' The SWL check button is shown only when the current log type is SWL and hidden for every
        ' other type.
        If VistaLogOM.TIPOLOG = TipoLOG.SWL Then BtnCheckSwl.Visible = True Else BtnCheckSwl.Visible = False

        ' Everything is cleared first so that only the Select below decides what is checked. Each
        ' checkbox set to True raises its handler, which unchecks OptNoCallbook, so the option
        ' ends up checked only through Case Else.
        CheckRAC.Checked = False
        CheckDBF.Checked = False
        '' nuovo radamato
        CheckRADAMATO.Checked = False
        OptNoCallbook.Checked = False

        ' Each combined value checks every source in its name. For example, RAC_DBF checks RAC and
        ' DBF and leaves RADAMATO cleared. A value matching no case, NOCALLBOOK included, selects
        ' the no-callbook option.
        Select Case BBL.OptCallbook
            Case TipoCallbook.RAC
                CheckRAC.Checked = True
            Case TipoCallbook.DBF
                CheckDBF.Checked = True
            '' nuovo radamato
            Case TipoCallbook.RADAMATO
                CheckRADAMATO.Checked = True

            Case TipoCallbook.RAC_RADAMATO_DBF
                CheckRAC.Checked = True
                CheckDBF.Checked = True
                CheckRADAMATO.Checked = True
            Case TipoCallbook.RAC_RADAMATO
                CheckRAC.Checked = True
                CheckRADAMATO.Checked = True
            Case TipoCallbook.RAC_DBF
                CheckRAC.Checked = True
                CheckDBF.Checked = True
            Case TipoCallbook.RADAMATO_DBF
                CheckDBF.Checked = True
                CheckRADAMATO.Checked = True
                OptNoCallbook.Checked = False
            Case Else
                ' Setting this raises OptNoCallbook_CheckedChanged, which enables the HamQTH
                ' checkbox and enables the QRZ checkbox only if QRZ credentials are stored.
                OptNoCallbook.Checked = True
        End Select

        '' Premi
        With ComboAw.Items
            .Add("ASC AWARD")
            .Add("CANADAWARD")
            .Add("C19D")
            .Add("CCA")
            .Add("CCC")
            .Add("CDM")
            .Add("CZECH COUNTIES")
            .Add("DAI -> DAIN REFERENCE")
            .Add("DCI -> DCIN REFERENCE")
            .Add("DDFM/DPF")
            .Add("VINTAGE COUNTRIES 1937")
            .Add("EUCC")
            .Add("EURA")
            .Add("LIGHTHOUSE -> WAIL")
            .Add("NORWAY WALA/WANCA")
            .Add("POLSKA/SP_POWIAT/PGA")
            .Add("QTH > DCI")
            .Add("RAAG GREECE")
            .Add("ROMANIAN COUNTIES")
            .Add("RUSSIA/RDA")
            .Add("SLOVAKIA DISTRICTS")
            .Add("SONDER DOK")
            .Add("SWEDEN WASA/SCA")
            .Add("SWISS H26")
            .Add("TPEA")
            .Add("TRA")
            .Add("TURKISH DISTRICTS")
            .Add("WABP")
            .Add("WACE")
            .Add("WAHUC")
            .Add("WAIP")
            .Add("WABRA")
            .Add("WAS/USA CA")
            .Add("WAU")
            .Add("MIA>IOCA>IIA>DIE>DIFM")
            .Add("COMMENT -> DCI/DAI/DMI/WAIP/IIA/DLI")
            .Add("COMMENT -> IOTA")
            .Add("COMMENT -> WWFF")
            .Add("LOCAL CASTLE AWARD > WCA") ' 05-26-2021
            .Add("ZIPCODE -> LDK") ' 03/04/2021
        End With

        ' Starts on the first award entry so the combo always has a selection.
        ComboAw.SelectedIndex = 0

        '' Ricevi documenti in OpenOffice.org
        '' Ricevi documenti in MS-Office
        If BBL.OfficeDocuments = True Then
            OptOffice.Enabled = True
            ' Checking the option here raises OptOffice_CheckedChanged, which assigns
            ' BBL.OptDocuments again and writes DocumentsType "0" to the INI.
            If BBL.OptDocuments = ClassBBlogger.DOCUMENTI.MS Then OptOffice.Checked = True
        Else
            OptOffice.Enabled = False
            OptOffice.Checked = False
        End If

        If BBL.OpenOfficeDocuments = True Then
            OptOpenOffice.Enabled = True
            ' Likewise this raises OptOpenOffice_CheckedChanged, which writes DocumentsType "1".
            If BBL.OptDocuments = ClassBBlogger.DOCUMENTI.OOP Then OptOpenOffice.Checked = True
        Else
            OptOpenOffice.Enabled = False
            OptOpenOffice.Checked = False
        End If

        ' When neither option ended up checked, DocumentsType is stored as "2". This happens when
        ' both are disabled, or when the stored choice belongs to an option that is disabled.
        If OptOpenOffice.Checked = False And OptOffice.Checked = False Then ScriviFileIniBBlogger("MainConfiguration", "DocumentsType", "2")

        ' Each power default is read twice: once to test for blank and once to convert with CDbl.
        ' A missing key leaves the control at its designer value. BtnDefPwr_Click writes these
        ' keys.
        If LeggeFileIniBBLogger("MainConfiguration", "DefaultPwrPhone") <> "" Then PwrPhone.Value = CDbl(LeggeFileIniBBLogger("MainConfiguration", "DefaultPwrPhone"))
        If LeggeFileIniBBLogger("MainConfiguration", "DefaultPwrDigi") <> "" Then PwrDigi.Value = CDbl(LeggeFileIniBBLogger("MainConfiguration", "DefaultPwrDigi"))
        If LeggeFileIniBBLogger("MainConfiguration", "DefaultPwrCW") <> "" Then PwrCw.Value = CDbl(LeggeFileIniBBLogger("MainConfiguration", "DefaultPwrCW"))
        If LeggeFileIniBBLogger("MainConfiguration", "DefaultPwrRTTY") <> "" Then PwrRtty.Value = CDbl(LeggeFileIniBBLogger("MainConfiguration", "DefaultPwrRTTY"))

        CheckNoqslCBM.Checked = BBL.noQslSomeCBM

        CmbDefQslS.Text = BBL.QslsDefault

        CheckAutoComplete.Checked = BBL.autoCompleteqso

        ' UsaCallbookQth is a shared flag. BtnOK_Click copies this checkbox back into it and saves
        ' it as OptionLogQth.
        CheckLogQTH.Checked = UsaCallbookQth

        '' lingue
        Dim MyList() As String = [Enum].GetNames(GetType(Lingua))
        Dim MemberName As String
        For Each MemberName In MyList
            CmbLanguage.Items.Add(MemberName)
        Next
        CmbLanguage.Text = BBL.MyLanguage.ToString

        ' Exactly one of the two edit-QSO options ends up checked, according to BBL.OptEditQsoF4.
        If BBL.OptEditQsoF4 Then
            OptEditQsoF4.Checked = True
            OptEditQsoDblClic.Checked = False
        Else
            OptEditQsoF4.Checked = False
            OptEditQsoDblClic.Checked = True
        End If

        OptLotwCfm.Checked = BBL.usaMarkerLotw

        OpzioniCalendariDxcc()
        OpzioniCalendari()

        'OPZIONI UDP

        txtIP1.Text = LeggeFileIniBBLogger("QSOUDP", "IP1")
        ' Only the first UDP slot gets a default address and port. Slots 2 and 3 stay blank when
        ' their keys are empty.
        If String.IsNullOrWhiteSpace(txtIP1.Text) Then txtIP1.Text = "127.0.0.1"
        txtIP2.Text = LeggeFileIniBBLogger("QSOUDP", "IP2")
        txtIP3.Text = LeggeFileIniBBLogger("QSOUDP", "IP3")

        txtPorta1.Text = LeggeFileIniBBLogger("QSOUDP", "Port1")
        If String.IsNullOrWhiteSpace(txtPorta1.Text) Then txtPorta1.Text = "12060"
        txtPorta2.Text = LeggeFileIniBBLogger("QSOUDP", "Port2")
        txtPorta3.Text = LeggeFileIniBBLogger("QSOUDP", "Port3")

        ' If parsing fails, TryParse sets the result to 0, and negative numbers are raised to 0.
        ' For example, "abc" gives index 0, "-2" gives 0 and "1" gives 1.
        PortaIngresso = 0
        appoggio = LeggeFileIniBBLogger("QSOUDP", "Format1")
        If String.IsNullOrWhiteSpace(appoggio) Then appoggio = "0"
        Integer.TryParse(appoggio, PortaIngresso)
        If PortaIngresso < 0 Then PortaIngresso = 0
        cmbFormato1.SelectedIndex = PortaIngresso

        appoggio = LeggeFileIniBBLogger("QSOUDP", "Format2")
        If String.IsNullOrWhiteSpace(appoggio) Then appoggio = "0"
        ' PortaIngresso is overwritten by each TryParse, so no value carries over from the
        ' previous slot.
        Integer.TryParse(appoggio, PortaIngresso)
        If PortaIngresso < 0 Then PortaIngresso = 0
        cmbFormato2.SelectedIndex = PortaIngresso


        appoggio = LeggeFileIniBBLogger("QSOUDP", "Format3")
        If String.IsNullOrWhiteSpace(appoggio) Then appoggio = "0"
        Integer.TryParse(appoggio, PortaIngresso)
        If PortaIngresso < 0 Then PortaIngresso = 0
        cmbFormato3.SelectedIndex = PortaIngresso

        txtNote1.Text = LeggeFileIniBBLogger("QSOUDP", "Note1")
        txtNote2.Text = LeggeFileIniBBLogger("QSOUDP", "Note2")
        txtNote3.Text = LeggeFileIniBBLogger("QSOUDP", "Note3")

        ' ROTORE
        appoggio = LeggeFileIniBBLogger("Rotator", "Port")
        ' This uses IsNullOrEmpty, unlike the UDP keys, so a value of only spaces is kept as it is
        ' rather than replaced by "12000".
        If String.IsNullOrEmpty(appoggio) Then appoggio = "12000"
        txtRtrUDP.Text = appoggio

        appoggio = LeggeFileIniBBLogger("Rotator", "IP")
        If String.IsNullOrEmpty(appoggio) Then appoggio = "127.0.0.1"
        txtRtrIP.Text = appoggio

        ' CONTROLLO AUTOMATICO AGGIORNAMENTI
        appoggio = LeggeFileIniBBLogger("CheckUpdateVersion", "Interval")
        ' A blank update interval shows as "30".
        If String.IsNullOrWhiteSpace(appoggio) Then appoggio = "30"
        txtUpdateIntervallo.Text = appoggio

    End Sub
    ''' <summary>
    ''' Enables all three note boxes, then disables those whose format combo is at index 1. For
    ''' example, if cmbFormato2 is at index 1 and the others at 0, only txtNote2 is disabled.
    ''' </summary>
    Private Sub SettaNoteUDP()

        txtNote1.Enabled = True
        txtNote2.Enabled = True
        txtNote3.Enabled = True

        If cmbFormato1.SelectedIndex = 1 Then txtNote1.Enabled = False
        If cmbFormato2.SelectedIndex = 1 Then txtNote2.Enabled = False
        If cmbFormato3.SelectedIndex = 1 Then txtNote3.Enabled = False

    End Sub


    Private Sub OptOffice_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptOffice.CheckedChanged
        ' Only a checked option updates BBL.OptDocuments, but the INI write runs on every change
        ' of this option.
        If OptOffice.Checked Then BBL.OptDocuments = ClassBBlogger.DOCUMENTI.MS
        ScriviFileIniBBlogger("MainConfiguration", "DocumentsType", "0")
    End Sub

    Private Sub OptOpenOffice_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptOpenOffice.CheckedChanged
        ' Same pattern as the other option, storing "1" as the document type.
        If OptOpenOffice.Checked Then BBL.OptDocuments = ClassBBlogger.DOCUMENTI.OOP
        ScriviFileIniBBlogger("MainConfiguration", "DocumentsType", "1")
    End Sub


    ''' <summary>
    ''' The order matters. The callbook value is derived and saved first, the callbook sources are
    ''' opened from that value, and then the lookup flags are copied and saved before the form
    ''' closes.
    ''' </summary>
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click

        '' CALLBOOK
        '' ==========================================================================================================================================================================

        '' opzioni CALLBOOK
        If CheckRAC.Checked = False And CheckDBF.Checked = False And CheckRADAMATO.Checked = False Then
            ' Checking the option here raises its handler, which clears the three checkboxes that
            ' are already clear and enables the online lookup checkboxes.
            OptNoCallbook.Checked = True
            BBL.OptCallbook = TipoCallbook.NOCALLBOOK
        End If

        ' Each of the eight combinations of the three checkboxes matches at most one of these
        ' tests. For example, RAC and RADAMATO checked with DBF clear gives RAC_RADAMATO.
        If CheckRAC.Checked = False And CheckDBF.Checked = False And CheckRADAMATO.Checked = True Then
            BBL.OptCallbook = TipoCallbook.RADAMATO
        End If

        If CheckRAC.Checked = False And CheckDBF.Checked = True And CheckRADAMATO.Checked = False Then
            BBL.OptCallbook = TipoCallbook.DBF
        End If

        If CheckRAC.Checked = True And CheckDBF.Checked = False And CheckRADAMATO.Checked = False Then
            BBL.OptCallbook = TipoCallbook.RAC
        End If

        If CheckRAC.Checked = False And CheckDBF.Checked = True And CheckRADAMATO.Checked = True Then
            BBL.OptCallbook = TipoCallbook.RADAMATO_DBF
        End If

        If CheckRAC.Checked = True And CheckDBF.Checked = False And CheckRADAMATO.Checked = True Then
            BBL.OptCallbook = TipoCallbook.RAC_RADAMATO
        End If

        If CheckRAC.Checked = True And CheckDBF.Checked = True And CheckRADAMATO.Checked = True Then
            BBL.OptCallbook = TipoCallbook.RAC_RADAMATO_DBF
        End If

        If CheckRAC.Checked = True And CheckDBF.Checked = True And CheckRADAMATO.Checked = False Then
            BBL.OptCallbook = TipoCallbook.RAC_DBF
        End If

        ' Applied last so that a checked no-callbook option always wins, even though the checkbox
        ' handlers normally keep it and the checkboxes from being set together.
        If OptNoCallbook.Checked = True Then
            BBL.OptCallbook = TipoCallbook.NOCALLBOOK 'SOLO PER DX CLUSTER
        End If


        ' The callbook choice is stored as the numeric value of the enum, followed by the three
        ' paths taken from the text boxes.
        ScriviFileIniBBlogger("MainConfiguration", "Callbook", Val(BBL.OptCallbook))
        ScriviFileIniBBlogger("MainConfiguration", "DBFPath", TextLogvrr.Text)
        ScriviFileIniBBlogger("MainConfiguration", "RacPath", TextRac.Text)
        ScriviFileIniBBlogger("MainConfiguration", "RadamatoPath", TextRadamato.Text)

        ''salva lingua
        ScriviFileIniBBlogger("MainConfiguration", "Language", BBL.MyLanguage)
        ''apri callbook
        Select Case BBL.OptCallbook
            ' Only DBF and RADAMATO have open calls here. RAC alone, NOCALLBOOK and the other
            ' unlisted values open nothing, and RAC_DBF opens only the world file.
            Case TipoCallbook.DBF
                BBL.Open_CALLBOOK_WORLD()
            Case TipoCallbook.RAC_DBF
                BBL.Open_CALLBOOK_WORLD()
                'nuovo radamato
            Case TipoCallbook.RADAMATO
                BBL.Open_CALLBOOK_RADAMATO()
            Case TipoCallbook.RAC_RADAMATO
                BBL.Open_CALLBOOK_RADAMATO()
            Case TipoCallbook.RAC_RADAMATO_DBF
                BBL.Open_CALLBOOK_RADAMATO()
                BBL.Open_CALLBOOK_WORLD()
            Case TipoCallbook.RADAMATO_DBF
                BBL.Open_CALLBOOK_RADAMATO()
                BBL.Open_CALLBOOK_WORLD()
        End Select

        'luogolog
        UsaCallbookQth = CheckLogQTH.Checked

        ' These flags are taken from the checkboxes even when the checkboxes are disabled, so a
        ' QRZ checkbox that was cleared for missing credentials stores False.
        UsaQRZ = ChecKQRZ.Checked
        UsaHamQth = CheckHAMQTH.Checked

        ' Each boolean is stored as "1" or "0".
        ScriviFileIniBBlogger("MainConfiguration", "OptionQrz", IIf(UsaQRZ, "1", "0"))
        ScriviFileIniBBlogger("MainConfiguration", "OptionHamQth", IIf(UsaHamQth, "1", "0"))
        ScriviFileIniBBlogger("MainConfiguration", "OptionLogQth", IIf(UsaCallbookQth, "1", "0"))

        Me.Close()

    End Sub

    Private Sub Btnfont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btnfont.Click

        Dim Myfont As ModuleGlobal.MyChar

        ' ChangeFont returns a structure whose Carattere field is the chosen font. Only the font
        ' name is written to the INI, so size and style are not persisted here.
        Myfont = ChangeFont(BBL.MyFont, Color.Black, False)
        BBL.MyFont = Myfont.Carattere
        ScriviFileIniBBlogger("MainConfiguration", "PreferredFont", Myfont.Carattere.Name)

    End Sub

    Private Sub BtnPathRac_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPathRac.Click
        Dim dlgOpen As OpenFileDialog = New OpenFileDialog
        Dim Selected As String = String.Empty

        ' Selected is seeded with the current path, so cancelling the dialog writes the same text
        ' back and leaves the field unchanged.
        Selected = TextRac.Text

        If File.Exists(Selected) Then
            dlgOpen.InitialDirectory = Path.GetDirectoryName(Selected)
        Else
            ' If the current path does not point to an existing file, browsing starts at the root
            ' of drive C.
            dlgOpen.InitialDirectory = "c:\"
        End If

        ' The filter accepts only a file named callbook.exe.
        dlgOpen.Filter = "File RAC (callbook.exe)|callbook.exe"

        If dlgOpen.ShowDialog(Me) = DialogResult.OK Then Selected = dlgOpen.FileName

        If Selected <> "" Then
            TextRac.Text = Selected
        End If
    End Sub

    Private Sub BtnPathLogvrr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPathLogvrr.Click
        Dim dlgOpen As OpenFileDialog = New OpenFileDialog
        Dim Selected As String = String.Empty

        Selected = TextLogvrr.Text

        If File.Exists(Selected) Then
            dlgOpen.InitialDirectory = Path.GetDirectoryName(Selected)
        Else
            dlgOpen.InitialDirectory = "c:\"
        End If

        ' Any .dbf file can be chosen here.
        dlgOpen.Filter = "File WORLD.dbf(N0CALL)|*.dbf"

        If dlgOpen.ShowDialog(Me) = DialogResult.OK Then Selected = dlgOpen.FileName

        If Selected <> "" Then
            TextLogvrr.Text = Selected
        End If

    End Sub
    'nuovo radamato
    Private Sub BtnPathRadamato_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPathRadamato.Click
        Dim dlgOpen As OpenFileDialog = New OpenFileDialog
        Dim Selected As String = String.Empty

        Selected = TextRadamato.Text

        If File.Exists(Selected) Then
            dlgOpen.InitialDirectory = Path.GetDirectoryName(Selected)
        Else
            dlgOpen.InitialDirectory = "c:\"
        End If

        ' The filter accepts only a file named radamato_cfr.mdb.
        dlgOpen.Filter = "File RADAMATO (radamato_cfr)|radamato_cfr.mdb"

        If dlgOpen.ShowDialog(Me) = DialogResult.OK Then Selected = dlgOpen.FileName

        If Selected <> "" Then
            TextRadamato.Text = Selected
        End If

    End Sub


    Private Sub OptNoCallbook_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptNoCallbook.CheckedChanged
        ' Acts only when the option becomes checked. Unchecking it does not disable the lookup
        ' checkboxes again.
        If OptNoCallbook.Checked = True Then
            CheckHAMQTH.Enabled = True
            ' Setting these Checked values can raise the QRZ and HamQTH handlers, which keep at
            ' most one of the two lookups checked.
            CheckHAMQTH.Checked = UsaHamQth
            CheckDBF.Checked = False
            CheckRAC.Checked = False
            CheckRADAMATO.Checked = False

            Dim user As String = LeggeFileIniBBLogger("QRZ.COM", "UserQRZ")
            Dim password As String = LeggeFileIniBBLogger("QRZ.COM", "PasswordQRZ")

            ' QRZ can be enabled only when both a user name and a password are stored. Otherwise
            ' the checkbox and the shared UsaQRZ flag are both forced off.
            If user <> "" And password <> "" Then
                ChecKQRZ.Enabled = True
                ChecKQRZ.Checked = UsaQRZ
            Else
                ChecKQRZ.Enabled = False
                ChecKQRZ.Checked = False
                UsaQRZ = False

            End If

        End If

    End Sub

    Private Sub CheckRAC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckRAC.CheckedChanged
        ' Checking any callbook source clears the no-callbook option, so the two never stay
        ' selected together. Unchecking a source leaves the option alone, which is why BtnOK_Click
        ' also covers the case where nothing is checked.
        If CheckRAC.Checked Then OptNoCallbook.Checked = False
    End Sub
    Private Sub CheckDBF_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckDBF.CheckedChanged
        If CheckDBF.Checked = True Then OptNoCallbook.Checked = False
    End Sub
    'nuovo radamato
    Private Sub CheckRADAMATO_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckRADAMATO.CheckedChanged
        If CheckRADAMATO.Checked = True Then OptNoCallbook.Checked = False
    End Sub

    Private Sub BtnDefPwr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDefPwr.Click

        ' The control values are written as they are and read back at load through CDbl. Nothing
        ' is written until this button is pressed.
        ScriviFileIniBBlogger("MainConfiguration", "DefaultPwrPhone", PwrPhone.Value)
        ScriviFileIniBBlogger("MainConfiguration", "DefaultPwrDigi", PwrDigi.Value)
        ScriviFileIniBBlogger("MainConfiguration", "DefaultPwrCW", PwrCw.Value)
        ScriviFileIniBBlogger("MainConfiguration", "DefaultPwrRTTY", PwrRtty.Value)

    End Sub


    Private Sub ChecKQRZ_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChecKQRZ.CheckedChanged
        ' This handler and the HamQTH one below make the two online lookups mutually exclusive:
        ' checking one clears the other.
        If ChecKQRZ.Checked Then
            CheckHAMQTH.Checked = False
        End If
    End Sub

    Private Sub CheckHAMQTH_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckHAMQTH.CheckedChanged
        If CheckHAMQTH.Checked Then
            ChecKQRZ.Checked = False
        End If
    End Sub

End Class
