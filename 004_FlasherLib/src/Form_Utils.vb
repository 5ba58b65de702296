' Provides a form of firmware diagnostic tools that load hex images or text dumps chosen through
' file dialogs, check them, and write the results to a scrolling log box. Each of the four buttons
' starts one routine. Two routines run the EEPROM analyzer: one over a listed set of modules of a
' hex image, the other over a text dump whose memory type picks the base address. The other two
' compute CRC32 values of hex images, and one of them also compares two images and can save a
' report. All the routines share the log helpers and the option check box. Every early exit
' returns False, and only a run that reaches its final negated print_log call returns True.
Imports FlasherLib.FlasherCommon
Imports max_Comm
Imports CommonLibVB.Dialog
Imports System.IO

Public Class Form_Utils

    ''' <summary>
    ''' Logs the message followed by a blank line and always returns False, so a caller can log an
    ''' error and fail with one statement; a negated call at the end of a routine gives True.
    ''' </summary>
    Private Function print_log(Optional ByVal str As String = "done") As Boolean
        print_log_attach(str)
        print_log_attach("")
        Return False
    End Function
    ''' <summary>
    ''' Appends the text with a line feed, then moves the caret to the end and scrolls, so the
    ''' newest line stays in view.
    ''' </summary>
    Private Function print_log_attach(Optional ByVal str As String = "") As Boolean
        LogTextBox.AppendText(str & vbLf)
        LogTextBox.SelectionStart = LogTextBox.Text.Length
        LogTextBox.ScrollToCaret()
        Return True
    End Function

    Private Sub St10DumpButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles St10DumpButton.Click
        test8kAddress()
    End Sub
    Private Sub EepromButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles EepromButton.Click
        testEEpromHSM()
    End Sub
    Private Sub ChecksumButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChecksumButton.Click
        testOtherLC02()
    End Sub
    Private Sub CompareButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CompareButton.Click
        test8kAddressLC02()
    End Sub

    ''' <summary>
    ''' Checks every module index from the resource list before any dialog opens, so a bad index
    ''' stops the run without asking for files. It then loads the hex image and runs the analyzer
    ''' once for each module at that module's start address.
    ''' </summary>
    Private Function testEEpromHSM() As Boolean
        Dim attach As Boolean = OptionCheckBox.Checked
        Dim EmptyMem() As Byte = GetEmptyByteArray(327679)
        Dim modules As String = ResourceStringTable.GetString(39450)
        print_log_attach(ResourceStringTable.GetString(39446) & modules.Trim())
        ' RemoveEmptyEntries drops the blanks left by doubled or trailing separators, which CInt
        ' could not convert.
        Dim moduleIndexes As String() = modules.Split(New String() {ResourceStringTable.GetString(39521)}, StringSplitOptions.RemoveEmptyEntries)
        For Each moduleIndex As String In moduleIndexes
            ' An index equal to or greater than the NVM_Module_Size length ends the run with the
            ' logged message.
            If CInt(moduleIndex) >= LC02_message_sender.NVM_Module_Size.Length Then
                Return print_log(ResourceStringTable.GetString(39523))
            End If
        Next

        Dim pathFile As String = OpenHexFile("Select .hex FirmImage file")
        If pathFile = "" Then
            'DIALOG CANCEL
            Return False
        End If
        ' An empty path from the dialog means it was cancelled.
        Dim calibImage As New max_fw_reader.fw_reader(pathFile, 2)

        '# Select descriptor.csv
        Dim path_descriptor As String = OpenTxtEEpromDescriptor()

        '## PERFORM EEPROM ANALYSIS for every selected module
        For Each moduleIndex As String In moduleIndexes
            Dim moduleNumber As Integer = CInt(moduleIndex)
            print_log_attach(ResourceStringTable.GetString(39517) & moduleNumber)
            ' Analysis runs on the loaded FlashImage, starting at the module's entry in
            ' NVM_Module_StartAddress, and is passed the option box state.
            Dim EEpromReport As String = EEpromAnalyzer(calibImage.FlashImage, CUInt(LC02_message_sender.NVM_Module_StartAddress(moduleNumber)), path_descriptor, attach)
            ' An empty report counts as a pass; a non-empty report is logged, but the loop goes on
            ' to the next module.
            If EEpromReport <> "" Then
                print_log_attach(EEpromReport)
            Else
                print_log_attach(ResourceStringTable.GetString(39515))
            End If
        Next
        Return Not print_log("")
    End Function

    ''' <summary>
    ''' Converts a text dump into the buffer and learns the memory type from it, then analyzes from
    ''' a base address chosen by that type. Here a non-empty report ends the run with False.
    ''' </summary>
    Private Function test8kAddress() As Boolean
        Dim memType As Byte
        Dim attach As Boolean = OptionCheckBox.Checked
        Dim EmptyMem() As Byte = GetEmptyByteArray(327679)
        '# read ST10 flasher dump
        Dim pathFile As String = OpenTxtST10FlasherDump()
        ' Trimming makes a whitespace-only path count as a cancel too.
        If pathFile.Trim() = "" Then
            'DIALOG CANCEL
            Return False
        End If
        ' The conversion fills EmptyMem and sets memType by reference; any non-empty return is an
        ' error text.
        Dim err_msg As String = ST10FlasherEEpromTextDumpToBin(pathFile, EmptyMem, memType)
        If err_msg <> "" Then
            Return print_log(err_msg)
        End If

        '# Select descriptor.csv
        Dim path_descriptor As String = OpenTxtEEpromDescriptor()

        ' For example, memType 2 analyzes from &H4000 and memType 3 from &H6000; any other value
        ' logs a message and fails.
        If memType = 2 Then
            print_log_attach("Analyzing cal image with address 0x4000:")
            Dim EEpromReport As String = EEpromAnalyzer(EmptyMem, &H4000, path_descriptor, attach)
            If EEpromReport <> "" Then
                Return print_log(EEpromReport)
            End If
            print_log_attach(ResourceStringTable.GetString(39341))
        ElseIf memType = 3 Then
            print_log_attach(ResourceStringTable.GetString(39342))
            Dim EEpromReport As String = EEpromAnalyzer(EmptyMem, &H6000, path_descriptor, attach)
            If EEpromReport <> "" Then
                Return print_log(EEpromReport)
            End If
            print_log_attach(ResourceStringTable.GetString(39341))
        Else
            Return print_log(ResourceStringTable.GetString(39335))
        End If

        Return Not print_log("")
    End Function

    ''' <summary>
    ''' Computes CRC32 over the flash image from StartAddress for CodeSize bytes, and over the first
    ''' 8192 bytes of the calibration image.
    ''' </summary>
    Private Function testOtherLC02() As Boolean
        Dim pathFile1 As String = OpenHexFile("LC02: Select .hex File")
        Select Case pathFile1.Trim()
            Case ""
                Return False
            Case Else
                print_log_attach(Path.GetFileName(pathFile1))
                Dim C6_reader As New max_fw_reader.fw_reader(pathFile1)
                ' An image that did not load is logged as invalid and the routine fails.
                If Not C6_reader.IsFlashImageLoaded Then
                    Return print_log("FwImgErr: Invalid firmware file")
                Else
                    Dim c6reader1_crc As UInteger = New max_crc.Crc32_Max().ComputeChecksum(C6_reader.FlashImage, CInt(C6_reader.StartAddress), CInt(C6_reader.CodeSize))
                    Dim c6reader1_Hsm_crc As UInteger = New max_crc.Crc32_Max().ComputeChecksum(C6_reader.CalibImage, 0, 8192)
                    ' ToUpper also raises the prefix: a CRC of 255 formats as 0x000000FF and is
                    ' printed as 0X000000FF.
                    print_log_attach("Flash: " + (String.Format("0x{0:X8}", c6reader1_crc)).ToUpper)
                    print_log_attach("Cal: " + (String.Format("0x{0:X8}", c6reader1_Hsm_crc)).ToUpper)
                End If
        End Select
        Return Not print_log("")
    End Function

    ''' <summary>
    ''' Asks for both files before loading either, then compares their flash and calibration CRCs.
    ''' It logs the report before offering to save it, so cancelling the save still leaves the
    ''' report in the log but returns False.
    ''' </summary>
    Private Function test8kAddressLC02() As Boolean
        Dim pathFile1 As String = OpenHexFile("LC02: Select .hex File")
        Dim pathFile2 As String = Nothing
        Select Case pathFile1
            Case ""
                Return False
            Case Else
                pathFile2 = OpenHexFile("C6: Select .hex File")
                If pathFile2 = "" Then
                    'SELECTION CANCEL
                    Return False
                End If
                Dim L205Reader As New max_fw_reader.fw_reader(pathFile1)
                If Not L205Reader.IsFlashImageLoaded Then
                    Return print_log("FwImgErr: Invalid firmware file")
                End If
                Dim l205Descriptor1 As ImageChecksums = New ImageChecksums(L205Reader)

                Dim C6_reader As New max_fw_reader.fw_reader(pathFile2)
                If Not C6_reader.IsFlashImageLoaded Then
                    Return print_log("FwImgErr: Invalid firmware file")
                End If

                Dim c6_Descriptor1 As ImageChecksums = New ImageChecksums(C6_reader)

                Dim CalIsLinked As String = "No"
                ' A match needs the two CRC values to be equal; the text uses "Si" and "No" as
                ' written.
                If l205Descriptor1.CalibChecksum = c6_Descriptor1.CalibChecksum Then
                    CalIsLinked = "Si"
                End If
                Dim FlashIsLinked As String = "No"
                If l205Descriptor1.FlashChecksum = c6_Descriptor1.FlashChecksum Then
                    FlashIsLinked = "Si"
                End If

                Dim Report As String = ""
                Report += Date.Now & vbLf
                Report += "LC02 file:" + Path.GetFileName(pathFile1) & vbLf
                Report += "C6 file:" & Path.GetFileName(pathFile2) & vbLf
                Report &= vbLf
                Report &= "LC02:" & vbLf
                Report += String.Format("Flash: 0x{0:X8} - Cal_Key: 0x{1:X8}", l205Descriptor1.FlashChecksum, l205Descriptor1.CalibChecksum) & vbLf
                Report += String.Format("C6:   Flash: 0x{0:X8} - Cal_Key: 0x{1:X8}", c6_Descriptor1.FlashChecksum, c6_Descriptor1.CalibChecksum) & vbLf
                Report += String.Format("LINKED:   Flash: {0} - Cal_Key: {1}", FlashIsLinked, CalIsLinked) & vbLf
                Report &= vbLf
                print_log_attach(Report)

                ' An empty path here means the save dialog was cancelled.
                Dim path2save As String = SaveTxtFile("Salva Prova")
                If path2save = "" Then
                    Return False
                End If
                ' A failed write is caught and logged, and the routine fails.
                Try
                    File.WriteAllText(path2save, Report)
                Catch ex As Exception
                    Return print_log("IOErr: impossibile salvare la prova")
                End Try

                Return Not print_log("")

        End Select
    End Function

    ''' <summary>
    ''' Keeps the reader and computes each CRC anew on every call, over the same ranges that
    ''' testOtherLC02 uses, so the two tools give values that can be compared.
    ''' </summary>
    Private Class ImageChecksums
        Private fwReader As max_fw_reader.fw_reader

        Public Sub New(ByRef reader As max_fw_reader.fw_reader)
            fwReader = reader
        End Sub

        Public Function CalibChecksum() As UInteger
            Return New max_crc.Crc32_Max().ComputeChecksum(fwReader.CalibImage, 0, 8192)
        End Function

        Public Function FlashChecksum() As UInteger
            Return New max_crc.Crc32_Max().ComputeChecksum(fwReader.FlashImage, CInt(fwReader.StartAddress), CInt(fwReader.CodeSize))
        End Function
    End Class

End Class
