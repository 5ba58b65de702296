' Windows form that flashes a main firmware file to an ECU over a serial port, started either from
' the window or from options on the command line. On load, CheckCommandLine parses the command
' line through readOptions and interpreteOptions into the PARAM_ fields, and it may start flashing
' at once; otherwise the Start button calls StartFlash. StartFlash and the Alt+R key start
' FlashWorker with a cWorkerParam that carries a mode and the selected port, and MainWork runs the
' LC02_operation steps on the worker thread. Progress reports update the form, and the completion
' handler re-enables the controls and shows the outcome. can_close and close_pending tie closing
' the form to the worker's lifetime.
Imports System.IO
Imports max_Comm
Imports max_Comm.WorkerHelper.Mode
Imports CommonLibVB
Imports System.Reflection.Assembly

Partial Public Class Form_FlasherPS

    ''' <summary>
    ''' Upper limit on the number of command-line elements that readOptions accepts; with 5 or more
    ''' elements it returns -1 before any of them is interpreted.
    ''' </summary>
    Const HELP_LINES As Integer = 4
    Dim LOG_PATH As String = Application.StartupPath & "\_Flasher_log.txt"
    Dim FLASHER_GLOBAL_LOG_PATH As String = Application.StartupPath & "\Flasher_log.txt"
    Private exchanger As LC02_exchanger
    Dim com_port As String = ""
    Dim sPort_name As SerialPortNameSelector
    ''' <summary>
    ''' True while an operation runs, because enableControls sets it to Not status; FormClosing and
    ''' the Alt+R handler test it to know whether FlashWorker is busy.
    ''' </summary>
    Dim can_close As Boolean = False
    ''' <summary>
    ''' Set when the user confirms closing during an operation; the close is cancelled and then
    ''' repeated from BgW_RunWorkerCompleted once the worker has stopped.
    ''' </summary>
    Dim close_pending As Boolean = False
    Dim PARAM_VAR As String = ""
    Dim PARAM_BOOT As String = ""
    Dim PARAM_COM As Object = ""
    ''' <summary>
    ''' When True, a result code of 0 closes the form without the completion message box; it is set
    ''' by the exit_on_end argument or by the startup-read command-line option.
    ''' </summary>
    Dim PARAM_RESULT_EXIT As Boolean = False
    ''' <summary>
    ''' Written on the worker thread by MainWork and read on the UI thread by BgW_ProgressChanged,
    ''' which moves the progress bar only while the mode is DetectBootEcu.
    ''' </summary>
    Dim worker_Mode As WorkerHelper.Mode
    Dim NOME_HEX_MAIN As String = ""
    Dim program_selector As String
    Dim instr_hex_folder As String = ""
    Dim start_version As String = ""
    Dim startup_mode As Boolean = False
    ''' <summary>
    ''' Handed unchanged to Upload_Firmware_File; the standalone constructor replaces this default
    ''' with BootPs, and the hosted constructor takes it from the caller.
    ''' </summary>
    Dim manage_boot_100 As LC02_boot_100_mode = LC02_boot_100_mode.BootNone

    Dim PLUG_NAME As String = "Flasher " & System.Reflection.Assembly.GetEntryAssembly.GetName.Name & ".dll"


#Region " My events "

    Private Sub Maintenance_Exit(ByVal sender As Object, ByVal e As EventArgs)
        MsgBox(PLUG_NAME, MsgBoxStyle.Information, FLASHER_NAME)
    End Sub

    Private Sub clearWrLog()
        LogBox.Text = ""
    End Sub
    ''' <summary>
    ''' A CR/LF goes before the entry only when the box already holds text, so the log never starts
    ''' with a blank line; moving the caret to the end and scrolling keeps the newest entry in view.
    ''' </summary>
    Private Sub WR_log(ByVal instr As String)
        Dim logstr As String = CStr(Date.Now) + " >>>> " + instr
        If LogBox.Text <> "" Then
            logstr = Chr(13) + Chr(10) + logstr
        End If
        LogBox.AppendText(logstr)
        LogBox.SelectionLength = 0
        LogBox.SelectionStart = LogBox.TextLength
        LogBox.ScrollToCaret()
    End Sub

    ''' <summary>
    ''' Folder that the Browse dialog opens in, used only when it is not blank and exists on disk.
    ''' </summary>
    Public Sub SetDefaultFolder(ByVal f_hex As String)
        instr_hex_folder = f_hex
    End Sub
#End Region


    ''' <summary>
    ''' Standalone constructor: it builds its own exchanger and sets no default port or firmware
    ''' file, so after an empty command line nothing is flashed automatically.
    ''' </summary>
    Public Sub New(ByVal propgram_name As String, ByVal program_version As String, ByVal program_selector As String)
        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Common.FormTextAndProgramStrings(Me, propgram_name, program_version, "")
        Me.program_selector = program_selector
        'Com or TCP/IP
        Me.exchanger = New LC02_exchanger(Nothing)
        Me.com_port = ""
        Me.NOME_HEX_MAIN = ""
        Me.PARAM_RESULT_EXIT = False
        Me.startup_mode = True
        Me.manage_boot_100 = LC02_boot_100_mode.BootPs

    End Sub


    ''' <summary>
    ''' Hosted constructor: it shares the caller's exchanger and takes a default port and firmware
    ''' file, which CheckCommandLine uses when the command line is empty.
    ''' </summary>
    Public Sub New(ByVal show_help As Boolean, ByRef exchanger As LC02_exchanger, ByVal com_port As String, ByVal nome_hex_main As String, ByVal exit_on_end As Boolean, ByVal manage_boot_100 As LC02_boot_100_mode)
        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.Text = My.Application.Info.Title
        Me.program_selector = ""
        'Com or TCP/IP
        Me.exchanger = exchanger
        Me.com_port = com_port
        Me.NOME_HEX_MAIN = nome_hex_main
        Me.PARAM_RESULT_EXIT = exit_on_end
        Me.manage_boot_100 = manage_boot_100
    End Sub

    ''' <summary>
    ''' Interpreta un singolo elemento della stringa di configurazione.
    ''' </summary>
    ''' <param name="s">singolo elemmento della stringa di configurazione.</param>
    ''' <returns>Un codice di errore. 0=nessun errore</returns>
    ''' <remarks></remarks>
    Private Function interpreteOptions(ByVal s As String) As Integer
        ' Options are trimmed and upper-cased before matching, so values stored from them, file
        ' paths included, are upper-case. Each recognised option strips its first two characters
        ' and, for file options, any surrounding double quotes. A second occurrence of the same
        ' option, or any unrecognised text, returns -1.
        s = s.Trim.ToUpper

        If s.StartsWith(FLASHER_FWM) Then
            If PARAM_BOOT = "" Then
                PARAM_BOOT = s.Remove(0, 2).Trim(""""c)
            Else
                Return -1
            End If

        ElseIf s.StartsWith(FLASHER_FWB) Then
            If PARAM_VAR = "" Then
                PARAM_VAR = s.Remove(0, 2).Trim(""""c)
            Else
                Return -1
            End If
        ElseIf s = FLASHER_STARTUP_READ Then
            If Not PARAM_RESULT_EXIT Then
                PARAM_RESULT_EXIT = True
            Else
                Return -1
            End If
        ElseIf s.StartsWith(FLASHER_GO) Then
            'comando di start seguito dal com
            If PARAM_COM = "" Then
                PARAM_COM = s.Remove(0, 2)
            Else
                Return -1
            End If
        Else
            Return -1
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Legge le opzioni passate da riga di comando.
    ''' </summary>
    ''' <param name="arrayDoption"></param>
    ''' <returns>
    ''' 0 se le configurazioni hanno successo;
    ''' 1 se la stringa è vuota;
    ''' 2 se è stata fornita la sola opzione di uscita a fine programmazione;
    ''' -1 se una delle opzioni fornite non è riconosciuta.
    ''' -2 se il file non esiste
    ''' -3 se il file del boot non esiste
    ''' </returns>
    ''' <remarks></remarks>
    Private Function readOptions(ByVal arrayDoption() As String) As Integer
        Dim retCode As Integer
        ' Return codes are checked in this order: element count, blank input, each option, the
        ' variant file (extension then existence), the boot file, and finally the port. If both
        ' files are missing, the result is -2 and not -3.
        Dim nElements As Integer = arrayDoption.Length

        If nElements > HELP_LINES Then
            'Il numero dei parametri di configurazione sono eccesivi
            retCode = -1
            GoTo exit_options
        ElseIf nElements = 0 Then
            retCode = 1
            GoTo exit_options
        End If

        'Verifica che la stringa fornita in input sia costituita da qualcosa di significativo
        Dim notEmpty As Boolean = False
        ' A command line made only of blank elements counts as empty and returns 1, the same as
        ' having no elements.
        For index As Integer = 0 To arrayDoption.Length - 1
            If arrayDoption(index).Trim <> "" Then
                notEmpty = True
            End If
        Next

        If Not notEmpty Then
            'La stringa è vuota
            retCode = 1
            GoTo exit_options
        End If


        Dim tmp_ret As Integer = 0
        '
        'se l'opzione non viene riconosciuta viene restituito -1
        For index As Integer = 0 To arrayDoption.Length - 1
            tmp_ret = interpreteOptions(arrayDoption(index))
            If tmp_ret <> 0 Then
                retCode = tmp_ret
                GoTo exit_options
            End If
        Next

        If PARAM_VAR <> "" Then
            'Se il file non esiste blocca l'esecuzione

            If Not System.IO.Path.GetExtension(PARAM_VAR).ToUpper = FLASHER_VARIANT_FILE_EXT Then
                retCode = -1
                GoTo exit_options
            End If


            If File.Exists(PARAM_VAR) Then
                'il file esiste a questo punto avvia la procedura di flash.
            Else
                'Il file non esiste dà errore
                retCode = -2
                GoTo exit_options
            End If


        End If

        If PARAM_BOOT <> "" Then
            'Se il file non esiste blocca l'esecuzione
            If Not (System.IO.Path.GetExtension(PARAM_BOOT).ToUpper = FLASHER_HEX_FILE_EXT_BB Or System.IO.Path.GetExtension(PARAM_BOOT).ToUpper = FLASHER_HEX_FILE_EXT_BIN) Then
                retCode = -1
                GoTo exit_options
            End If

            If File.Exists(PARAM_BOOT) Then
                'il file esiste a questo punto avvia la procedura di boot se prevista
            Else
                'Il file non esiste dà errore
                retCode = -3
                GoTo exit_options
            End If
        End If


        'Gestione COM
        If PARAM_COM <> "" Then
            ' A port that is not in the selector's list is ignored without error, and the current
            ' selection stays.
            Dim index As Integer = Me.PortSelector.Items.IndexOf(PARAM_COM)
            If index >= 0 Then
                'COM esistente entro al settaggio della casella della combo or not
                Me.PortSelector.SelectedIndex = index
            Else
                'COM inesistente "pazienza"
            End If
        End If
        '

        If arrayDoption.Length = 1 And PARAM_RESULT_EXIT Then
            retCode = 2
        Else
            retCode = 0
        End If

exit_options:
        Return retCode


    End Function

    Private Sub set_tool_tip_flasher()
        Me.HelpToolTip.InitialDelay = 500
        Me.HelpToolTip.ReshowDelay = 100
        Me.HelpToolTip.AutoPopDelay = 5000
        Me.HelpToolTip.SetToolTip(Me.BrowseButton, "Leggi il file hex")
        Me.HelpToolTip.SetToolTip(Me.StartButton, "START!")

    End Sub

    ''' <summary>
    ''' While an operation runs, closing asks for confirmation. A Yes answer requests cancellation,
    ''' sets close_pending and cancels this close, so the form closes only after the worker
    ''' completes. When idle, the exchanger's worker helper is detached before closing.
    ''' </summary>
    Private Sub on_main_form_closing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Me.can_close Then
            Dim r As MsgBoxResult = MsgBox("" & _
                                           "Una funzione e in corso!" & Chr(13) & Chr(13) & _
                                           "Vuoi davvero annullare l'operazione?", _
                                           MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, _
                                           FLASHER_NAME)
            If r = MsgBoxResult.Yes Then
                If can_close Then
                    Me.FlashWorker.CancelAsync()
                    ' The form closes from the completion handler once the worker has finished.
                    Me.close_pending = True
                    e.Cancel = True
                End If
            Else
                e.Cancel = True
            End If
        Else
            Me.exchanger.Worker = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Me.Show makes the window visible before the command line is parsed, so any error box or
    ''' automatic flash appears over a visible form.
    ''' </summary>
    Private Sub CheckCommandLine(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'form label
        TitleLabel.Text = Common.PROGRAM_TITLE
        FilePathBox.Text = "Main firmware file"

        'Mostra tooltips ai bottoni
        set_tool_tip_flasher()

        StartButton.Select()
        clearWrLog()
        sPort_name = New SerialPortNameSelector(PortSelector)

        Me.Show()

        ' Recupero la riga di comando con cui è stato aperto il programma
        Dim arrayDoption() As String = Common.Split(Command().Trim(), " ", """", True)

        'Passaggio delle proprietà da linee di comando
        'Verifica che gli argomenti passati siano corretti
        Dim ret_option As Integer = Me.readOptions(arrayDoption)
        ' With code 0 the variant path goes into the path box, which StartFlash reads back. If
        ' only a boot file was given, the box is empty and StartFlash asks for a firmware file. A
        ' code of 2 matches no case and ends the handler.
        Select Case ret_option
            Case 0
                Me.FilePathBox.Text = PARAM_VAR
                If (PARAM_VAR <> "") Or (PARAM_BOOT <> "") Then
                    Me.StartFlash()
                End If
                Exit Sub

            ' With an empty command line, the constructor's port is preselected if the list holds
            ' it, and the constructor's firmware file, if any, is flashed.
            Case 1
                'La stringa è vuota
                If Me.com_port <> "" Then
                    Dim Index As Integer = Me.PortSelector.Items.IndexOf(Me.com_port)
                    If Index >= 0 Then
                        'COM esistente entro al settaggio della casella della combo or not
                        Me.PortSelector.SelectedIndex = Index
                    End If
                End If
                GoTo flash_and_exit
            Case -1
                MsgBox("Opzioni invalide." + vbCrLf + "Controlla febtool.txt  per maggiori informazioni." + vbCrLf + PLUG_NAME, vbOKOnly + MsgBoxStyle.Critical, FLASHER_NAME)
            Case -2
                MsgBox("I path della parte di codice o del programmatore non sono stati configurati correttamente." + vbCrLf + "Poichè non hai mai settato i path nella configurazione all'avvio " + vbCrLf + _
                                 "o hai cancellato o ri-rinominato o ri-situato i files hex dal tuo hard disk.", vbOKOnly + MsgBoxStyle.Critical, FLASHER_NAME)
            Case -3
                MsgBox("Riconfigura i path dei files hex seguendo le istruzioni riportate nella configurazione all'avvio.", vbOKOnly + MsgBoxStyle.Critical, FLASHER_NAME)
        End Select
        Exit Sub

flash_and_exit:
        If Me.NOME_HEX_MAIN = "" Then
            Exit Sub
        End If
        Me.FilePathBox.Text = Me.NOME_HEX_MAIN
        StartFlash()
    End Sub

    ''' <summary>
    ''' The placeholder text counts as no file, so this literal has to match the one used by the
    ''' focus handlers and CheckCommandLine. The controls are disabled before the worker starts,
    ''' which also sets can_close.
    ''' </summary>
    Private Sub StartFlash()
        Me.PARAM_VAR = Me.FilePathBox.Text.Trim
        If Me.PARAM_VAR = "Main firmware file" Then
            Me.PARAM_VAR = ""
        End If
        If Me.PARAM_VAR <> "" Then
            If Not File.Exists(Me.PARAM_VAR) Then
                MsgBox("Il file del firmware non esiste.", MsgBoxStyle.Critical, FLASHER_NAME)
                Exit Sub
            End If
            enableControls(False)
            Me.FlashWorker.RunWorkerAsync(New cWorkerParam(WorkerHelper.Mode.WriteFirmWareMAIN, CStr(Me.PortSelector.SelectedItem)))
        Else
            MsgBox("Seleziona il file del firmware.", MsgBoxStyle.Information, FLASHER_NAME)
        End If
    End Sub

#Region " My Events "

    Private Sub ComboBox1_ComboBox1Selected(ByVal sender As Object, ByVal e As EventArgs) Handles PortSelector.SelectedIndexChanged
        StartButton.Select()
    End Sub 'ComboBox1_ComboBox1Selected

    Private Sub Button1_Button4Click(ByVal sender As Object, ByVal e As EventArgs) Handles StartButton.Click
        StartFlash()
    End Sub

    ''' <summary>
    ''' Alt+R is acted on only when no operation runs, because RunWorkerAsync would fail on a busy
    ''' worker. On OK, it starts StartScreen mode, which reads the ECU identification data.
    ''' </summary>
    Private Sub myKeyEventHandler(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        Dim s As String = ""
        s = s & "  Hai prremuto il tasto 'R' " + Chr(13) + Chr(10)
        s = s & "  Vuoi interrompere l'operazione di flashing in uso?  " + Chr(13) + Chr(10)
        s &= "  Premi OK per continuare."
        If Not can_close Then

            If (e.Alt) Then
                Select Case e.KeyCode
                    Case Windows.Forms.Keys.R
                        If MsgBox(s, MsgBoxStyle.Critical + MsgBoxStyle.OkCancel, FLASHER_NAME) = MsgBoxResult.Ok Then
                            enableControls(False)
                            Me.FlashWorker.RunWorkerAsync(New cWorkerParam(WorkerHelper.Mode.StartScreen, CStr(Me.PortSelector.SelectedItem)))
                        End If
                End Select
            End If


        End If
    End Sub

#End Region

    ''' <summary>
    ''' Cancellation is checked only after MainWork returns, so a requested cancel is reported once
    ''' the current operation step has finished.
    ''' </summary>
    Private Sub BgW_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles FlashWorker.DoWork
        Dim worker As System.ComponentModel.BackgroundWorker = CType(sender, System.ComponentModel.BackgroundWorker)
        e.Result = MainWork(worker, e)
        If Me.FlashWorker.CancellationPending Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. It wraps the BackgroundWorker in a WorkerHelper on the exchanger
    ''' so that the operation reports arrive in BgW_ProgressChanged. Any early return leaves without
    ''' reaching CloseComPort.
    ''' </summary>
    Private Function MainWork(ByVal bw As System.ComponentModel.BackgroundWorker, ByVal args As System.ComponentModel.DoWorkEventArgs) As WorkerHelper.Result

        exchanger.Worker = New WorkerHelper(bw)
        Dim operation = New LC02_operation(exchanger)


        Dim actionParam As cWorkerParam = CType(args.Argument, cWorkerParam)
        Dim R As New WorkerHelper.Result()

        Select Case actionParam.CurrentMode

            Case WorkerHelper.Mode.StartScreen
                worker_Mode = WorkerHelper.Mode.StartScreen
                'Legge i dati identificativi dell'ecu
                R.RetCode = operation.Get_Serial_Number(actionParam.ComPort)
                ' A nonzero code from the serial-number read is returned as it is. Success is
                ' turned into -1, so the completion handler shows no message box after a pure
                ' identification read.
                If R.RetCode <> 0 Then
                    Return R
                Else
                    'dovebbe essere-100 ma comunque detta un errore
                    R.RetCode = -1
                End If
                '======================================================
            Case WorkerHelper.Mode.WriteFirmWareMAIN
                If PARAM_VAR = "" Then 'FWM
                Else 'FWM
                    ' The mode stays DetectBootEcu through both the boot-version read and the
                    ' upload, so the progress bar follows both steps.
                    worker_Mode = WorkerHelper.Mode.DetectBootEcu
                    Dim boot_version As String = ""
                    R.RetCode = operation.Get_Boot_Version(actionParam.ComPort, boot_version)
                    If R.RetCode <> 0 Then
                        Return R
                    End If
                    'Sta in boot upload del firmware
                    Threading.Thread.Sleep(2000)
                    ' Pauses of 2 s before the upload and 1 s after it are fixed delays on the
                    ' worker thread, so they add to the time before the completion handler runs.
                    R.RetCode = operation.Upload_Firmware_File(PARAM_VAR, actionParam.ComPort, LC02_operation.HexContentUploadMode.Old, manage_boot_100, True, False, False)
                    If R.RetCode <> 0 Then
                        Return R
                    End If
                    'Aspetta l'avvio dell'applicazione
                    Threading.Thread.Sleep(1000)
                End If
                '
        End Select

        '
        exchanger.CloseComPort()

        Return R
    End Function

    ''' <summary>
    ''' Reports that carry device information fill the identification boxes, boot-version reports go
    ''' to the status box, and all other reports are appended to the log. A report without user
    ''' state only updates the progress bar.
    ''' </summary>
    Private Sub BgW_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles FlashWorker.ProgressChanged
        Select Case True
            Case Not e.UserState Is Nothing

                Dim Rep As WorkerHelper.Report = CType(e.UserState, WorkerHelper.Report)
                Select Case Rep.ReportID
                    Case WorkerHelper.Report.ID.DeviceInfoValues
                        Dim lobj As New LC02_serial_number(Rep.ByteArray)
                        Me.EcuPartNumberBox.Text = lobj.EcuPN
                        Me.EcuSerialBox.Text = lobj.EcuSN
                        Me.HwRevBox.Text = lobj.HwRev
                        Me.HwDateBox.Text = lobj.HwDate
                    Case WorkerHelper.Report.ID.BootVersion
                        Me.StatusBox.Text = Rep.Msg
                    Case Else
                        Me.WR_log(Rep.Msg)
                End Select
        End Select

        Select Case worker_Mode
            Case WorkerHelper.Mode.DetectBootEcu
                Me.FlashProgress.Value = e.ProgressPercentage
        End Select
    End Sub

    ''' <summary>
    ''' The controls are re-enabled first, which clears can_close, so the Close calls below pass
    ''' through FormClosing without a prompt.
    ''' </summary>
    Private Sub BgW_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles FlashWorker.RunWorkerCompleted
        Dim r As Boolean = True

        enableControls(r)
        If Me.close_pending Then
            Me.close_pending = False
            Me.Close()
            Return
        End If
        ' Cancelled and Error are checked before e.Result is read, because reading Result throws
        ' when the work was cancelled or failed.
        If e.Cancelled = True Then
            GoTo exit_setup
        End If
        If e.Error IsNot Nothing Then
            MsgBox(e.Error.Message, MsgBoxStyle.Critical, FLASHER_NAME)
            GoTo exit_setup
        End If

        Dim result As WorkerHelper.Result = CType(e.Result, WorkerHelper.Result)
        ' The ranges are tested from the highest down, so the first match wins. For example, 250
        ' is not above 300 but is above 200, so it shows "Boot module problem!". Codes from 1 to
        ' 100, and negative codes other than -1, show nothing.
        Select Case result.RetCode
            Case -1
                GoTo exit_setup
            Case 0
                If Me.PARAM_RESULT_EXIT Then
                    Me.Close()
                    Return
                End If

                Common.EcuOpInfoBox(result.RetCode, "Programming complete!", FlasherCommon.FLASHER_NAME, "")

            Case Is > 300
                Common.EcuOpInfoBox(result.RetCode, "Can not detect BOOT status!", FlasherCommon.FLASHER_NAME, "")
            Case Is > 200
                Common.EcuOpInfoBox(result.RetCode, "Boot module problem!", FlasherCommon.FLASHER_NAME, "")
            Case Is > 100
                Common.EcuOpInfoBox(result.RetCode, "Boot mode activation problem!", FlasherCommon.FLASHER_NAME, "")

        End Select
exit_setup:
    End Sub

    Private Sub btn_fw_boot_ClickEvent(ByVal sender As Object, ByVal e As EventArgs) Handles BrowseButton.Click

        Dim ofd As OpenFileDialog = Me.FileDialog
        ofd.FileName = ""

        ' Filters the dialog to bin files, hex files or all files.
        ofd.Filter = "Bin Files|*.bin|hex Files|*.hex|All files|*.*"
        ofd.FilterIndex = 0

        ' Opens in the folder given by SetDefaultFolder when it exists on disk; otherwise the
        ' dialog's initial directory is left unchanged.
        If Me.instr_hex_folder.Trim <> "" AndAlso Directory.Exists(Me.instr_hex_folder) Then
            Me.FileDialog.InitialDirectory = Me.instr_hex_folder
        Else
            ofd.RestoreDirectory = False
        End If

        If ofd.ShowDialog() = DialogResult.OK Then
            Me.FilePathBox.Text = ofd.FileName
        Else
            Exit Sub
        End If
        FlasherCommon.ToEndText(Me.FilePathBox)
    End Sub

    ''' <summary>
    ''' Clears the placeholder when the box gets focus; the LostFocus handler below puts it back
    ''' when the box is left blank, so an empty box always shows the placeholder.
    ''' </summary>
    Private Sub txt_fwMAIN_ClickEvent(ByVal sender As Object, ByVal e As EventArgs) Handles FilePathBox.GotFocus
        If Me.FilePathBox.Text.Trim = "Main firmware file" Then
            Me.FilePathBox.Text = ""
        End If
    End Sub
    Private Sub txt_fwMAIN_LeaveEvent(ByVal sender As Object, ByVal e As EventArgs) Handles FilePathBox.LostFocus
        If Me.FilePathBox.Text.Trim = "" Then
            Me.FilePathBox.Text = "Main firmware file"
        End If
    End Sub

    ''' <summary>
    ''' Resets the progress bar in both directions. Disabling also clears the identification and
    ''' status boxes, so old ECU data is never shown during a new operation. The last line keeps
    ''' can_close the inverse of the enabled state.
    ''' </summary>
    Private Sub enableControls(ByVal status As Boolean)

        Me.FlashProgress.Value = 0
        If status Then
            Me.FilePathBox.Enabled = True
            Me.BrowseButton.Enabled = True
            Me.StartButton.Enabled = True
            Me.PortSelector.Enabled = True
            Me.StartButton.Select()

        Else
            Me.FilePathBox.Enabled = False
            Me.BrowseButton.Enabled = False
            Me.EcuPartNumberBox.Text = ""
            Me.EcuSerialBox.Text = ""
            Me.HwRevBox.Text = ""
            Me.HwDateBox.Text = ""
            Me.StatusBox.Text = ""

            Me.StartButton.Enabled = False
            Me.PortSelector.Enabled = False
        End If
        Me.can_close = Not status

    End Sub

End Class
