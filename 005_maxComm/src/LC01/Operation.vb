' Uploads a firmware image to a device through an Exchanger and reports progress and errors
' through the exchanger's WorkerHelper. The public entry parses raw bytes as a Motorola S19 image
' and hands it to the private overload. That overload scans the image blocks, connects and resets
' the running application, then starts the boot download. It sends the image in chunks of up to 64
' bytes, then a 48-byte RAM pattern, and ends with a checksum. Each boot command is tried twice;
' failures return codes 1 to 4, a user cancel returns 99 and success returns 0.
Namespace LC01
Public Class Operation

    Private exc As Exchanger
    Private wrk As WorkerHelper


    ''' <summary>
    ''' Nonzero codes close the COM port and report the code; 0 leaves the port untouched, so the
    ''' successful path ends with it still open.
    ''' </summary>
    Private Function _ops_exit_point(Optional ByVal b As Integer = 0) As Integer
        If b <> 0 Then
            exc.CloseComPort()
            wrk.ReportErrorCode(b)
        End If
        Return b
    End Function

    Private Function _StopByUser() As Integer
        exc.CloseComPort()
        wrk.ReportStatus("Cancelled by user!")
        Return 99
    End Function

    Public Sub New(ByRef exchanger As Exchanger)
        exc = exchanger
        wrk = exc.Worker
    End Sub
    Public Function Upload_Firmware_Byte(ByRef byte_array() As Byte, ByVal user_com_port As String) As Integer

        Dim mem As New CommonLib.FileFormatMotorolaS19(byte_array, CByte(&HFF))

        Return Upload_Firmware_Byte(mem, user_com_port)
    End Function

    Private Function Upload_Firmware_Byte(ByRef mem As CommonLib.FileFormatMotorolaS19, ByVal com_port As String) As Integer

        With wrk
            .StepReset(3)

            '// variables

            Dim i As UInteger = 0UI
            ' Holds 16 entries of three bytes, filled only from a block starting at &HFFE0; it
            ' stays all zero if no such block exists.
            Dim ram_pages(47) As Byte
            Dim cks As UInt64 = 0UL
            ' Ends up holding the highest block stop address below &HFF00, which
            ' BOOT_StartDownload and the download loop use as the last address to send.
            Dim cks16 As UInt16 = 0US

            '// Collect the information

            For Each block As CommonLib.Memory.Block In mem.MemoryBlocks

                i += block.Range.Size

                If block.Range.StopAddress < &HFF00 Then
                    If block.Range.StopAddress > cks16 Then cks16 = CType(block.Range.StopAddress, UInt16)
                End If

                If block.Range.StartAddress = &HFFE0 Then
                    ' These values are placed in RAM at power up
                    For j As Integer = 0 To 15
                        ' Each entry is &HCC followed by one byte pair; for example, entry 1 puts
                        ' Data(2) and Data(3) into ram_pages(4) and ram_pages(5). That block needs
                        ' at least 32 data bytes.
                        ram_pages(j * 3 + 0) = &HCC
                        ram_pages(j * 3 + 1) = block.Data(j * 2 + 0)
                        ram_pages(j * 3 + 2) = block.Data(j * 2 + 1)
                    Next
                End If

                ' Sums every block's 16-bit checksum; only the low 16 bits of this total are sent
                ' at the stop step.
                cks += CommonLib.Checksum.Checksum_16.Compute(block.Data.ToArray, CType(block.Data.Count, UInteger))

            Next

            .ReportStatus("Firmware size: " & String.Format("{0:#.### kBytes}", i / 1000) & " (x8)")
            .ReportStatus("File checksum: " & cks)

            '// Init the operation

            .StepReset(CType(3 + i / 64, Integer))

            .ReportStatus("Starting the firmware upload")
            ' If the connection fails, the version read and reset are skipped, but the boot
            ' download is still attempted.
            If exc.Connect("") Then

                ' try to read the version
                .ReportStatus("Read the firmware version")

                Dim fw As String = exc.App_ReadVersion.Trim
                .ReportStatus("Firmware version: " & fw)

                Threading.Thread.Sleep(100)
                If Not exc.App_Reset() Then
                    ' try again in case of longer parameter initialization
                    Threading.Thread.Sleep(100)
                    exc.App_Reset()
                End If
                .ReportStatus("Disable firmware execution")
                Threading.Thread.Sleep(600)

            End If

            ' The second call runs only when the first returns False, because AndAlso
            ' short-circuits; two failures give code 1.
            If (Not exc.BOOT_StartDownload(CType(mem.StartAddress, UInt16), cks16, &H8000US)) AndAlso (Not exc.BOOT_StartDownload(CType(mem.StartAddress, UInt16), cks16, &H8000US)) Then
                Return _ops_exit_point(1)
            End If

            .StepNext("Communication established...start download")
            Threading.Thread.Sleep(100)

            '// Download operation

            Dim addr As UInteger = mem.StartAddress
            ' The range is inclusive. If cks16 is below the start address, for instance when no
            ' block ends below &HFF00, no chunk is sent.
            While addr <= cks16

                ' Example: with start &H8000 and cks16 &H80A3, chunks are 64 bytes at &H8000, 64
                ' at &H8040, then &H80A3 + 1 - &H8080 = 36 bytes at &H8080.
                Dim block_len As UInt32 = cks16 + 1 - addr

                If block_len > 64 Then block_len = 64

                '// Send the data

                Dim block(block_len - 1US) As Byte
                ' BinaryData is indexed by absolute address here, so addr is both the source index
                ' and the device address.
                Array.Copy(mem.BinaryData, addr, block, 0, block_len)
                If (Not exc.BOOT_Download(CType(addr, UInt16), block)) AndAlso (Not exc.BOOT_Download(CType(addr, UInt16), block)) Then
                    Return _ops_exit_point(2)
                End If

                addr += block_len
                .StepNext("Download: " & String.Format("{0:#.#} kBytes", addr / 1000))
                ' Cancellation is only checked between chunks; it closes the port and returns 99.
                If .IsCancelled Then

                    Return _StopByUser()

                End If

            End While

            '// This is the ACU trick to fill the ram with a valid execution pattern.
            ' This function should be used after the program download, but prior to
            ' the STOP DOWNLOAD vector

            If (Not exc.BOOT_DownloadVect(ram_pages)) AndAlso (Not exc.BOOT_DownloadVect(ram_pages)) Then
                Return _ops_exit_point(3)
            End If
            .StepNext("Flash burning")

            '// Stop the download operation
            If Not exc.BOOT_StopDownload(CType(cks And &HFFFFUL, UInt16)) Then

                If Not exc.BOOT_StopDownload(CType(cks And &HFFFFUL, UInt16)) Then
                    Return _ops_exit_point(4)
                End If
            End If

            ' The control process will be responsible of other procedures

            .StepNext("Download successful")

            Return _ops_exit_point(0)

        End With

    End Function

End Class
End Namespace
