' A Windows form for end-of-line test and bootloader work on a device reached over a serial port.
' Every device call goes through one shared Exchanger, and a catalog of test steps, built from
' resource strings, supplies the command id for user-typed custom messages. Test-mode buttons each
' open the user port, make one request, log the reply and close the port. Boot-mode actions log a
' header, then call UserConnect, then Boot_Unlock where needed, then the operation, and end in
' Boot_Disconnect_specifyAction. That last step restores normal speed when FAST_MODE was set and
' disconnects. Last-used inputs are stored in My.Settings at close or after a valid write, and
' restored at load.
Imports CommonLib
Imports CommonLib.Memory
Imports max_Comm
Imports max_Comm.LC07


Partial Public Class Form_TestStatus_37

    ''' <summary>
    ''' One selectable test step: a one-byte command id and the display name shown in
    ''' TestStepSelector.
    ''' </summary>
    Private Class TestStep
        Public StepId As Byte
        Public StepName As String

        Public Sub New(ByVal p_id As String, ByVal p_name As String)
            ' The id arrives as hexadecimal text, so "1A" becomes 26; text above FF or with
            ' non-hex characters makes Convert.ToByte throw.
            StepId = Convert.ToByte(p_id, 16)
            StepName = p_name
        End Sub
    End Class

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Class StepCatalog

        ''' <summary>
        ''' Order matters: list positions match TestStepSelector item indexes, because Form_Load
        ''' fills the selector in this order.
        ''' </summary>
        Public Steps As List(Of TestStep)


        Public Sub New()
            Steps = New List(Of TestStep)()
        End Sub

        ''' <summary>
        ''' Parses the hex text the same way TestStep does, then delegates to the byte search.
        ''' </summary>
        Public Function IndexOfHexId(ByVal id_string As String) As Integer

            Dim req_id As Byte = Convert.ToByte(id_string, 16)

            Return IndexOfId(req_id)

        End Function


        ''' <summary>
        ''' Linear scan that returns the index of the first step with this id, so with duplicate ids
        ''' the earliest wins; returns -1 when the list is empty or nothing matches.
        ''' </summary>
        Public Function IndexOfId(ByVal id_byte As Byte) As Integer

            Dim found_io_index As Integer


            For index = 0 To Steps.Count - 1
                If Steps(index).StepId = id_byte Then
                    found_io_index = index
                    GoTo exit_fn
                End If
            Next

            found_io_index = -1

exit_fn:
            Return found_io_index
        End Function


        ''' <summary>
        ''' Same scan as IndexOfId but compares names exactly, case included; returns -1 when
        ''' nothing matches.
        ''' </summary>
        Public Function IndexOfName(ByVal name As String) As Integer

            Dim found_io_index As Integer


            For index = 0 To Steps.Count - 1
                If Steps(index).StepName = name Then
                    found_io_index = index
                    GoTo exit_fn
                End If
            Next

            found_io_index = -1

exit_fn:
            Return found_io_index
        End Function

    End Class

    ''' <summary>
    ''' Filled once in Form_Load; its indexes are read back through TestStepSelector.SelectedIndex
    ''' when sending custom messages and when closing.
    ''' </summary>
    Private eol_cmd_list As StepCatalog = New StepCatalog()
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Private exch As Exchanger
    ''' <summary>
    ''' Port name passed to every TEST_ call and to UserConnect; the form never changes it.
    ''' </summary>
    Private user_port As String


    ''' <summary>
    ''' Set only after read_flash_save_s19 has switched the device to fast mode and raised the baud
    ''' rate. Boot_Disconnect_specifyAction checks it to undo both before disconnecting.
    ''' </summary>
    Private FAST_MODE As Boolean = False


    ''' <summary>
    ''' Keeps the caller's Exchanger, so port state is shared with whoever else holds it.
    ''' </summary>
    Public Sub New(ByRef exchanger As Exchanger, ByVal user_com_port As String)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Double buffering reduces flicker while LogBox is appended to often during long flash
        ' reads.
        Me.SetStyle(ControlStyles.DoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint, True)


        exch = exchanger
        user_port = user_com_port
    End Sub

    Private Sub Form_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Persists the custom hex text and the id of the selected step, not its index, so the
        ' selection survives a reorder of the catalog.
        My.Settings.EOL_LastDataSent = CustomMsgBox.Text
        My.Settings.EOL_LastCmdId = eol_cmd_list.Steps(TestStepSelector.SelectedIndex).StepId
        My.Settings.Save()
        ' The port is closed here in every case, whatever mode the last action left it in.
        exch.CloseComPort()
    End Sub


    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        PartNumberBox.Text = My.Settings.EOL_Last_PN
        SerialBox.Text = My.Settings.EOL_Last_SN
        HwRevBox.Text = My.Settings.EOL_Last_HW_Rev
        HwDateBox.Text = My.Settings.EOL_Last_HW_Date
        ' Selects the first status entry so write_selected_test_status always has an item to read.
        StatusSelector.SelectedIndex = 0

        ' Each step takes a hex id string and a display name from the resource table; the order of
        ' these additions fixes the selector order.
        eol_cmd_list.Steps.Add(New TestStep(ResourceStringTable.GetString(37097), ResourceStringTable.GetString(37098)))
        eol_cmd_list.Steps.Add(New TestStep(ResourceStringTable.GetString(37117), ResourceStringTable.GetString(37118)))
        eol_cmd_list.Steps.Add(New TestStep(ResourceStringTable.GetString(37070), ResourceStringTable.GetString(37067)))
        eol_cmd_list.Steps.Add(New TestStep(ResourceStringTable.GetString(37080), ResourceStringTable.GetString(37077)))
        eol_cmd_list.Steps.Add(New TestStep(ResourceStringTable.GetString(36904), ResourceStringTable.GetString(36901)))
        eol_cmd_list.Steps.Add(New TestStep(ResourceStringTable.GetString(36926), ResourceStringTable.GetString(36923)))
        eol_cmd_list.Steps.Add(New TestStep(ResourceStringTable.GetString(36876), ResourceStringTable.GetString(36873)))
        eol_cmd_list.Steps.Add(New TestStep(ResourceStringTable.GetString(36892), ResourceStringTable.GetString(36889)))
        eol_cmd_list.Steps.Add(New TestStep(ResourceStringTable.GetString(36972), ResourceStringTable.GetString(36969)))
        eol_cmd_list.Steps.Add(New TestStep(ResourceStringTable.GetString(36988), ResourceStringTable.GetString(36985)))
        eol_cmd_list.Steps.Add(New TestStep(ResourceStringTable.GetString(36941), ResourceStringTable.GetString(36942)))
        eol_cmd_list.Steps.Add(New TestStep(ResourceStringTable.GetString(36958), ResourceStringTable.GetString(36955)))
        eol_cmd_list.Steps.Add(New TestStep(ResourceStringTable.GetString(38828), ResourceStringTable.GetString(38825)))
        eol_cmd_list.Steps.Add(New TestStep(ResourceStringTable.GetString(38844), ResourceStringTable.GetString(38841)))
        eol_cmd_list.Steps.Add(New TestStep(ResourceStringTable.GetString(38796), ResourceStringTable.GetString(38793)))
        eol_cmd_list.Steps.Add(New TestStep(ResourceStringTable.GetString(38787), ResourceStringTable.GetString(38812)))
        eol_cmd_list.Steps.Add(New TestStep(ResourceStringTable.GetString(38801), ResourceStringTable.GetString(38802)))
        eol_cmd_list.Steps.Add(New TestStep(ResourceStringTable.GetString(38881), ResourceStringTable.GetString(38882)))
        eol_cmd_list.Steps.Add(New TestStep(ResourceStringTable.GetString(38897), ResourceStringTable.GetString(38898)))
        eol_cmd_list.Steps.Add(New TestStep(ResourceStringTable.GetString(38855), ResourceStringTable.GetString(38848)))
        eol_cmd_list.Steps.Add(New TestStep(ResourceStringTable.GetString(38868), ResourceStringTable.GetString(38865)))
        eol_cmd_list.Steps.Add(New TestStep(ResourceStringTable.GetString(38694), ResourceStringTable.GetString(38691)))
        eol_cmd_list.Steps.Add(New TestStep(ResourceStringTable.GetString(38671), ResourceStringTable.GetString(38664)))
        eol_cmd_list.Steps.Add(New TestStep(ResourceStringTable.GetString(38679), ResourceStringTable.GetString(38672)))
        eol_cmd_list.Steps.Add(New TestStep(ResourceStringTable.GetString(38759), ResourceStringTable.GetString(38752)))
        eol_cmd_list.Steps.Add(New TestStep(ResourceStringTable.GetString(38773), ResourceStringTable.GetString(38774)))
        eol_cmd_list.Steps.Add(New TestStep(ResourceStringTable.GetString(38725), ResourceStringTable.GetString(38726)))
        eol_cmd_list.Steps.Add(New TestStep(ResourceStringTable.GetString(38742), ResourceStringTable.GetString(38739)))
        eol_cmd_list.Steps.Add(New TestStep(ResourceStringTable.GetString(38563), ResourceStringTable.GetString(38588)))
        eol_cmd_list.Steps.Add(New TestStep(ResourceStringTable.GetString(38532), ResourceStringTable.GetString(38529)))
        eol_cmd_list.Steps.Add(New TestStep(ResourceStringTable.GetString(38637), ResourceStringTable.GetString(38638)))
        eol_cmd_list.Steps.Add(New TestStep(ResourceStringTable.GetString(38648), ResourceStringTable.GetString(38645)))
        eol_cmd_list.Steps.Add(New TestStep(ResourceStringTable.GetString(38603), ResourceStringTable.GetString(38596)))
        eol_cmd_list.Steps.Add(New TestStep(ResourceStringTable.GetString(38614), ResourceStringTable.GetString(38611)))
        eol_cmd_list.Steps.Add(New TestStep(ResourceStringTable.GetString(38457), ResourceStringTable.GetString(38458)))
        eol_cmd_list.Steps.Add(New TestStep(ResourceStringTable.GetString(38407), ResourceStringTable.GetString(38400)))
        eol_cmd_list.Steps.Add(New TestStep(ResourceStringTable.GetString(38418), ResourceStringTable.GetString(38511)))
        eol_cmd_list.Steps.Add(New TestStep(ResourceStringTable.GetString(38496), ResourceStringTable.GetString(38525)))

        ' Rebuilt from the catalog so that selector index i always refers to
        ' eol_cmd_list.Steps(i).
        TestStepSelector.Items.Clear()
        For Each it As TestStep In eol_cmd_list.Steps
            TestStepSelector.Items.Add(it.StepName)
        Next

        ' Restores the step saved at close by id; if that id is no longer in the catalog, the
        ' first step is selected.
        Dim index As Integer = eol_cmd_list.IndexOfId(My.Settings.EOL_LastCmdId)
        If index >= 0 Then
            TestStepSelector.SelectedIndex = index
        Else
            TestStepSelector.SelectedIndex = 0
        End If

        CustomMsgBox.Text = My.Settings.EOL_LastDataSent
    End Sub


    ''' <summary>
    ''' Shared exit path for every boot action: logs the message and a blank line, leaves fast mode
    ''' if it is active, then disconnects. Exceptions during teardown are swallowed. It always
    ''' returns False, so callers write "Return Not ..." to turn it into True on success and return
    ''' it as-is on failure.
    ''' </summary>
    Private Function Boot_Disconnect_specifyAction(Optional ByVal action As String = "done") As Boolean
        Call EOL_Log(action)
        Call EOL_Log("")

        Try
            If FAST_MODE Then
                ' Passing 0 to Boot_Fast_Mode is paired here with a return to 19200 baud;
                ' read_flash_save_s19 enables the mode with 3.
                Const pack_fast_enable As Byte = 0
                exch.Boot_Fast_Mode(pack_fast_enable)
                exch.ChangeBps_19200()
                ' Cleared before Boot_Disconnect, so a later exit does not try to leave fast mode
                ' a second time.
                FAST_MODE = False
            End If

            exch.Boot_Disconnect()
        Catch ex As Exception
        End Try

        Return False

    End Function

    Private Function BOOT_CONNECT() As Boolean

        ' Despite its name, this only logs a fixed message and disconnects through the shared
        ' exit, returning False.
        Return Boot_Disconnect_specifyAction("reset difficult leaving boot")

    End Function

    Private Sub clear_log()
        LogBox.Text = ""
    End Sub

    ''' <summary>
    ''' Appends the text plus a fixed resource suffix, then moves the caret to the end and scrolls,
    ''' so the newest line stays visible; always returns True.
    ''' </summary>
    Private Function EOL_Log(Optional ByVal log As String = "") As Boolean
        LogBox.AppendText(log & ResourceStringTable.GetString(38474))
        LogBox.SelectionStart = LogBox.Text.Length
        LogBox.ScrollToCaret()
        Return True
    End Function

    ''' <summary>
    ''' Writes a four-line framed banner: border, title, current time, border. The inner width is
    ''' the longer of the title and the time text; for example a 30-character title with a
    ''' 19-character time gives a width of 30.
    ''' </summary>
    Private Function log_header(ByVal title As String) As Boolean
        Dim now_str As String = CStr(DateTime.Now)
        Dim width As Integer = now_str.Length
        If title.Length > width Then
            width = title.Length
        End If

        Dim border As String = ResourceStringTable.GetString(38471)
        For index As Integer = 0 To width - 1
            border &= ResourceStringTable.GetString(38466)
        Next
        border &= ResourceStringTable.GetString(38471)

        ' The title is wrapped in the same resource prefix and suffix used for the date line, then
        ' padded with the fill string until it is as long as the border.
        Dim title_line As String = ResourceStringTable.GetString(38492) & title & ResourceStringTable.GetString(38491)
        While title_line.Length < border.Length
            title_line &= ResourceStringTable.GetString(38466)
        End While

        Dim date_line As String = ResourceStringTable.GetString(38492) & now_str & ResourceStringTable.GetString(38491)
        While date_line.Length < border.Length
            date_line &= ResourceStringTable.GetString(38466)
        End While

        EOL_Log(border)
        EOL_Log(title_line)
        EOL_Log(date_line)
        EOL_Log(border)

        Return True
    End Function

    Private Sub EraseButton_Click(ByVal sender As Object, ByVal eventArgs As EventArgs) Handles EraseButton.Click
        erase_flash(False)
    End Sub

    Private Sub FlashFileButton_Click(ByVal sender As Object, ByVal eventArgs As EventArgs) Handles FlashFileButton.Click

        Dim cmd_to_send As String = ""
        Dim sendAsciiMode As Boolean = False
        Dim data_to_send As Byte() = Nothing


        ' All three locals keep their defaults, so this call is the same as read_flash_save_s19
        ' with no arguments; in particular UserCancel is False.
        read_flash_save_s19(cmd_to_send, sendAsciiMode, data_to_send)
    End Sub

    Private Sub DisconnectButton_Click(ByVal sender As Object, ByVal eventArgs As EventArgs) Handles DisconnectButton.Click
        disconnect_boot()
    End Sub

    Private Sub ReadInfoButton_Click(ByVal sender As Object, ByVal eventArgs As EventArgs) Handles ReadInfoButton.Click
        Boot_Serial_Number_get_display_data_no_erase()
    End Sub

    Private Sub ApplyStatusButton_Click(ByVal sender As Object, ByVal eventArgs As EventArgs) Handles ApplyStatusButton.Click
        write_selected_test_status()
    End Sub

    Private Sub HelloButton_Click(ByVal sender As Object, ByVal eventArgs As EventArgs) Handles HelloButton.Click
        test_hello()
    End Sub

    Private Sub ReadStatusButton_Click(ByVal sender As Object, ByVal eventArgs As EventArgs) Handles ReadStatusButton.Click
        test_status_read()
    End Sub

    Private Sub WriteStatusButton_Click(ByVal sender As Object, ByVal eventArgs As EventArgs) Handles WriteStatusButton.Click
        write_test_status()
    End Sub

    Private Sub WriteSerialButton_Click(ByVal sender As Object, ByVal eventArgs As EventArgs) Handles WriteSerialButton.Click
        write_trace_data_Read_Data()
    End Sub

    Private Sub SendCustomButton_Click(ByVal sender As Object, ByVal eventArgs As EventArgs) Handles SendCustomButton.Click
        SendUserCustomCmdMsg()
    End Sub

    Private Sub SetVrefButton_Click(ByVal sender As Object, ByVal eventArgs As EventArgs) Handles SetVrefButton.Click
        setup_Vref_PWM_Read_Data()
    End Sub

    Private Sub SetCurrentButton_Click(ByVal sender As Object, ByVal eventArgs As EventArgs) Handles SetCurrentButton.Click
        setup_Ginj_Current_Read_Data()
    End Sub

    Private Sub StartGinjButton_Click(ByVal sender As Object, ByVal eventArgs As EventArgs) Handles StartGinjButton.Click
        setup_Ginj_Start_Read_Data()
    End Sub

    Private Sub StopGinjButton_Click(ByVal sender As Object, ByVal eventArgs As EventArgs) Handles StopGinjButton.Click
        setup_Ginj_Stop_Read_Data()
    End Sub


    ''' <summary>
    ''' Parses CustomMsgBox as space-separated hex bytes, for example "0A FF 3" gives 10, 255 and 3.
    ''' It sends them as the payload of the selected step's command id and logs the reply.
    ''' </summary>
    Private Function SendUserCustomCmdMsg() As Boolean

        Dim separators As String() = {" "}
        Dim words As String() = CustomMsgBox.Text.Split(separators, StringSplitOptions.RemoveEmptyEntries)

        Dim data_list As New List(Of Byte)
        For Each str As String In words
            Dim current_str As String = str
            current_str = current_str.Trim()

            ' Any word longer than two characters stops the whole send with a message box, before
            ' the port is opened.
            If current_str.Length > 2 Then
                MsgBox(current_str + " unknown hexa format", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "enter an hexa data 2 chars ex:AB")
                Return False
            End If

            Dim b As Byte
            ' Text that is not valid hex throws here, since Convert.ToByte parses in base 16.
            b = Convert.ToByte(current_str, 16)
            data_list.Add(b)
        Next

        exch.TEST_Com_Port_Open(user_port)
        ' The command id comes from the catalog entry at the selector index, which lines up
        ' because Form_Load filled both in the same order.
        Dim user_cmd_reponse As String = exch.TEST_Send_Custom_Msg(eol_cmd_list.Steps(TestStepSelector.SelectedIndex).StepId, data_list)
        EOL_Log(user_cmd_reponse)
        exch.TEST_Com_Port_Close()

    End Function


    ''' <summary>
    ''' Test-mode round trip: opens the user port, sends the hello request, logs the returned text
    ''' and closes. The open result is captured but not checked.
    ''' </summary>
    Private Function test_hello() As Boolean

        Dim ret As Boolean = exch.TEST_Com_Port_Open(user_port)

        Dim str As String = exch.TEST_Hello()
        EOL_Log(str)

        Call exch.TEST_Com_Port_Close()

    End Function

    ''' <summary>
    ''' Same open, request, log, close pattern as test_hello, here for reading the test status.
    ''' </summary>
    Private Function test_status_read() As Boolean

        Dim ret As Boolean = exch.TEST_Com_Port_Open(user_port)

        Dim str As String = exch.TEST_Read_Test_Status()
        Call EOL_Log(str)

        Call exch.TEST_Com_Port_Close()

    End Function

    Private Function write_test_status() As Boolean

        Dim ret As Boolean = exch.TEST_Com_Port_Open(user_port)

        ' Always writes the OK status; choosing a specific status goes through the boot path in
        ' write_selected_test_status instead.
        Dim str As String = exch.TEST_Write_Test_Status(LC02_test_status.E2_BOOT_TEST_STATUS_OK)
        EOL_Log(str)

        Call exch.TEST_Com_Port_Close()

    End Function


    Private Function setup_Ginj_Current_Read_Data() As Boolean

        Dim ret As Boolean = exch.TEST_Com_Port_Open(user_port)

        ' Both values are whole-number conversions of the current up-down controls, range first
        ' and current second.
        Dim str As String = exch.TEST_Setup_Ginj_Current(CInt(GinjRangeUpDown.Value), CInt(GinjCurrentUpDown.Value))
        EOL_Log(str)


        Call exch.TEST_Com_Port_Close()

    End Function

    Private Function setup_Vref_PWM_Read_Data() As Boolean

        Dim ret As Boolean = exch.TEST_Com_Port_Open(user_port)

        ' Takes GinjRangeUpDown as its first argument as well, and VrefUpDown as the second.
        Dim str As String = exch.TEST_Setup_Vref_Pwm(CInt(GinjRangeUpDown.Value), CInt(VrefUpDown.Value))
        EOL_Log(str)


        Call exch.TEST_Com_Port_Close()

    End Function

    Private Function setup_Ginj_Start_Read_Data() As Boolean

        Dim ret As Boolean = exch.TEST_Com_Port_Open(user_port)

        ' The step value is converted to Byte, so an up-down value above 255 makes CByte throw.
        Dim str As String = exch.TEST__eol_ginj_test_start(CInt(GinjStartUpDown.Value), CByte(GinjStepUpDown.Value))
        EOL_Log(str)


        Call exch.TEST_Com_Port_Close()

    End Function

    Private Function setup_Ginj_Stop_Read_Data() As Boolean

        Dim ret As Boolean = exch.TEST_Com_Port_Open(user_port)

        Dim str As String = exch.TEST__eol_ginj_test_stop()
        EOL_Log(str)


        Call exch.TEST_Com_Port_Close()

    End Function

    ''' <summary>
    ''' Validates the trace fields before anything is sent. On a validation error it logs the error
    ''' enum name, closes the port and returns False, and the bad input is not saved to settings.
    ''' </summary>
    Private Function write_trace_data_Read_Data() As Boolean

        exch.TEST_Com_Port_Open(user_port)


        Dim fb As New LC02_serial_number

        Dim err = fb.FromUserText(PartNumberBox.Text, SerialBox.Text, HwRevBox.Text, HwDateBox.Text)

        Select Case err
            Case LC02_serial_number.SerialNumberError.NoError
            Case Else
                EOL_Log(err.ToString())
                exch.TEST_Com_Port_Close()
                Return False
        End Select

        ' Saved only after validation passes, so the next Form_Load restores the last accepted
        ' values.
        My.Settings.EOL_Last_PN = PartNumberBox.Text
        My.Settings.EOL_Last_SN = SerialBox.Text
        My.Settings.EOL_Last_HW_Rev = HwRevBox.Text
        My.Settings.EOL_Last_HW_Date = HwDateBox.Text

        My.Settings.Save()

        Dim str As String = exch.TEST_Write_Trac_Data(fb)
        EOL_Log(str)


        Call exch.TEST_Com_Port_Close()

    End Function

    ''' <summary>
    ''' Boot-mode status write: connects, maps the selected status item to an LC02_test_status
    ''' value, writes it and disconnects. Returns True only when the write succeeded.
    ''' </summary>
    Private Function write_selected_test_status() As Boolean

        log_header(ResourceStringTable.GetString(38330))

        If UserConnect(user_port, False) = False Then
            Return False
        End If

        Dim status As LC02_test_status
        ' CallByName reads a property, named by a resource string, from the selected item, and its
        ' text is matched against three resource strings. Any other text disconnects without
        ' writing.
        Select Case CStr(CallByName(StatusSelector.SelectedItem, ResourceStringTable.GetString(38276), CallType.Get))
            Case ResourceStringTable.GetString(38300)
                status = LC02_test_status.E2_BOOT_TEST_STATUS_TODO
            Case ResourceStringTable.GetString(38299)
                status = LC02_test_status.E2_BOOT_TEST_STATUS_EXCEPTION
            Case ResourceStringTable.GetString(38292)
                status = LC02_test_status.E2_BOOT_TEST_STATUS_OK
            Case Else
                Return Boot_Disconnect_specifyAction(ResourceStringTable.GetString(38381))
        End Select

        If exch.Boot_Write_Test_Status(status) = False Then
            Return Boot_Disconnect_specifyAction(ResourceStringTable.GetString(38344))
        End If

        Return Not Boot_Disconnect_specifyAction(ResourceStringTable.GetString(38205))

    End Function

    ''' <summary>
    ''' Reads the device's flash in fixed address blocks, finds the boot length and application end
    ''' inside the data read so far, and writes a two-block S19 file. The parameters only matter
    ''' through UserCancel, which is passed to UserConnect.
    ''' </summary>
    Private Function read_flash_save_s19(Optional ByVal NoText As String = "", Optional ByVal UserCancel As Boolean = False, Optional ByRef data As Byte() = Nothing) As Boolean

        log_header(ResourceStringTable.GetString(38200))

        If UserConnect(user_port, UserCancel) = False Then
            Return False
        End If

        ' Unlock must come after the connection is made and before fast mode; both failure paths
        ' have already disconnected by the time False comes back.
        If Boot_Unlock() = False Then
            Return False
        End If

        If exch.Boot_Fast_Mode(3) = False Then
            Return Boot_Disconnect_specifyAction(ResourceStringTable.GetString(38155))
        End If
        ' Set right after fast mode succeeds, so any later failure exit restores 19200 baud.
        FAST_MODE = True

        exch.ChangeBps(115200)
        ' Gives the link time to settle at the new speed before the first read.
        System.Threading.Thread.Sleep(200)

        ' Five read ranges: block 0 is the one whose data becomes boot_data, block 1 the one whose
        ' data becomes app_data, and the last three are only read while addr is still below
        ' app_end.
        Dim s19 As New FileFormatMotorolaS19Blocks()
        s19.Blocks.Add(New Block(&H80020000UL, &H80021FFFUL))
        s19.Blocks.Add(New Block(&H80100000UL, &H8013FFFFUL))
        s19.Blocks.Add(New Block(&H80140000UL, &H8017FFFFUL))
        s19.Blocks.Add(New Block(&H80180000UL, &H801BFFFFUL))
        s19.Blocks.Add(New Block(&H801C0000UL, &H801FFFFFUL))

        ' app_end starts at a limit above every block, so nothing is cut short until the header
        ' values have been read.
        Dim end_limit As ULong = &H80200000UL
        Dim app_end As ULong = end_limit
        Dim boot_len As UInteger = 0

        For Each blk As Block In s19.Blocks
            Dim addr As ULong = blk.Range.StartAddress
            ' Reading in a block stops at its stop address or at app_end, whichever comes first.
            ' Once app_end is known, later blocks that start at or past it are skipped entirely.
            While addr < blk.Range.StopAddress And addr < app_end
                ' Each request asks for 8192 bytes at the current address; the address is narrowed
                ' to 32 bits for the call.
                If exch.Boot_Read(8192, CUInt(addr)) = False Then
                    Return Boot_Disconnect_specifyAction(ResourceStringTable.GetString(38167))
                End If

                ' Payload length is taken as seven fewer than the bytes the exchanger reports
                ' received.
                Dim count As Integer = exch.BytesReceived - 7
                Dim buffer As Byte() = New Byte(8191) {}
                exch.Copy_Local_Buffer(buffer, 0, count)
                blk.Data.AddRange(buffer)

                ' Runs once, on the first read whose start address is at or past 0x80110040, when
                ' the bytes at 0x80110046 and 0x8011004C already sit in block 1's data. If every
                ' read returns 8192 bytes from 0x80100000, the reads start at 0x80100000,
                ' 0x80102000 and so on, so this first fires at 0x80112000.
                If app_end = end_limit And addr >= &H80110040UL Then
                    app_end = LC02_common.Buf_To_U32(s19.Blocks.GetBytes(&H8011004CUI, 4UI))
                    boot_len = LC02_common.Buf_To_U16(s19.Blocks.GetBytes(&H80110046UI, 2UI))
                    EOL_Log(ResourceStringTable.GetString(38266) & app_end.ToString(ResourceStringTable.GetString(38217)))
                    EOL_Log(ResourceStringTable.GetString(38219) & boot_len.ToString(ResourceStringTable.GetString(38217)))
                    ' A zero end value falls back to the current block's stop address, so reading
                    ' still ends at a bounded address.
                    If app_end = 0 Then
                        app_end = blk.Range.StopAddress
                    End If
                End If

                ' The address advances by the payload count, not by the 8192 bytes requested.
                addr = CULng(addr + count)
                EOL_Log(ResourceStringTable.GetString(38233) & addr.ToString(ResourceStringTable.GetString(38217)))
                ' Keeps the form responsive and the log repainting during the long read loop.
                Application.DoEvents()
            End While
        Next

        ' A zero boot length means the header was never reached or held zero, so no file is
        ' produced.
        If boot_len = 0 Then
            Return Boot_Disconnect_specifyAction(ResourceStringTable.GetString(38061))
        End If

        ' Both slices are taken before boot_len is padded: boot_data holds exactly boot_len bytes,
        ' and app_data runs from block 1's start through app_end inclusive.
        Dim boot_data As Byte() = s19.Blocks.GetBytes(CUInt(s19.Blocks(0).Range.StartAddress), boot_len)
        Dim app_data As Byte() = s19.Blocks.GetBytes(CUInt(s19.Blocks(1).Range.StartAddress), CUInt(app_end - s19.Blocks(1).Range.StartAddress + 1))

        Dim s19_out As New FileFormatMotorolaS19Blocks()
        ' Rounds the boot block's range up by adding 96 minus the remainder. For example 100 gives
        ' 4, so the result is 192; 192 gives 0, so the result is 288.
        Dim remainder As Long = boot_len Mod 96
        boot_len = CUInt(boot_len + (96 - remainder))

        s19_out.Blocks.Add(New Block(s19.Blocks(0).Range.StartAddress, CULng(s19.Blocks(0).Range.StartAddress + boot_len - 1)))
        s19_out.Blocks.Add(New Block(s19.Blocks(1).Range.StartAddress, app_end))
        s19_out.Blocks(0).InitData(boot_data)
        s19_out.Blocks(1).InitData(app_data)

        ' An empty name from the save dialog is treated as a cancel and ends the session with its
        ' own message.
        Dim file_name As String = CommonLibVB.Dialog.SaveS19File()
        If file_name = "" Then
            Return Boot_Disconnect_specifyAction(ResourceStringTable.GetString(38050))
        End If

        ' The converter is built from the two output blocks and writes them to the chosen file in
        ' S19 format.
        Dim converter As BinaryConverter = New BinaryConverterMotorolaS19(s19_out.Blocks)
        converter.Save(file_name)

        Return Not Boot_Disconnect_specifyAction(ResourceStringTable.GetString(38074))

    End Function

    ''' <summary>
    ''' Logs a header and runs the shared exit, which leaves fast mode if active and disconnects;
    ''' the result is always False.
    ''' </summary>
    Private Function disconnect_boot() As Object

        Dim fast As Boolean = FastModeCheck.Checked

        log_header(ResourceStringTable.GetString(38065))

        Return Boot_Disconnect_specifyAction(ResourceStringTable.GetString(38021))

    End Function

    ''' <summary>
    ''' Asks for a sector number, checks it, connects, unlocks, erases that one sector and
    ''' disconnects. Returns True only when the erase succeeded.
    ''' </summary>
    Private Function erase_flash(Optional ByVal UserCancel As Boolean = False) As Boolean

        log_header(ResourceStringTable.GetString(38043))

        Dim answer As String = InputBox(ResourceStringTable.GetString(38117), ResourceStringTable.GetString(38136), ResourceStringTable.GetString(38097)).Trim()

        If answer = "" Then
            ' An empty answer counts as a cancel: it only logs and disconnects, before any
            ' connection is made.
            Return BOOT_CONNECT()
        End If

        Dim sector As Integer = CInt(Val(answer))
        ' And binds tighter than Or, so the accepted values are 8 and 23 through 26. Val reads the
        ' leading number, so "24x" gives 24 and "abc" gives 0, which is rejected.
        If Not (sector = 8 Or sector >= 23 And sector <= 26) Then
            Return Boot_Disconnect_specifyAction(ResourceStringTable.GetString(38099))
        End If

        If UserConnect(user_port, UserCancel) = False Then
            Return False
        End If

        If Boot_Unlock() = False Then
            Return False
        End If

        If exch.Boot_Erase_Blocks_2(CByte(sector)) = False Then
            Return Boot_Disconnect_specifyAction(ResourceStringTable.GetString(37949))
        End If

        Return Not Boot_Disconnect_specifyAction(ResourceStringTable.GetString(37905))

    End Function

    ''' <summary>
    ''' Connects in boot mode and logs device identity and state: the trace fields decoded from the
    ''' serial-number bytes, the boot revision, the ECU type, the test status and the application
    ''' status. Then it disconnects, returning True whenever the serial-number request did not fail.
    ''' </summary>
    Private Function Boot_Serial_Number_get_display_data_no_erase() As Boolean

        log_header(ResourceStringTable.GetString(37988))

        If UserConnect(user_port, False) = False Then
            Return False
        End If

        Dim data As Byte() = exch.Boot_Get_Serial_Number()
        If data Is Nothing Then
            ' Nothing from the exchanger is the only failure checked here; the later reads are
            ' logged whatever they return.
            Return Boot_Disconnect_specifyAction("failed to request serial number")
        End If

        Dim sn As LC02_serial_number = New LC02_serial_number
        sn.Compute(data)

        Call EOL_Log("PN = " & sn.EcuPN)
        Call EOL_Log("SN = " & sn.EcuSN)
        Call EOL_Log("date = " & sn.HwDate)
        Call EOL_Log("hw = " & sn.HwRev)

        Dim Version As String = exch.Boot_Get_Boot_Rev()
        Call EOL_Log("BOOT Build Version  " & Version)

        Dim EcuTypeStr As String = exch.Boot_Get_Ecu_Type()
        Try
            ' A Nothing type string makes Trim throw, and the Catch turns that into a log line;
            ' blank text is shown as "??".
            If EcuTypeStr.Trim = "" Then EcuTypeStr = "??"
            Call EOL_Log("ECU Type = " & EcuTypeStr.ToString())
        Catch ex As Exception
            Call EOL_Log("No ECU Type ASCII Conversion Found")
        End Try

        Dim test_status As LC02_test_status = exch.Boot_Read_Test_Status()
        Call EOL_Log(test_status.ToString())

        Dim app_status As LC02_app_status = exch.Boot_Get_App_Status()
        Call EOL_Log(app_status.ToString())

        Return Not Boot_Disconnect_specifyAction("")

    End Function

    ''' <summary>
    ''' Computes the unlock key from the ECU type string and the device's seed. A zero seed skips
    ''' unlocking and counts as success.
    ''' </summary>
    Private Function Boot_Unlock() As Boolean

        Dim EcuTypeStr As String = exch.Boot_Get_Ecu_Type()

        Dim sk As LC02_seedkey = New LC02_seedkey(EcuTypeStr)

        Dim seed As UInteger = exch.Boot_Get_Seed()
        If seed <> 0UL Then
            Dim key As UInteger = sk.ComputeKey(seed)

            ' Both a failed call and a zero ReturnCode after the call end the session; either way
            ' the caller receives False.
            If exch.Boot_Unlock(key) = False Then
                Return Boot_Disconnect_specifyAction("unlock boot")
            End If

            If exch.ReturnCode = 0 Then
                Return Boot_Disconnect_specifyAction(ResourceStringTable.GetString(39909))
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Optionally reads the application version and sends a reset first, then enters boot mode on
    ''' the same port. Returns False, already disconnected, if boot connect fails.
    ''' </summary>
    Private Function UserConnect(ByVal com_port As String, Optional ByVal UserCancel As Boolean = False) As Boolean

        ' The version check and reset are skipped when SkipResetCheck is ticked or the caller
        ' passes UserCancel as True.
        Dim read_version As Boolean = Not SkipResetCheck.Checked And Not UserCancel

        If read_version Then
            ' If this first connect fails, the reset is not sent, but the boot connect below is
            ' still attempted.
            If exch.Connect(com_port) Then
                Dim VersionNumber As String = exch.Get_Version()
                If VersionNumber.Trim() = "" Then VersionNumber = "??"
                EOL_Log("UACF Build Version = " + VersionNumber)
                exch.Send_Reset()
            End If
        End If

        If Not exch.Boot_Connect(com_port) Then
            Return Boot_Disconnect_specifyAction(ResourceStringTable.GetString(39877))
        End If
        ' A short pause after connecting, before the caller sends its first boot command.
        System.Threading.Thread.Sleep(100)

        Return True

    End Function

    ''' <summary>
    ''' Filters CustomMsgBox typing toward hex input: any key with Ctrl, Shift or Alt is dropped,
    ''' and so are letters G through Z. Keys not matched by either rule go through unchanged.
    ''' </summary>
    Private Sub CustomMsgBox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CustomMsgBox.KeyDown

        If e.Control Or e.Shift Or e.Alt Then
            e.SuppressKeyPress = True
            Return
        End If

        Select Case e.KeyCode
            Case Keys.A To Keys.Z
                ' Keys.A to Keys.F are contiguous key codes, so this one comparison keeps the six
                ' hex letters and drops the rest.
                If e.KeyCode > Keys.F Then
                    e.SuppressKeyPress = True
                    Return
                End If
            ' Digits, keypad digits, space and backspace fall through untouched, like any key not
            ' listed.
            Case Keys.D0 To Keys.D9, Keys.NumPad0 To Keys.NumPad9, Keys.Space, Keys.Back
        End Select

    End Sub

    Private Sub CustomMsgBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CustomMsgBox.TextChanged
        ' Keeps the caret where it was, because assigning Text would otherwise move it while the
        ' text is upper-cased in place.
        Dim pos As Integer = CustomMsgBox.SelectionStart
        CustomMsgBox.Text = CustomMsgBox.Text.ToUpper()
        CustomMsgBox.SelectionStart = pos
    End Sub
End Class
