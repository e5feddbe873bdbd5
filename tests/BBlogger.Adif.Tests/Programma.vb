Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports BBlogger

''' <summary>
''' A copy of the program's folder after a first run through the program's own windows: the
''' operator IK0TST (FormOM) and the log MAINLOG (FormLog). Message boxes are answered Yes / OK, their texts kept in Testi.
''' </summary>
Public NotInheritable Class Programma
    Inherits CartellaProgramma

    Private Shared ReadOnly Globale As Type = GetType(FormBase).Assembly.GetType("BBlogger.ModuleGlobal")
    Private ReadOnly risponditore As New Timer With {.Interval = 100}
    Public ReadOnly Testi As New List(Of String)

    Public Sub New()
        AddHandler risponditore.Tick, AddressOf Rispondi
        risponditore.Start()
        Globale.GetField("BBL").SetValue(Nothing, New ClassBBlogger())
        Using om As New FormOM
            om.OMuser.MYCALL = ""
            om.Show()
            Parte(Of TextBox)(om, "TextMycall").Text = "IK0TST"
            Parte(Of TextBox)(om, "TextCodeHrdnet").Text = "HRDCODE"
            Dim dxcc = Parte(Of ComboBox)(om, "CmbDxcc")
            dxcc.SelectedIndex = dxcc.FindStringExact("ITALY")
            Parte(Of Button)(om, "Btnsave").PerformClick()
        End Using
        Using lg As New FormLog With {.NameOflog = ""}
            lg.Show()
            Parte(Of TextBox)(lg, "TextLog").Text = "MAINLOG"
            ' the Ok of the data tab (BtnSave sits on the award tab, which a new log removes)
            Parte(Of Button)(lg, "Button2").PerformClick()
        End Using
        Globale.GetField("VistaLogOM").SetValue(Nothing, BBL.GetMyVistaData("MAINLOG"))
    End Sub

    Public ReadOnly Property BBL As ClassBBlogger
        Get
            Return CType(Globale.GetField("BBL").GetValue(Nothing), ClassBBlogger)
        End Get
    End Property

    ''' <summary>A designer control (a Friend member of BBlogger.exe), taken by name.</summary>
    Public Shared Function Parte(Of T)(ByVal o As Object, ByVal nome As String) As T
        Return CType(o.GetType().GetProperty(nome, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(o), T)
    End Function

    ''' <summary>The QSOs of MAINLOG: call, DXCC code, mode, band.</summary>
    Public Function Qso() As DataTable
        Return BBL.TabellaParametri("SELECT id, callsign, codedxcc, modo, banda FROM mylog WHERE logname=? ORDER BY datautc", "MAINLOG")
    End Function

    ''' <summary>Imports an ADIF file of three QSOs through the File Manager window, left open on its Export tab.</summary>
    Public Function Importa() As FormFile
        Dim adif = Path.Combine(Cartella, "FilesAdif", "prova.adi")
        File.WriteAllText(adif, "Test ADIF" & vbCrLf & "<ADIF_VER:5>3.1.0 <EOH>" & vbCrLf &
            "<CALL:5>DL1AB <QSO_DATE:8>20230115 <TIME_ON:4>1230 <BAND:3>20m <MODE:3>SSB <RST_SENT:2>59 <RST_RCVD:2>57 <QSL_SENT:1>Y <EOR>" & vbCrLf &
            "<CALL:5>F5XYZ <QSO_DATE:8>20230116 <TIME_ON:6>083015 <BAND:3>40m <MODE:2>CW <RST_SENT:3>599 <RST_RCVD:3>579 <EOR>" & vbCrLf &
            "<CALL:6>JA1XYZ <QSO_DATE:8>20230117 <TIME_ON:4>0700 <BAND:3>15m <MODE:4>MFSK <SUBMODE:3>FT4 <EOR>" & vbCrLf)
        Dim f As New FormFile
        f.Show()
        Parte(Of TextBox)(f, "TextPathImport").Text = adif
        Parte(Of Button)(f, "BtnImportAdif").PerformClick()
        Parte(Of TabControl)(f, "TabControl1").SelectedIndex = 1
        Return f
    End Function

    ''' <summary>Exports from the File Manager's Export tab (file type and filter by index) and returns the file's calls.</summary>
    Public Function Esporta(ByVal f As FormFile, ByVal tipo As Integer, ByVal filtro As Integer) As String()
        Dim uscita = Path.Combine(Cartella, "FilesAdif", "uscita" & tipo & ".adi")
        Parte(Of ComboBox)(f, "CmbEsport").SelectedIndex = tipo
        Parte(Of ComboBox)(f, "CmbFilterExport").SelectedIndex = filtro
        Parte(Of TextBox)(f, "TextPathExport").Text = uscita
        Parte(Of Button)(f, "BtnExportAdif").PerformClick()
        Return File.ReadAllLines(uscita).Where(Function(r) r.StartsWith("<CALL:")).Select(Function(r) r.Substring(r.IndexOf(">") + 1)).ToArray()
    End Function

    Private Sub Rispondi(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible AndAlso f.DialogResult = DialogResult.None Then
                Testi.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)))
                f.DialogResult = DialogResult.Yes
            End If
        Next
    End Sub

    Public Overrides Sub Dispose()
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            f.Dispose()
        Next
        risponditore.Dispose()
        BBL.CloseDBLog()
        MyBase.Dispose()
    End Sub
End Class
