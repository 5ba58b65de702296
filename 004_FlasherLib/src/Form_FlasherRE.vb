' A Windows Forms front end that writes a HEX firmware file to a device over a serial port and, on
' Alt+R, reads back the device's serial number. On load it parses the command line into file
' paths, a port name and a flag. It then either starts programming at once or waits for the user
' to browse for a file and press the flash button. Each job runs on the Worker BackgroundWorker:
' DoWork drives an LC02_operation through the shared exchanger, ProgressChanged routes reports
' into the log and info boxes, and RunWorkerCompleted re-enables the form and reports the return
' code. EnableForm sets close_requested_flag while a job runs, and the close and Alt+R handlers
' read that flag.
Imports System.Threading
Imports System.IO
Imports max_Comm

Public Class Form_FlasherRE

    ''' <summary>
    ''' Upper bound on command-line tokens, one for each of the four option kinds that check_param
    ''' accepts.
    ''' </summary>
    Const FILES_NUM As Integer = 4
    Dim last_opened_DirectoryMainHex As String = Application.StartupPath + "\File_Fw"
    Dim last_opened_DirectoryAuxHex As String = Application.StartupPath + "\.."

    Dim com_port As String = ""

    ''' <summary>
    ''' File path handed in by the embedding constructor; it is used only when the command line is
    ''' empty.
    ''' </summary>
    Dim fle0_version As String = ""

    ''' <summary>
    ''' True while a worker job is running, because EnableForm sets it to the inverse of its
    ''' argument; closing and Alt+R depend on it.
    ''' </summary>
    Dim close_requested_flag As Boolean = False


    ''' <summary>
    ''' Path of the HEX file to program, from the "+" option; check_for_start_loading overwrites it
    ''' from FilePathBox before each run.
    ''' </summary>
    Dim fle1_version_to_flash_file As String = ""
    Dim fle1_version_flashed_file As String = ""

    ''' <summary>
    ''' Port name from the "$" option; if it matches an entry in PortComboBox, that entry is
    ''' preselected.
    ''' </summary>
    Dim ecu_pn_to_boot As Object = ""

    Dim exit_on_end As Boolean = False

    Dim boot_sel As String

    Dim com_port_selector As CommonLibVB.SerialPortNameSelector

    Private exchanger As max_Comm.LC02_exchanger

    ''' <summary>
    ''' Written on the worker thread when a job starts and read on the UI thread in ProgressChanged
    ''' to decide whether the progress bar moves. It keeps its last value between runs.
    ''' </summary>
    Dim state_mode As max_Comm.WorkerHelper.Mode

    Dim default_folder_opening_file1 As String = ""

    Dim f1_hex As String = ""

    Dim def_f0_hex_opendialog As Boolean = False

    Dim lc02_up100_mode As max_Comm.LC02_boot_100_mode = 0

    Dim byeHelpText As String = "" + System.Reflection.Assembly.GetEntryAssembly().GetName().Name + ""

    Private Sub byeHelpLabel_Click(sender As Object, e As EventArgs)

        MsgBox(byeHelpText, MsgBoxStyle.Information, FlasherCommon.FLASHER_NAME)

    End Sub

    Private Sub TextBox_Message_Clear()

        LogBox.Text = ""

    End Sub

    ''' <summary>
    ''' Each entry gets a timestamp prefix, and a line break only when text already exists, so the
    ''' log never starts with a blank line; the caret is then moved to the end so the newest entry
    ''' scrolls into view.
    ''' </summary>
    Private Sub TextBox_Message_Add(ByVal msg As String)
        msg = Date.Now + "  " + msg

        If (LogBox.Text <> "") Then
            msg = vbCrLf + msg
        End If

        LogBox.AppendText(msg)

        LogBox.SelectionLength = 0
        LogBox.SelectionStart = LogBox.TextLength
        LogBox.ScrollToCaret()

    End Sub


    Sub SetDefaultFolder(ByVal f_hex As String)

        default_folder_opening_file1 = f_hex

    End Sub


    ''' <summary>
    ''' Standalone constructor: it builds its own exchanger, has no preset port or file, and uses
    ''' BootRe as the boot-100 mode.
    ''' </summary>
    Public Sub New(ByVal propgram_name As String, ByVal program_version As String, ByVal program_selector As String)

        InitializeComponent()

        Dim form As Form
        form = Me

        max_Comm.Common.FormTextAndProgramStrings(form, propgram_name, program_version, "")

        boot_sel = program_selector

        exchanger = New max_Comm.LC02_exchanger(Nothing)

        com_port = ""

        fle0_version = ""
        exit_on_end = False
        def_f0_hex_opendialog = True

        lc02_up100_mode = max_Comm.LC02_boot_100_mode.BootRe

    End Sub


    ''' <summary>
    ''' Embedding constructor: it reuses the caller's exchanger and stores a port and a main HEX
    ''' path, which apply only when the command line yields no options.
    ''' </summary>
    Public Sub New(ByVal show_help As Boolean, ByRef exchanger As max_Comm.LC02_exchanger, ByVal com_port As String, ByVal nome_hex_main As String, ByVal exit_on_end As Boolean, ByVal manage_boot_100 As max_Comm.LC02_boot_100_mode)
        InitializeComponent()

        Dim program_title As String = System.Reflection.Assembly.GetEntryAssembly().GetName().Name
        Me.Text = program_title & " PROG"

        boot_sel = ""

        Me.exchanger = exchanger
        Me.com_port = com_port
        Me.fle0_version = nome_hex_main
        Me.exit_on_end = exit_on_end
        Me.lc02_up100_mode = manage_boot_100

    End Sub


    ''' <summary>
    ''' Applies one token to the matching field and returns 0, or -1 for an unknown token or an
    ''' option that was already set. The token is trimmed and upper-cased first, so stored paths
    ''' come out upper-case. Remove(0, 2) drops the prefix and the next character, then surrounding
    ''' quotes are trimmed: +"C:\FW\A.HEX" becomes C:\FW\A.HEX.
    ''' </summary>
    Private Function check_param(ByVal line As String) As Integer

        line = line.Trim.ToUpper

        If line.StartsWith("=") Then
            If (fle1_version_flashed_file = "") Then
                fle1_version_flashed_file = line.Remove(0, 2).Trim(Chr(34))
            Else
                Return -1
            End If

        ElseIf line.StartsWith("+") Then
            If (fle1_version_to_flash_file = "") Then
                fle1_version_to_flash_file = line.Remove(0, 2).Trim(Chr(34))
            Else
                Return -1
            End If
        ElseIf line = "/NOEXIT" Then
            If (exit_on_end = False) Then
                exit_on_end = True
            Else
                Return -1
            End If
        ElseIf line.StartsWith("$") Then
            If ecu_pn_to_boot = "" Then
                ecu_pn_to_boot = line.Remove(0, 2)
            Else
                Return -1
            End If

        Else
            Return -1

        End If

        Return 0

    End Function

    ''' <summary>
    ''' Validates the whole token list and returns -1 on a syntax or extension error, 1 when there
    ''' are no usable tokens, -2 or -3 when a named file is missing, 2 for a lone /NOEXIT-style
    ''' token, and 0 otherwise. Fields set by earlier tokens stay set even when a later token fails.
    ''' </summary>
    Private Function remove_extra_delimiters(ByVal row() As String) As Integer

        Dim count As Integer = row.Length

        If (count > FILES_NUM) Then
            Return -1
        End If

        If row.Length = 0 Then
            Return 1
        End If

        ' A list made only of blank tokens counts as no command line, so the form falls back to
        ' the constructor's port and file.
        Dim not_empty As Boolean = False

        For param_index = 0 To row.Length - 1

            If row(param_index).Trim <> "" Then
                not_empty = True
            End If
        Next

        If Not not_empty Then
            Return 1
        End If

        Dim parse_result As Integer = 0
        For param_index = 0 To row.Length - 1

            If param_index > FILES_NUM - 1 Then
                Exit For
            End If

            parse_result = check_param(row(param_index))

            If parse_result <> 0 Then
                Return parse_result
            End If
        Next


        ' Extensions are checked before existence, so a missing file with the wrong extension
        ' reports -1 rather than -2 or -3.
        If fle1_version_to_flash_file <> "" Then
            Dim ext_hex As String = Path.GetExtension(fle1_version_to_flash_file).ToUpper
            If ext_hex <> ".HEX" Then
                Return -1
            End If

            If System.IO.File.Exists(fle1_version_to_flash_file) = False Then
                Return -2
            End If
        End If

        If fle1_version_flashed_file <> "" Then
            Dim ext_exe As String = Path.GetExtension(fle1_version_flashed_file).ToUpper
            If ext_exe <> ".BIN" And ext_exe <> ".EXE" Then
                Return -1
            End If

            If System.IO.File.Exists(fle1_version_flashed_file) = False Then
                Return -3
            End If
        End If

        If ecu_pn_to_boot <> "" Then

            Dim i = PortComboBox.Items.IndexOf(ecu_pn_to_boot)
            If (i >= 0) Then
                PortComboBox.SelectedIndex = i
            End If

        End If

        ' Example: the single token /NOEXIT sets exit_on_end and returns 2, which the load handler
        ' treats as doing nothing. /NOEXIT together with "+file" returns 0 instead.
        If row.Length = 1 And exit_on_end Then
            Return 2
        Else
            Return 0
        End If


    End Function

    ''' <summary>
    ''' Startup sequence: it prepares the controls and the port list, shows the form, and then acts
    ''' on the parsed command line. The port selector must exist before parsing, because the "$"
    ''' option looks up items in PortComboBox.
    ''' </summary>
    Private Sub Form_LoadingTools_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        TitleLabel.Text = max_Comm.Common.PROGRAM_TITLE

        FilePathBox.Text = "MAIN HEX FILE"

        ShowToolTips()

        FlashButton.Select()

        TextBox_Message_Clear()

        com_port_selector = New CommonLibVB.SerialPortNameSelector(Me.PortComboBox)

        ' The form is made visible before parsing, so any message box or auto-started job appears
        ' with the window already on screen.
        Show()

        Dim row() As String = max_Comm.Common.Split(Command().Trim, " ", """", True)

        Dim result As Integer = remove_extra_delimiters(row)

        Select Case result

            ' Auto-start happens if either file option was given. Only FilePathBox is used to
            ' start, so with only the "=" option the box is empty and the user gets the "No file
            ' selected" message.
            Case 0
                'Normal case
                FilePathBox.Text = fle1_version_to_flash_file

                If fle1_version_to_flash_file <> "" Or fle1_version_flashed_file <> "" Then
                    check_for_start_loading()
                End If

            ' With no command line, the values from the embedding constructor apply: its port is
            ' selected if listed, and its HEX path starts programming at once.
            Case 1

                If (com_port <> "") Then

                    Dim pos = Me.PortComboBox.Items.IndexOf(com_port)

                    If pos >= 0 Then

                        Me.PortComboBox.SelectedIndex = pos

                    End If

                End If

                If (fle0_version <> "") Then
                    FilePathBox.Text = fle0_version
                    check_for_start_loading()
                End If

            Case -1
                MsgBox("command line param error. " + byeHelpText, MsgBoxStyle.Critical, FlasherCommon.FLASHER_NAME)

            Case -2
                MsgBox("main hex file not exists", MsgBoxStyle.Critical, FlasherCommon.FLASHER_NAME)

            Case -3
                MsgBox("aux hex file not exists", MsgBoxStyle.Critical, FlasherCommon.FLASHER_NAME)

            Case 2

        End Select

    End Sub

    ''' <summary>
    ''' Single entry point for programming, used by the load handler and by the flash button. The
    ''' placeholder text counts as no file, and the path must exist before the job starts.
    ''' </summary>
    Private Sub check_for_start_loading()

        With Me

            Me.fle1_version_to_flash_file = Me.FilePathBox.Text.Trim

            If fle1_version_to_flash_file = "MAIN HEX FILE" Then
                Me.fle1_version_to_flash_file = ""
            End If

            If fle1_version_to_flash_file <> "" Then

                If Not File.Exists(Me.fle1_version_to_flash_file) Then
                    MsgBox("Error opening file", MsgBoxStyle.Critical, FlasherCommon.FLASHER_NAME)
                    Exit Sub
                End If

            Else
                MsgBox("No file selected...", MsgBoxStyle.Information, FlasherCommon.FLASHER_NAME)
                Exit Sub
            End If

            ' The controls are disabled before RunWorkerAsync, which throws if the worker is still
            ' busy, so a second press cannot start a concurrent job.
            EnableForm(False)

            Worker.RunWorkerAsync(New max_Comm.cWorkerParam(max_Comm.WorkerHelper.Mode.start_programming_hex_file, CType(PortComboBox.SelectedItem, String)))

        End With

    End Sub

    Private Sub ComboBox_ComPort_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PortComboBox.SelectedIndexChanged

        FlashButton.Select()

    End Sub

    Private Sub Button_Program_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FlashButton.Click

        check_for_start_loading()

    End Sub

    Private Sub Form1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        Dim msg As String = ""
        msg += "STOP AND RESTART?"
        msg += vbCrLf
        msg += ""

        ' Alt+R is ignored while a job runs; otherwise it asks for confirmation and then starts a
        ' serial-number read on the selected port.
        If Not close_requested_flag Then

            If e.Alt Then

                Select Case e.KeyCode

                    Case Keys.R
                        If (MsgBox(msg, MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical, FlasherCommon.FLASHER_NAME) <> MsgBoxResult.Ok) Then
                            Exit Sub
                        End If

                        EnableForm(False)

                        Worker.RunWorkerAsync(New max_Comm.cWorkerParam(max_Comm.WorkerHelper.Mode.read_serial_number, CType(PortComboBox.SelectedItem, String)))
                End Select
            End If

        End If

    End Sub


    ''' <summary>
    ''' Runs on the worker thread. The result is stored first, and Cancel is set only if
    ''' cancellation was requested during the work, so RunWorkerCompleted then takes its cancelled
    ''' branch.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles Worker.DoWork

        Dim obj = CType(sender, System.ComponentModel.BackgroundWorker)
        e.Result = BackgroundWorker1_Work(obj, e)

        If (Worker.CancellationPending = True) Then
            e.Cancel = True
        End If

    End Sub

    Private Function BackgroundWorker1_Work(ByVal worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs) As WorkerHelper.Result

        ' A new WorkerHelper is attached to the shared exchanger for each run, so that operation
        ' progress reports go to this worker.
        exchanger.Worker = New max_Comm.WorkerHelper(worker)

        Dim op As max_Comm.LC02_operation
        op = New max_Comm.LC02_operation(exchanger)

        Dim param As max_Comm.cWorkerParam = CType(e.Argument, max_Comm.cWorkerParam)
        Dim ris As max_Comm.WorkerHelper.Result = New max_Comm.WorkerHelper.Result

        Select Case param.CurrentMode

            Case max_Comm.WorkerHelper.Mode.read_serial_number

                state_mode = max_Comm.WorkerHelper.Mode.read_serial_number

                ' A successful read returns 0 and is rewritten to -1, which RunWorkerCompleted
                ' ignores, so only the fields filled by progress reports show the result. A
                ' failure code returns at once, before the port is closed.
                ris.RetCode = op.Get_Serial_Number(param.ComPort)
                If ris.RetCode = 0 Then
                    ris.RetCode = -1
                Else
                    Return ris
                End If

            Case max_Comm.WorkerHelper.Mode.start_programming_hex_file

                If fle1_version_to_flash_file <> "" Then

                    state_mode = max_Comm.WorkerHelper.Mode.programming_hex_file

                    Dim boot_version As String = ""
                    ris.RetCode = op.Get_Boot_Version(param.ComPort, boot_version)
                    If ris.RetCode <> 0 Then
                        Return ris
                    End If

                    Dim up_boot_mode = lc02_up100_mode
                    ' For boot version "1.02", the BootDefault flag is ORed into the configured
                    ' mode. For example, BootRe becomes BootRe Or BootDefault, and the stored
                    ' field stays unchanged.
                    If (boot_version = "1.02") Then
                        up_boot_mode = up_boot_mode Or max_Comm.LC02_boot_100_mode.BootDefault
                    End If

                    ' Fixed pauses of 2000 ms before the upload and 1000 ms after it. Any failure
                    ' returns early and skips the port close at the end.
                    System.Threading.Thread.Sleep(2000)

                    ris.RetCode = op.Upload_Firmware_File(fle1_version_to_flash_file, param.ComPort, max_Comm.LC02_operation.HexContentUploadMode.Both, up_boot_mode, True, False, True)
                    If ris.RetCode <> 0 Then
                        Return ris
                    End If

                    System.Threading.Thread.Sleep(1000)

                End If

        End Select

        ' Reached on success, and also when no file path is set; in that case the only action is
        ' closing the port.
        exchanger.CloseComPort()

        Return ris

    End Function

    ''' <summary>
    ''' Runs on the UI thread. Reports without UserState only move the progress bar, while typed
    ''' reports are routed by ID: serial data is decoded into the four info boxes, the boot version
    ''' goes to StatusBox, and anything else goes to the log.
    ''' </summary>
    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles Worker.ProgressChanged

        Dim myobject As Object = e.UserState

        If myobject IsNot Nothing Then

            Dim report As max_Comm.WorkerHelper.Report = CType(e.UserState, max_Comm.WorkerHelper.Report)

            Select Case report.ReportID

                Case max_Comm.WorkerHelper.Report.ID.lc02_serial_number
                    Dim sernum As max_Comm.LC02_serial_number = New LC02_serial_number(report.ByteArray)
                    EcuPartNumberBox.Text = sernum.EcuPN
                    EcuSerialBox.Text = sernum.EcuSN
                    HwRevBox.Text = sernum.HwRev
                    HwDateBox.Text = sernum.HwDate

                Case max_Comm.WorkerHelper.Report.ID.lc02_boot_version
                    StatusBox.Text = report.Msg

                Case Else
                    TextBox_Message_Add(report.Msg)

            End Select

        End If

        ' Only programming runs drive the progress bar; serial-number reads leave it at the 0 that
        ' EnableForm set.
        Select Case state_mode

            Case max_Comm.WorkerHelper.Mode.programming_hex_file

                ProgressIndicator.Value = e.ProgressPercentage

        End Select
    End Sub

    ''' <summary>
    ''' Controls are re-enabled first, which clears close_requested_flag and resets the progress
    ''' bar, and then the outcome is shown.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles Worker.RunWorkerCompleted

        Dim enable_all_buttons As Boolean = True

        EnableForm(enable_all_buttons)

        If e.Cancelled = True Then

        ElseIf e.Error IsNot Nothing Then
            TextBox_Message_Add(e.Error.Message)
        Else
            Dim ris As max_Comm.WorkerHelper.Result = CType(e.Result, max_Comm.WorkerHelper.Result)

            ' Cases are tested in order, so 350 matches "> 300" before "> 200". Codes 1 to 100,
            ' and negatives other than -1, match no case and show nothing; -1 is silent by design.
            Select Case ris.RetCode

                Case -1

                Case 0


                    ' With exit_on_end set, a successful run closes the form without a message.
                    ' The flag is clear at this point, so the close handler does not ask.
                    If exit_on_end Then
                        Me.Close()

                    Else
                        max_Comm.Common.EcuOpInfoBox(ris.RetCode, "Upload Succesfully.", FlasherCommon.FLASHER_NAME, "")
                    End If

                Case Is > 300

                    max_Comm.Common.EcuOpInfoBox(ris.RetCode, "Receive Ack Error.", FlasherCommon.FLASHER_NAME, "")

                Case Is > 200

                    max_Comm.Common.EcuOpInfoBox(ris.RetCode, "Verify Error.", FlasherCommon.FLASHER_NAME, "")

                Case Is > 100

                    max_Comm.Common.EcuOpInfoBox(ris.RetCode, "Read Error.", FlasherCommon.FLASHER_NAME, "")

            End Select

        End If

    End Sub

 
    ''' <summary>
    ''' Delays are in milliseconds: 0.5 s before the first tip appears, 0.1 s between tips, and each
    ''' tip stays visible for 5 s.
    ''' </summary>
    Private Sub ShowToolTips()

        '  Init ToolTips
        With Tips
            .InitialDelay = 500
            .ReshowDelay = 100
            .AutoPopDelay = 5000
        End With


        Tips.SetToolTip(BrowseButton, "Select Program1 image file to Upload")
        Tips.SetToolTip(FlashButton, "Start Upload")

    End Sub


    ''' <summary>
    ''' While a job runs, the user must confirm closing. "No" cancels the close. "Yes" asks the
    ''' worker to cancel and lets the form close. When idle, the worker helper is detached from the
    ''' exchanger before closing.
    ''' </summary>
    Private Sub Form_LoadingTools_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If close_requested_flag Then
            Dim msg As String = ""
            msg = msg + "Close this window cancelling the operation" + vbCrLf + "" + vbCrLf + ""

            If MsgBox(msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, FlasherCommon.FLASHER_NAME) <> vbYes Then
                e.Cancel = True
                Exit Sub
            End If

            If close_requested_flag Then
                Worker.CancelAsync()
                Exit Sub
            End If
        Else
            exchanger.Worker = Nothing
        End If

    End Sub


    Private Sub Button_Browse_MainHex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BrowseButton.Click

        FirmwareFileDialog.FileName = ""
        Me.FirmwareFileDialog.Filter = "Hex file (*.hex)|*.hex"
        Me.FirmwareFileDialog.FilterIndex = 0

        ' The folder from SetDefaultFolder is used only if it is non-blank and exists on disk;
        ' otherwise the dialog opens in its own default location.
        If default_folder_opening_file1.Trim = "" OrElse Not System.IO.Directory.Exists(default_folder_opening_file1) Then
            Me.FirmwareFileDialog.RestoreDirectory = False
        Else
            Me.FirmwareFileDialog.InitialDirectory = default_folder_opening_file1
        End If

        If Me.FirmwareFileDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

            FilePathBox.Text = Me.FirmwareFileDialog.FileName

            FlasherCommon.ToEndText(FilePathBox)

        End If

    End Sub


    ''' <summary>
    ''' The gotfocus and lostfocus handlers implement placeholder text, and check_for_start_loading
    ''' treats the literal "MAIN HEX FILE" as no file selected.
    ''' </summary>
    Private Sub TextBox_MainFilePath_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles FilePathBox.GotFocus


        If FilePathBox.Text.Trim = "MAIN HEX FILE" Then
            FilePathBox.Text = ""
        End If

    End Sub

    Private Sub TextBox_MainFilePath_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles FilePathBox.LostFocus

        If FilePathBox.Text.Trim = "" Then
            FilePathBox.Text = "MAIN HEX FILE"
        End If

    End Sub


    ''' <summary>
    ''' Toggles the controls for an idle or busy form. Disabling also clears the device info and
    ''' status boxes, so stale values from a previous run are not shown.
    ''' </summary>
    Private Sub EnableForm(ByVal b As Boolean)

        With Me

            .ProgressIndicator.Value = 0

            If b Then

                .FilePathBox.Enabled = True
                .BrowseButton.Enabled = True

                .FlashButton.Enabled = True
                .PortComboBox.Enabled = True

                .FlashButton.Select()

            Else
                .FilePathBox.Enabled = False
                .BrowseButton.Enabled = False

                .EcuPartNumberBox.Text = ""
                .EcuSerialBox.Text = ""
                .HwRevBox.Text = ""
                .HwDateBox.Text = ""

                .StatusBox.Text = ""

                .FlashButton.Enabled = False
                .PortComboBox.Enabled = False

            End If


            ' This assignment is the only place the busy flag changes, so each EnableForm(False)
            ' must be paired with EnableForm(True) on completion.
            .close_requested_flag = Not b

        End With

    End Sub


End Class
