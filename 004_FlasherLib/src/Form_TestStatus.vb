' Runs a bench-test window for one ECU reached over a serial port, with all device traffic going
' through the shared exchanger passed to the constructor. Most actions first put the ECU in boot
' mode with PrepareCustomCommandMode, unlock it with TryUnlock, run their commands and log the
' replies, then end in FinalSequence. FinalSequence tears down fast mode and the boot link, and
' its fixed False result gives the False-on-failure, True-on-success return pattern. The TEST_
' actions instead open the test port, send one command, log the reply and close the port. The RSA
' programming sequence runs on a BackgroundWorker and reports progress back to the log; the form
' stays disabled until it completes.
Imports System.ComponentModel
Imports max_Comm
Imports max_Comm.WorkerHelper

Public Class Form_TestStatus
    ''' <summary>
    ''' Holds one selectable test command: the byte id sent to the ECU and the title shown in
    ''' TestCommandCombo.
    ''' </summary>
    Private Class CommandEntry
        Public cmd_id As Byte
        Public title As String
        ''' <summary>
        ''' The id arrives as a hexadecimal string, so "2F" becomes 47; a string that is not valid
        ''' hex or is above FF throws.
        ''' </summary>
        Sub New(ByVal sid As String, ByVal ttl As String)
            cmd_id = Convert.ToByte(sid, 16)
            title = ttl
        End Sub
    End Class
    ''' <summary>
    ''' Keeps the commands in the same order as TestCommandCombo's items, so a combo index can be
    ''' used directly as a list index.
    ''' </summary>
    Private Class CommandList
        Public cmd_list As List(Of CommandEntry)
        Sub New()
            cmd_list = New List(Of CommandEntry)
        End Sub
        ''' <summary>
        ''' Parses the text as hex, so "0A" and "a" both find id 10, then reuses the byte overload.
        ''' </summary>
        Public Function getIndexById(id As String) As Integer
            Dim u8_val As Byte = Convert.ToByte(id, 16)
            Return getIndexById(u8_val)
        End Function
        ''' <summary>
        ''' Linear search that returns the first match, so with duplicate ids the earlier entry
        ''' wins; -1 means not found.
        ''' </summary>
        Public Function getIndexById(ByVal id As Byte) As Integer
            For i As Integer = 0 To cmd_list.Count - 1
                If cmd_list(i).cmd_id = id Then
                    Return i
                End If
            Next
            Return -1
        End Function
        ''' <summary>
        ''' Matches titles by exact, case-sensitive comparison and returns -1 when no title matches.
        ''' </summary>
        Public Function getIndexByCmdName(ByVal lbl As String) As Integer
            For i As Integer = 0 To cmd_list.Count - 1
                If cmd_list.Item(i).title = lbl Then
                    Return i
                End If
            Next
            Return -1
        End Function
    End Class

    ''' <summary>
    ''' Filled once in Form_TestStatus_Load; SendCustomMessage and the FormClosing handler index it
    ''' with TestCommandCombo.SelectedIndex.
    ''' </summary>
    Dim list_of_commands As CommandList = New CommandList()

    ''' <summary>
    ''' Exchanger shared with the caller; every serial, boot and test command in this form goes
    ''' through it, and closing the form closes its COM port.
    ''' </summary>
    Private ecu_ok As LC02_exchanger
    ''' <summary>
    ''' Port name passed to every Connect, BootConnectExtended and TEST_Com_Port_Open call.
    ''' </summary>
    Private com_port As String

    ''' <summary>
    ''' Set by ReadDump and BackupEeprom when the ECU accepts fast mode; FinalSequence reads it to
    ''' decide whether to switch fast mode off and go back to 19200 bps.
    ''' </summary>
    Private fast_mode_enabled As Boolean = False

    ''' <summary>
    ''' The exchanger and port are only stored here; nothing is opened until an action runs.
    ''' </summary>
    Public Sub New(ByRef exchanger As LC02_exchanger, ByVal user_com_port As String)

        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()
        ' Double-buffered user painting keeps the form from flickering while the log box is
        ' updated often.
        Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer, True)
        ' Aggiungere le eventuali istruzioni di inizializzazione dopo InitializeComponent().
        ecu_ok = exchanger
        com_port = user_com_port
    End Sub

    ''' <summary>
    ''' Saves the custom message text and the selected command id so Load can restore both next
    ''' time, then releases the serial port.
    ''' </summary>
    Private Sub Form_TestStatus_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim ss As My.MySettings = My.Settings
        ss.EOL_LastDataSent = CustomMessageBox.Text

        ' Stores the byte id rather than the combo index, so the choice survives a reordering of
        ' the command list; SelectedIndex is always set by Load, so it is at least 0 here.
        My.Settings.EOL_LastCmdId = Me.list_of_commands.cmd_list.Item(TestCommandCombo.SelectedIndex).cmd_id
        My.Settings.Save()

        ' Closing the port here means the exchanger is left without an open port after the form
        ' closes.
        Me.ecu_ok.CloseComPort()
    End Sub

    ''' <summary>
    ''' Restores the last-used serial, RSA and command values from settings, then builds the command
    ''' list and selects the saved command.
    ''' </summary>
    Private Sub Form_TestStatus_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        PnBox.Text = My.Settings.EOL_Last_PN
        SnBox.Text = My.Settings.EOL_Last_SN
        HwRevBox.Text = My.Settings.EOL_Last_HW_Rev
        HwDateBox.Text = My.Settings.EOL_Last_HW_Date

        RsaPnBox.Text = My.Settings.EOL_Last_PN_RSA
        ' The RSA serial number is never restored, so each programming run needs a fresh entry.
        RsaSnBox.Text = ""
        RsaRevBox.Text = My.Settings.EOL_Last_HW_Rev_RSA
        RsaDateBox.Text = My.Settings.EOL_Last_HW_Date_RSA

        ' A stored RSA file path that no longer exists is cleared both on screen and in the saved
        ' settings.
        If (Not System.IO.File.Exists(My.Settings.EOL_LastUsedRsaHEX)) Then
            RsaFileBox.Text = ""
            My.Settings.EOL_LastUsedRsaHEX = ""
            My.Settings.Save()
        Else
            RsaFileBox.Text = My.Settings.EOL_LastUsedRsaHEX
        End If

        TestStatusCombo.SelectedIndex = 0

        ' Each entry pairs a hex id string with its title, both read from the resource table;
        ' entries are only added here, so the list order is this order.
        list_of_commands.cmd_list.Add(New CommandEntry(ResourceStringTable.GetString(47312), ResourceStringTable.GetString(47149)))
        list_of_commands.cmd_list.Add(New CommandEntry(ResourceStringTable.GetString(47140), ResourceStringTable.GetString(47137)))
        list_of_commands.cmd_list.Add(New CommandEntry(ResourceStringTable.GetString(47153), ResourceStringTable.GetString(47154)))
        list_of_commands.cmd_list.Add(New CommandEntry(ResourceStringTable.GetString(47107), ResourceStringTable.GetString(47132)))
        list_of_commands.cmd_list.Add(New CommandEntry(ResourceStringTable.GetString(47123), ResourceStringTable.GetString(47212)))
        list_of_commands.cmd_list.Add(New CommandEntry(ResourceStringTable.GetString(47201), ResourceStringTable.GetString(47202)))
        list_of_commands.cmd_list.Add(New CommandEntry(ResourceStringTable.GetString(47223), ResourceStringTable.GetString(47216)))
        list_of_commands.cmd_list.Add(New CommandEntry(ResourceStringTable.GetString(47175), ResourceStringTable.GetString(47168)))
        list_of_commands.cmd_list.Add(New CommandEntry(ResourceStringTable.GetString(47191), ResourceStringTable.GetString(47184)))
        list_of_commands.cmd_list.Add(New CommandEntry(ResourceStringTable.GetString(49063), ResourceStringTable.GetString(49056)))
        list_of_commands.cmd_list.Add(New CommandEntry(ResourceStringTable.GetString(49076), ResourceStringTable.GetString(49073)))
        list_of_commands.cmd_list.Add(New CommandEntry(ResourceStringTable.GetString(49025), ResourceStringTable.GetString(49026)))
        list_of_commands.cmd_list.Add(New CommandEntry(ResourceStringTable.GetString(49047), ResourceStringTable.GetString(49040)))
        list_of_commands.cmd_list.Add(New CommandEntry(ResourceStringTable.GetString(49127), ResourceStringTable.GetString(49120)))
        list_of_commands.cmd_list.Add(New CommandEntry(ResourceStringTable.GetString(49143), ResourceStringTable.GetString(49136)))
        list_of_commands.cmd_list.Add(New CommandEntry(ResourceStringTable.GetString(49098), ResourceStringTable.GetString(49095)))
        list_of_commands.cmd_list.Add(New CommandEntry(ResourceStringTable.GetString(49112), ResourceStringTable.GetString(49109)))
        list_of_commands.cmd_list.Add(New CommandEntry(ResourceStringTable.GetString(48936), ResourceStringTable.GetString(48933)))
        list_of_commands.cmd_list.Add(New CommandEntry(ResourceStringTable.GetString(48952), ResourceStringTable.GetString(48949)))
        list_of_commands.cmd_list.Add(New CommandEntry(ResourceStringTable.GetString(48910), ResourceStringTable.GetString(48907)))
        list_of_commands.cmd_list.Add(New CommandEntry(ResourceStringTable.GetString(48927), ResourceStringTable.GetString(48920)))
        list_of_commands.cmd_list.Add(New CommandEntry(ResourceStringTable.GetString(49001), ResourceStringTable.GetString(49002)))
        list_of_commands.cmd_list.Add(New CommandEntry(ResourceStringTable.GetString(49014), ResourceStringTable.GetString(49011)))
        list_of_commands.cmd_list.Add(New CommandEntry(ResourceStringTable.GetString(48990), ResourceStringTable.GetString(48987)))
        list_of_commands.cmd_list.Add(New CommandEntry(ResourceStringTable.GetString(48814), ResourceStringTable.GetString(48811)))
        list_of_commands.cmd_list.Add(New CommandEntry(ResourceStringTable.GetString(48828), ResourceStringTable.GetString(48825)))
        list_of_commands.cmd_list.Add(New CommandEntry(ResourceStringTable.GetString(48780), ResourceStringTable.GetString(48777)))
        list_of_commands.cmd_list.Add(New CommandEntry(ResourceStringTable.GetString(48793), ResourceStringTable.GetString(48794)))
        list_of_commands.cmd_list.Add(New CommandEntry(ResourceStringTable.GetString(48874), ResourceStringTable.GetString(48871)))
        list_of_commands.cmd_list.Add(New CommandEntry(ResourceStringTable.GetString(48847), ResourceStringTable.GetString(48840)))
        list_of_commands.cmd_list.Add(New CommandEntry(ResourceStringTable.GetString(48852), ResourceStringTable.GetString(48849)))
        list_of_commands.cmd_list.Add(New CommandEntry(ResourceStringTable.GetString(48675), ResourceStringTable.GetString(48700)))
        list_of_commands.cmd_list.Add(New CommandEntry(ResourceStringTable.GetString(48690), ResourceStringTable.GetString(48655)))
        list_of_commands.cmd_list.Add(New CommandEntry(ResourceStringTable.GetString(48665), ResourceStringTable.GetString(48666)))
        list_of_commands.cmd_list.Add(New CommandEntry(ResourceStringTable.GetString(48736), ResourceStringTable.GetString(48765)))
        list_of_commands.cmd_list.Add(New CommandEntry(ResourceStringTable.GetString(48718), ResourceStringTable.GetString(48715)))
        list_of_commands.cmd_list.Add(New CommandEntry(ResourceStringTable.GetString(48725), ResourceStringTable.GetString(48726)))

        ' Titles are added in list order, which keeps combo index i and cmd_list(i) pointing at
        ' the same command.
        TestCommandCombo.Items.Clear()
        For Each c As CommandEntry In Me.list_of_commands.cmd_list
            Me.TestCommandCombo.Items.Add(c.title)
        Next

        ' Falls back to the first command when the saved id is not in the list, for example on
        ' first run.
        Dim i As Integer = list_of_commands.getIndexById(My.Settings.EOL_LastCmdId)
        If (i >= 0) Then
            TestCommandCombo.SelectedIndex = i
        Else
            TestCommandCombo.SelectedIndex = 0
        End If

        CustomMessageBox.Text = My.Settings.EOL_LastDataSent
    End Sub

    ''' <summary>
    ''' Logs the label and a blank line, then undoes fast mode (fast mode off, host back to 19200
    ''' bps) and leaves boot mode. Exceptions are swallowed so cleanup never throws into the caller.
    ''' Because it always returns False, callers write "Return FinalSequence(msg)" on failure and
    ''' "Return Not FinalSequence(msg)" on success.
    ''' </summary>
    Private Function FinalSequence(Optional ByVal label As String = "done") As Boolean
        Dim bRes As Boolean = Log(label)
        Log("")
        Try
            ' The ECU leaves fast mode before the host rate drops, while both sides still talk at
            ' the fast rate.
            If (fast_mode_enabled) Then
                ecu_ok.Boot_Fast_Mode(False)
                ecu_ok.ChangeBps_19200()
            End If
            ecu_ok.Boot_Disconnect()
        Catch ex As Exception

        End Try
        Return False
    End Function
    ''' <summary>
    ''' Used when the user cancels or enters nothing; it logs the exit text and yields False through
    ''' FinalSequence.
    ''' </summary>
    Private Function Exit_Test_Function() As Boolean
        Return FinalSequence("Exit")
    End Function

    Private Sub ClearLog()
        LogTextBox.Text = ""
    End Sub

    ''' <summary>
    ''' Appends one line, moves the caret to the end and scrolls, so the latest entry stays visible;
    ''' always returns True.
    ''' </summary>
    Private Function Log(Optional lbl As String = "") As Boolean
        LogTextBox.AppendText(lbl & vbCrLf)
        LogTextBox.SelectionStart = LogTextBox.Text.Length
        LogTextBox.ScrollToCaret()
        Return True
    End Function
    ''' <summary>
    ''' Draws a framed banner of four lines: border, label, current time, border. N is the longer of
    ''' the label and the time text, and the border is the edge string, N fill strings, then the
    ''' edge string again. The label and time rows are wrapped in their own opening and closing
    ''' strings and padded with fill strings until they are at least as long as the border, so the
    ''' frame lines up when all strings are one character.
    ''' </summary>
    Private Function LogTitle(ByVal lbl As String) As Boolean
        Dim now_time As String = CStr(DateTime.Now)

        Dim lines As String
        Dim data As String

        Dim longest As Integer = now_time.Length

        If lbl.Length > longest Then
            longest = lbl.Length
        End If

        lines = ResourceStringTable.GetString(48574)
        For j As Integer = 0 To longest - 1
            lines = lines + ResourceStringTable.GetString(48565)
        Next
        lines = lines + ResourceStringTable.GetString(48574)

        data = ResourceStringTable.GetString(48567) & lbl & ResourceStringTable.GetString(48562)
        While (data.Length < lines.Length)
            data = data + ResourceStringTable.GetString(48565)
        End While

        now_time = ResourceStringTable.GetString(48567) & now_time & ResourceStringTable.GetString(48562)
        While (now_time.Length < lines.Length)
            now_time = now_time + ResourceStringTable.GetString(48565)
        End While

        Log(lines)
        Log(data)
        Log(now_time)
        Log(lines)

        Return True
    End Function
    ''' <summary>
    ''' Reads diagnostic data in application mode for the given mode byte and logs it. A failed
    ''' connect or diag request returns False without calling FinalSequence.
    ''' </summary>
    Private Function Cmd_GetEcuAppInfo(ByVal gm_oldef_mode As Byte) As Boolean
        LogTitle(ResourceStringTable.GetString(48527))

        If (Not ecu_ok.Connect(Me.com_port)) Then
            Return False
        End If

        ' An empty or blank version is logged as "<unknow>" rather than aborting.
        Dim ver As String = ecu_ok.Get_Version
        If (ver.Trim = "") Then
            ver = "<unknow>"
        End If
        Log("ver: " & ver)
        If (Not ecu_ok.Get_Diag_Data(gm_oldef_mode)) Then
            Return False
        End If

        Dim b() As Byte = ecu_ok.Get_Local_Buffer

        ' Byte 0 of the local buffer is logged as a length, and the loop prints bytes 1 to
        ' Get_Local_Buffer_Len-1; a buffer of {3, &H10, &HAB} logs "Length: 3" and "Data    10h,
        ' ABh,".
        Log("Length: " & CStr(b(0)))

        Dim l As String = ""
        For i As Integer = 1 To ecu_ok.Get_Local_Buffer_Len - 1
            l = l + " " + b(i).ToString("X2") + "h,"
        Next
        Log("Data   " & l)

        ' Success ends through FinalSequence, whose False is inverted to True.
        Return Not FinalSequence("")
    End Function
    ''' <summary>
    ''' Reads two 8-byte error registers for a selector byte typed by the user.
    ''' </summary>
    Private Function Cmd_GetEcuDTC() As Boolean
        LogTitle("1EBEC001 - Read ERR codes")
        If (Not ecu_ok.Connect(Me.com_port)) Then
            Return False
        End If
        Dim ver As String = ecu_ok.Get_Version
        If (ver.Trim = "") Then
            ver = "<unknow>"
        End If
        Log("ver: " & ver)

        Dim str As String
        ' CByte converts whatever the user typed, so "5" gives selector 5.
        str = InputBox("1EBEC001", , "")
        If (Not ecu_ok.Get_Diag_DTC(CByte(str))) Then
            Return False
        End If

        Dim b() As Byte = ecu_ok.Get_Local_Buffer

        Dim l As String

        l = ""
        ' Bytes 0-7 are printed as Reg1 and bytes 8-15 as Reg2, each as " XXh,".
        For i As Integer = 0 To 7
            l = l + " " + b(i).ToString("X2") + "h,"
        Next
        Log("Reg1: " & l)

        l = ""
        For i As Integer = 8 To 16 - 1
            l = l + " " + b(i).ToString("X2") + "h,"
        Next
        Log("Reg2: " & l)

        Return Not FinalSequence("")
    End Function
    ''' <summary>
    ''' Requests the freeze frame with fixed arguments 28 and 4 and prints the whole local buffer in
    ''' groups.
    ''' </summary>
    Private Function Cmd_GetEcuFreezeFrame() As Boolean
        LogTitle("1EBEC002 - Read Freeze Frame")
        If (Not ecu_ok.Connect(Me.com_port)) Then
            Return False
        End If
        Dim ver As String = ecu_ok.Get_Version
        If (ver.Trim = "") Then
            ver = "<unknow>"
        End If
        Log("ver: " & ver)

        If (Not ecu_ok.Get_Diag_Freeze_Frame(28, 4)) Then
            Return False
        End If

        Dim b() As Byte = ecu_ok.Get_Local_Buffer

        Dim l As String

        l = ResourceStringTable.GetString(48269)
        For i As Integer = 0 To ecu_ok.Get_Local_Buffer_Len - 1
            ' Index 0, 24, 48 and so on get the row marker string, while 8, 16, 32, 40 get the
            ' smaller group marker, so each row holds three groups of eight bytes.
            If ((i Mod 24) = 0) Then
                l = l + ResourceStringTable.GetString(48258)
            ElseIf ((i Mod 8) = 0) Then
                l = l + ResourceStringTable.GetString(48280)
            End If
            l = l + " " + b(i).ToString("X2") + "h,"
        Next

        Log(l)
        Return Not FinalSequence("")
    End Function

    ''' <summary>
    ''' Asks for a numeric mode and passes it to Cmd_GetEcuAppInfo; an empty or non-numeric entry
    ''' does nothing.
    ''' </summary>
    Private Sub DiagDataButton_Click(sender As Object, e As EventArgs) Handles DiagDataButton.Click
        Dim res As String = InputBox(ResourceStringTable.GetString(48366), CStr(0), "")
        If res = "" Then
            Return
        End If
        If Not IsNumeric(res) Then
            Return
        End If
        ' Val parses the text as a number; "16" becomes 16.0 and is passed as mode byte 16, while
        ' values from 256 upward are dropped before the conversion.
        Dim mode As Double = Val(res)
        If mode >= 256 Then
            Return
        End If
        Cmd_GetEcuAppInfo(CByte(mode))
    End Sub

    Private Sub DtcButton_Click(sender As Object, e As EventArgs) Handles DtcButton.Click
        Call Cmd_GetEcuDTC()
    End Sub

    Private Sub FreezeFrameButton_Click(sender As Object, e As EventArgs) Handles FreezeFrameButton.Click
        Call Cmd_GetEcuFreezeFrame()
    End Sub

    ''' <summary>
    ''' Lets the user choose the firmware file for the RSA sequence and keeps the choice in settings
    ''' only when it is a bin/hex file that exists.
    ''' </summary>
    Private Sub BrowseRsaButton_Click(sender As Object, e As EventArgs) Handles BrowseRsaButton.Click
        Dim d As CommonLibVB.Dialog.DialogExt
        d = New CommonLibVB.Dialog.DialogExt(CommonLibVB.Dialog.DialogExt.TipoFile.EXT_bin_hex, "Open Firmware or RSA", RsaFileBox.Text)
        Dim res As DialogResult = d.OpenFile()
        If (res <> DialogResult.OK) Then
            Return
        End If
        Dim tf As CommonLibVB.Dialog.DialogExt.TipoFile = d.GetTipoFile
        ' Any other file type clears both the box and the stored path, so TryProgrammingRsaSeed
        ' will refuse to run in file mode.
        If (tf <> CommonLibVB.Dialog.DialogExt.TipoFile.EXT_bin_hex) Then
            RsaFileBox.Text = ""
            My.Settings.EOL_LastUsedRsaHEX = ""
            My.Settings.Save()
            MsgBox("File Firmware openend")
            Return
        End If
        If (Not System.IO.File.Exists(d.GetFileName)) Then
            RsaFileBox.Text = ""
            My.Settings.EOL_LastUsedRsaHEX = ""
            My.Settings.Save()
            MsgBox("File not usable")
            Return
        End If
        RsaFileBox.Text = d.GetFileName()
        My.Settings.EOL_LastUsedRsaHEX = d.GetFileName()
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' RadioFromFile decides whether the firmware file step runs in addition to the serial number
    ''' write.
    ''' </summary>
    Private Sub ProgramFirmwareButton_Click(sender As Object, e As EventArgs) Handles ProgramFirmwareButton.Click
        TryProgrammingRsaSeed(RadioFromFile.Checked)
    End Sub

    Private Sub LoadSerialFileButton_Click(sender As Object, e As EventArgs) Handles LoadSerialFileButton.Click
        Dim appPath As String = System.IO.Path.GetDirectoryName(Application.ExecutablePath) + "\PUBLIC_rsa.mes"
        Dim file_text As String
        Try
            file_text = System.IO.File.ReadAllText(appPath)
        Catch ex As Exception
            MsgBox("No RSA Settings Found", MsgBoxStyle.Exclamation, Global.max_Comm.Common.PROGRAM_NAME)
            Return
        End Try
        Dim fields() As String
        ' Empty lines are dropped, so blank lines do not shift the field positions.
        fields = file_text.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)

        If (fields.Length < 5) Then
            MsgBox("RAS File non leggibile", MsgBoxStyle.Exclamation, Global.max_Comm.Common.PROGRAM_NAME)
            Return
        End If
        ' The revision must be two characters because they are shown as "first.second"; "12" is
        ' displayed as "1.2".
        If (fields(3).Length <> 2) Then
            MsgBox("RAS File non leggibile ", MsgBoxStyle.Exclamation, Global.max_Comm.Common.PROGRAM_NAME)
            Return
        End If

        Dim pn_msb As Integer = CInt(fields(1))
        Dim pn_lsb As Integer = CInt(fields(2))
        Dim hwrev As String = fields(3)
        Dim hwdate As Integer = CInt(fields(4))
        ' The date is split into low and high bytes; 1234 gives lsb 210 and msb 4, because 4 * 256
        ' + 210 = 1234.
        Dim hwdate_lsb As Integer = hwdate Mod 256
        Dim hwdate_msb As Integer = hwdate \ 256
        Dim u8_b(8) As Byte
        ' The array has nine bytes, indices 0 to 8; only indices 0-6 are cleared because 7 and 8
        ' are set just below.
        Array.Clear(u8_b, 0, u8_b.Length - 2)
        u8_b(7) = CByte(hwdate_lsb)
        u8_b(8) = CByte(hwdate_msb)
        ' Only the date bytes are filled, and the serial number object formats them into the text
        ' put in RsaDateBox.
        Dim serial_number As LC02_serial_number = New LC02_serial_number(u8_b)

        RsaPnBox.Text = CStr(pn_msb)
        RsaSnBox.Text = CStr(pn_lsb)
        RsaRevBox.Text = CStr(hwrev(0)) & "." & CStr(hwrev(1))
        RsaDateBox.Text = serial_number.HwDate
    End Sub

    Private Sub SendResetDiagButton_Click(sender As Object, e As EventArgs) Handles SendResetDiagButton.Click
        SendResetDiag()
    End Sub

    Private Sub WriteSerialGmButton_Click(sender As Object, e As EventArgs) Handles WriteSerialGmButton.Click
        btn_serial_do_reverse_Click2()
    End Sub

    Private Sub EraseBlocksButton_Click(sender As Object, e As EventArgs) Handles EraseBlocksButton.Click
        EraseBlocks("", False)
    End Sub

    Private Sub ReadDumpButton_Click(sender As Object, e As EventArgs) Handles ReadDumpButton.Click
        ReadDump()
    End Sub

    Private Sub BackupEepromButton_Click(sender As Object, e As EventArgs) Handles BackupEepromButton.Click
        BackupEeprom()
    End Sub

    Private Sub ReadEcuInfoButton_Click(sender As Object, e As EventArgs) Handles ReadEcuInfoButton.Click
        ReadEcuInfo()
    End Sub

    Private Sub SendTestStatusButton_Click(sender As Object, e As EventArgs) Handles SendTestStatusButton.Click
        SendTestStatus()
    End Sub

    Private Sub FlashHexButton_Click(sender As Object, e As EventArgs) Handles FlashHexButton.Click
        VerifyFlashCrc()
    End Sub

    Private Sub HelloButton_Click(sender As Object, e As EventArgs) Handles HelloButton.Click
        SendHello()
    End Sub

    Private Sub ReadStatusButton_Click(sender As Object, e As EventArgs) Handles ReadStatusButton.Click
        ReadTestStatus()
    End Sub

    Private Sub WriteStatusButton_Click(sender As Object, e As EventArgs) Handles WriteStatusButton.Click
        WriteTestStatus()
    End Sub

    Private Sub WriteSerialButton_Click(sender As Object, e As EventArgs) Handles WriteSerialButton.Click
        btn_serial_write_Click2()
    End Sub

    ''' <summary>
    ''' Setting SkipBootCheckBox makes later PrepareCustomCommandMode calls skip the
    ''' application-mode reset, since the ECU was just sent to boot.
    ''' </summary>
    Private Sub ResetToBootButton_Click(sender As Object, e As EventArgs) Handles ResetToBootButton.Click
        ResetToBoot()
        SkipBootCheckBox.Checked = True
    End Sub

    Private Sub ProgramTestButton_Click(sender As Object, e As EventArgs) Handles ProgramTestButton.Click
        ProgramTest()
    End Sub

    Private Sub JumpToBootButton_Click(sender As Object, e As EventArgs) Handles JumpToBootButton.Click
        JumpToBootAndErase()
    End Sub

    Private Sub VerifyImageButton_Click(sender As Object, e As EventArgs) Handles VerifyImageButton.Click
        VerifyImage()
    End Sub

    Private Sub SendCustomButton_Click(sender As Object, e As EventArgs) Handles SendCustomButton.Click
        SendCustomMessage()
    End Sub

    Private Sub SetVrefButton_Click(sender As Object, e As EventArgs) Handles SetVrefButton.Click
        SetVrefPwm()
    End Sub

    Private Sub SetGinjCurrentButton_Click(sender As Object, e As EventArgs) Handles SetGinjCurrentButton.Click
        SetGinjCurrent()
    End Sub

    Private Sub GmKeyButton_Click(sender As Object, e As EventArgs) Handles GmKeyButton.Click
        test_boot_get_status()
    End Sub

    Private Sub WriteTestPatternButton_Click(sender As Object, e As EventArgs) Handles WriteTestPatternButton.Click
        WriteTestPattern()
    End Sub

    Private Sub GinjStartButton_Click(sender As Object, e As EventArgs) Handles GinjStartButton.Click
        StartGinjTest()
    End Sub

    Private Sub GinjStopButton_Click(sender As Object, e As EventArgs) Handles GinjStopButton.Click
        StopGinjTest()
    End Sub

    ''' <summary>
    ''' Sends the selected command with payload bytes typed as two-digit hex values. The text is
    ''' split on the separator string, and each token must be at most two characters; "1A" and "F"
    ''' become 26 and 15.
    ''' </summary>
    Private Function SendCustomMessage() As Boolean
        Dim separators() As String = New String() {ResourceStringTable.GetString(48213)}
        Dim parts() As String = CustomMessageBox.Text.Split(separators, StringSplitOptions.RemoveEmptyEntries)
        Dim data As List(Of Byte) = New List(Of Byte)
        For Each part As String In parts
            Dim s As String = part
            s = s.Trim()
            ' A token longer than two characters aborts the whole message before the port is
            ' opened.
            If s.Length > 2 Then
                MsgBox(s + ResourceStringTable.GetString(48215), MsgBoxStyle.Critical, ResourceStringTable.GetString(50081))
                Return False
            End If
            ' Base-16 parsing, so tokens are read as hex even without a prefix; the key filter on
            ' the box allows only digits and A-F.
            Dim value As Byte = Convert.ToByte(s, 16)
            data.Add(value)
        Next
        ecu_ok.TEST_Com_Port_Open(com_port)
        ' The command id comes from cmd_list at the combo's index, which relies on the list and
        ' combo having the same order.
        Dim res As String = ecu_ok.TEST_Send_Custom_Msg(list_of_commands.cmd_list(TestCommandCombo.SelectedIndex).cmd_id, data)
        Log(res)
        ecu_ok.TEST_Com_Port_Close()
        Return False
    End Function

    ''' <summary>
    ''' Returns True only when bytes 8192-16383 and 131072-196607 all equal 255. An image too short
    ''' for these ranges raises an index exception, which is caught and reported as not blank.
    ''' </summary>
    Private Function IsImageBlank(ByVal image() As Byte) As Boolean
        Try
            For i As Integer = 8192 To 16383
                If image(i) <> 255 Then
                    Return False
                End If
            Next
            For i As Integer = 131072 To 196607
                If image(i) <> 255 Then
                    Return False
                End If
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' After confirmation, sends the jump-to-boot test command and erases the block list from the
    ''' resource table. force is True, so no reset is attempted first.
    ''' </summary>
    Private Function JumpToBootAndErase() As Boolean
        If MsgBox(ResourceStringTable.GetString(50107), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ResourceStringTable.GetString(50097)) = MsgBoxResult.No Then
            Return False
        End If
        Dim opened As Boolean = ecu_ok.TEST_Com_Port_Open(com_port)
        ecu_ok.TEST_Jump_In_Boot()
        ecu_ok.TEST_Com_Port_Close()
        EraseBlocks(ResourceStringTable.GetString(50076), True)
        Return False
    End Function

    ''' <summary>
    ''' Erases the blocks named in the resource table, reads the same blocks back and checks the
    ''' fixed ranges with IsImageBlank; the outcome is shown in a message box.
    ''' </summary>
    Private Function VerifyImage() As Boolean
        If MsgBox(ResourceStringTable.GetString(50078), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ResourceStringTable.GetString(50068)) = MsgBoxResult.No Then
            Return False
        End If
        Dim erased As Boolean = EraseBlocks(ResourceStringTable.GetString(50149), False)
        ' A one-element array makes result_buffer non-Nothing, so ReadDump hands back its dump
        ' instead of asking for a file; the placeholder is replaced entirely.
        Dim dump() As Byte = New Byte(0) {}
        ReadDump(ResourceStringTable.GetString(50149), True, dump)
        ' ReadDump replaces the buffer only when the read completes, so a failed read leaves the
        ' one-byte placeholder, which IsImageBlank reports as not blank.
        If dump Is Nothing Then
            FinalSequence(ResourceStringTable.GetString(50141))
            MsgBox(ResourceStringTable.GetString(50161), MsgBoxStyle.Critical, "")
            Return False
        End If
        If Not IsImageBlank(dump) Then
            FinalSequence(ResourceStringTable.GetString(50145))
            MsgBox(ResourceStringTable.GetString(50161), MsgBoxStyle.Critical, "")
            Return False
        End If
        FinalSequence(ResourceStringTable.GetString(50123))
        MsgBox(ResourceStringTable.GetString(50112), MsgBoxStyle.Information, "")
        Return False
    End Function

    ''' <summary>
    ''' Puts the ECU into boot through the test channel, then reads the resource-listed blocks with
    ''' force set, which skips the reset; with no buffer given, ReadDump offers to save a hex file.
    ''' </summary>
    Private Function ProgramTest() As Boolean
        Dim opened As Boolean = ecu_ok.TEST_Com_Port_Open(com_port)
        Dim jumped As Boolean = ecu_ok.TEST_Jump_In_Boot()
        ecu_ok.TEST_Com_Port_Close()
        ReadDump(ResourceStringTable.GetString(49960), True)
        Return False
    End Function

    Private Function ResetToBoot() As Boolean
        Dim opened As Boolean = ecu_ok.TEST_Com_Port_Open(com_port)
        ecu_ok.TEST_Jump_In_Boot()
        ecu_ok.TEST_Com_Port_Close()
        Return False
    End Function

    ''' <summary>
    ''' Like the other TEST_ helpers, it opens the test port, sends one command, logs the reply text
    ''' and closes the port, and returns False regardless of the reply.
    ''' </summary>
    Private Function SendHello() As Boolean
        Dim opened As Boolean = ecu_ok.TEST_Com_Port_Open(com_port)
        Dim res As String = ecu_ok.TEST_Hello()
        Log(res)
        ecu_ok.TEST_Com_Port_Close()
        Return False
    End Function

    Private Function ReadTestStatus() As Boolean
        Dim opened As Boolean = ecu_ok.TEST_Com_Port_Open(com_port)
        Dim res As String = ecu_ok.TEST_Read_Test_Status()
        Log(res)
        ecu_ok.TEST_Com_Port_Close()
        Return False
    End Function

    Private Function WriteTestStatus() As Boolean
        Dim opened As Boolean = ecu_ok.TEST_Com_Port_Open(com_port)
        ' The status written is always E2_BOOT_TEST_STATUS_OK; SendTestStatus lets the user choose
        ' a status in boot mode.
        Dim res As String = ecu_ok.TEST_Write_Test_Status(LC02_test_status.E2_BOOT_TEST_STATUS_OK)
        Log(res)
        ecu_ok.TEST_Com_Port_Close()
        Return False
    End Function

    Private Function SetGinjCurrent() As Boolean
        Dim opened As Boolean = ecu_ok.TEST_Com_Port_Open(com_port)
        Dim res As String = ecu_ok.TEST_Setup_Ginj_Current(Convert.ToInt32(GinjChannelNumeric.Value), Convert.ToInt32(GinjCurrentNumeric.Value))
        Log(res)
        ecu_ok.TEST_Com_Port_Close()
        Return False
    End Function

    Private Function SetVrefPwm() As Boolean
        Dim opened As Boolean = ecu_ok.TEST_Com_Port_Open(com_port)
        ' Uses the same channel control as SetGinjCurrent, with the value taken from
        ' VrefPwmNumeric.
        Dim res As String = ecu_ok.TEST_Setup_Vref_Pwm(Convert.ToInt32(GinjChannelNumeric.Value), Convert.ToInt32(VrefPwmNumeric.Value))
        Log(res)
        ecu_ok.TEST_Com_Port_Close()
        Return False
    End Function

    Private Function StartGinjTest() As Boolean
        Dim opened As Boolean = ecu_ok.TEST_Com_Port_Open(com_port)
        ' The duration is converted to a single byte, while the current is sent as a 32-bit
        ' integer.
        Dim res As String = ecu_ok.TEST__eol_ginj_test_start(Convert.ToInt32(GinjTestCurrentNumeric.Value), Convert.ToByte(GinjTestDurationNumeric.Value))
        Log(res)
        ecu_ok.TEST_Com_Port_Close()
        Return False
    End Function

    Private Function StopGinjTest() As Boolean
        Dim opened As Boolean = ecu_ok.TEST_Com_Port_Open(com_port)
        Dim res As String = ecu_ok.TEST__eol_ginj_test_stop()
        Log(res)
        ecu_ok.TEST_Com_Port_Close()
        Return False
    End Function

    ''' <summary>
    ''' Validates the PN, SN, revision and date boxes and writes them to the ECU over the test
    ''' channel. The values are saved to settings only when they parse, and before the write is
    ''' sent.
    ''' </summary>
    Private Function btn_serial_write_Click2() As Boolean
        LogTitle("0900 - Write Serial Number in TRAC")
        ecu_ok.TEST_Com_Port_Open(Me.com_port)
        Dim serial_number As LC02_serial_number = New LC02_serial_number
        Dim err As LC02_serial_number.SerialNumberError
        ' A parse error is logged by its enum name and nothing is sent; the port opened above is
        ' still closed at the end.
        err = serial_number.FromUserText(PnBox.Text, SnBox.Text, HwRevBox.Text, HwDateBox.Text)
        Select Case err
            Case LC02_serial_number.SerialNumberError.NoError
                My.Settings.EOL_Last_PN = PnBox.Text
                My.Settings.EOL_Last_SN = SnBox.Text
                My.Settings.EOL_Last_HW_Rev = HwRevBox.Text
                My.Settings.EOL_Last_HW_Date = HwDateBox.Text
                My.Settings.Save()

                Dim res As String = ecu_ok.TEST_Write_Trac_Data(serial_number)
                Log("Reply ECU: " + res)
            Case Else
                Log("Error: " + err.ToString)
        End Select

        ecu_ok.TEST_Com_Port_Close()
        Return False
    End Function

    ''' <summary>
    ''' GM variant: the serial fields and the unlock key are validated in two stages, and nothing is
    ''' sent unless both report NoError. Unlike the plain variant, no settings are saved.
    ''' </summary>
    Private Function btn_serial_do_reverse_Click2() As Boolean
        LogTitle("0900 - Write Serial Number in TRAC (GM)")
        ecu_ok.TEST_Com_Port_Open(Me.com_port)
        Dim serial_number As LC02_serial_number_gm = New LC02_serial_number_gm
        Dim err As LC02_serial_number.SerialNumberError
        err = serial_number.FromUserText(GmPnBox.Text, GmSnBox.Text, GmRevBox.Text, GmDateBox.Text)
        Select Case err
            Case LC02_serial_number.SerialNumberError.NoError
                Dim err2 As LC02_serial_number_gm.UnlockKeyError
                err2 = serial_number.UnlockKeyFromUserText(UnlockKeyBox.Text)
                Select Case err2
                    Case LC02_serial_number_gm.UnlockKeyError.NoError
                        Dim res As String = ecu_ok.TEST_Write_Trac_Data_GM(serial_number)
                        Log(res)
                    Case Else
                        Log("Error 2: " + err2.ToString)
                End Select
            Case Else
                Log("Error: " + err.ToString)
        End Select

        ecu_ok.TEST_Com_Port_Close()
        Return False
    End Function

    ''' <summary>
    ''' Pressing Enter in the serial number box starts the same sequence as the program button, so
    ''' an operator can scan or type a serial and go.
    ''' </summary>
    Private Sub RsaSnBox_KeyUp(sender As Object, e As KeyEventArgs) Handles RsaSnBox.KeyUp
        If (e.KeyCode = Keys.Enter) Then
            Call TryProgrammingRsaSeed(RadioFromFile.Checked)
        End If
    End Sub

    ''' <summary>
    ''' Checks the inputs on the UI thread, saves them to settings, disables the form and starts the
    ''' worker. Completion is handled in RunWorkerCompleted, and the method returns False
    ''' immediately.
    ''' </summary>
    Private Function TryProgrammingRsaSeed(ByVal i_am_rsa As Boolean) As Boolean
        ' The file is only required in file mode; serial-only mode skips this check.
        If (i_am_rsa) Then
            If (Not System.IO.File.Exists(RsaFileBox.Text)) Then
                MsgBox("No RSA file selected.", MsgBoxStyle.OkOnly)
                Return False
            End If
        End If
        Dim serial_number_rsa_2 As LC02_serial_number
        serial_number_rsa_2 = New LC02_serial_number()
        Dim err As LC02_serial_number.SerialNumberError = serial_number_rsa_2.FromUserText(RsaPnBox.Text, RsaSnBox.Text, RsaRevBox.Text, RsaDateBox.Text)
        If err <> LC02_serial_number.SerialNumberError.NoError Then
            MsgBox(err.ToString(), MsgBoxStyle.OkOnly)
            Return False
        End If

        ' All RSA fields are saved before the sequence starts, so they persist even if it fails.
        My.Settings.EOL_LastUsedRsaHEX = RsaFileBox.Text
        My.Settings.EOL_Last_PN_RSA = RsaPnBox.Text
        My.Settings.EOL_Last_SN_RSA = RsaSnBox.Text
        My.Settings.EOL_Last_HW_Rev_RSA = RsaRevBox.Text
        My.Settings.EOL_Last_HW_Date_RSA = RsaDateBox.Text

        My.Settings.Save()

        ClearLog()
        LogTitle("Resetting ints...")

        ' Disabling the form blocks a second RunWorkerAsync while the worker is busy, which would
        ' throw; RunWorkerCompleted enables it again.
        Me.Enabled = False
        Worker.RunWorkerAsync(i_am_rsa)
        Return False
    End Function

    ''' <summary>
    ''' Runs on the worker thread; the sequence's Boolean becomes e.Result, and a pending cancel
    ''' request is turned into e.Cancel.
    ''' </summary>
    Private Sub Worker_DoWork(sender As Object, e As DoWorkEventArgs) Handles Worker.DoWork
        Dim i_am_rsa As Boolean = CBool(e.Argument)
        e.Result = btn_get_rsa_fw_Click_Thread(CType(sender, BackgroundWorker), i_am_rsa)
        If Worker.CancellationPending Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Runs on the UI thread for each report from WorkerHelper: status text goes to the log, errors
    ''' appear in a critical message box, and other non-empty messages are logged indented.
    ''' </summary>
    Private Sub BackgroundWorker_get_serial_number(sender As Object, e As ProgressChangedEventArgs) Handles Worker.ProgressChanged
        Dim rep As max_Comm.WorkerHelper.Report = CType(e.UserState, max_Comm.WorkerHelper.Report)
        Select Case rep.ReportID
            Case Report.ID.StatusChanged
                Log(rep.Msg)
            Case Report.ID.ErrorMessage
                MsgBox(rep.Msg, MsgBoxStyle.Critical)
            Case Else
                If (rep.Msg <> "") Then
                    Log("   " + rep.Msg + vbCrLf)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Runs when the worker ends for any reason; the form is enabled again and the serial box is
    ''' cleared, so the next unit needs a new serial.
    ''' </summary>
    Private Sub BackgroundWorker_get_serial_number(sender As Object, e As RunWorkerCompletedEventArgs) Handles Worker.RunWorkerCompleted
        Me.Enabled = True
        RsaSnBox.Text = ""
    End Sub

    ''' <summary>
    ''' Reports "Done" and returns True, so it can end the worker sequence as its success result.
    ''' </summary>
    Private Function Log_Step(ByRef helper As WorkerHelper) As Boolean
        helper.ReportStatus("Done")
        Return True
    End Function
    ''' <summary>
    ''' Shows msg through the helper's error report, and returns False so callers can write "Return
    ''' Log_Error(...)" as the failure result.
    ''' </summary>
    Private Function Log_Error(ByRef helper As WorkerHelper, msg As String) As Boolean
        helper.ReportErrorMessage(msg)
        Return False
    End Function
    Private Sub Log_Info(ByRef helper As WorkerHelper, msg As String)
        helper.ReportStatus(msg)
    End Sub
    ''' <summary>
    ''' Scans a firmware image for an 11-byte identification string and returns it, or "" if none is
    ''' found.
    ''' </summary>
    Private Function GetStr(ByRef b() As Byte) As String
        ' The loop stops at Length-3 so that b(i + 2) is always the last byte read in the
        ' three-byte match.
        Dim len8 As Integer = (b.Length - 3)
        For i As Integer = 0 To len8
            ' At each position the next three bytes must each equal one of the listed values;
            ' because And/Or here do not short-circuit, all comparisons are evaluated.
            If (((b(i + 0) = &H67) Or (b(i + 0) = &H47) Or (b(i + 0) = &H6D) Or (b(i + 0) = &H4D)) _
                And ((b(i + 1) = &H32) Or (b(i + 1) = &H33) Or (b(i + 1) = &H35)) _
                And ((b(i + 2) = &H33) Or (b(i + 2) = &H34) Or (b(i + 2) = &H38) Or (b(i + 2) = &H41) Or (b(i + 2) = &H58))) Then

                ' The candidate starts eight bytes before the match and k must be above 0, so a
                ' match needs i of at least 9.
                Dim k As Integer = i - 8
                If (k > 0) Then
                    Dim bad_chars As Boolean = False
                    For j As Integer = 0 To 1
                        Dim r As Byte = b(k + j)
                        ' And binds tighter than Or, so this reads as (65-90) Or (97-122): the
                        ' first two bytes must be ASCII letters.
                        If Not (65 <= r And r <= 90 Or 97 <= r And r <= 122) Then
                            bad_chars = True
                        End If
                    Next
                    If Not bad_chars Then
                        Dim bad_digits As Boolean = False
                        ' Bytes 2-7 of the candidate must be ASCII digits.
                        For j As Integer = 2 To 7
                            Dim r As Byte = b(k + j)
                            If Not (48 <= r And r <= 57) Then
                                bad_digits = True
                            End If
                        Next
                        If Not bad_digits Then
                            Dim res As String = ""
                            ' Returns 11 characters, the 8-byte prefix plus the 3 matched bytes; a
                            ' match at i = 100 gives k = 92 and returns bytes 92 to 102.
                            For j As Integer = 0 To 10
                                res = res & Chr(b(k + j))
                            Next
                            Return res
                        End If
                    End If
                End If
            End If
        Next
        Return ""
    End Function
    ''' <summary>
    ''' Worker-thread sequence. It programs the RSA serial and, in file mode, the firmware. It then
    ''' reads the identity back in boot mode and compares it with what was entered. Each failure
    ''' returns False through Log_Error; only a full match ends in Log_Step, which returns True.
    ''' </summary>
    Private Function btn_get_rsa_fw_Click_Thread(b As BackgroundWorker, ByVal i_am_rsa As Boolean) As Boolean
        Dim Helper As WorkerHelper = New WorkerHelper(b)

        ' The exchanger is given the helper so that progress from its own operations reaches the
        ' form's ProgressChanged handler.
        With Me.ecu_ok
            .Worker = Helper
        End With

        Dim ecu_fw As LC02_operation = New LC02_operation(ecu_ok)
        With Helper
            .StepReset(1)
        End With

        ' The file and serial checks repeat those done in TryProgrammingRsaSeed because this runs
        ' separately on the worker thread.
        If (i_am_rsa) Then
            If Not IO.File.Exists(RsaFileBox.Text) Then
                Return Log_Error(Helper, "RSA hex not found")
            End If
        End If

        Dim serial_number_rsa As New LC02_serial_number
        If (serial_number_rsa.FromUserText(RsaPnBox.Text, RsaSnBox.Text, RsaRevBox.Text, RsaDateBox.Text) <> LC02_serial_number.SerialNumberError.NoError) Then
            Return Log_Error(Helper, "Error parsing serial")
        End If

        Dim started_fw_version As String = ""

        ' The identification string is taken from the file before upload, because the version read
        ' back after flashing must match it.
        If (i_am_rsa) Then
            Dim fw_rd As max_fw_reader.fw_reader = New max_fw_reader.fw_reader(RsaFileBox.Text)
            If (fw_rd.IsOldFirmware) Then
                Return Log_Error(Helper, "Old Firmware")
            End If
            Dim Buffer_Code_Image() As Byte = fw_rd.GetCodeImage()
            started_fw_version = GetStr(Buffer_Code_Image)
            Log_Info(Helper, "Got: " & started_fw_version)
            ' Only images whose string begins with "LC" are accepted; an empty result from GetStr
            ' also fails here.
            If (Not started_fw_version.StartsWith("LC")) Then
                Return Log_Error(Helper, "Wrong firmware file (LC02 device)")
            End If
        End If

        Log_Info(Helper, "Uploading rsa")
        ' First uploads the embedded binary resource; any return other than SUCCESS_00 stops the
        ' sequence with that code logged.
        Dim call_Res As Integer = ecu_fw.Upload_Firmware_Byte(My.Resources.BinaryResource, com_port, LC02_operation.HexContentUploadMode.Old, LC02_boot_100_mode.BootNone, False, True, False, False)
        If (call_Res <> LC02_operation_return.SUCCESS_00) Then
            Return Log_Error(Helper, "Error during upload, ret code " & CStr(call_Res))
        End If
        Log_Info(Helper, "Checking operation or jump to boot mode")
        If Not LC02_operation.BootConnectExtended(False, com_port, ecu_ok) Then
            Return Log_Error(Helper, "Unable to connect option A")
        End If
        If (Not ecu_ok.Boot_Write_Test_Status(LC02_test_status.E2_BOOT_TEST_STATUS_TODO)) Then
            Return Log_Error(Helper, "Unable to set safe state")
        End If
        ecu_ok.Boot_Disconnect()
        ' Waits one second after leaving boot before opening the test channel for the serial
        ' write.
        Threading.Thread.Sleep(1000)
        Log_Info(Helper, "Setting RSA Serial Number")
        ecu_ok.TEST_Com_Port_Open(com_port)
        Dim test_ret As String = ecu_ok.TEST_Write_Trac_Data(serial_number_rsa)
        Log_Info(Helper, "> Replied: " & test_ret)
        ' Called after the serial write while the test port is still open, before the firmware
        ' file is flashed.
        ecu_ok.TEST_Delete_Me()
        ecu_ok.TEST_Com_Port_Close()

        ' In file mode the chosen firmware is uploaded, the ECU is reconnected in application
        ' mode, and its version must equal the string found in the file; a blank version means the
        ' application did not start.
        If (i_am_rsa) Then
            Log_Info(Helper, "Uploading version")
            Dim ret As Integer = ecu_fw.Upload_Firmware_File(RsaFileBox.Text, com_port, LC02_operation.HexContentUploadMode.Firmware, LC02_boot_100_mode.BootNone, True, False, False)
            If (ret <> LC02_operation_return.SUCCESS_00) Then
                Return Log_Error(Helper, "Error during uploading" & CStr(ret))
            End If
            If Not ecu_ok.Connect(com_port) Then
                Return Log_Error(Helper, "ECU not found")
            End If
            Dim current_rev As String = ecu_ok.Get_Version()
            If current_rev.Trim = "" Then
                Return Log_Error(Helper, "ECU is in boot")
            End If
            Log_Info(Helper, "Now version: " & current_rev)
            If (current_rev <> started_fw_version) Then
                Return Log_Error(Helper, "Verify fail")
            End If
            ' After a successful version check the ECU is reset, and the boot connect below then
            ' reads back the stored identity.
            ecu_ok.Send_Reset()
        End If

        If Not LC02_operation.BootConnectExtended(False, com_port, ecu_ok) Then
            Return Log_Error(Helper, "Unable to connect option A")
        End If

        Dim serial_number_ee() As Byte = ecu_ok.Boot_Get_Serial_Number()
        If serial_number_ee Is Nothing Then
            Return Log_Error(Helper, "Unable to read serial number from ECU")
        End If

        Dim serial_number_ee_obj As New LC02_serial_number
        ' Compute decodes the raw bytes read from the ECU into PN, SN, date and revision text for
        ' comparison with the values typed.
        serial_number_ee_obj.Compute(serial_number_ee)
        Dim res_str As String = ""
        res_str = res_str & "ECU PN: " + serial_number_ee_obj.EcuPN + vbCrLf
        res_str = res_str & "ECU SN: " + serial_number_ee_obj.EcuSN + vbCrLf
        res_str = res_str & "Date: " + serial_number_ee_obj.HwDate + vbCrLf
        res_str = res_str & "HW Rev: " + serial_number_ee_obj.HwRev
        Log_Info(Helper, res_str)

        ' The parameter is treated as seconds since 1970-01-01, so a value of 86400 lands exactly
        ' one day after that base.
        Dim number_ee As UInt32 = ecu_ok.Boot_Get_App_Control_Param(LC02_app_control_param_selector.AcpDATE)
        Dim date1970 As New DateTime(1970, 1, 1, 0, 0, 0)
        Dim date2014 As DateTime = date1970.AddSeconds(number_ee)
        Log_Info(Helper, "GM ESA REV: " + date2014.ToString("dd/MM/yyyy"))

        Dim boot_rev As String = ecu_ok.Boot_Get_Boot_Rev()
        Log_Info(Helper, "Boot rev " & boot_rev)

        Dim ecu_type As String = ecu_ok.Boot_Get_Ecu_Type()
        Log_Info(Helper, "ECU Type " & ecu_type)

        ecu_ok.Boot_Disconnect()

        ' The four serial fields must each match exactly as formatted strings; the first mismatch
        ' ends the sequence with its own message.
        If (serial_number_ee_obj.EcuPN <> serial_number_rsa.EcuPN) Then
            Return Log_Error(Helper, "ECU PN mismatch")
        End If

        If (serial_number_ee_obj.EcuSN <> serial_number_rsa.EcuSN) Then
            Return Log_Error(Helper, "ECU SN mismatch")
        End If

        If (serial_number_ee_obj.HwRev <> serial_number_rsa.HwRev) Then
            Return Log_Error(Helper, "ECU HW Rev mismatch")
        End If

        If (serial_number_ee_obj.HwDate <> serial_number_rsa.HwDate) Then
            Return Log_Error(Helper, "ECU HW Date mismatch")
        End If

        ' The ECU type must equal the expected string from the resource table, which is the last
        ' check before success.
        If (ecu_type <> ResourceStringTable.GetString(49484)) Then
            Return Log_Error(Helper, "ECU Type is not usually as original")
        End If

        Return Log_Step(Helper)
    End Function

    ''' <summary>
    ''' Writes the fixed 4-byte pattern at bank 1, byte address 8184, in unlocked boot mode, then
    ''' logs the bytes and the address.
    ''' </summary>
    Private Function WriteTestPattern() As Boolean
        LogTitle(ResourceStringTable.GetString(49496))
        If Not PrepareCustomCommandMode(Me.com_port, False) Then
            Return False
        End If
        If Not TryUnlock() Then
            Return False
        End If
        Dim bank As Byte = 1
        Dim address As Integer = 8184
        ' The address is passed halved, so 8184 becomes 4092.
        If Not ecu_ok.Boot_Set_Address(bank, CInt(address / 2)) Then
            Return FinalSequence(ResourceStringTable.GetString(49321))
        End If
        ' A ReturnCode of 0 after a sent command counts as rejection, the same rule TryUnlock
        ' uses.
        If ecu_ok.ReturnCode = 0 Then
            Return FinalSequence(ResourceStringTable.GetString(49333))
        End If
        Dim pattern() As Byte = New Byte() {195, 129, 255, 255}
        If Not ecu_ok.Boot_Write_4byte(pattern) Then
            Return FinalSequence(ResourceStringTable.GetString(49287))
        End If
        If ecu_ok.ReturnCode = 0 Then
            Return FinalSequence(ResourceStringTable.GetString(49299))
        End If
        Dim l As String = ""
        For i As Integer = 0 To pattern.Length - 1
            l = l + ResourceStringTable.GetString(49405) + pattern(i).ToString(ResourceStringTable.GetString(49406)) + ResourceStringTable.GetString(49403)
        Next
        l = l + ResourceStringTable.GetString(49397)
        l = l + ResourceStringTable.GetString(49398) + CStr(bank) + ResourceStringTable.GetString(49351) + address.ToString(ResourceStringTable.GetString(49368))
        ' The log line lists each pattern byte with the resource prefix, suffix and format, then
        ' the bank and the address formatted.
        Return Not FinalSequence(l)
    End Function

    ''' <summary>
    ''' Writes the test status chosen in TestStatusCombo while in boot mode; no unlock is done
    ''' first.
    ''' </summary>
    Private Function SendTestStatus() As Boolean
        LogTitle(ResourceStringTable.GetString(49365))
        If Not PrepareCustomCommandMode(Me.com_port, False) Then
            Return False
        End If
        ' Reads a property of the selected item by the name in the resource table, then maps the
        ' text to one of three statuses.
        Dim selected As String = CStr(CallByName(TestStatusCombo.SelectedItem, ResourceStringTable.GetString(49191), CallType.Get))
        Dim status As LC02_test_status
        Select Case selected
            Case ResourceStringTable.GetString(49215)
                status = LC02_test_status.E2_BOOT_TEST_STATUS_TODO
            Case ResourceStringTable.GetString(49210)
                status = LC02_test_status.E2_BOOT_TEST_STATUS_EXCEPTION
            Case ResourceStringTable.GetString(49207)
                status = LC02_test_status.E2_BOOT_TEST_STATUS_OK
            ' Any other text aborts without writing.
            Case Else
                Return FinalSequence(ResourceStringTable.GetString(49164))
        End Select
        If Not ecu_ok.Boot_Write_Test_Status(status) Then
            Return FinalSequence(ResourceStringTable.GetString(49259))
        End If
        Return Not FinalSequence(ResourceStringTable.GetString(49244))
    End Function

    ''' <summary>
    ''' Reads the listed NVM blocks into one image that spans all modules, then either returns it
    ''' through result_buffer or saves it as a hex file. An empty block_list means the user is asked
    ''' for the list; force skips the reset in PrepareCustomCommandMode.
    ''' </summary>
    Private Function ReadDump(Optional ByVal block_list As String = "", Optional ByVal force As Boolean = False, Optional ByRef result_buffer() As Byte = Nothing) As Boolean
        LogTitle(ResourceStringTable.GetString(49243))
        ' Every block is copied at its own module start address in this single image, so the
        ' blocks keep their relative positions.
        Dim dump() As Byte = FlasherCommon.GetEmptyByteArray(327679UI)
        Dim blocks As String = ""
        If block_list = "" Then
            blocks = InputBox(ResourceStringTable.GetString(51114), ResourceStringTable.GetString(51128), ResourceStringTable.GetString(51083)).Trim()
        Else
            blocks = block_list
        End If
        ' An empty or cancelled input ends through Exit_Test_Function, before any connection is
        ' made.
        If blocks = "" Then
            Return Exit_Test_Function()
        End If
        Log(ResourceStringTable.GetString(51075) + blocks.Trim())
        If Not PrepareCustomCommandMode(com_port, force) Then
            Return False
        End If
        If Not TryUnlock() Then
            Return False
        End If
        ' Fast mode is optional: the host moves to 115200 bps only if the ECU accepts it, and the
        ' flag tells FinalSequence to undo both.
        fast_mode_enabled = False
        If ecu_ok.Boot_Fast_Mode(True) Then
            ecu_ok.ChangeBps_115200()
            fast_mode_enabled = True
        End If
        Dim separators() As String = New String() {ResourceStringTable.GetString(51090)}
        Dim ids() As String = blocks.Split(separators, StringSplitOptions.RemoveEmptyEntries)
        ' All ids are range-checked before any read, so one bad id aborts without a partial dump.
        For Each id As String In ids
            If CInt(id) >= LC02_message_sender.NVM_Module_Size.Length Then
                Return FinalSequence(ResourceStringTable.GetString(51180))
            End If
        Next
        ' Each block is read in chunks until the offset reaches its module size; the number of
        ' chunks depends on the reply length.
        For Each id As String In ids
            Dim block As Integer = CInt(id)
            Dim offset As Integer = 0
            While offset < LC02_message_sender.NVM_Module_Size(block)
                ' The read address is offset / 2; with 256-byte replies the offsets are 0, 256,
                ' 512 and the addresses 0, 128, 256.
                If Not ecu_ok.Boot_Read_Bank(CByte(block), CInt(offset / 2)) Then
                    Return FinalSequence(ResourceStringTable.GetString(51198))
                End If
                ' The data length is taken as the received byte count minus 7, and the offset
                ' moves forward by exactly that amount.
                Dim received As Integer = ecu_ok.BytesReceived - 7
                ecu_ok.Copy_Local_Buffer(dump, LC02_message_sender.NVM_Module_StartAddress(block) + offset, received)
                offset = offset + received
            End While
        Next
        ' Assigning through the ByRef parameter replaces the caller's array with this dump.
        If result_buffer IsNot Nothing Then
            result_buffer = dump
        Else
            ' Cancelling the save dialog skips writing the file but still ends as success.
            Dim file_name As String = CommonLibVB.Dialog.SaveHexFile()
            If file_name <> "" Then
                Dim converter As New fhex_lib.bin2hex(dump)
                If Not converter.save_hex(file_name, True, True) Then
                    Return FinalSequence(ResourceStringTable.GetString(51165))
                End If
            End If
        End If
        Return Not FinalSequence(ResourceStringTable.GetString(51005))
    End Function

    ''' <summary>
    ''' Reads the listed blocks like ReadDump, offers to save the image, then runs the EEPROM
    ''' analyzer on each block with a chosen descriptor. EepromCheckBox controls whether the
    ''' analyzer output is verbose.
    ''' </summary>
    Private Function BackupEeprom() As Object
        Dim verbose As Boolean = EepromCheckBox.Checked
        LogTitle(ResourceStringTable.GetString(51000))
        Dim eeprom() As Byte = FlasherCommon.GetEmptyByteArray(327679UI)
        Dim blocks As String = InputBox(ResourceStringTable.GetString(50956), ResourceStringTable.GetString(50946), ResourceStringTable.GetString(51053)).Trim()
        If blocks = "" Then
            Return Exit_Test_Function()
        End If
        Log(ResourceStringTable.GetString(51049) + blocks.Trim())
        If Not PrepareCustomCommandMode(com_port, False) Then
            Return False
        End If
        If Not TryUnlock() Then
            Return False
        End If
        fast_mode_enabled = False
        If ecu_ok.Boot_Fast_Mode(True) Then
            ecu_ok.ChangeBps_115200()
            fast_mode_enabled = True
        End If
        Dim separators() As String = New String() {ResourceStringTable.GetString(51064)}
        Dim ids() As String = blocks.Split(separators, StringSplitOptions.RemoveEmptyEntries)
        For Each id As String In ids
            If CInt(id) >= LC02_message_sender.NVM_Module_Size.Length Then
                Return FinalSequence(ResourceStringTable.GetString(51066))
            End If
        Next
        For Each id As String In ids
            Dim block As Integer = CInt(id)
            Dim offset As Integer = 0
            While offset < LC02_message_sender.NVM_Module_Size(block)
                If Not ecu_ok.Boot_Read_Bank(CByte(block), CInt(offset / 2)) Then
                    Return FinalSequence(ResourceStringTable.GetString(51012))
                End If
                Dim received As Integer = ecu_ok.BytesReceived - 7
                ecu_ok.Copy_Local_Buffer(eeprom, LC02_message_sender.NVM_Module_StartAddress(block) + offset, received)
                offset = offset + received
            End While
        Next
        ' The file is written only when a name was chosen; a failed save ends the whole operation
        ' before analysis.
        Dim file_name As String = CommonLibVB.Dialog.SaveHexFile()
        If file_name <> "" AndAlso Not New fhex_lib.bin2hex(eeprom).save_hex(file_name, True, True) Then
            Return FinalSequence(ResourceStringTable.GetString(50859))
        End If
        ' The analyzer gets each block's module start address so it can find that block inside the
        ' full image.
        Dim descriptor As String = CommonLibVB.Dialog.OpenTxtEEpromDescriptor()
        For Each id As String In ids
            Dim block As Integer = CInt(id)
            Log(ResourceStringTable.GetString(50827) + CStr(block))
            ' An empty report is replaced by the resource message, so every block has at least one
            ' log line.
            Dim report_text As String = FlasherCommon.EEpromAnalyzer(eeprom, CUInt(LC02_message_sender.NVM_Module_StartAddress(block)), descriptor, verbose)
            If report_text <> "" Then
                Log(report_text)
            Else
                Log(ResourceStringTable.GetString(50817))
            End If
        Next
        Return Not FinalSequence("")
    End Function

    ''' <summary>
    ''' Connects in application mode, logs the version and sends the reset-diagnostics command with
    ''' fixed arguments 2145, 0, 1.
    ''' </summary>
    Private Function SendResetDiag() As Boolean
        LogTitle(ResourceStringTable.GetString(50818))
        If (Not ecu_ok.Connect(Me.com_port)) Then
            Return False
        End If
        Dim ver As String = ecu_ok.Get_Version
        If (ver.Trim = "") Then
            ver = ResourceStringTable.GetString(50835)
        End If
        Log(ResourceStringTable.GetString(50923) + ver)
        If Not ecu_ok.Send_Reset_Diag_Command(2145, 0, 1) Then
            Return False
        End If
        Log(ResourceStringTable.GetString(50940))
        ' The application-mode link is closed before FinalSequence, which then also runs its
        ' boot-mode teardown.
        ecu_ok.Disconnect()
        Log(ResourceStringTable.GetString(50929))
        Return Not FinalSequence("")
    End Function

    ''' <summary>
    ''' Erases the chosen flash blocks in unlocked boot mode. When the list is typed by the user,
    ''' the blocks are confirmed before erasing; callers that pass a list skip that prompt.
    ''' </summary>
    Private Function EraseBlocks(Optional ByVal block_list As String = "", Optional ByVal force As Boolean = False) As Boolean
        LogTitle(ResourceStringTable.GetString(50881))
        Dim blocks As String
        If block_list = "" Then
            blocks = InputBox(ResourceStringTable.GetString(50899), ResourceStringTable.GetString(50721), ResourceStringTable.GetString(50739)).Trim()
        Else
            blocks = block_list
        End If
        If blocks = "" Then
            Return Exit_Test_Function()
        End If
        Dim flash_blocks As LC02_flash_blocks = New LC02_flash_blocks()
        Dim separators() As String = New String() {ResourceStringTable.GetString(50703)}
        Dim ids() As String = blocks.Split(separators, StringSplitOptions.RemoveEmptyEntries)
        For Each id As String In ids
            ' Val gives the range check a number, so text such as "3x" is read as 3 there.
            If CInt(Val(id)) >= LC02_message_sender.NVM_Module_Size.Length Then
                Return FinalSequence(ResourceStringTable.GetString(50697))
            End If
            ' The id doubles as the index into flash_blocks.Items; erasing is only flagged here
            ' and done in one Boot_Erase_Blocks call.
            flash_blocks.Items(CInt(id)).EraseFlag = True
        Next
        Dim list As String = ""
        ' The confirmation text lists blocks by their BlockId in Items order, not in the order
        ' typed, and duplicate ids appear once.
        For Each block As LC02_flash_block In flash_blocks.Items
            If block.EraseFlag Then
                list = list + ResourceStringTable.GetString(50715) + CStr(block.BlockId) + ResourceStringTable.GetString(50710)
            End If
        Next
        If block_list = "" AndAlso MsgBox(ResourceStringTable.GetString(50707) + list + ResourceStringTable.GetString(50762), MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, ResourceStringTable.GetString(50776)) = MsgBoxResult.Cancel Then
            Return Exit_Test_Function()
        End If
        ' Connection and unlock happen only after confirmation, so Cancel leaves the ECU alone.
        If Not PrepareCustomCommandMode(com_port, force) Then
            Return False
        End If
        If Not TryUnlock() Then
            Return False
        End If
        If Not ecu_ok.Boot_Erase_Blocks(flash_blocks) Then
            Return FinalSequence(ResourceStringTable.GetString(50768))
        End If
        Return Not FinalSequence(ResourceStringTable.GetString(50564))
    End Function

    ''' <summary>
    ''' Compares CRC32 values computed from a hex file with those computed by the ECU, for the code
    ''' area and for the first 8192 bytes of calibration. Both results are only logged; a mismatch
    ''' still ends in the success path.
    ''' </summary>
    Private Function VerifyFlashCrc() As Boolean
        LogTitle(ResourceStringTable.GetString(50587))
        Dim file_name As String = CommonLibVB.Dialog.OpenHexFile(ResourceStringTable.GetString(50670))
        If file_name = "" Then
            Return Exit_Test_Function()
        End If
        Log(System.IO.Path.GetFileName(file_name))
        Dim fw As max_fw_reader.fw_reader = New max_fw_reader.fw_reader(file_name)
        ' The file is checked for a loaded image and a non-zero code size before connecting.
        If Not fw.IsFlashImageLoaded() Then
            Return FinalSequence(ResourceStringTable.GetString(50686))
        End If
        If fw.CodeSize() = 0 Then
            Return FinalSequence(ResourceStringTable.GetString(50648))
        End If
        If Not PrepareCustomCommandMode(com_port, False) Then
            Return False
        End If
        If Not TryUnlock() Then
            Return False
        End If
        ' The local code CRC covers the file's code bytes from its start address for its code
        ' size.
        Dim local_crc As UInteger = New max_crc.Crc32_Max().ComputeChecksum(fw.FlashImage, CInt(fw.StartAddress()), CInt(fw.CodeSize()))
        Dim code_size As UInteger = ecu_ok.Boot_Get_App_Control_Param(LC02_app_control_param_selector.AcpSIZE)
        ' A stored size of 0 falls back to the file's code size, and sizes above 196544 are
        ' refused before the ECU is asked for a CRC.
        If code_size = 0 Then
            code_size = fw.CodeSize()
        ElseIf code_size > 196544 Then
            Return FinalSequence(ResourceStringTable.GetString(50471))
        End If
        ' NoAnswerReceived is checked after each CRC request, because the returned value alone
        ' cannot show that no reply came.
        Dim ecu_crc As UInteger = ecu_ok.Boot_Crc32_Calc(5, code_size)
        If ecu_ok.NoAnswerReceived Then
            Return FinalSequence(ResourceStringTable.GetString(50445))
        End If
        Dim code_ok As Boolean = local_crc = ecu_crc
        ' Calibration is compared over exactly 8192 bytes on both sides.
        local_crc = New max_crc.Crc32_Max().ComputeChecksum(fw.CalibImage, 0, 8192)
        ecu_crc = ecu_ok.Boot_Crc32_Calc(1, 8192UI)
        If ecu_ok.NoAnswerReceived Then
            Return FinalSequence(ResourceStringTable.GetString(50445))
        End If
        Dim calib_ok As Boolean = local_crc = ecu_crc
        Log(ResourceStringTable.GetString(50462) + CStr(code_ok))
        Log(ResourceStringTable.GetString(50450) + CStr(calib_ok))
        Return Not FinalSequence("")
    End Function

    ''' <summary>
    ''' Logs the ECU identity and status read in boot mode, without unlocking. Only a missing serial
    ''' number aborts; the other reads are logged as they come back.
    ''' </summary>
    Private Function ReadEcuInfo() As Boolean
        LogTitle(ResourceStringTable.GetString(50534))
        If Not PrepareCustomCommandMode(com_port, False) Then
            Return False
        End If
        Dim serial_number_ee() As Byte = ecu_ok.Boot_Get_Serial_Number()
        If serial_number_ee Is Nothing Then
            Return FinalSequence(ResourceStringTable.GetString(50549))
        End If
        Dim serial_number As LC02_serial_number = New LC02_serial_number()
        serial_number.Compute(serial_number_ee)
        Log(ResourceStringTable.GetString(50506) & serial_number.EcuPN)
        Log(ResourceStringTable.GetString(50525) & serial_number.EcuSN)
        Log(ResourceStringTable.GetString(50516) & serial_number.HwDate)
        Log(ResourceStringTable.GetString(50350) & serial_number.HwRev)
        ' The parameter is treated as seconds since 1970-01-01 and formatted with the resource
        ' format string.
        Dim param As UInteger = ecu_ok.Boot_Get_App_Control_Param(LC02_app_control_param_selector.AcpDATE)
        Dim date1970 As New DateTime(1970, 1, 1, 0, 0, 0)
        Dim esa_date As DateTime = date1970.AddSeconds(param)
        Log(ResourceStringTable.GetString(50337) & esa_date.ToString(ResourceStringTable.GetString(50353)))
        Dim flashing_date() As Byte = ecu_ok.Boot_Get_Flashing_Date()
        If flashing_date IsNot Nothing Then
            ' The flashing date bytes are printed in the order 2, 1, 0, joined by the separator
            ' string; nothing is printed if the read returned Nothing.
            Log(ResourceStringTable.GetString(50333) & CStr(flashing_date(2)) & ResourceStringTable.GetString(50413) & CStr(flashing_date(1)) & ResourceStringTable.GetString(50413) & CStr(flashing_date(0)))
        End If
        param = ecu_ok.Boot_Get_App_Control_Param(LC02_app_control_param_selector.AcpSIZE)
        ' A size of 0 is logged with its own message instead of a size.
        If param = 0 Then
            Log(ResourceStringTable.GetString(50415))
        Else
            Log(ResourceStringTable.GetString(50424) & CStr(param) & ResourceStringTable.GetString(50380))
        End If
        Dim boot_rev As String = ecu_ok.Boot_Get_Boot_Rev()
        Log(ResourceStringTable.GetString(50378) & boot_rev)
        Dim ecu_type As String = ecu_ok.Boot_Get_Ecu_Type()
        ' If the ECU type came back as Nothing, Trim throws and the catch logs the fallback
        ' message.
        Try
            If ecu_type.Trim() = "" Then
                ecu_type = ResourceStringTable.GetString(50399)
            End If
            Log(ResourceStringTable.GetString(50394) & ecu_type.ToString())
        Catch ex As Exception
            Log(ResourceStringTable.GetString(50223))
        End Try
        Dim test_status As LC02_test_status = ecu_ok.Boot_Read_Test_Status()
        Log(test_status.ToString())
        Dim app_status As LC02_app_status = ecu_ok.Boot_Get_App_Status()
        Log(app_status.ToString())
        Return Not FinalSequence("")
    End Function

    ''' <summary>
    ''' Logs the programming state, the two key halves, the seed and a CRC16 from the ECU in
    ''' unlocked boot mode. It stops at the first read that gets no answer.
    ''' </summary>
    Private Function test_boot_get_status() As Boolean
        LogTitle("GetStatus + GetDTC")
        If Not PrepareCustomCommandMode(Me.com_port, False) Then
            Return False
        End If
        If Not TryUnlock() Then
            Return False
        End If

        Dim a(3) As Byte
        ' The byte value is logged only after NoAnswerReceived is checked, since a silent ECU
        ' still yields some value.
        Dim b As Byte = ecu_ok.Boot_Prog_State
        If (ecu_ok.NoAnswerReceived) Then
            Return FinalSequence("Got No Answer")
        Else
            Log("Status  0x" + b.ToString("X2"))
        End If

        ' The array declared above is replaced by the returned one; the logging below expects at
        ' least four bytes.
        a = ecu_ok.Boot_GM_Key_X2

        If (ecu_ok.NoAnswerReceived) Then
            Return FinalSequence("No Answer Received")
        End If
        ' Each half is printed high byte first; {&H34, &H12, &H78, &H56} logs "Key X2  5678" and
        ' "Key X1  1234".
        Log("Key X2  " + a(3).ToString("X2") + a(2).ToString("X2"))
        Log("Key X1  " + a(1).ToString("X2") + a(0).ToString("X2"))

        ' Seed and CRC are printed from bytes 1 and 0, high byte first.
        a = ecu_ok.Boot_GM_Seed
        If (ecu_ok.NoAnswerReceived) Then
            Return FinalSequence("Boot GM Seek Error")
        End If

        Log("GM Seed " + a(1).ToString("X2") + a(0).ToString("X2"))

        a = ecu_ok.Boot_Crc_16
        If (ecu_ok.NoAnswerReceived) Then
            Return FinalSequence("CRC ERROR 16")
        End If

        Log("CRC 16  " + a(1).ToString("X2") + a(0).ToString("X2"))

        Return Not FinalSequence(ResourceStringTable.GetString(52201))
    End Function

    ''' <summary>
    ''' Computes the key from the ECU type and the seed and sends it; the loop runs at most once. A
    ''' seed of 0 skips the exchange and counts as success.
    ''' </summary>
    Private Function TryUnlock() As Boolean
        Dim ecu_type As String = ecu_ok.Boot_Get_Ecu_Type()
        Dim seedkey As LC02_seedkey = New LC02_seedkey(ecu_type)

        Dim seed As UInt32 = ecu_ok.Boot_Get_Seed
        Do While (seed <> 0)
            Dim key As UInt32 = seedkey.ComputeKey(seed)
            If (Not ecu_ok.Boot_Unlock(key)) Then
                Return FinalSequence("Send KEY fail")
            End If
            ' A sent key with ReturnCode 0 counts as wrong; any other code leaves the loop as
            ' unlocked.
            If ecu_ok.ReturnCode = 0 Then
                Return FinalSequence("Wrong KEY Readed")
            Else
                Exit Do
            End If
        Loop

        Return True
    End Function

    ''' <summary>
    ''' Puts the ECU into boot mode on the given port, optionally resetting it from application mode
    ''' first. Returns True on success; on failure it ends through FinalSequence and returns False.
    ''' </summary>
    Private Function PrepareCustomCommandMode(ByVal com_of_choiche As String, Optional ByVal force As Boolean = False) As Boolean

        ' The reset is skipped when the user has ticked SkipBootCheckBox or the caller passes
        ' force, for example right after a jump to boot.
        Dim do_reset As Boolean = (Not SkipBootCheckBox.Checked) And (Not force)

        If (do_reset) Then
            ' A failed application-mode connect is not an error: no reset is sent, and the boot
            ' connect below is still tried.
            Dim res As Boolean = ecu_ok.Connect(com_of_choiche)
            If res Then
                Dim ver As String = ecu_ok.Get_Version
                If (ver.Trim = "") Then
                    ver = "<unknow>"
                End If
                Log("ver: " & ver)

                ecu_ok.Send_Reset()
            End If
        End If

        If Not LC02_operation.BootConnectExtended(False, com_of_choiche, ecu_ok) Then
            Return FinalSequence("Boot mode access error")
        End If

        ' A short pause after entering boot mode, before the caller sends its first boot command.
        Threading.Thread.Sleep(100)

        Return True
    End Function

    ''' <summary>
    ''' Limits typing in the custom message box. Any key with Ctrl, Shift or Alt is suppressed, and
    ''' so are the letters G to Z; A to F, digits and all other keys pass through.
    ''' </summary>
    Private Sub CustomMessageBox_KeyDown(sender As Object, e As KeyEventArgs) Handles CustomMessageBox.KeyDown
        If e.Control Or e.Shift Or e.Alt Then
            e.SuppressKeyPress = True
            Return
        End If
        ' Keys.A to Keys.Z are consecutive values, so checking at most Keys.F keeps exactly the
        ' hex letters.
        If e.KeyCode >= Keys.A And e.KeyCode <= Keys.Z Then
            If e.KeyCode <= Keys.F Then
                Return
            End If
            e.SuppressKeyPress = True
            Return
        End If
    End Sub

    ''' <summary>
    ''' Forces upper case while keeping the caret where it was, since replacing Text would otherwise
    ''' move it.
    ''' </summary>
    Private Sub CustomMessageBox_TextChanged(sender As Object, e As EventArgs) Handles CustomMessageBox.TextChanged
        Dim pos As Integer = CustomMessageBox.SelectionStart
        CustomMessageBox.Text = CustomMessageBox.Text.ToUpper()
        CustomMessageBox.SelectionStart = pos
    End Sub

End Class
