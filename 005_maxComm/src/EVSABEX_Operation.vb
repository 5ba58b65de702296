' Drives a serial-connected device in two modes: application mode, for version queries and memory
' dumps, and bootloader mode, for writing a firmware or calibration image. The dump, version and
' upload operations share one exchanger (io) for traffic and one WorkerHelper (ip) for status,
' progress and cancellation. Each returns an integer code, and errors and cancels go through
' ExitOnError or ExitOnCancel, which close the port. Bootloader work follows a fixed order:
' connect in application mode, read App_Info, App_Reset, pause, Boot_Connect, read the bootloader
' version, then run protocol-specific writes and close. The upload picks one of two bootloader
' protocols from the version string and builds CRC16 values from the loaded image.
Imports CommonLib
Public Class EVSABEX_operation
    ''' <summary>
    ''' Bootloader retry loops run while their failure count is &lt;= TRIALS, so a step may fail
    ''' four times; the fourth failure makes the count 4, ends the loop and returns that step's
    ''' numbered error.
    ''' </summary>
    Private Const TRIALS = 3
    Private io As EVSABEX_exchanger
    Private ip As WorkerHelper

    ''' <summary>
    ''' The 128 image bytes from here are checked by IsFlashInfoWithCrc and sent with the extended
    ''' protocol's stop command.
    ''' </summary>
    Private Const EEPROM_START As UInt32 = &HA800
    ''' <summary>
    ''' The 128-byte code area that the extended protocol writes in Firmware and Both modes and that
    ''' GetFlashImageChecksumPartial covers in full.
    ''' </summary>
    Private Const ER_CODE_START As UInt32 = &HA880
    Private Const ER_CODE_END As UInt32 = &HA8FF
    ''' <summary>
    ''' Calibration area: its first N bytes, with N read big-endian from image bytes &amp;HA80A and
    ''' &amp;HA80B, are handled separately by upload mode.
    ''' </summary>
    Private Const ER_CALIB_START As UInt32 = &HA900
    Private Const EEPROM_LENGTH As Integer = 11

    ''' <summary>
    ''' Chooses which regions the extended bootloader flow writes; in the older protocol it only
    ''' decides whether the CRC-presence prompt is shown.
    ''' </summary>
    Enum HexContentUploadMode
        Firmware
        Calibration
        Both
    End Enum


    ''' <summary>
    ''' Status and cancellation go to the exchanger's own Worker.
    ''' </summary>
    Public Sub New(ByRef exchanger As EVSABEX_exchanger)
        io = exchanger
        ip = exchanger.Worker
    End Sub

    ''' <summary>
    ''' Lets the caller route progress and cancellation to another WorkerHelper while traffic still
    ''' goes through the given exchanger.
    ''' </summary>
    Public Sub New(ByRef exchanger As EVSABEX_exchanger, ByRef h As WorkerHelper)
        io = exchanger
        ip = h
    End Sub

    ''' <summary>
    ''' Code 0 leaves the connection as it is so a following step can reuse it; any other code
    ''' closes the port and reports the code before returning it unchanged, so callers can write
    ''' Return ExitOnError(x).
    ''' </summary>
    Private Function ExitOnError(Optional ByVal errCode As Integer = 0) As Integer
        Select Case errCode
            Case 0
                'calling next operation, skipping serial port close
            Case Else
                io.CloseConnection()
                ip.ReportErrorCode(errCode)
        End Select
        Return errCode
    End Function

    ''' <summary>
    ''' Closes the port on every cancel and returns ERR_OPERATION_CANCELLED for the caller to pass
    ''' straight back.
    ''' </summary>
    Private Function ExitOnCancel() As Integer
        io.CloseConnection()
        ip.ReportStatus(My.Resources.Str_15)
        Return ERR_OPERATION_CANCELLED
    End Function

    ''' <summary>
    ''' Reads device addresses dump_addr_start to dump_addr_stop inclusive in application mode. Each
    ''' address is also the index into p_capture.Data, so Data must reach at least dump_addr_stop.
    ''' If start is above stop, nothing is read and the call returns ERR_OK after closing.
    ''' </summary>
    Public Function Memory_Dump(selected_com_port As String, dump_addr_start As UInt32, dump_addr_stop As UInt32, ByRef p_capture As MyBuffer) As Integer
        With p_capture
            .LeastSignificantByteFirst = False
        End With

        With ip
            .StepReset(1)

            Dim result As Boolean = False
            ' Up to five connection attempts; a failed connect and an empty App_Info reply each
            ' use one.
            Dim trials As Byte = 5
            While ((Not result) And trials > 0)
                If (io.App_Connect_SERIAL(selected_com_port, False, 115200, APP_MODE_ID)) Then
                    .ReportStatus(My.Resources.Str_7)
                    Dim version As String = io.App_Info(APP_MODE_ID)
                    If version = "" Then
                        trials -= 1
                    Else
                        result = True
                        .ReportStatus(My.Resources.Str_8 & version)
                        .ReportSoftwareVersion(version)
                    End If

                Else
                    trials -= 1
                End If

                If .IsCancelled Then
                    Return ExitOnCancel()
                End If
            End While

            ' trials is 0 only when all five attempts failed; success on a later attempt leaves it
            ' above zero.
            If trials = 0 Then
                Return ExitOnError(ERR_CONNECTION)
            End If

            If .IsCancelled Then
                Return ExitOnCancel()
            End If


            Dim addr As UInt32 = dump_addr_start
            ' The same counter is reused as the retry budget for the read phase.
            trials = 5
            While (trials > 0 And addr <= dump_addr_stop)
                Dim chunk_read As Boolean = False
                While (trials > 0 And Not chunk_read)
                    ' Chunk size is the remainder capped at DataBufferSize: with start 0, stop 999
                    ' and a buffer of 256, reads are 256, 256, 256, then 232 at address 768.
                    Dim qty As Int64 = dump_addr_stop - addr + 1
                    If qty > io.DataBufferSize Then
                        qty = io.DataBufferSize
                    End If
                    If (io.App_3B_Address_Read(addr, qty)) Then
                        ' Resetting to 5 after each good chunk means the dump aborts only after
                        ' five consecutive failures on one chunk, not five in total.
                        trials = 5
                        .StepNext("Dump : " & String.Format("{0}-{1}", addr, qty))
                        If .IsCancelled Then
                            Return ExitOnCancel()
                        End If
                        ' The received bytes land at the chunk's own address in the capture, not
                        ' packed from index 0.
                        Array.Copy(io.RxData, 0, p_capture.Data, addr, qty)
                        addr += qty
                        chunk_read = True
                    Else
                        trials -= 1
                    End If
                End While
            End While


            If trials = 0 Then
                Return ExitOnError(ERR_CAPTURE_FAIL)
            End If

            ' Success path closes here; error paths close inside ExitOnError.
            io.CloseConnection()

        End With
        Return ERR_OK

    End Function

    ''' <summary>
    ''' Reports the application version, restarts the device and reads the bootloader version. An
    ''' application-mode failure does not stop the flow: Boot_Connect is still attempted, and only
    ''' the bootloader steps can return ERR_CONNECTION or ERR_SERIAL_COMMUNICATION.
    ''' </summary>
    Public Function Get_Version(selected_com_port As String) As Integer
        With ip
            .StepReset(1)

            Dim result As Boolean = False
            Dim trials As Byte
            trials = 0
            ' With trials starting at 0 and the test trials <= 0, the body runs once: a failure
            ' raises trials to 1 and success sets result, so either way the loop ends.
            While ((Not result) And trials <= 0)
                If (io.App_Connect_SERIAL(selected_com_port, False, 115200, APP_MODE_ID)) Then
                    .ReportStatus(My.Resources.Str_26)
                    Dim version As String = io.App_Info(APP_MODE_ID)
                    If version = "" Then
                        trials += 1
                    Else
                        result = True
                        .ReportStatus(My.Resources.Str_8 & version)
                        .ReportSoftwareVersion(version)

                        ' App_Reset and the 100 ms pause come before the bootloader connect below.
                        io.App_Reset()
                        .ReportStatus(My.Resources.Str_27)

                        If (.IsCancelled) Then
                            Return ExitOnCancel()
                        End If
                        Threading.Thread.Sleep(100)
                    End If

                Else

                    trials += 1
                End If

                If (.IsCancelled) Then
                    Return ExitOnCancel()
                End If

            End While

            .ReportStatus(My.Resources.Str_28)

            If (.IsCancelled) Then
                Return ExitOnCancel()
            End If


            ' Boot_Connect is the first hard failure point; the port is closed and ERR_CONNECTION
            ' reported.
            If (Not io.Boot_Connect(selected_com_port)) Then
                Return ExitOnError(ERR_CONNECTION)
            End If
            Threading.Thread.Sleep(10)

            If (.IsCancelled) Then
                Return ExitOnCancel()
            End If

            Dim version_string As String

            ' The version read gets one retry; two empty replies give ERR_SERIAL_COMMUNICATION.
            version_string = io.Boot_Get_Version

            If version_string = "" Then
                version_string = io.Boot_Get_Version
                If version_string = "" Then
                    Return ExitOnError(ERR_SERIAL_COMMUNICATION)
                End If
            End If
            .ReportStatus(My.Resources.Str_29 & version_string)

            .ReportBootloaderVersion(version_string)

            If (.IsCancelled) Then
                Return ExitOnCancel()
            End If


            ' Closed on success; ExitOnError is not used here because it would leave the port open
            ' for code 0.
            io.CloseConnection()

        End With
        Return ERR_OK

    End Function

    ''' <summary>
    ''' Loads the whole file into memory; a missing file returns ERR_FIRMWARE_BIN_NOT_FOUND before
    ''' any port is touched.
    ''' </summary>
    Public Function Upload_Firmware_File(nome_file As String, user_com_port As String, Optional upload_mode As HexContentUploadMode = HexContentUploadMode.Both, Optional skip_reconnect As Boolean = False) As Integer 'full programming flow

        If Not System.IO.File.Exists(nome_file) Then
            Return ExitOnError(ERR_FIRMWARE_BIN_NOT_FOUND)
        End If
        Dim bin_file As Byte() = System.IO.File.ReadAllBytes(nome_file)
        Return _Upload_Firmware_File(bin_file, user_com_port, upload_mode, skip_reconnect)
    End Function

    ''' <summary>
    ''' Same flow for an image already in memory.
    ''' </summary>
    Public Function Upload_Firmware_File(b As Byte(), user_com_port As String, Optional upload_mode As HexContentUploadMode = HexContentUploadMode.Both, Optional skip_reconnect As Boolean = False) As Integer 'full programming flow
        Return _Upload_Firmware_File(b, user_com_port, upload_mode, skip_reconnect)
    End Function

    ''' <summary>
    ''' Full programming flow: optional CRC prompt, application connect and reset, bootloader
    ''' connect and version, protocol choice, image writes, close, one-second wait, then an optional
    ''' application reconnect that confirms the new firmware answers. Numbered codes 105 to 108 and
    ''' 112 mark set-address, write, vector-table, flash-info/stop and calibration-stop failures.
    ''' </summary>
    Private Function _Upload_Firmware_File(ByRef b As Byte(),
                                           user_com_port As String, Optional upload_mode As HexContentUploadMode = HexContentUploadMode.Both, Optional skip_reconnect As Boolean = False) As Integer 'full programming flow

        ip.StepReset(1)

        ' A generic reader used only for the CRC-presence check; it is replaced once the
        ' bootloader version is known.
        Dim my_fw As max_fw_reader.stm8_base = New max_fw_reader.stm8_base(b)

        If (upload_mode = HexContentUploadMode.Both Or upload_mode = HexContentUploadMode.Firmware) Then
            ' Only in Firmware or Both mode, and only when the first ten bytes at EEPROM_START are
            ' all zero, the user must confirm; Cancel ends the upload with ExitOnError(ERR_OK)
            ' before any connection is made.
            If Not IsFlashInfoWithCrc(my_fw) Then
                If MsgBox(My.Resources.Str_34, MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, My.Resources.Str_76) = MsgBoxResult.Cancel Then
                    Return ExitOnError(ERR_OK)
                End If
            End If
        End If
        Dim trials As Byte = 0


        'locate serial port 
        Dim result As Boolean = False
        trials = 0
        ' One attempt, as in Get_Version; a failure still falls through to Boot_Connect.
        While ((Not result) And trials <= 0)
            If (io.App_Connect_SERIAL(user_com_port, False, 115200, APP_MODE_ID)) Then
                ip.ReportStatus(My.Resources.Str_36)
                Dim version As String = io.App_Info(APP_MODE_ID)
                If version = "" Then
                    trials += 1
                Else
                    result = True
                    ip.ReportStatus(My.Resources.Str_8 & version)
                    io.App_Reset()
                    ip.ReportStatus(My.Resources.Str_37)

                    If (ip.IsCancelled) Then
                        Return ExitOnCancel()
                    End If
                    Threading.Thread.Sleep(100)
                End If

            Else

                trials += 1
            End If

            If (ip.IsCancelled) Then
                Return ExitOnCancel()
            End If

        End While

        ip.ReportStatus(My.Resources.Str_28)

        If (ip.IsCancelled) Then
            Return ExitOnCancel()
        End If


        If (Not io.Boot_Connect(user_com_port)) Then
            Return ExitOnError(ERR_CONNECTION)
        End If
        Threading.Thread.Sleep(10)

        If (ip.IsCancelled) Then
            Return ExitOnCancel()
        End If

        Dim bootloader_version As String

        bootloader_version = io.Boot_Get_Version
        If bootloader_version = "" Then
            bootloader_version = io.Boot_Get_Version
            If bootloader_version = "" Then
                Return ExitOnError(ERR_SERIAL_COMMUNICATION)
            End If
        End If

        ip.ReportStatus(My.Resources.Str_29 & bootloader_version)

        ip.ReportBootloaderVersion(bootloader_version)

        If (ip.IsCancelled) Then
            Return ExitOnCancel()
        End If
        Dim boot_protocol_selection As ByteEnum

        ' Any bootloader version string containing "3.0" selects the 64k image layout and the
        ' extended protocol with 32-bit set-address; every other string selects the older 32k
        ' layout and protocol.
        If bootloader_version.Contains("3.0") Then
            my_fw = New max_fw_reader.stm8_64k(b)
            boot_protocol_selection = ByteEnum.Boot_Ext

        Else
            my_fw = New max_fw_reader.stm8_32k_old(b)
            boot_protocol_selection = ByteEnum.Boot

        End If


        ' The file is parsed again with the layout chosen above, and this check applies to that
        ' parse.
        If (Not my_fw.FlashImageLoaded) Then
            Return ExitOnError(ERR_FIRMWARE_BIN_FILE_ISSUE)
        End If

        ' With CodeSize 12500 and UserFlashSize 32768 this reports "12.5 kBytes" and "38 %".
        ip.ReportStatus(My.Resources.Str_38 & String.Format("{0:0.0}", my_fw.CodeSize / 1000) & " kBytes")
        ip.ReportStatus(My.Resources.Str_39 & String.Format("{0:0}", my_fw.CodeSize / my_fw.UserFlashSize * 100) & " %")
        ' Progress is scaled to one step per 128-byte chunk plus three.
        ip.StepReset(my_fw.CodeSize / 128 + 3)


        If boot_protocol_selection = ByteEnum.Boot Then
            'start download
            Dim info As New EVSABEX_flash_info(my_fw.CodeStartAddress, my_fw.CodeStopAddress, my_fw.ProgramCounter)
            If (Not io.Boot_Start_Download(info)) Then
                Return ExitOnError(ERR_BOOT_COMMUNICATION)
            End If
            Threading.Thread.Sleep(10)
            ip.ReportStatus(My.Resources.Str_44)

            If (ip.IsCancelled) Then
                Return ExitOnCancel()
            End If

            'set address before firmware download
            Dim addr As UInt32 = my_fw.CodeStartAddress

            If (Not _Upload_Firmware_File_Set_Address(boot_protocol_selection, addr)) Then
                Return ExitOnError(105)
            End If

            ' t_count sums failures over the whole loop and is not reset after a good chunk, so
            ' four failures anywhere end the write.
            Dim t_count As Byte = 0
            Do While addr <= my_fw.CodeStopAddress And t_count <= TRIALS

                Dim chunk As Int32 = 128
                ' Last chunk is trimmed to end exactly at CodeStopAddress: with addr &H8F80 and
                ' stop &H8FBF the gap is 63, so chunk is 64.
                If my_fw.CodeStopAddress - addr < 128 Then chunk = my_fw.CodeStopAddress - addr + 1
                If (Not io.Boot_Write_Buffer(my_fw.FlashImage, chunk, addr)) Then
                    t_count += 1
                    ' addr has not advanced after a failed write, so the address is sent again and
                    ' the same chunk is retried.
                    If (Not _Upload_Firmware_File_Set_Address(boot_protocol_selection, addr)) Then
                        Return ExitOnError(105)

                    End If
                    Continue Do
                End If
                addr += chunk


                ip.ReportStatus(My.Resources.Str_80 & String.Format("{0}", addr))

                If (ip.IsCancelled) Then
                    Return ExitOnCancel()
                End If

                Threading.Thread.Sleep(5)
            Loop

            If (t_count > TRIALS) Then
                Return ExitOnError(106)
            End If

            Threading.Thread.Sleep(50)

            'User table part first
            Dim boot_user_table_result As Boolean = False
            t_count = 0
            While ((Not boot_user_table_result) And t_count <= TRIALS)
                ' Vector table goes separately after the code, with its own four-failure budget
                ' and error 107.
                If (Not io.Boot_Write_User_Table(my_fw.VectorTable, my_fw.VectorTableLength)) Then
                    t_count += 1

                Else
                    boot_user_table_result = True
                    ip.ReportStatus(My.Resources.Str_66)

                    If (ip.IsCancelled) Then
                        Return ExitOnCancel()
                    End If

                    Threading.Thread.Sleep(5)

                End If
            End While

            If (t_count > TRIALS) Then
                Return ExitOnError(107)
            End If

            Threading.Thread.Sleep(50)

            'now flash info write
            Dim flash_info_result As Boolean = False
            ' The CRC covers the code range and then the vector table, the same bytes written
            ' above.
            Dim crc As UInt16 = GetFlashImageInfoWChecksum(my_fw)
            t_count = 0
            While ((Not flash_info_result) And t_count <= TRIALS)
                If (Not io.Boot_Write_Flash_Info(crc)) Then
                    t_count += 1

                Else
                    flash_info_result = True
                    ip.ReportStatus(My.Resources.Str_67)

                    If (ip.IsCancelled) Then
                        Return ExitOnCancel()
                    End If
                    Threading.Thread.Sleep(200)
                End If
            End While

            If (t_count > TRIALS) Then
                Return ExitOnError(108)
            End If

            Threading.Thread.Sleep(50)
        Else 'boot_protocol_selection = ByteEnum.Boot_Ext
            ' Extended protocol: no flash-info header is sent at start; the CRC and the EEPROM
            ' block go with the stop command at the end.
            If (Not io.Boot_Start()) Then
                Return ExitOnError(ERR_BOOT_COMMUNICATION)
            End If
            Threading.Thread.Sleep(10)
            ip.ReportStatus(My.Resources.Str_44)

            If (ip.IsCancelled) Then
                Return ExitOnCancel()
            End If

            ' Bytes &HA80A=&H00 and &HA80B=&H40 give 64, so calibration data spans &HA900 to
            ' &HA93F.
            Dim cal_data_start As UInt16 = GET_Calibration_data_start(my_fw)

            'set address before firmware download
            Dim addr As UInt32


            ' Calibration mode starts in the calibration area; the other two start at the code
            ' area.
            Select Case upload_mode
                Case HexContentUploadMode.Firmware
                    addr = ER_CODE_START

                Case HexContentUploadMode.Calibration
                    addr = ER_CALIB_START

                Case HexContentUploadMode.Both
                    addr = ER_CODE_START

            End Select

            If (Not _Upload_Firmware_File_Set_Address(boot_protocol_selection, addr)) Then
                Return ExitOnError(105)
            End If
            ip.ReportStatus(My.Resources.Str_80 & String.Format("{0}", addr))

            Dim t_count As Byte = 0
            Do While addr <= my_fw.CodeStopAddress And t_count <= TRIALS
                Dim chunk As Int32 = 128
                If my_fw.CodeStopAddress - addr < 128 Then chunk = my_fw.CodeStopAddress - addr + 1
                Dim not_allowed_here As Boolean = False

                If (boot_protocol_selection = ByteEnum.Boot_Ext) Then
                    Select Case upload_mode
                        Case HexContentUploadMode.Both
                            'nothing to do
                        Case HexContentUploadMode.Firmware
                            ' Firmware mode keeps the device's calibration data: with
                            ' cal_data_start 64, after the &HA880 chunk addr is &HA900, which
                            ' jumps to &HA940 and resends the address before writing on.
                            If (addr >= ER_CALIB_START And addr < (ER_CALIB_START + cal_data_start)) Then
                                not_allowed_here = True
                                addr = ER_CALIB_START + cal_data_start
                                If (Not _Upload_Firmware_File_Set_Address(boot_protocol_selection, addr)) Then
                                    Return ExitOnError(105)
                                End If
                            End If
                        Case HexContentUploadMode.Calibration
                            ' Calibration mode writes from &HA900 only; with cal_data_start 64 the
                            ' first chunk covers &HA900 to &HA97F, then addr &HA980 is at or past
                            ' &HA940 and the write phase ends.
                            If (addr >= ER_CODE_START And addr <= ER_CODE_END) Then
                                not_allowed_here = True
                                addr = ER_CALIB_START
                                If (Not _Upload_Firmware_File_Set_Address(boot_protocol_selection, addr)) Then
                                    Return ExitOnError(105)
                                End If
                            Else
                                If (addr >= ER_CALIB_START + cal_data_start) Then
                                    not_allowed_here = True
                                    ' Moving addr past CodeStopAddress fails the loop test, so no
                                    ' further chunk is sent.
                                    addr = my_fw.CodeStopAddress + 1 'force programming ends (used to avoid "device unresponsive" onthe other 2 cases)
                                End If
                            End If

                    End Select
                End If
                ' A skipped pass writes nothing and re-tests the loop with the moved address.
                If not_allowed_here = False Then
                    If (Not io.Boot_Write_Buffer(my_fw.FlashImage, chunk, addr)) Then
                        t_count += 1
                        If (Not _Upload_Firmware_File_Set_Address(boot_protocol_selection, addr)) Then
                            Return ExitOnError(105)

                        End If
                        Continue Do
                    End If
                    addr += chunk


                    ip.ReportStatus(My.Resources.Str_80 & String.Format("{0}", addr))

                    If (ip.IsCancelled) Then
                        Return ExitOnCancel()
                    End If

                    Threading.Thread.Sleep(5)
                End If
            Loop

            If (t_count > TRIALS) Then
                Return ExitOnError(106)
            End If

            Threading.Thread.Sleep(50)

            '#### CALIBRATION and CRC programming here
            Dim boot_stop_result As Boolean = False
            ' crc_addr is CodeSize minus 128; it sets the end of the partial CRC range and is also
            ' handed to the stop command.
            Dim crc_addr As UInt32 = my_fw.CodeSize - 128
            Dim crc As UInt16 = GetFlashImageChecksumPartial(my_fw, crc_addr)

            ' Calibration mode stops with Boot_Stop_2, sending neither CRC nor EEPROM block;
            ' Firmware and Both send both through Boot_Stop.
            Select Case upload_mode
                Case HexContentUploadMode.Calibration
                    t_count = 0
                    While ((Not boot_stop_result) And t_count <= TRIALS)
                        If (Not io.Boot_Stop_2()) Then
                            t_count += 1
                        Else
                            boot_stop_result = True
                            ip.ReportStatus(My.Resources.Str_81)

                            If (ip.IsCancelled) Then
                                Return ExitOnCancel()
                            End If
                            Threading.Thread.Sleep(200)
                        End If
                    End While

                    If (t_count > TRIALS) Then
                        Return ExitOnError(112)
                    End If

                    Threading.Thread.Sleep(50)

                Case Else 'HexContentUploadMode.Firmware, HexContentUploadMode.Both
                    ' Carries the 128 image bytes from EEPROM_START with the CRC and crc_addr.
                    Dim eeprom_info As New EVSABEX_flash_info_ext(crc_addr, crc, GetFlashImageData(my_fw)) 'get eeprom data
                    t_count = 0
                    While ((Not boot_stop_result) And t_count <= TRIALS)
                        If (Not io.Boot_Stop(eeprom_info)) Then
                            t_count += 1
                        Else
                            boot_stop_result = True
                            ip.ReportStatus(My.Resources.Str_83)

                            If (ip.IsCancelled) Then
                                Return ExitOnCancel()
                            End If
                            Threading.Thread.Sleep(200)
                        End If
                    End While

                    If (t_count > TRIALS) Then
                        Return ExitOnError(108)
                    End If

                    Threading.Thread.Sleep(50)
            End Select

        End If


        ' Both protocols close here; the one-second wait below gives the device time before any
        ' reconnect.
        io.CloseConnection()

        ip.StepNext()
        If (ip.IsCancelled) Then
            Return ExitOnCancel()
        End If

        Threading.Thread.Sleep(1000)


        ' With skip_reconnect the call returns 0 through ExitOnError(); the port is already
        ' closed.
        If (skip_reconnect = True) Then
            Return ExitOnError()
        Else


            'locate serial port 
            Dim reconnect_result As Boolean = False
            trials = 0
            ' One attempt: a failure sets trials to 1 and ends the loop.
            While ((Not reconnect_result) And trials <= 0)
                If (io.App_Connect_SERIAL(user_com_port, False, 115200, APP_MODE_ID)) Then
                    ip.ReportStatus(My.Resources.Str_84)
                    Dim version As String = io.App_Info(APP_MODE_ID)
                    If version = "" Then
                        trials += 1
                    Else
                        reconnect_result = True
                        ip.ReportStatus(My.Resources.Str_8 & version)

                        ip.ReportSoftwareVersion(version)
                    End If

                Else

                    trials += 1
                End If

                If (ip.IsCancelled) Then
                    Return ExitOnCancel()
                End If

            End While

            ' If the application does not answer, the bootloader is queried only to report its
            ' version; the call still returns ERR_APPCOMM whether or not Boot_Connect succeeds,
            ' unless both version reads come back empty.
            If trials > 0 Then 'reset to bootloader
                Dim bootloader_reconnect As Boolean = io.Boot_Connect(user_com_port)
                If bootloader_reconnect Then
                    Threading.Thread.Sleep(10)
                    bootloader_version = io.Boot_Get_Version
                    If bootloader_version = "" Then
                        bootloader_version = io.Boot_Get_Version
                        If bootloader_version = "" Then
                            Return ExitOnError(ERR_SERIAL_COMMUNICATION)
                        End If
                    End If
                    ip.ReportStatus(My.Resources.Str_29 & bootloader_version)
                End If
                Return ExitOnError(ERR_APPCOMM)
            Else
                ' Returns 0 through ExitOnError(), which does not close the application connection
                ' opened above.
                Return ExitOnError()
            End If

        End If
    End Function

    ''' <summary>
    ''' Older protocol uses Boot_Set_Address; the extended one uses Boot_Set_Address_32. Only
    ''' success or failure is returned, and callers turn failure into error 105.
    ''' </summary>
    Private Function _Upload_Firmware_File_Set_Address(boot_protocol_selection As ByteEnum, ByVal addr As UInt32) As Boolean
        Select Case boot_protocol_selection
            Case ByteEnum.Boot

                Dim res As Boolean = io.Boot_Set_Address(addr)

                If (Not res) Then
                    Return False
                End If

            Case Else
                If (Not io.Boot_Set_Address_32(addr)) Then
                    Return False
                End If

        End Select

        Return True
    End Function

    ''' <summary>
    ''' CRC16-CCITT over CodeStartAddress to CodeStopAddress inclusive, then over VectorTableLength
    ''' bytes of VectorTable, in that order; a different order would give a different value.
    ''' </summary>
    Private Function GetFlashImageInfoWChecksum(l As max_fw_reader.stm8_base) As UInt16
        Dim my_checksum As New max_crc.Crc16Ccitt
        With my_checksum
            .Reset()
            For i As UInt32 = l.CodeStartAddress To l.CodeStopAddress
                .Update(l.FlashImage(i))
            Next
        End With

        Dim my_vector_table As Byte() = l.VectorTable
        For i As Int64 = 0 To l.VectorTableLength - 1
            my_checksum.Update(my_vector_table(i))
        Next

        Return my_checksum.Value
    End Function

    ''' <summary>
    ''' CRC over all of &amp;HA880 to &amp;HA8FF, then from &amp;HA900 plus the calibration length
    ''' up to &amp;HA880 plus special_data_length minus 1. With calibration length 64 and
    ''' special_data_length &amp;H400, the second range is &amp;HA940 to &amp;HAC7F, so calibration
    ''' bytes are left out.
    ''' </summary>
    Private Function GetFlashImageChecksumPartial(l As max_fw_reader.stm8_base, special_data_length As UInt32) As UInt16
        Dim my_checksum As New max_crc.Crc16Ccitt
        With my_checksum
            .Reset()
            For i As UInt32 = ER_CODE_START To ER_CODE_END
                .Update(l.FlashImage(i))
            Next
            Dim flash_info_length As UInt16 = GET_Calibration_data_start(l)

            For i As Int64 = ER_CALIB_START + flash_info_length To ER_CODE_START + special_data_length - 1
                my_checksum.Update(l.FlashImage(i))
            Next
        End With
        Return my_checksum.Value
    End Function

    ''' <summary>
    ''' Big-endian 16-bit value from image bytes &amp;HA80A (high) and &amp;HA80B (low): &amp;H01
    ''' and &amp;H20 give 288.
    ''' </summary>
    Private Function GET_Calibration_data_start(l As max_fw_reader.stm8_base) As UInt16
        Dim cal_high As Byte = l.FlashImage(&HA80A)
        Dim cal_low As Byte = l.FlashImage(&HA80B)
        Return cal_high * &H100 + cal_low
    End Function

    ''' <summary>
    ''' Copies 128 bytes from EEPROM_START into a fresh array for the stop command.
    ''' </summary>
    Private Function GetFlashImageData(my_fw As max_fw_reader.stm8_base) As Byte()
        Dim my_data As Byte() = New Byte(0 To 127) {}


        For i As Integer = 0 To 127
            my_data(i) = my_fw.FlashImage(EEPROM_START + i)
        Next

        Return my_data
    End Function

    ''' <summary>
    ''' True if any of the first ten bytes at EEPROM_START is nonzero; the If relies on Byte
    ''' converting to Boolean, where 0 is False. Only those ten of the 128 copied bytes are tested.
    ''' </summary>
    Public Shared Function IsFlashInfoWithCrc(ByVal f As max_fw_reader.stm8_base) As Boolean
        Dim zeroes(0 To 127) As Byte
        For i = 0 To 127
            zeroes(i) = f.FlashImage(EEPROM_START + i)
        Next

        For i = 0 To 9
            If zeroes(i) Then Return True
        Next

        Return False
    End Function

    ''' <summary>
    ''' Chooses the write flow and the set-address command: Boot uses the 16-bit form, Boot_Ext the
    ''' 32-bit form.
    ''' </summary>
    Private Enum ByteEnum
        Boot = 0
        Boot_Ext
    End Enum

End Class
