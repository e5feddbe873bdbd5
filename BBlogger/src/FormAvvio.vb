Imports System.IO

Public NotInheritable Class FormAvvio

    ''' <summary>
    ''' Runs the startup checks in order, each in its own Try so that a failure in one does not skip
    ''' the others. Only a missing configuration or a refusal at the administrator prompt stops the
    ''' timer from being started.
    ''' </summary>
    Private Sub FormAvvio_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Try
            LblInfo.Text = "Ver. " & My.Application.Info.Version.ToString & " " & My.Application.Info.Trademark.ToString
            ' Without the configuration file the process ends at once through End, and nothing
            ' after this runs.
            If Not File.Exists(Application.StartupPath & "\BBLconfig.ini") Then
                MsgBox("Missing configuration!", MsgBoxStyle.Critical)
                End
            End If

            ' Aggiornamento indirizzi connessioni internet da http:// a https:// a seguito dell'introduzione del certificato SSL
            ' e aggiornamento ultimo filtro cluster usato perche' i filtri ora sono piu' di 5
            ' Questo fa eseguire questa routine subito dopo l'aggiornamento del BBLogger con file Config.ini senza intervento dell'utente
            ' sincronizzato con il file installer
            Dim VersioneIniAttuale As String = LeggeFileIniBBLogger("MainConfiguration", "VersioneIni")
            ' A missing or blank stored version becomes "0", so a non-empty version file forces
            ' the migration.
            If String.IsNullOrWhiteSpace(VersioneIniAttuale) Then VersioneIniAttuale = "0"

            ' Legge la versione del Config.ini aggiornato dopo l'installazione
            Dim VersioneIniNuovo As String = VersioneIniAttuale
            ' The version file sits next to the executable. When it is missing or empty, the new
            ' version equals the stored one and no migration runs.
            Dim FileVersioneIni As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(Application.ExecutablePath), "VersioneIni")
            If System.IO.File.Exists(FileVersioneIni) Then
                Dim Lines() As String = System.IO.File.ReadAllLines(FileVersioneIni)
                If Lines.Length > 0 Then VersioneIniNuovo = Lines(0)
            End If

            ' This is a plain string comparison, so any difference, older or newer, triggers the
            ' migration.
            If VersioneIniAttuale <> VersioneIniNuovo Then
                ' Il BBLogger è stato aggiornato e va corretto il file Ini
                AggiornaHttpInIni()
                AggiornaFiltriCluster()
                ' Written last so that if a migration step throws, the stored version stays the
                ' same and the migration runs again at the next start.
                ScriviFileIniBBlogger("MainConfiguration", "VersioneIni", VersioneIniNuovo)
            End If
        Catch ex As Exception

        End Try

        ' Evito di far andare BBLogger con privilegi amministrativi
        Try
            Dim identity As System.Security.Principal.WindowsIdentity = System.Security.Principal.WindowsIdentity.GetCurrent()
            Dim principal As New System.Security.Principal.WindowsPrincipal(identity)
            ' Any answer other than Yes ends the program. If the role cannot be read, the
            ' exception is swallowed and startup continues.
            If principal.IsInRole(System.Security.Principal.WindowsBuiltInRole.Administrator) Then
                Dim risposta = MsgBox("BBLogger has been started with administrative privileges." & vbNewLine & vbNewLine & "This is not recommended as it could compromise the security of your system and the functionality of the program itself." & vbNewLine & vbNewLine & "Proceed anyway?", MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation)
                If risposta <> MsgBoxResult.Yes Then
                    End
                End If
            End If
        Catch ex As Exception

        End Try

        Try
            ' Reset first, then set only by an argument exactly equal to "qrz", compared
            ' case-sensitively.
            UsaQRZ = False
            If My.Application.CommandLineArgs.Count > 0 Then
                Dim i As Int16
                For i = 0 To My.Application.CommandLineArgs.Count - 1
                    If My.Application.CommandLineArgs(i) = "qrz" Then
                        UsaQRZ = True
                    End If
                Next
            End If
        Catch ex As Exception

        End Try

        Try
            If Not Directory.Exists(Application.StartupPath & "\FilesAdif") Then
                Directory.CreateDirectory(Application.StartupPath & "\FilesAdif")
            End If
        Catch ex As Exception

        End Try

        Timer1.Interval = 2000
        Timer1.Start()

    End Sub

    ''' <summary>
    ''' Brings LastFilterUsed up to at least 82 characters. A 78-character value gets "1;" at index
    ''' 2, making 80, and then "1;" at index 26, making 82. An 80-character value gets only the
    ''' second insert. Keep this order, because the first insert produces exactly the length the
    ''' second check looks for.
    ''' </summary>
    Private Sub AggiornaFiltriCluster()

        Dim FiltroCorrente As String = LeggeFileIniBBLogger("ClusterConfiguration", "LastFilterUsed").Trim

        ' La routine aggiorna eventuali configurazioni vecchie appartenenti alle versioni 1.1.5.6 e 1.1.5.7 quando
        ' var_LastFilter era a soli 5 Filtri cluster e la versione 1.1.5.5, dove il Filtro varLastFilter era a zero, 
        ' Quindi la versione 1.1.8.0 vedra' varLastFilter a a 13 filtri

        ' Casi:
        ' Versione 1.1.5.5 var_LastFilter a zero = 17 caratteri che rappresentano 80 booleani, piu' uno spazio = 82 caratteri, allungo il 2 e il 26° booleano
        ' Versione 1.1.5.6 e 1.1.5.7 var_LastFilter a 5 filtri = 39 caratteri che rappresentano 80 booleani, piu' uno spazio = 82 caratteri, allungo il 26° booleano
        ' Versioni >= 1.1.8.0 con 13 filtri varLastFilter = 82 caratteri quindi non troverà mai alcun caso tra quelli descritti e quindi salta dappertutto.

        If FiltroCorrente.Length = 78 Then
            ' Caso Versione 1.1.5.5 var_LastFilter a zero
            FiltroCorrente = FiltroCorrente.Insert(2, "1;")
        End If

        If FiltroCorrente.Length = 80 Then
            ' Caso Versione 1.1.5.6 e 1.1.5.7 var_LastFilter <> Zero ma minore di 13
            FiltroCorrente = FiltroCorrente.Insert(26, "1;")
        End If

        ' Any other shorter value is padded with "1;" pairs. For example, 40 characters need 21
        ' pairs to reach 82. Values of 82 or more are written back unchanged.
        Do Until FiltroCorrente.Length >= 82
            FiltroCorrente = FiltroCorrente & "1;"
        Loop

        ScriviFileIniBBlogger("ClusterConfiguration", "LastFilterUsed", FiltroCorrente)

    End Sub

    ''' <summary>
    ''' Each link is rewritten only when it is present and not blank, so keys that are missing are
    ''' never created.
    ''' </summary>
    Private Sub AggiornaHttpInIni()

        Dim stringa As String = LeggeFileIniBBLogger("MainConfiguration", "LinkToQRZ")
        If Not String.IsNullOrWhiteSpace(stringa) Then
            stringa = SostituisciHttpConHttps(stringa)
            ScriviFileIniBBlogger("MainConfiguration", "LinkToQRZ", stringa)
        End If

        stringa = LeggeFileIniBBLogger("MainConfiguration", "LinkToEqsl")
        If Not String.IsNullOrWhiteSpace(stringa) Then
            stringa = SostituisciHttpConHttps(stringa)
            ScriviFileIniBBlogger("MainConfiguration", "LinkToEqsl", stringa)
        End If

        stringa = LeggeFileIniBBLogger("WWFF", "LinkToWWFF")
        If Not String.IsNullOrWhiteSpace(stringa) Then
            stringa = SostituisciHttpConHttps(stringa)
            ScriviFileIniBBlogger("WWFF", "LinkToWWFF", stringa)
        End If

        stringa = LeggeFileIniBBLogger("QRZ.COM", "LinkToQRZ")
        If Not String.IsNullOrWhiteSpace(stringa) Then
            stringa = SostituisciHttpConHttps(stringa)
            ScriviFileIniBBlogger("QRZ.COM", "LinkToQRZ", stringa)
        End If

        stringa = LeggeFileIniBBLogger("MainConfiguration", "LinkToClubLog_2018")
        If Not String.IsNullOrWhiteSpace(stringa) Then
            stringa = SostituisciHttpConHttps(stringa)
            ScriviFileIniBBlogger("MainConfiguration", "LinkToClubLog_2018", stringa)
        End If

        stringa = LeggeFileIniBBLogger("MainConfiguration", "LinkToLotw")
        If Not String.IsNullOrWhiteSpace(stringa) Then
            stringa = SostituisciHttpConHttps(stringa)
            ScriviFileIniBBlogger("MainConfiguration", "LinkToLotw", stringa)
        End If

        stringa = LeggeFileIniBBLogger("MainConfiguration", "LinkToRSGBIOTA_2018")
        If Not String.IsNullOrWhiteSpace(stringa) Then
            stringa = SostituisciHttpConHttps(stringa)
            ScriviFileIniBBlogger("MainConfiguration", "LinkToRSGBIOTA_2018", stringa)
        End If

        stringa = LeggeFileIniBBLogger("MainConfiguration", "LinkToLookUpGrid")
        If Not String.IsNullOrWhiteSpace(stringa) Then
            stringa = SostituisciHttpConHttps(stringa)
            ScriviFileIniBBlogger("MainConfiguration", "LinkToLookUpGrid", stringa)
        End If

    End Sub

    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick

        ' Stopped before closing so the tick cannot fire again.
        Timer1.Stop()
        Me.Close()

    End Sub

End Class
