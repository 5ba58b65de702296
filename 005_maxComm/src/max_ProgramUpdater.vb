''' <summary>
''' Checks a web server for a newer release of the running program and can then download and launch
''' it. The constructor builds a query URL from program, version, user and configuration data, reads
''' the returned version string, and parses both it and the running version; any failure resets both
''' to 0.0.0.0. DownloadNuovaVersione later compares the two versions, asks the user, saves the file
''' to a path chosen in a save dialog and starts it. Status text goes to an optional label in
''' Italian or English, with optional dialog boxes.
''' </summary>
Public Class max_ProgramUpdater

    Private Enum IndiceMessaggio
        NESSUNO
        SEARCHING_FOR_UPDATES
        SERVER_NOT_REACHABLE
        INVALID_VERSION
        NO_NEW_VERSION
        NEW_VERSION_AVAILABLE
        DOWNLOAD_QUESTION
        FAIL_DOWNLOAD
        DOWNLOAD_LINK
    End Enum
    ''' <summary>
    ''' Indexed by IndiceMessaggio, so the order of the Add calls in InitMessaggi must match the
    ''' enum, starting with the empty entry for NESSUNO.
    ''' </summary>
    Private lista_messaggi As List(Of String)

    Private url_base As String = "http://updates.example/script/"
    Private url_aggiornamento As String
    Private versione_nuova As Version = New Version(0, 0, 0, 0)
    Private versione_attuale As Version = New Version(0, 0, 0, 0)

    Private nome_script As String = ""

    Private linguaggi() As String = {"IT", "EN"}

    Private Sub InitMessaggi(ByVal lang As String)

        ' The IndexOf match is case-sensitive, so an unknown value such as "en" falls back to the
        ' first entry, IT; the Select below therefore always fills the list.
        Dim indice As Integer = Array.IndexOf(linguaggi, lang)

        If indice = -1 Then
            lang = linguaggi(0)
        Else
            lang = linguaggi(indice)
        End If

        lista_messaggi = New List(Of String)
        Select Case lang
            Case "IT"
                lista_messaggi.Add("")
                lista_messaggi.Add("Ricerca aggiornamenti in corso...")
                lista_messaggi.Add("Server non raggiungibile")
                lista_messaggi.Add("Versione non valida")
                lista_messaggi.Add("Nessuna nuova versione disponibile")
                lista_messaggi.Add("Nuova versione")
                lista_messaggi.Add("Scaricarla ora?")
                lista_messaggi.Add("Download non riuscito")
                lista_messaggi.Add("Scarica manualmente")

            Case "EN"
                lista_messaggi.Add("")

                lista_messaggi.Add("Searching for updates...")
                lista_messaggi.Add("Server not reachable")
                lista_messaggi.Add("Invalid version")
                lista_messaggi.Add("No new version available")
                lista_messaggi.Add("New version")
                lista_messaggi.Add("Download it now?")
                lista_messaggi.Add("Download failed")
                lista_messaggi.Add("Download manually")


        End Select
    End Sub

    Public Sub New(ByVal p_label As Windows.Forms.Label, p_program_name As String, p_ver_sw As String, p_user_code As String, p_user_mode As Integer, p_config_rev As Integer, p_config_mod As Boolean, p_check_version As Boolean, p_lang As String, Optional ByVal p_show_alert_box As Boolean = False, Optional p_update_label As Boolean = True)

        nome_script = p_program_name

        ' ScaricaFile reuses this endpoint with the script name and ".php" appended.
        url_aggiornamento = url_base & "aggiornamento.php?programma="

        ' Shown as the manual-download link in every failure message.
        url_info = url_base & nome_script & ".txt"

        label_stato = p_label

        nome_programma = p_program_name
        versione_sw = p_ver_sw

        codice_utente = p_user_code
        modo_utente = p_user_mode

        config_rev = p_config_rev
        config_mod = p_config_mod

        InitMessaggi(p_lang)


        ' Integers and booleans are joined using their default string conversions, so config_mod
        ' is sent as True or False.
        Dim url As String = url_aggiornamento & p_program_name & "&versione=" & p_ver_sw & "&codice=" & p_user_code & "&protectionkeycode=" & p_user_mode & "&config_rev=" & p_config_rev & "&config_mod=" & p_config_mod


        ' Skipping the check leaves both versions at zero, so DownloadNuovaVersione returns False
        ' at once.
        If Not p_check_version Then
            ResetVersioni()
            Exit Sub
        End If

        If p_update_label Then
            MostraMessaggio(lista_messaggi(IndiceMessaggio.SEARCHING_FOR_UPDATES), False)
        End If

        ' An empty reply is taken to mean the server could not be reached.
        Dim addr_file As String = Common.OpenMessaggioURL(url, 3000)
        If addr_file = "" Then
            If p_update_label Then
                MostraMessaggioLink(lista_messaggi(IndiceMessaggio.SERVER_NOT_REACHABLE), p_show_alert_box, lista_messaggi(IndiceMessaggio.DOWNLOAD_LINK), url_info)
            End If
            ResetVersioni()
            Exit Sub
        End If
        ' Version throws unless the text has two to four dot-separated numbers, so any other
        ' reply, or a malformed p_ver_sw, resets both versions.
        Try
            versione_nuova = New Version(addr_file)

            versione_attuale = New Version(p_ver_sw)
        Catch ex As Exception
            If p_update_label Then
                MostraMessaggioLink(lista_messaggi(IndiceMessaggio.INVALID_VERSION), p_show_alert_box, lista_messaggi(IndiceMessaggio.DOWNLOAD_LINK), url_info)
            End If
            ResetVersioni()
            Exit Sub
        End Try
    End Sub

    Private Sub ResetVersioni()
        versione_nuova = New Version(0, 0, 0, 0)
        versione_attuale = New Version(0, 0, 0, 0)
    End Sub

    Private label_stato As Label
    Private nome_programma As String
    Private versione_sw As String
    Private codice_utente As String
    Private modo_utente As Integer
    Private config_rev As Integer
    Private config_mod As Boolean

    Private url_info As String

    ''' <summary>
    ''' Without a label the method returns early, so no dialog is shown even when show_alert_box is
    ''' True. DoEvents and the short sleep let the label repaint while the caller keeps blocking the
    ''' UI thread.
    ''' </summary>
    Private Sub MostraMessaggio(ByVal Testo As String, ByVal show_alert_box As Boolean)
        If label_stato Is Nothing Then
            Exit Sub
        End If
        label_stato.Text = Testo
        System.Windows.Forms.Application.DoEvents()
        Threading.Thread.Sleep(100)
        If (show_alert_box = True) Then
            Dim alert_info_box As New CommonLibVB.DialogBoxInfoLink(Common.PROGRAM_NAME, Testo)
            alert_info_box.ShowDialog()
        End If

    End Sub

    Private Sub MostraMessaggioLink(ByVal Testo As String, ByVal show_alert_box As Boolean, ByVal TestoLink As String, ByVal Link As String)
        If label_stato Is Nothing Then
            Exit Sub
        End If
        label_stato.Text = Testo
        System.Windows.Forms.Application.DoEvents()
        System.Threading.Thread.Sleep(100)

        If (show_alert_box = True) Then

            Dim testo_grezzo As String = Testo

            Testo = Testo & " - " & TestoLink


            ' The two extra numbers come from the length of the raw text and of TestoLink, and
            ' Link is passed as the target.
            Dim alert_info_box As New CommonLibVB.DialogBoxInfoLink(Common.PROGRAM_NAME, Testo, testo_grezzo.Length + 2, TestoLink.Length, Link)
            alert_info_box.ShowDialog()
        End If
    End Sub

    Public Function NuovaVersione() As String
        Return Me.versione_nuova.ToString()
    End Function

    Private Function VersioneToLong(ByVal v As Version) As Long
        Return (CLng(v.Major *
                     System.Math.Pow(2.0, 32)) + CLng(v.Minor *
                                                    System.Math.Pow(2.0, 16)) + CLng(v.Build))
    End Function


    Private Function IsNuovaVersione(ByVal check_all_numbers As Boolean) As Boolean
        If check_all_numbers Then
            Return (Me.versione_nuova > Me.versione_attuale)
        Else
            Return (VersioneToLong(Me.versione_nuova) > VersioneToLong(Me.versione_attuale))
        End If
    End Function

    Private Function ScaricaFile() As String

        Dim save As New SaveFileDialog


        save.FileName = "_compilato_" & versione_nuova.ToString & ".exe"
        save.Filter = "EXE (.exe)|*.exe"
        save.FilterIndex = 0



        ' Cancelling the dialog returns an empty string before the server is contacted.
        If (save.ShowDialog <> DialogResult.OK) Then
            Return ""
        End If
        ' The server replies with a relative file path, which is appended to url_base for the
        ' download.
        Dim file_url As String = Common.OpenMessaggioURL(url_aggiornamento & nome_script & ".php", 10000)

        If (file_url = "") Then
            MostraMessaggioLink(lista_messaggi(IndiceMessaggio.FAIL_DOWNLOAD), True, lista_messaggi(IndiceMessaggio.DOWNLOAD_LINK), url_info)
            Return ""
        End If

        ' The arguments give empty credentials, a 500 ms connection timeout and permission to
        ' overwrite an existing file at the chosen path.
        Try

            ' Without the progress dialog (showUI): Mono's cannot be created and throws.
            My.Computer.Network.DownloadFile(url_base & file_url, save.FileName, "", "", False, 500, True)
        Catch ex As Exception
            MostraMessaggioLink(lista_messaggi(IndiceMessaggio.FAIL_DOWNLOAD), True, lista_messaggi(IndiceMessaggio.DOWNLOAD_LINK), url_info)
            Return ""
        End Try

        Return save.FileName
    End Function

    Public Function DownloadNuovaVersione(ByVal check_all_numbers As Boolean) As Boolean
        ' A zero version means the constructor's check was skipped or failed, so there is no
        ' comparison and no prompt.
        If Me.versione_nuova = New Version(0, 0, 0, 0) Then
            Return False
        End If

        If Me.IsNuovaVersione(check_all_numbers) Then
            Dim chii As String = lista_messaggi(IndiceMessaggio.NEW_VERSION_AVAILABLE)
            Dim show_alert_box As Boolean = False

            MostraMessaggio(chii, show_alert_box)

            ' Only a Yes answer goes on to the download; No falls through and returns False.
            If MsgBox(lista_messaggi(IndiceMessaggio.NEW_VERSION_AVAILABLE) & " " & NuovaVersione() & " disponibile - " & lista_messaggi(IndiceMessaggio.DOWNLOAD_QUESTION), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, Common.PROGRAM_NAME) = MsgBoxResult.Yes Then

                Dim fn As String = ScaricaFile()
                If fn <> "" Then
                    Try
                        ' Quoting keeps paths with spaces intact. True is returned only after
                        ' Shell starts the file; if the launch throws, the failure message is
                        ' shown and the method falls through to False.
                        Shell("""" & fn & """", AppWinStyle.NormalFocus)

                        Return True
                    Catch ex As Exception
                        MostraMessaggioLink(lista_messaggi(IndiceMessaggio.FAIL_DOWNLOAD), True, lista_messaggi(IndiceMessaggio.DOWNLOAD_LINK), url_info)
                    End Try

                End If
            End If
        Else

            ' When no newer version exists, only the label is updated and no dialog is shown.
            MostraMessaggio(lista_messaggi(IndiceMessaggio.NO_NEW_VERSION), False)
        End If

        ' Reached after a declined prompt, a cancelled save, a failed download or a failed launch.
        Return False
    End Function

End Class
