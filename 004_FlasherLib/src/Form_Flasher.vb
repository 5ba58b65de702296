' Flashes software and calibration images into an ECU over a serial port. The images come from
' separate SW and CAL files, from one combined Intel HEX file, or from a Motorola S19 file sent
' through LC07. Handlers check the files, then Run_Main_Programming disables the UI and passes a
' WorkerHelper.Mode to the BackgroundWorker. Its worker_job sends that mode to LC02_operation or
' LC07.Operation and returns a Result whose RetCode picks the completion message and exit status.
' Progress reports fill the timestamped log, and g_op_in_progress, kept by enable_controls,
' decides how closing and cancelling behave.
Imports max_Comm.Common
Imports CommonLib
Imports CommonLibVB
Imports max_Comm
Imports CommonLibVB.Dialog


Public Class Form_Flasher

    Private Const FLASHER_ONLY_SW_FILE_NAME_STR As String = "sw filename"
    Private Const FLASHER_ONLY_CAL_FILE_NAME_STR As String = "calibration filename"
    Private Const FLASHER_ONLY_SW_CAL_FILE_NAME_STR As String = "sw+calibration filename"

    Private DOT_COLOR As Color = Color.DimGray
    Private BACKGROUND_COLOR As Color = Color.Black

    Private Const FLASH_TEXT_COLOR As Integer = 4
    Private Work_Dir As String = Application.StartupPath + "\_wDir\"
    Private arch_dir As String = Application.StartupPath + "\_arch\"

    ''' <summary>
    ''' Shared LC02 exchanger, either built by the first constructor or supplied by the caller of
    ''' the second. worker_job attaches a new WorkerHelper to it for each job and closes its COM
    ''' port at the end. Closing the form while idle clears its Worker property.
    ''' </summary>
    Private lc02 As LC02_exchanger

    Private com_port As String = ""

    ''' <summary>
    ''' Wraps PortDropDown and is created only in Load. SelectorEnabled decides whether any job may
    ''' start. IsAutoSelected decides whether jobs get the chosen port name or an empty one.
    ''' </summary>
    Private port_name_selector As SerialPortNameSelector

    ''' <summary>
    ''' Set when a job is started and cleared when it completes, and only enable_controls writes it.
    ''' FormClosing and the cancel button read it before calling CancelAsync.
    ''' </summary>
    Private g_op_in_progress As Boolean = False
    Private g_aux_string_1 As String = ""
    Private g_aux_string_2 As String = ""
    Private g_aux_object As Object = ""

    Private g_ok_to_exit As Boolean = False

    Private cache_hex_main As String = ""
    Private cache_serial_person As String = ""
    Private g_program_selector As String
    Private cache_hex_cal_main As String = ""
    Private cache_hex_cal_fortester As String = ""

    Private g_enable_LoadCalib_button As Boolean = False
    ''' <summary>
    ''' BootAll when the constructor's manage_boot_100 flag is set, otherwise BootNone. It is passed
    ''' to every LC02 firmware upload. BootNone makes the test-status and utilities menu items do
    ''' nothing.
    ''' </summary>
    Private g_ecu_boot_100_mode As LC02_boot_100_mode = LC02_boot_100_mode.BootNone
    Private g_enable_devel_button As Boolean = True
    Private g_manage_alt_func As Boolean = True
    ''' <summary>
    ''' Reference time for the elapsed seconds printed in front of each log line; kill_heart_beat
    ''' resets it.
    ''' </summary>
    Private g_heart_beat_first_time As Date = Date.Now
    ''' <summary>
    ''' Set by a command-line switch; when true, the combined-file start skips the CRC comparison.
    ''' </summary>
    Private g_skip_crc_check As Boolean = False
    ''' <summary>
    ''' Console mode from the command line. Completion message boxes are suppressed, the form closes
    ''' after each finished or failed job, and FormClosed then ends the process with g_exit_status.
    ''' </summary>
    Private g_show_console_on_exit As Boolean = False
    ''' <summary>
    ''' Process exit code for console mode: 0 after success, the job's RetCode after a failure, and
    ''' -1 after an exception in the worker. A RetCode of -1 leaves it unchanged.
    ''' </summary>
    Private g_exit_status As Integer = 0
    Private g_aux_value_1 As UInteger
    Private g_aux_value_2 As UInteger
    Private g_aux_text As String = ""
    Private g_aux_buffer As Byte()


    ''' <summary>
    ''' Win32 calls that let this GUI process write to the console of the process that launched it;
    ''' AttachConsole(-1) attaches to the parent's console.
    ''' </summary>
    Public Declare Function AttachConsole Lib "kernel32.dll" (ByVal dwProcessId As Integer) As Boolean
    Public Declare Function FreeConsole Lib "kernel32.dll" () As Boolean


    ''' <summary>
    ''' Clears the log and restarts the elapsed-time clock, so the next lines appended count from
    ''' zero. Run_Main_Programming clears the log but does not reset this clock.
    ''' </summary>
    Private Sub kill_heart_beat()
        LogBox.Text = ""
        g_heart_beat_first_time = Date.Now

    End Sub

    ''' <summary>
    ''' Appends one log line prefixed with the seconds since the last kill_heart_beat, formatted by
    ''' a resource string. For example, 2500 ms elapsed gives 2.5.
    ''' </summary>
    Private Sub append_heart_beat(_txt As String)

        Dim _now As Date = Date.Now
        Dim interval_sec As Double = _now.Subtract(g_heart_beat_first_time).TotalMilliseconds / 1000

        _txt = String.Format(ResourceStringTable.GetString(44632), interval_sec) + " - " + _txt
        ' A line break goes before the text only when the log already has content, so the first
        ' line never starts blank.
        If LogBox.Text <> "" Then _txt = "" + vbCrLf + _txt

        LogBox.AppendText(_txt)
        ' Collapsing the selection and putting the caret at the end before ScrollToCaret keeps the
        ' newest line in view.
        LogBox.SelectionLength = 0
        LogBox.SelectionStart = LogBox.TextLength
        LogBox.ScrollToCaret()
    End Sub

    ' Sets the path of the files
    Public Sub SetDefaultFolder(ByVal f_hex As String, ByVal f_cal As String)
        cache_hex_cal_main = f_hex
        cache_hex_cal_fortester = f_cal
    End Sub

    ''' <summary>
    ''' Standalone constructor. It creates its own exchanger with a Nothing argument, sets the
    ''' window text through Common.FormTextAndProgramStrings, and clears the port and cached names.
    ''' It always enables the load-calibration flag, whatever the arguments.
    ''' </summary>
    Sub New(ByVal propgram_name As String, _
            ByVal program_version As String, _
            ByVal program_selector As String, _
            ByVal show_devel_button As Boolean, _
            ByVal manage_boot_100 As Boolean, _
            ByVal manage_alt_func As Boolean)

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        Common.FormTextAndProgramStrings(Me, propgram_name, program_version, "")
        g_program_selector = program_selector

        lc02 = New LC02_exchanger(Nothing)

        com_port = ""
        cache_hex_main = ""
        cache_serial_person = ""
        g_ok_to_exit = False

        g_enable_LoadCalib_button = True


        ' The Boolean only chooses between BootAll and BootNone; neither constructor can set any
        ' other boot mode.
        If manage_boot_100 Then
            g_ecu_boot_100_mode = LC02_boot_100_mode.BootAll
        Else
            g_ecu_boot_100_mode = LC02_boot_100_mode.BootNone
        End If
        g_enable_devel_button = show_devel_button
        g_manage_alt_func = manage_alt_func

    End Sub

    ''' <summary>
    ''' Embedded constructor. It reuses the caller's exchanger and port, takes the cached file names
    ''' and the exit and load-calibration flags from the caller, and leaves the program selector
    ''' empty. The exchanger is passed ByRef but only read here.
    ''' </summary>
    Sub New(ByVal flasher_name As String, _
            ByVal show_help As Boolean, _
            ByRef exchanger As LC02_exchanger, _
            ByVal com_port As String, _
            ByVal nome_hex_main As String, _
            ByVal nome_cal_main As String, _
            ByVal exit_on_end As Boolean, _
            ByVal show_load_calib As Boolean, _
            ByVal show_devel_button As Boolean, _
            ByVal manage_boot_100 As Boolean, _
            ByVal manage_alt_x As Boolean)

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        Text = flasher_name

        g_program_selector = ""

        lc02 = exchanger
        Me.com_port = com_port

        cache_hex_main = nome_hex_main
        cache_serial_person = nome_cal_main
        g_ok_to_exit = exit_on_end
        g_enable_LoadCalib_button = show_load_calib

        If manage_boot_100 Then
            g_ecu_boot_100_mode = LC02_boot_100_mode.BootAll
        Else
            g_ecu_boot_100_mode = LC02_boot_100_mode.BootNone
        End If
        g_enable_devel_button = show_devel_button
        g_manage_alt_func = manage_alt_x
    End Sub

    ''' <summary>
    ''' While a job runs, the user is asked whether to abort. Yes requests cancellation and lets the
    ''' close go ahead; No vetoes the close through e.Cancel.
    ''' </summary>
    Private Sub Form_Flasher_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If g_op_in_progress Then
            Dim r As MsgBoxResult = MsgBox("" + _
                                           ResourceStringTable.GetString(44422) + _
                                           ResourceStringTable.GetString(44530) + _
                                           ResourceStringTable.GetString(44495) + _
                                           ResourceStringTable.GetString(44530) + _
                                           ResourceStringTable.GetString(44399), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2,
                                           FlasherCommon.FLASHER_NAME)

            If r = vbYes Then
                ' Checked again because the job can finish while the question box is open, and
                ' then there is nothing to cancel.
                If g_op_in_progress Then
                    CancelButton.Enabled = False
                    Me.Worker.CancelAsync()
                End If
            Else
                e.Cancel = True
            End If

        Else
            ' When idle, the worker helper is detached from the exchanger, which may be shared
            ' with the caller of the second constructor.
            lc02.Worker = Nothing
        End If


        ' Browsers still showing their placeholder text are stored as empty strings, so Load skips
        ' them when restoring. Settings are saved on every close attempt, including one vetoed
        ' above.
        If Not SwFileBrowser.IsDefaultText Then
            SettingsAccessor.Settings.FLASHER_txt_sw = SwFileBrowser.TextFileName
        Else
            SettingsAccessor.Settings.FLASHER_txt_sw = ""
        End If
        If Not CalFileBrowser.IsDefaultText Then
            SettingsAccessor.Settings.FLASHER_txt_cal = CalFileBrowser.TextFileName
        Else
            SettingsAccessor.Settings.FLASHER_txt_cal = ""
        End If
        If Not CombinedFileBrowser.IsDefaultText Then
            SettingsAccessor.Settings.FLASHER_txt_sw_cal = CombinedFileBrowser.TextFileName
        Else
            SettingsAccessor.Settings.FLASHER_txt_sw_cal = ""
        End If

        SettingsAccessor.Settings.FLASHER_chk_2_sw = SwCheck.Checked
        SettingsAccessor.Settings.FLASHER_chk_2_cal = CalCheck.Checked

        SettingsAccessor.Settings.FLASHER_chk_1_sw = CombinedSwCheck.Checked
        SettingsAccessor.Settings.FLASHER_chk_1_cal = CombinedCalCheck.Checked

        SettingsAccessor.Settings.Save()
    End Sub

    ''' <summary>
    ''' Console-mode exit. It writes the status to the parent's console, sends an Enter keystroke so
    ''' the shell prompt reappears, and detaches. It then ends the process with g_exit_status, so
    ''' nothing after a call to it runs.
    ''' </summary>
    Private Sub exit_option_0()
        ' Write Stdout of result to the console.
        AttachConsole(-1)
        Console.WriteLine("" + vbCrLf + "" + "Program return status: " & g_exit_status)
        SendKeys.SendWait("{ENTER}")
        FreeConsole()

        Environment.Exit(g_exit_status)
    End Sub

    Private Sub Form_Flasher_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CalFileBrowser.FileType = DialogExt.TipoFile.FIRMWARE_BIN
        ' Saved paths are restored only when non-blank, otherwise each browser keeps its default
        ' text; the checkbox states are restored in every case.
        If SettingsAccessor.Settings.FLASHER_txt_sw.Trim <> "" Then SwFileBrowser.TextFileName = SettingsAccessor.Settings.FLASHER_txt_sw
        If SettingsAccessor.Settings.FLASHER_txt_cal.Trim <> "" Then CalFileBrowser.TextFileName = SettingsAccessor.Settings.FLASHER_txt_cal
        If SettingsAccessor.Settings.FLASHER_txt_sw_cal.Trim <> "" Then CombinedFileBrowser.TextFileName = SettingsAccessor.Settings.FLASHER_txt_sw_cal
        SwCheck.Checked = SettingsAccessor.Settings.FLASHER_chk_2_sw
        CalCheck.Checked = SettingsAccessor.Settings.FLASHER_chk_2_cal
        CombinedSwCheck.Checked = SettingsAccessor.Settings.FLASHER_chk_1_sw
        CombinedCalCheck.Checked = SettingsAccessor.Settings.FLASHER_chk_1_cal

        StatusLabel.Text = ""

        FlashButton.Select()

        kill_heart_beat()

        ' The selector must exist before the command-line handling below, which queries its port
        ' list, and before any job starts.
        port_name_selector = New SerialPortNameSelector(PortDropDown)

        ' ##########################################################################
        ' ### PROGRAM COMMAND LINE ARGOMENTS
        Dim Options = New Dictionary(Of String, Object)
        Dim AutoRun As Boolean = False
        Dim ShowHelp As Boolean = False
        ' Option names and descriptions come from the resource table. Each handler either stores a
        ' value in Options or turns the presence of a switch into a Boolean.
        Dim cmd_options = New NDesk.Options.OptionSet()

        cmd_options.Add(ResourceStringTable.GetString(44207), ResourceStringTable.GetString(44194), Sub(v) Options("hex") = v)
        cmd_options.Add(ResourceStringTable.GetString(44212), ResourceStringTable.GetString(44168), Sub(v) Options("port") = v)
        cmd_options.Add(ResourceStringTable.GetString(44190), ResourceStringTable.GetString(44261), Sub(v) Options("sw_jump") = Not IsNothing(v))
        cmd_options.Add(ResourceStringTable.GetString(44237), ResourceStringTable.GetString(44245), Sub(v) Options("cal_jump") = Not IsNothing(v))
        cmd_options.Add(ResourceStringTable.GetString(44094), ResourceStringTable.GetString(44044), Sub(v) g_skip_crc_check = Not IsNothing(v))
        cmd_options.Add(ResourceStringTable.GetString(44143), ResourceStringTable.GetString(44137), Sub(v) AutoRun = Not IsNothing(v))
        cmd_options.Add(ResourceStringTable.GetString(44147), ResourceStringTable.GetString(44109), Sub(v) g_show_console_on_exit = Not IsNothing(v))
        cmd_options.Add(ResourceStringTable.GetString(44098), ResourceStringTable.GetString(44123), Sub(v) ShowHelp = Not IsNothing(v))

        ' Parse errors are ignored and the form starts normally.
        Try
            cmd_options.Parse(Environment.GetCommandLineArgs())
        Catch ex As Exception
        End Try

        ' Help mode prints the option list to the launching console and closes the form before it
        ' is ever shown.
        If ShowHelp Then
            AttachConsole(-1)
            cmd_options.WriteOptionDescriptions(Console.Out)
            FreeConsole()
            Me.Close()
            Exit Sub
        End If
        ' Shown explicitly so the window is visible before an auto-started job begins.
        Me.Show()

        ' Options holds entries only for the value options and jump switches that appeared on the
        ' command line.
        If Options.Count > 0 Then
            Dim cmd_hex_path As String = ""
            If Options.TryGetValue("hex", cmd_hex_path) Then
                CombinedFileBrowser.TextFileName = cmd_hex_path
            End If

            Dim cmd_com_port As String = ""
            If Options.TryGetValue("port", cmd_com_port) Then
                If cmd_com_port <> "" Then
                    ' A requested port is applied only when it is in the selector's current list;
                    ' otherwise the selection stays as it was.
                    If Me.port_name_selector.PortNames().IndexOf(cmd_com_port) >= 0 Then
                        Me.port_name_selector.SelectedPortName = cmd_com_port
                    End If
                End If
            End If

            Dim cmd_button_enable As Boolean = False
            ' TryGetValue reports whether the key exists. Each checkbox is therefore checked when
            ' its switch was given and unchecked otherwise, overriding the restored setting.
            CombinedSwCheck.Checked = Options.TryGetValue("sw_jump", cmd_button_enable)
            CombinedCalCheck.Checked = Options.TryGetValue("cal_jump", cmd_button_enable)
        End If

        ' Auto-run goes through the combined-file start handler, with all of its address and CRC
        ' checks.
        If AutoRun Then
            Btn_Seleziona_File_Main_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Cancellation is only requested here. The worker keeps running until the job returns, and
    ''' DoWork then marks the result as cancelled.
    ''' </summary>
    Private Sub Btn_Stop_Click(sender As Object, e As EventArgs) Handles CancelButton.Click
        Dim r As MsgBoxResult = MsgBox("" + vbCrLf + vbCrLf + _
                                       "Do you want to close the command in progress?", _
                                       MsgBoxStyle.Question + MsgBoxStyle.YesNo, _
                                       FlasherCommon.FLASHER_NAME)
        ' In a single-line If, both statements after Then run only when the user confirms and a
        ' job is running. Disabling the button stops repeated requests.
        If r = vbYes AndAlso g_op_in_progress Then CancelButton.Enabled = False : Worker.CancelAsync()
    End Sub

    ''' <summary>
    ''' Separate-file flash. Both boxes checked gives Flash_All, otherwise the single checked box
    ''' picks Flash_Sw or Flash_Cal, and no box checked aborts with a prompt.
    ''' </summary>
    Private Sub Btn_Start_Main_Click(sender As Object, e As EventArgs) Handles FlashButton.Click
        Dim sw As String = SwFileBrowser.TextFileName
        Dim cal As String = CalFileBrowser.TextFileName

        Dim work_mode As WorkerHelper.Mode

        If SwCheck.Checked And CalCheck.Checked Then
            work_mode = WorkerHelper.Mode.Flash_All
        ElseIf SwCheck.Checked Then
            work_mode = WorkerHelper.Mode.Flash_Sw
        ElseIf CalCheck.Checked Then
            work_mode = WorkerHelper.Mode.Flash_Cal
        Else
            MsgBox("Select Application or Calibration", MsgBoxStyle.Information, Common.PROGRAM_NAME)
            Exit Sub
        End If


        ' The SW file must parse as Intel HEX and start exactly at address 98304. A parse failure
        ' or any other start address stops the flash with a message.
        If SwCheck.Checked Then
            Try
                If Not IO.File.Exists(sw) Then
                    MsgBox("File SW non Presente" + vbCrLf + "Impossibile continuare", MsgBoxStyle.Information, Common.PROGRAM_NAME)
                    Exit Sub
                End If
                Dim f_hex = New FileFormatIntelHex(sw)
                If (f_hex.StartAddress <> 98304UL) Then
                    MsgBox(ResourceStringTable.GetString(46022), MsgBoxStyle.Exclamation, Common.PROGRAM_NAME)
                    Exit Sub
                End If
            Catch ex As Exception
                MsgBox(ResourceStringTable.GetString(45861) + ex.Message, MsgBoxStyle.Exclamation, Common.PROGRAM_NAME)
                Exit Sub
            End Try
        End If

        ' The calibration file is only checked for existence; its content is not inspected before
        ' the upload.
        If (CalCheck.Checked) AndAlso (Not IO.File.Exists(cal)) Then
            MsgBox("File CAL non Presente" + vbCrLf + "Impossibile continuare", MsgBoxStyle.Information, Common.PROGRAM_NAME)
            Exit Sub
        End If

        Call Run_Main_Programming(work_mode)
    End Sub

    ''' <summary>
    ''' This and the following S19 button handlers differ only in the mode they queue. Each needs
    ''' the AppFileBrowser file to exist and resets the log clock before starting.
    ''' </summary>
    Private Sub Btn_Seleziona_File_SW_Cal_Click(sender As Object, e As EventArgs) Handles CalAppButton.Click
        Dim Pt_dummy As Boolean = IO.File.Exists(AppFileBrowser.TextFileName)
        If Not Pt_dummy Then
            MsgBox("Select array load File", MsgBoxStyle.Information, Common.PROGRAM_NAME)
            Exit Sub
        End If
        Call kill_heart_beat()
        Call Run_Main_Programming(WorkerHelper.Mode.Init_program_all)
    End Sub

    Private Sub Btn_Seleziona_File_SW_Click(sender As Object, e As EventArgs) Handles AppOnlyButton.Click
        Dim Pt_dummy As Boolean = IO.File.Exists(AppFileBrowser.TextFileName)
        If Not Pt_dummy Then
            MsgBox("Select array load File", MsgBoxStyle.Information, Common.PROGRAM_NAME)
            Exit Sub
        End If
        Call kill_heart_beat()
        Call Run_Main_Programming(WorkerHelper.Mode.Init_program_sw)
    End Sub

    Private Sub Btn_Seleziona_File_Cal_Click(sender As Object, e As EventArgs) Handles CalOnlyButton.Click
        Dim Pt_dummy As Boolean = IO.File.Exists(AppFileBrowser.TextFileName)
        If Not Pt_dummy Then
            MsgBox("Select array load File", MsgBoxStyle.Information, Common.PROGRAM_NAME)
            Exit Sub
        End If
        Call kill_heart_beat()
        Call Run_Main_Programming(WorkerHelper.Mode.Init_program_cal)
    End Sub

    Private Sub Btn_Seleziona_File_Start_Sw_Click(sender As Object, e As EventArgs) Handles SuperButton.Click
        Dim Pt_dummy As Boolean = IO.File.Exists(AppFileBrowser.TextFileName)
        If Not Pt_dummy Then
            MsgBox("Select array load File", MsgBoxStyle.Information, Common.PROGRAM_NAME)
            Exit Sub
        End If
        Call kill_heart_beat()
        Call Run_Main_Programming(WorkerHelper.Mode.Start_All_Start_app)
    End Sub

    ''' <summary>
    ''' Combined-file start. It rejects a file starting at 98304, the start address the separate SW
    ''' path requires. With SW selected it needs a stop address of at least 131072, and with CAL
    ''' selected a start address of at most 8192.
    ''' </summary>
    Private Sub Btn_Seleziona_File_Main_Click(sender As Object, e As EventArgs) Handles CombinedStartButton.Click
        Dim cal As String = CombinedFileBrowser.TextFileName
        Dim work_mode As WorkerHelper.Mode
        If Not IO.File.Exists(cal) Then
            MsgBox("Select array load File", MsgBoxStyle.Information, Common.PROGRAM_NAME)
            Exit Sub
        End If

        Try
            Dim f_hex = New FileFormatIntelHex(cal)
            If f_hex.StartAddress = 98304 Then
                MsgBox(ResourceStringTable.GetString(45743), MsgBoxStyle.Exclamation, Common.PROGRAM_NAME)
                Exit Sub
            End If
            If CombinedSwCheck.Checked AndAlso f_hex.StopAddress < 131072 Then
                MsgBox(ResourceStringTable.GetString(45750), MsgBoxStyle.Exclamation, Common.PROGRAM_NAME)
                Exit Sub
            End If
            If CombinedCalCheck.Checked AndAlso f_hex.StartAddress > 8192 Then
                MsgBox(ResourceStringTable.GetString(45820), MsgBoxStyle.Exclamation, Common.PROGRAM_NAME)
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox(ResourceStringTable.GetString(45606) + ex.Message, MsgBoxStyle.Exclamation, Common.PROGRAM_NAME)
            Exit Sub
        End Try

        Try
            ' The confirmation box appears only when the CRC check runs and fails, and any answer
            ' but Yes aborts. Exceptions from check_crc, including its address-range
            ' ArgumentExceptions, are swallowed and the flow goes on to mode selection.
            If Not g_skip_crc_check AndAlso Not check_crc(cal) AndAlso MsgBox(ResourceStringTable.GetString(45573), MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, Common.PROGRAM_NAME) <> MsgBoxResult.Yes Then
                Exit Sub
            End If
        Catch ex As Exception
        End Try

        ' Both boxes give Start_ALL, one box gives the matching single mode, and none aborts. The
        ' address checks above therefore run before this choice.
        If CombinedSwCheck.Checked And CombinedCalCheck.Checked Then
            work_mode = WorkerHelper.Mode.Start_ALL
        ElseIf CombinedSwCheck.Checked Then
            work_mode = WorkerHelper.Mode.Start_SW_Only
        ElseIf CombinedCalCheck.Checked Then
            work_mode = WorkerHelper.Mode.Start_CAL_Only
        Else
            MsgBox(ResourceStringTable.GetString(45666), MsgBoxStyle.Information, Common.PROGRAM_NAME)
            Exit Sub
        End If

        Call Run_Main_Programming(work_mode)

    End Sub

    ''' <summary>
    ''' Warns right after a file is selected when the stored CRC does not match; address-range
    ''' errors from check_crc are shown with their own message.
    ''' </summary>
    Private Sub CombinedFileBrowser_FileSelected(sender As Object, file_name As String) Handles CombinedFileBrowser.FileSelected
        Try
            If Not check_crc(file_name) Then
                MsgBox(ResourceStringTable.GetString(45663), MsgBoxStyle.Exclamation, Common.PROGRAM_NAME)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, Common.PROGRAM_NAME)
        End Try
    End Sub

    ''' <summary>
    ''' Returns whether the CRC-32 of the 8192-byte block at offset 8192 (bytes 8192 to 16383 of
    ''' BinaryData) matches the four bytes stored at offset 327650. Throws ArgumentException when
    ''' the file starts at 16384 or above, or does not end exactly at 327679.
    ''' </summary>
    Private Function check_crc(file_name As String) As Boolean
        Dim f_hex As New FileFormatIntelHex(file_name)
        If f_hex.StartAddress >= 16384 Then
            Throw New ArgumentException(ResourceStringTable.GetString(45475))
        End If
        If f_hex.StopAddress <> 327679UL Then
            Throw New ArgumentException(ResourceStringTable.GetString(45454))
        End If

        Dim block(8191) As Byte
        Array.Copy(f_hex.BinaryData(), 8192, block, 0, 8192)
        ' ComputeBytes is called with a length of 8192 and a third argument of True. Its first
        ' four bytes are compared in order with the stored ones, and the first mismatch returns
        ' False.
        Dim crc As Byte() = New Checksum.CRC_32().ComputeBytes(block, 8192UI, True)

        Dim stored_crc(3) As Byte
        Dim crc_offset As Integer = 327650
        Array.Copy(f_hex.BinaryData(), crc_offset, stored_crc, 0, 4)

        For i As Integer = 0 To stored_crc.Length - 1
            If stored_crc(i) <> crc(i) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Both info items reset the log clock and queue a read job through the same worker path as
    ''' flashing.
    ''' </summary>
    Private Sub EcuInfoItem_Click(sender As Object, e As EventArgs) Handles EcuInfoItem.Click
        kill_heart_beat()
        Run_Main_Programming(WorkerHelper.Mode.Get_Ecu_Info)
    End Sub

    Private Sub SerialNumberItem_Click(sender As Object, e As EventArgs) Handles SerialNumberItem.Click
        kill_heart_beat()
        Run_Main_Programming(WorkerHelper.Mode.Get_Serial_Number)
    End Sub

    ''' <summary>
    ''' Every job starts here. A disabled port selector blocks the start; otherwise the controls are
    ''' disabled first, which also sets g_op_in_progress, so no second start can be clicked while
    ''' the worker is busy.
    ''' </summary>
    Private Sub Run_Main_Programming(work_mode As WorkerHelper.Mode)
        If Not port_name_selector.SelectorEnabled Then
            MsgBox(ResourceStringTable.GetString(45458), MsgBoxStyle.Information, Common.PROGRAM_NAME)
            Exit Sub
        End If

        enable_controls(False)
        LogBox.Clear()
        Worker.RunWorkerAsync(work_mode)
    End Sub

    Private Sub TestStatusItem_Click(sender As Object, e As EventArgs) Handles TestStatusItem.Click
        ' Both test-status items need a boot mode other than BootNone, an enabled selector and a
        ' manually chosen port, because the dialog is opened on the selected port name.
        If g_ecu_boot_100_mode <> LC02_boot_100_mode.BootNone Then
            If port_name_selector.SelectorEnabled Then
                If port_name_selector.IsAutoSelected Then
                    MsgBox(ResourceStringTable.GetString(45560), MsgBoxStyle.Information, Common.PROGRAM_TITLE)
                    Exit Sub
                End If
                Dim frm As New Form_TestStatus(lc02, port_name_selector.SelectedPortName)
                frm.ShowDialog()
            End If
        End If
    End Sub

    Private Sub TestStatus37Item_Click(sender As Object, e As EventArgs) Handles TestStatus37Item.Click
        If g_ecu_boot_100_mode <> LC02_boot_100_mode.BootNone Then
            If port_name_selector.SelectorEnabled Then
                If port_name_selector.IsAutoSelected Then
                    MsgBox(ResourceStringTable.GetString(45506), MsgBoxStyle.Information, Common.PROGRAM_TITLE)
                    Exit Sub
                End If
                ' This dialog gets its own new LC07 exchanger instead of the shared LC02 one.
                Dim exchanger As New LC07.Exchanger(Nothing)
                Dim frm As New Form_TestStatus_37(exchanger, port_name_selector.SelectedPortName)
                frm.ShowDialog()
            End If
        End If
    End Sub

    Private Sub UtilsItem_Click(sender As Object, e As EventArgs) Handles UtilsItem.Click
        ' The utilities dialog opens only when a boot mode other than BootNone is set.
        If g_ecu_boot_100_mode <> LC02_boot_100_mode.BootNone Then
            Dim frm As New Form_Utils()
            frm.ShowDialog()
        End If
    End Sub

    Private Sub ExitItem_Click(sender As Object, e As EventArgs) Handles ExitItem.Click
        Close()
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. The result is stored even when cancellation was requested, but
    ''' setting e.Cancel makes RunWorkerCompleted report Cancelled and leave before reading it.
    ''' </summary>
    Private Sub Worker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles Worker.DoWork
        e.Result = worker_job(CType(sender, System.ComponentModel.BackgroundWorker), CType(e.Argument, WorkerHelper.Mode))
        If Worker.CancellationPending Then
            e.Cancel = True
        End If
    End Sub

    Private Function worker_job(worker As System.ComponentModel.BackgroundWorker, work_mode As WorkerHelper.Mode) As WorkerHelper.Result
        Dim port_name As String = ""
        ' An empty port name is passed when the selector is in automatic mode.
        If Not port_name_selector.IsAutoSelected Then
            port_name = port_name_selector.SelectedPortName
        End If

        ' A new WorkerHelper wraps this BackgroundWorker for every job and is attached to the
        ' exchanger before the operation object is built.
        lc02.Worker = New WorkerHelper(worker)
        Dim op As New LC02_operation(lc02)
        Dim result As New WorkerHelper.Result()
        result.WorkerMode = work_mode

        Select Case work_mode
            ' Info reads return a non-zero error code directly. On success RetCode becomes -1, so
            ' the completion handler shows no message box.
            Case WorkerHelper.Mode.Get_Serial_Number
                result.RetCode = op.Get_Serial_Number(port_name)
                If result.RetCode <> 0 Then Return result
                result.RetCode = -1

            Case WorkerHelper.Mode.Get_Ecu_Info
                result.RetCode = op.Get_Ecu_Info(port_name)
                If result.RetCode <> 0 Then Return result
                result.RetCode = -1

            ' Firmware first, then calibration, with a one-second pause between them. A firmware
            ' failure returns at once and the calibration is never sent.
            Case WorkerHelper.Mode.Flash_All
                result.RetCode = op.Upload_Firmware_File(SwFileBrowser.TextFileName, port_name, LC02_operation.HexContentUploadMode.Old, g_ecu_boot_100_mode, False, False, False)
                If result.RetCode <> 0 Then Return result
                Threading.Thread.Sleep(1000)
                result.RetCode = op.Upload_Calibration_File(CalFileBrowser.TextFileName, port_name)
                If result.RetCode <> 0 Then Return result

            Case WorkerHelper.Mode.Flash_Sw
                result.RetCode = op.Upload_Firmware_File(SwFileBrowser.TextFileName, port_name, LC02_operation.HexContentUploadMode.Old, g_ecu_boot_100_mode, False, False, False)
                If result.RetCode <> 0 Then Return result

            Case WorkerHelper.Mode.Flash_Cal
                result.RetCode = op.Upload_Calibration_File(CalFileBrowser.TextFileName, port_name)
                If result.RetCode <> 0 Then Return result

            ' The three combined modes send the same file and differ only in the
            ' HexContentUploadMode value.
            Case WorkerHelper.Mode.Start_SW_Only
                result.RetCode = op.Upload_Firmware_File(CombinedFileBrowser.TextFileName, port_name, LC02_operation.HexContentUploadMode.Firmware, g_ecu_boot_100_mode, False, False, False)
                If result.RetCode <> 0 Then Return result

            Case WorkerHelper.Mode.Start_CAL_Only
                result.RetCode = op.Upload_Firmware_File(CombinedFileBrowser.TextFileName, port_name, LC02_operation.HexContentUploadMode.Calibration, g_ecu_boot_100_mode, False, False, False)
                If result.RetCode <> 0 Then Return result

            Case WorkerHelper.Mode.Start_ALL
                result.RetCode = op.Upload_Firmware_File(CombinedFileBrowser.TextFileName, port_name, LC02_operation.HexContentUploadMode.Both, g_ecu_boot_100_mode, False, False, False)
                If result.RetCode <> 0 Then Return result

            ' LC07 S19 modes take their retry count and block size from the two numeric boxes. The
            ' upload's own return code is overwritten with -1, so completion shows no message box
            ' and leaves g_exit_status unchanged.
            Case WorkerHelper.Mode.Init_program_all
                Dim lc07_op As New LC07.Operation(worker)
                Dim s19 As New FileFormatMotorolaS19Blocks(AppFileBrowser.TextFileName)
                result.RetCode = lc07_op.Upload_Firmware_File__cal_app(s19, port_name, CInt(RetryCountBox.Value), CInt(BlockSizeBox.Value), False, False)
                result.RetCode = -1

            Case WorkerHelper.Mode.Init_program_sw
                Dim lc07_op As New LC07.Operation(worker)
                Dim s19 As New FileFormatMotorolaS19Blocks(AppFileBrowser.TextFileName)
                result.RetCode = lc07_op.Upload_Firmware_File__app_only(s19, port_name, CInt(RetryCountBox.Value), CInt(BlockSizeBox.Value))
                result.RetCode = -1

            Case WorkerHelper.Mode.Init_program_cal
                Dim lc07_op As New LC07.Operation(worker)
                Dim s19 As New FileFormatMotorolaS19Blocks(AppFileBrowser.TextFileName)
                result.RetCode = lc07_op.Upload_Firmware_File__cal_only(s19, port_name, CInt(RetryCountBox.Value), CInt(BlockSizeBox.Value))
                result.RetCode = -1

            Case WorkerHelper.Mode.Start_All_Start_app
                Dim lc07_op As New LC07.Operation(worker)
                Dim s19 As New FileFormatMotorolaS19Blocks(AppFileBrowser.TextFileName)
                result.RetCode = lc07_op.Upload_Firmware_File__super(s19, port_name, CInt(RetryCountBox.Value), CInt(BlockSizeBox.Value))
                result.RetCode = -1

            Case WorkerHelper.Mode.Init_program_all_2
                Dim lc07_op As New LC07.Operation(worker)
                Dim s19 As New FileFormatMotorolaS19Blocks(AppFileBrowser.TextFileName)
                result.RetCode = lc07_op.Upload_Firmware_File__cal_app_2(s19, port_name, CInt(RetryCountBox.Value), CInt(BlockSizeBox.Value))
                result.RetCode = -1
        End Select

        ' Reached only when no case returned early; the early returns skip this close.
        lc02.CloseComPort()
        Return result
    End Function

    ''' <summary>
    ''' Runs on the UI thread. A COM_PORT report moves the selector to the port the worker names,
    ''' SERIAL_NUMBER bytes are decoded with LC02_serial_number, and any unlisted ID is logged as
    ''' is.
    ''' </summary>
    Private Sub Worker_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles Worker.ProgressChanged
        If e.UserState IsNot Nothing Then
            Dim report As WorkerHelper.Report = CType(e.UserState, WorkerHelper.Report)
            Select Case report.ReportID
                Case WorkerHelper.Report.ID.COM_PORT
                    port_name_selector.SelectedPortName = report.Msg
                Case WorkerHelper.Report.ID.SERIAL_NUMBER
                    Dim serial As New LC02_serial_number(report.ByteArray)
                    append_heart_beat(ResourceStringTable.GetString(45348) + serial.ToString())
                Case WorkerHelper.Report.ID.INFO
                    append_heart_beat(ResourceStringTable.GetString(45372) + report.Msg + ResourceStringTable.GetString(45320))
                Case WorkerHelper.Report.ID.SERIAL_STRING
                    append_heart_beat(ResourceStringTable.GetString(45348) + report.Msg)
                Case Else
                    append_heart_beat(report.Msg)
            End Select
        End If
        ' The progress bar is updated for every report, including ones with no state object.
        ProgressBar.Value = e.ProgressPercentage
    End Sub

    ''' <summary>
    ''' Re-enables the UI first so the form is usable after every outcome. A cancelled job returns
    ''' silently without closing, even in console mode.
    ''' </summary>
    Private Sub Worker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles Worker.RunWorkerCompleted
        enable_controls(True)
        If e.Cancelled Then Exit Sub
        If e.Error IsNot Nothing Then
            append_heart_beat(e.Error.Message)
            ' A worker exception logs its message and sets exit status -1, and console mode then
            ' closes the form.
            g_exit_status = -1
            If g_show_console_on_exit Then Close()
            Exit Sub
        End If

        Dim result As WorkerHelper.Result = CType(e.Result, WorkerHelper.Result)
        ' RetCode -1 is the silent outcome. 0 shows the success box and any other value the
        ' failure box, unless console mode suppresses them.
        Select Case result.RetCode
            Case -1
            Case 0
                If Not g_show_console_on_exit Then
                    Common.EcuOpInfoBox(result.RetCode, ResourceStringTable.GetString(45317), FlasherCommon.FLASHER_NAME, "")
                End If
                g_exit_status = 0
            Case Else
                If Not g_show_console_on_exit Then
                    Common.EcuOpInfoBox(result.RetCode, ResourceStringTable.GetString(45315), FlasherCommon.FLASHER_NAME, "")
                End If
                g_exit_status = result.RetCode
        End Select

        If g_show_console_on_exit Then Close()
    End Sub

    ''' <summary>
    ''' Toggles the UI for a job. Panels, port list and menus follow enable, and the cancel button
    ''' does the opposite. Focus moves to the button that fits the new state, and the progress bar
    ''' is reset either way.
    ''' </summary>
    Private Sub enable_controls(enable As Boolean)
        ProgressBar.Value = 0
        SeparatePanel.Enabled = enable
        CombinedPanel.Enabled = enable
        PortDropDown.Enabled = enable
        FileMenu.Enabled = enable
        ToolsMenu.Enabled = enable
        HelpMenu.Enabled = enable
        AboutMenu.Enabled = enable
        CancelButton.Enabled = Not enable
        g_op_in_progress = Not enable
        If enable Then
            CombinedStartButton.Select()
        Else
            CancelButton.Select()
        End If
    End Sub

    Private Sub SwFileBrowser_ButtonInfoClick(sender As Object) Handles SwFileBrowser.ButtonInfoClick
        show_hex_info(SwFileBrowser.TextFileName)
    End Sub

    Private Sub CombinedFileBrowser_ButtonInfoClick(sender As Object) Handles CombinedFileBrowser.ButtonInfoClick
        show_hex_info(CombinedFileBrowser.TextFileName)
    End Sub

    ''' <summary>
    ''' Blocks the form with a wait cursor while the HEX file is parsed and its binary dump is
    ''' written to the log. The form and cursor are restored after success or failure.
    ''' </summary>
    Private Sub show_hex_info(file_name As String)
        If Not IO.File.Exists(file_name) Then
            MsgBox(ResourceStringTable.GetString(45421), MsgBoxStyle.Information, Common.PROGRAM_NAME)
            Exit Sub
        End If

        Me.Enabled = False
        Dim old_cursor As Cursor = Me.Cursor
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim f_hex As New FileFormatIntelHex(file_name)
            LogBox.Clear()
            LogBox.Text = f_hex.BinaryText(0, 8)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, Common.PROGRAM_NAME)
        End Try
        Me.Enabled = True
        Me.Cursor = old_cursor
    End Sub

    ''' <summary>
    ''' Only a single dropped file whose upper-cased name ends with the resource-table extension is
    ''' shown; anything else is ignored silently.
    ''' </summary>
    Private Sub LogBox_DragDrop(sender As Object, e As DragEventArgs) Handles LogBox.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim files As String() = CType(e.Data.GetData(DataFormats.FileDrop), String())
            If files.Length = 1 Then
                Dim file_name As String = files(0)
                If file_name.ToUpper().EndsWith(ResourceStringTable.GetString(45410)) Then
                    show_hex_info(file_name)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Accepts the drag only for exactly one file, as DragDrop requires; the extension is checked
    ''' only on drop.
    ''' </summary>
    Private Sub LogBox_DragEnter(sender As Object, e As DragEventArgs) Handles LogBox.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            If CType(e.Data.GetData(DataFormats.FileDrop), String()).Length = 1 Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.None
            End If
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' In console mode, closing ends the process after FormClosing has already saved the settings.
    ''' </summary>
    Private Sub Form_Flasher_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        If g_show_console_on_exit Then
            exit_option_0()
        End If
    End Sub

    ''' <summary>
    ''' Queues Init_program_all_2 after the same file-existence check and log-clock reset as the
    ''' other S19 buttons.
    ''' </summary>
    Private Sub Btn_Seleziona_File_Start_Sw_Cal_Click(sender As Object, e As EventArgs) Handles CalApp2Button.Click
        Dim Pt_dummy As Boolean = IO.File.Exists(AppFileBrowser.TextFileName)
        If Not Pt_dummy Then
            MsgBox("Select array load File", MsgBoxStyle.Information, Common.PROGRAM_NAME)
            Exit Sub
        End If
        Call kill_heart_beat()
        Call Run_Main_Programming(WorkerHelper.Mode.Init_program_all_2)
    End Sub

End Class
