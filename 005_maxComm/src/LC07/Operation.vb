' Drives a board over a serial link through an Exchanger, reporting progress, status and
' cancellation through a WorkerHelper built from the BackgroundWorker given to the constructor.
' Each public operation connects, reads the version, usually raises the bit rate on the board and
' then on the host port, does its work and ends through one of the disconnect helpers, which close
' the port and turn the outcome into an integer result. Flash-bank reads and writes use the
' application-level commands. Firmware uploads instead reset into the boot loader, switch it to a
' faster rate, unlock it, erase pages and send the S19 blocks that fit inside one of two fixed
' address windows. Calls on one instance share the same Exchanger, port and progress state, so
' they must not overlap.
Imports ASAP2
Imports CommonLib
Imports CommonLibVB
Imports System.ComponentModel
Imports System.Convert
Imports System.Threading
Imports K4os.Compression.LZ4
Imports max_Comm.LC07.Literals
Imports max_Comm.LC07.Literals.Text

Namespace LC07

	Public Class Operation

		' Constants
		Private Const FLASH_IDENTIFY As Integer = 5

		Private ex As Exchanger                ' Used to talk to the board
		Private worker As WorkerHelper         ' Used to talk to the UI
		''' <summary>
		''' Only the uncompressed upload reads this, and it overwrites it with the caller's block
		''' length for every block before using it to cap each write.
		''' </summary>
		Private _block_length As Int32 = 1024 * 32   ' The default length of the downloaded blocks


		' Memory Range of the first bank
		Const First_Memory_Bank_from As ULong = 2147614720 ' 0x8002_0000
		''' <summary>
		''' Inclusive bounds, 32 KiB in all; a block is uploaded against this window only if it lies
		''' entirely inside it.
		''' </summary>
		Const First_Memory_Bank_till As ULong = 2147647487 ' 0x8002_7FFF

		' Memory Range of the 2nd bank
		Const Second_Memory_Bank_from As ULong = 2148532224 ' 0x8010_0000
		''' <summary>
		''' Inclusive bounds, 1 MiB in all; uploads against this window follow the same whole-block
		''' rule as the first one.
		''' </summary>
		Const Second_Memory_Bank_till As ULong = 2149580799 ' 0x801F_FFFF


		''' <summary>
		''' The worker field and ex.Worker refer to the same helper, so progress reported here and
		''' inside the Exchanger goes to one BackgroundWorker.
		''' </summary>
		Public Sub New(ByRef worker As BackgroundWorker)
			Me.ex = New Exchanger(Nothing)
			ex.Worker = New WorkerHelper(worker)
			Me.worker = Me.ex.Worker
		End Sub

#Region "   Private  functions "


#End Region

#Region "   Public "
		''' <summary>
		''' All three steps share one Try, so an exception skips the remaining steps silently, yet
		''' error_code is still returned unchanged; callers rely on this to write "Return
		''' disconnect_disconnect(402)".
		''' </summary>
		Private Function disconnect_disconnect(Optional error_code As Integer = 0) As Integer
			Try
				ex.Boot_Disconnect()
				worker.StepNext(DISCONNECT)
				ex.CloseComPort()
				If error_code <> 0 Then
					worker.ReportErrorCode(error_code)
				End If
			Catch
			End Try
			Return error_code
		End Function


		''' <summary>
		''' The message is reported outside the Try, so it is shown even when disconnecting throws;
		''' any non-empty message yields -1 and an empty one yields 0, which is also what every
		''' cancellation path using this helper returns.
		''' </summary>
		Private Function disconnect_disconnect__message(Optional error_message As String = "") As Integer
			Try
				worker.StepNext(DISCONNECT)
				ex.Boot_Disconnect()
				ex.CloseComPort()
			Catch ex As Exception
			End Try
			If error_message <> "" Then
				worker.ReportErrorMessage(error_message)
				Return -1
			End If
			Return 0
		End Function

		''' <summary>
		''' Reports cancellation and returns 99 whether or not the disconnect steps succeeded.
		''' </summary>
		Private Function disconnect_disconnect____canceled() As Integer
			Try
				ex.Boot_Disconnect()
				worker.StepNext(DISCONNECT)
				ex.CloseComPort()
			Catch
			End Try
			worker.ReportStatus(PROCESS_CANCELED)
			Return 99
		End Function

		''' <summary>
		''' Restores 9600 on both sides, then disconnects and returns error_code.
		''' </summary>
		Private Function disconnect_disconnect__9600(error_code As Integer) As Integer
			' The board is told the new rate while both sides still run at the current one; only
			' then is the host port switched, otherwise the command would be sent at a rate the
			' board no longer listens on.
			ex.Set_BitRate_9600()
			ex.ChangeBps_9600()
			Return disconnect_disconnect(error_code)
		End Function

#Region "   Bootloader Version "

		''' <summary>
		''' Connect using given com-ports and get the loader's version.
		''' </summary>
		''' <param name="user_com_port">Comm-port to use for connection.</param>
		''' <param name="fw_ver">Get bootloader version through here.</param>
		''' <returns>
		''' Success: ERROR_CODE_SUCCESS
		''' failure: ERROR_CODE_CONNECTION_FAILED
		''' </returns>
		Public Function Get_Firmware_Name(user_com_port As String, ByRef fw_ver As String) As Integer
			' One progress step; a failed connect ends with code 402 and cancellation is only
			' checked after the version has been read.
			worker.StepReset(1)
			If ex.Connect(user_com_port) Then
				Dim tmp As String = ex.Get_Version
				fw_ver = tmp
				worker.ReportSoftwareVersion(fw_ver)
				If worker.IsCancelled Then
					Return disconnect_disconnect____canceled()
				Else
					Return disconnect_disconnect()
				End If
			Else
				Return disconnect_disconnect(402)
			End If
		End Function

		''' <summary>
		''' This function will connect to device and get information about calibration.
		''' </summary>
		Public Function Get_Firmware_Calibration_Names(user_com_port As String, ecu As EcuUpdater, ByRef b_info As EcuUpdater.BoardInfo) As Integer
			' Three progress steps; b_info.Hardware must already be filled in by the caller,
			' because it is combined with the firmware string read from the board to find the
			' firmware row.
			worker.StepReset(3)
			If Not ex.Connect(user_com_port) Then Return disconnect_disconnect(402)
			Dim tmp_SW_Version As String = ex.Get_Version
			b_info.Firmware = tmp_SW_Version
			worker.ReportSoftwareVersion(b_info.Firmware)
			If worker.IsCancelled Then
				Return disconnect_disconnect____canceled()
			End If
			Dim sr As DataRow = ecu.SearchFirmware(b_info.Hardware, b_info.Firmware)
			' No matching firmware row ends with 403 before any calibration request is sent.
			If sr Is Nothing Then
				Return disconnect_disconnect(403)
			End If
			Dim fw_sw_number As Integer = sr(EcuUpdater.SectionFirmware.FirmwareNumber.ToString)
			Dim fw_hw_revision As Integer = sr(EcuUpdater.SectionFirmware.HardwareRevision.ToString)
			' The row values are narrowed to Short and Byte for the request, so values outside
			' those ranges throw an OverflowException here instead of returning a code.
			Dim calibration_name As String = ex.Get_Calibration_Name(CShort(fw_sw_number), CByte(fw_hw_revision))
			b_info.Calibration = calibration_name
			worker.ReportCalibrationName(calibration_name)
			worker.StepNext()
			' Cancellation wins over the calibration lookup; otherwise a calibration that the
			' updater cannot find ends with 404.
			If worker.IsCancelled _
			Then Return disconnect_disconnect____canceled() _
			Else If ecu.SearchCalibration(b_info) Is Nothing Then Return disconnect_disconnect(404)
			worker.StepNext()
			Return disconnect_disconnect()
		End Function

		''' <summary>
		''' Num selects the bank to erase, StartAddr is where writing begins, and BinaryData is
		''' written from there in 128-byte chunks.
		''' </summary>
		Public Class BankInfo
			Public Num As Byte
			Public StartAddr As UInt32
			Public BinaryData As Byte()

			Public Sub New(p_num As Byte, p_start_addr As UInt32, p_binary_data() As Byte)
				Me.Num = p_num
				Me.StartAddr = p_start_addr
				Me.BinaryData = p_binary_data
			End Sub
		End Class

		Public Class BankInfoCollection
			Inherits List(Of BankInfo)

			Public Sub New()
			End Sub
		End Class

		''' <summary>
		''' Both sides are switched to 115200 for the transfer; a refused rate change returns 10000
		''' while still at the original rate, and a completed run restores 9600 before
		''' disconnecting.
		''' </summary>
		Public Function Write_Flash_Banks(user_com_port As String, infos As BankInfoCollection) As Integer
			worker.StepReset(2)
			If Not ex.Connect(user_com_port) Then Return disconnect_disconnect(402)
			Dim tmp_SW_Version As String = ex.Get_Version
			worker.ReportSoftwareVersion(tmp_SW_Version)
			If worker.IsCancelled _
					Then Return disconnect_disconnect____canceled() _
					Else If Not ex.Set_BitRate("115200") Then Return disconnect_disconnect(10000)
			ex.ChangeBps("115200")

			For Each Data As BankInfo In infos
				worker.ReportStatus(WRITING_FLASH_BANK & Data.Num)
				' The same counter r limits erase attempts and write failures for this bank: if
				' the erase succeeds on its third try, r is 8, so the writes may fail seven times
				' and the eighth failure returns -11.
				Dim r As Integer = 10
				Dim flag_ok As Boolean = False         ' Indicates that flash-erase is successful or notificate that an error occours
				While (r > 0 And Not flag_ok)
					If Not ex.Flash_Erase(Data.Num) Then
						r -= 1
					Else
						flag_ok = True
						worker.ReportStatus(ERASING_FLASH)
					End If
				End While
				If Not flag_ok Then Return disconnect_disconnect__9600(-10)

				Dim Addr As UInt32 = Data.StartAddr
				Dim DI As UInt32 = &H0
				' Chunk count is rounded up: 300 bytes give 2 full chunks plus one of 44 bytes, so
				' 3. Empty data gives 0 chunks, so only the erase and the address set take place.
				Dim Blocks As Integer = Data.BinaryData.Length \ 128
				If Not Data.BinaryData.Length Mod 128 = 0 Then
					Blocks += 1
				End If

				If Not ex.Flash_SetAddr(Addr) Then Return disconnect_disconnect__9600(-11)
				worker.ReportStatus(UPLOADING_START_FROM & Addr.ToString("X8"))

				For bn As Integer = 0 To Blocks - 1
					' Long arithmetic on the bytes left; only the final chunk can be shorter than
					' 128.
					Dim Count As Integer = CInt(Data.BinaryData.Length - DI)
					If Count > 128 Then Count = 128
					Dim Bytes As Byte() = New Byte(Count - 1) {}
					System.Array.Copy(Data.BinaryData, DI, Bytes, 0, Count)
					If Not ex.Flash_Write(Bytes) Then
						r -= 1
						If r = 0 Then Return disconnect_disconnect__9600(-11)
						' The address is set again to the unadvanced Addr, and bn is decremented
						' so the For loop repeats this same chunk.
						If Not ex.Flash_SetAddr(Addr) Then Return disconnect_disconnect__9600(-11)
						bn -= 1
					Else
						' Both advance by a full 128 even after a short final chunk; the loop ends
						' right after it, so the excess is never used.
						DI += 128I
						Addr += 128I
						worker.ReportStatus(UPLOADING_PROGRESS & (bn + 1).ToString & OF_ & Blocks.ToString)
					End If
				Next
			Next
			ex.Set_BitRate_9600()
			ex.ChangeBps_9600()
			Return disconnect_disconnect()
		End Function

#End Region

		''' <summary>
		''' Reads data from a flash chip into the given buffer.
		''' </summary>
		''' <param name="addr_start">Start address.</param>
		''' <param name="addr_stop">Stop address.</param>
		Public Function Read_Flash_Banks(user_com_port As String, addr_start As UInt32, addr_stop As UInt32, ByRef c As MyBuffer) As Integer
			' Reads run at 500000 on both sides and switch back to 9600 before disconnecting.
			worker.StepReset(2)
			If Not ex.Connect(user_com_port) Then Return disconnect_disconnect(402)
			Dim tmp_SW_Version As String = ex.Get_Version
			worker.ReportSoftwareVersion(tmp_SW_Version)
			If worker.IsCancelled _
			Then Return disconnect_disconnect____canceled() _
			Else If Not ex.Set_BitRate("500000") Then Return disconnect_disconnect(10000)
			ex.ChangeBps("500000")
			Dim CurrentAddress As UInt32 = addr_start
			Dim retry As Integer = 5
			' The address is set only once; each following Flash_Read continues from where the
			' board's read position ended.
			If Not ex.Flash_SetAddr(CurrentAddress) Then
				Return disconnect_disconnect__9600(-11)
			End If
			' The loop stops once the address passes addr_stop, so one byte is read when start
			' equals stop.
			While retry > 0 And Not CurrentAddress > addr_stop
				' Bytes left, inclusive of addr_stop, capped at 256 per request: from 0x100 to
				' 0x104 this gives 5.
				Dim ReadLength As Int64 = (addr_stop - CurrentAddress) + 1
				If ReadLength > 256 Then ReadLength = 256
				' The request is rounded up to an even count, so 5 remaining bytes ask for 6, but
				' only the first 5 are copied out.
				ex.Flash_Read(CUShort(ReadLength + ReadLength Mod 2))
				worker.ReportStatus(DOWNLOADING_FROM & CurrentAddress.ToString("X8"))
				If worker.IsCancelled Then
					Return disconnect_disconnect____canceled()
				End If
				For I As Int64 = 0 To ReadLength - 1
					Dim Value As Byte = ex.GetRxDataBufferUInt8(CUShort(I))
					' c.Data is indexed by the absolute flash address, not by the offset from
					' addr_start, so it must hold at least addr_stop + 1 bytes.
					c.Data(CInt(CurrentAddress + I)) = Value
				Next
				CurrentAddress += CUInt(ReadLength)
			End While
			ex.Set_BitRate_9600()
			ex.ChangeBps_9600()

			Return disconnect_disconnect()
		End Function

		''' <summary>
		''' The application is asked to reset only if it answers; Boot_Connect is tried either way
		''' after 200 ms, so a board already in the boot loader can still be reached.
		''' </summary>
		Private Function jap_unl_Unlock_BM(Optional user_com_port As String = "", Optional baud_rate_num As Integer = 6) As Boolean
			worker.StepNext(CONNECTING_)
			If ex.Connect(user_com_port) Then
				Dim tmp_SW_Version As String = ex.Get_Version
				worker.ReportSoftwareVersion(tmp_SW_Version)
				ex.Send_Reset()
			End If
			System.Threading.Thread.Sleep(200)
			If Not ex.Boot_Connect(user_com_port) Then Return False
			worker.StepNext(BOOT_CONNECTED)

			' The board is sent the rate index first; after a 50 ms pause the host follows. Index
			' 6, the default, means 500000; an index outside 0 to 6 reaches the board while the
			' host port keeps its rate.
			If ex.Boot_Fast_Mode(CByte(baud_rate_num)) Then
				worker.StepNext(BOOT_CHANGED_TO_FAST_MODE)
			Else
				Return False
			End If
			' Change BPS
			Thread.Sleep(50)
			Select Case baud_rate_num
				Case 0 : ex.ChangeBps(19200)
				Case 1 : ex.ChangeBps(38400)
				Case 2 : ex.ChangeBps(57600)
				Case 3 : ex.ChangeBps(115200)
				Case 4 : ex.ChangeBps(230400)
				Case 5 : ex.ChangeBps(460800)
				Case 6 : ex.ChangeBps(500000)
				Case Else
			End Select
			Thread.Sleep(50)
			Return True
		End Function


		''' <summary>
		''' Same reset-then-boot sequence without the 200 ms pause and without a separate fast-mode
		''' step: Boot_Super_Connect takes the rate index and position and answers with a serial
		''' number, and Nothing means failure.
		''' </summary>
		Private Function jap_unl_Unlock_BM_SUPER(user_com_port As String, baud_rate_num As Integer, position As Int64) As Boolean
			worker.StepNext(CONNECTING_)
			If ex.Connect(user_com_port) Then
				Dim tmp_SW_Version As String = ex.Get_Version
				worker.ReportSoftwareVersion(tmp_SW_Version)
				ex.Send_Reset()
			End If
			If Not ex.Boot_Connect(user_com_port) Then Return False
			Thread.Sleep(100)
			Dim serial_num As Byte() = ex.Boot_Super_Connect(baud_rate_num, position)
			If serial_num Is Nothing Then
				Return False
			End If
			Dim ser As New LC02_serial_number(serial_num)
			worker.StepNext(BOOT_CONNECTED_SER & ser.ToString)
			Thread.Sleep(50)
			Select Case baud_rate_num
				Case 0 : ex.ChangeBps(19200)
				Case 1 : ex.ChangeBps(38400)
				Case 2 : ex.ChangeBps(57600)
				Case 3 : ex.ChangeBps(115200)
				Case 4 : ex.ChangeBps(230400)
				Case 5 : ex.ChangeBps(460800)
				Case 6 : ex.ChangeBps(500000)
				Case Else
			End Select
			Thread.Sleep(50)
			worker.StepNext(UNLOCKED)
			Return True
		End Function


		''' <summary>
		''' Sends each S19 block that lies fully within from..till and silently skips every other
		''' block, so calling it once per window splits one file between the two banks.
		''' </summary>
		Private Function jap_Upload_Firmware_Blocks(fr As FileFormatMotorolaS19Blocks, from As ULong, till As ULong, Optional to_block_length As Int32 = 1024 * 32, Optional ByVal only_read_from_file As Boolean = False) As Boolean
			For Each b As Memory.Block In fr.Blocks
				Dim abort As Boolean

				Dim write_dummy_data_in_calibration_page As Boolean = only_read_from_file

				' cal eeprom fill
				If write_dummy_data_in_calibration_page Then
					' With the flag set and a block starting at the second bank that is at least
					' 0x10040 (65600) bytes long, offsets 0x10020 to 0x1002F of its data are set
					' to 0xFF and 0x10030 to 0x1003F to 0x7F before any window check.
					If b.Range.StartAddress = Second_Memory_Bank_from Then
						If b.Range.Length >= &H10040 Then
							Dim j As Int64 = &H10020
							For index As Integer = 0 To &HF
								b.Data(CInt(j + index)) = CByte(&HFF)
							Next
							For index As Integer = &H10 To &H10 + &HF
								b.Data(CInt(j + index)) = CByte(&H7F)
							Next
						End If
					End If
				End If

				If b.Range.StartAddress < from Then abort = True _
					Else If b.Range.StopAddress > till Then abort = True _
					Else abort = False

				_block_length = to_block_length
				If Not abort Then
					Dim uploaded As UInt64 = b.Range.StartAddress
					Dim Error_Count As Integer = 0
					' Each write sends the rest of the block capped at _block_length: 80000 bytes
					' at 32768 go out as 32768, 32768 and 14464. A failed write is retried at the
					' same address; Error_Count is kept for the whole block, so the sixth failure
					' ends the loop.
					While (uploaded <= b.Range.StopAddress) And (Error_Count <= 5)
						Dim length As Decimal = (b.Range.StopAddress + 1) - uploaded
						If length > _block_length Then length = _block_length
						Dim data As Byte() = b.Data.ToArray
						' Boot_Write receives the whole block's data with the offset of this chunk
						' inside it, plus the absolute target address.
						If ex.Boot_Write(data, CType(uploaded - b.Range.StartAddress, Int32), ToInt32(length), CUInt(uploaded)) Then
							worker.StepNext(UPDATING_ & String.Format(". Writing bytes {0:n0}", uploaded) & _
																				 "(length: " & CStr(length))
							uploaded = ToUInt64(uploaded + length)
						Else
							worker.StepNext(UPDATING_ & String.Format(". Writing bytes {0:n0}", uploaded) & " failed")
							Error_Count += 1
						End If
						If worker.IsCancelled Then Return False
					End While
					If Error_Count > 5 Then
						worker.StepNext("Canceled due to errors")
						Return False
					End If
				End If
			Next
			worker.StepNext("Uploaded successfully")
			Return True
		End Function

		''' <summary>
		''' Same window rule as the uncompressed upload, but each chunk is LZ4-compressed and sized
		''' so that its compressed form fits 32768 bytes; the block-length argument does not affect
		''' the chunk size here.
		''' </summary>
		Private Function jap_Upload_Firmware_Blocks_Comp(fr As FileFormatMotorolaS19Blocks, from As ULong, till As ULong, Optional to_block_length As Int32 = 1024 * 32) As Boolean

			For Each b As Memory.Block In fr.Blocks
				Dim abort As Boolean

				If b.Range.StartAddress < from Then abort = True _
					Else If b.Range.StopAddress > till Then abort = True _
					Else abort = False

				' Holds the uncompressed chunk; sized to the whole block, so any chunk length
				' chosen below fits.
				Dim data_temp(b.Range.Length - 1) As Byte
				If abort = False Then
					Dim array_filled_to As Byte()
					Dim uploaded As UInt64 = b.Range.StartAddress
					Dim Error_Count As Integer = 0
					While (uploaded <= b.Range.StopAddress) And (Error_Count <= 5)
						Dim length As Decimal = (b.Range.StopAddress + 1) - uploaded
						Dim data As Byte() = b.Data.ToArray
						Dim target_array_length As Integer = 32769
						' Sized for the worst-case LZ4 output of all remaining bytes, which is
						' never smaller than needed for the shorter chunk actually compressed.
						ReDim array_filled_to(LZ4Codec.MaximumOutputSize(ToInt32(length)) - 1)
						' Shrinks the chunk in 512-byte steps until its compressed size is at most
						' 32768: with 100000 bytes left the first try is 65536; if that compresses
						' to more than 32768, the next tries are 65024, 64512 and so on.
						While target_array_length > 32768
							If length > 65536 Then
								length = 65536I
							ElseIf length > 32768I Then
								length = length - 512I
							End If
							System.Array.Copy(data, ToInt32(uploaded - b.Range.StartAddress), data_temp, 0, ToInt32(length))
							target_array_length = LZ4Codec.Encode(data_temp, 0, CInt(length), array_filled_to, 0, LZ4Codec.MaximumOutputSize(CInt(length)), LZ4Level.L00_FAST)
							If target_array_length > 32768 AndAlso length <= 32768I Then length = length - 512I
						End While
						' Unlike Boot_Write, this call gets only the compressed bytes and the
						' absolute target address, with no offset into the block.
						If ex.Boot_Write_COMP(array_filled_to, 0, target_array_length, CType(uploaded, UInt32)) Then
							worker.StepNext("SuperSpeedUpload" & String.Format(". Writing bytes {0:n0}", uploaded) & " - len:" & CStr(length) & " - size: " & CStr(target_array_length) & " ")
							uploaded = ToUInt64(uploaded + length)
						Else
							Error_Count += 1
						End If
						If worker.IsCancelled Then Return False
					End While
					If Error_Count > 5 Then
						worker.StepNext("Canceled due to errors")
						Return False
					End If
				End If
			Next
			worker.StepNext("Uploaded SuperSpeed&Compressed successfully")
			Return True
		End Function

		''' <summary>
		''' Success needs both the erase command to succeed and a nonzero ReturnCode from the board.
		''' </summary>
		Private Function jap_Upload_Firmware_Blocks__erase_cal_page() As Boolean
			Const ERASE_PAGE_CAL As Byte = 8
			If Not ex.Boot_Erase_Blocks_2(ERASE_PAGE_CAL) Then
				Return False
			Else
				If ex.ReturnCode = 0 Then
					Return False
				Else
					worker.StepNext("Blocks erased: " & ERASE_PAGE_CAL)
				End If
			End If
			Return True
		End Function

		''' <summary>
		''' Pages are erased in order and the first failure stops the loop, leaving any earlier
		''' pages already erased.
		''' </summary>
		Private Function jap_Upload_Firmware_Blocks____erase_app_pages() As Boolean
			For Each page As Byte In New Byte() {23, 24, 25, 26}
				If Not ex.Boot_Erase_Blocks_2(page) Then
					Return False
				Else
					If ex.ReturnCode = 0 Then
						Return False
					Else
						worker.StepNext("Blocks erased: " & page)
					End If
				End If
			Next
			Return True
		End Function

		''' <summary>
		''' A zero seed counts as failure; otherwise the key is computed from the seed with the "BM
		''' UNLOCK" SeedKey and sent, and success again needs a nonzero ReturnCode.
		''' </summary>
		Private Function jap_unl_Unlock_This_BM_UNLOCK() As Boolean
			Dim key As UInt32
			Dim seed As UInt32 = ex.Boot_Get_Seed()
			Dim level As UInt32 = seed
			worker.StepNext("        Unlocking: " & level)
			If level = 0 Then
				Return False
			End If
			Dim sk_customer As New SeedKey("BM UNLOCK", False)
			If Not sk_customer.ComputeKey(level, key) Then
				Return False
			End If
			If Not ex.Boot_Unlock(key) Then
				Return False
			Else
				If ex.ReturnCode = 0 Then
					Return False
				Else
					worker.StepNext(UNLOCKED)
				End If
			End If
			Return True
		End Function

		Public Function Upload_Firmware_File__cal_app(fr As FileFormatMotorolaS19Blocks, Optional selected_com_port As String = "", Optional baud_rate_num As Int32 = 6, Optional block_len As Int32 = 1024 * 32, Optional reset_ee_flag As Boolean = False, Optional fail_if_app_present As Boolean = False) As Integer
			Dim total_lenght As Int64 = 0
			For Each r As Memory.Block In fr.Blocks
				total_lenght += r.Data.Count
			Next
			' Progress steps are the total byte count over the block length plus 10: 100000 bytes
			' at 32768 give CInt(13.05) = 13.
			Dim format As Double = (total_lenght / block_len)
			worker.StepReset(CInt(format + 10))
			If Not jap_unl_Unlock_BM(selected_com_port, baud_rate_num) Then
				Return disconnect_disconnect__message("Unable to unlock")
			ElseIf worker.IsCancelled Then
				Return disconnect_disconnect__message("")
			ElseIf Not jap_unl_Unlock_This_BM_UNLOCK() Then
				Return disconnect_disconnect__message("Unable to unlock 200")
			ElseIf worker.IsCancelled Then
				Return disconnect_disconnect__message("")
			End If
			' Only OK and CalNotValid, which both mean application data is present, and Timeout
			' stop here; AppNotValid and any other result let the upload continue.
			If fail_if_app_present Then
				Select Case ex.Boot_VerifyCalApp
					Case Exchanger.VerifyCalAppResult.AppNotValid
					Case Exchanger.VerifyCalAppResult.OK
						Return disconnect_disconnect__message("App is already present.")
					Case Exchanger.VerifyCalAppResult.Timeout
						Return disconnect_disconnect__message("Timeout")
					Case Exchanger.VerifyCalAppResult.CalNotValid
						Return disconnect_disconnect__message("App is already present.")
				End Select
			End If
			' Order: erase the calibration page, erase application pages 23 to 26, upload blocks
			' in the first window with reset_ee_flag passed on, then blocks in the second window,
			' then verify both.
			If Not jap_Upload_Firmware_Blocks__erase_cal_page() Then
				Return disconnect_disconnect__message("Unable to erase Cal")
			ElseIf worker.IsCancelled Then
				Return disconnect_disconnect__message("")
			ElseIf Not jap_Upload_Firmware_Blocks____erase_app_pages() Then
				Return disconnect_disconnect__message("Unable to erase App 1-4")
			ElseIf worker.IsCancelled Then
				Return disconnect_disconnect__message("")
			ElseIf Not jap_Upload_Firmware_Blocks(fr, First_Memory_Bank_from, First_Memory_Bank_till, block_len, reset_ee_flag) Then
				Return disconnect_disconnect__message("Unable to upload Cal")
			ElseIf worker.IsCancelled Then
				Return disconnect_disconnect__message("")
			ElseIf Not jap_Upload_Firmware_Blocks(fr, Second_Memory_Bank_from, Second_Memory_Bank_till, block_len, False) Then
				Return disconnect_disconnect__message("Unable to upload App")
			End If
			' Any result other than the four listed, including OK, counts as success.
			Select Case ex.Boot_VerifyCalApp()
				Case Exchanger.VerifyCalAppResult.Timeout : Return disconnect_disconnect__message("Timeout")
				Case Exchanger.VerifyCalAppResult.CalAndAppNotValid : Return disconnect_disconnect__message("Cal & App not valid")
				Case Exchanger.VerifyCalAppResult.CalNotValid : Return disconnect_disconnect__message("Cal not valid")
				Case Exchanger.VerifyCalAppResult.AppNotValid : Return disconnect_disconnect__message("App not valid")
				Case Else
					worker.StepNext("Firmware uploaded successfull.")
					Return disconnect_disconnect__message("")
			End Select
		End Function

		''' <summary>
		''' Writing only APPLICATION data to the board without erasing the CAL-PAGE!
		''' </summary>
		Public Function Upload_Firmware_File__app_only(fr As FileFormatMotorolaS19Blocks, Optional selected_com_port As String = "", Optional baud_rate_num As Int32 = 6, Optional block_len As Int32 = 1024 * 32) As Integer
			' Fixed 1000 progress steps; the calibration page is neither erased nor written, only
			' pages 23 to 26 and blocks in the second window.
			worker.StepReset(1000)
			If Not jap_unl_Unlock_BM(selected_com_port, baud_rate_num) Then
				Return disconnect_disconnect__message("Unable to unlock")
			ElseIf worker.IsCancelled Then
				Return disconnect_disconnect__message("")
			ElseIf Not jap_unl_Unlock_This_BM_UNLOCK() Then
				Return disconnect_disconnect__message("Unable to unlock 200")
			ElseIf worker.IsCancelled Then
				Return disconnect_disconnect__message("")
			ElseIf Not jap_Upload_Firmware_Blocks____erase_app_pages() Then
				Return disconnect_disconnect__message("Unable to erase App 1-4")
			ElseIf worker.IsCancelled Then
				Return disconnect_disconnect__message("")
			ElseIf Not jap_Upload_Firmware_Blocks(fr, Second_Memory_Bank_from, Second_Memory_Bank_till, block_len) Then
				Return disconnect_disconnect__message("Unable to upload App")
			Else
				' Only a result of exactly 1 from the write check counts as a running application.
				If ex.Boot_WriteCheck_2 = 1 Then
					worker.StepNext("Firmware uploaded successfull.")
					Return disconnect_disconnect__message("")
				Else
					Return disconnect_disconnect__message("Error! Firmware uploaded aber starts not")
				End If
			End If
		End Function

		Public Function Upload_Firmware_File__cal_only(fr As FileFormatMotorolaS19Blocks, Optional selected_com_port As String = "", Optional baud_rate_num As Int32 = 6, Optional block_len As Int32 = 1024 * 32) As Integer
			' Erases only the calibration page and writes only blocks in the first window; a
			' verify result of exactly 1 counts as success.
			worker.StepReset(1000)
			If Not jap_unl_Unlock_BM(selected_com_port, baud_rate_num) Then
				Return disconnect_disconnect__message("Unable to unlock")
			ElseIf worker.IsCancelled Then
				Return disconnect_disconnect__message("")
			ElseIf Not jap_unl_Unlock_This_BM_UNLOCK() Then
				Return disconnect_disconnect__message("Unable to unlock 200")
			ElseIf worker.IsCancelled Then
				Return disconnect_disconnect__message("")
			ElseIf Not jap_Upload_Firmware_Blocks__erase_cal_page() Then
				Return disconnect_disconnect__message("Unable to erase Cal")
			ElseIf worker.IsCancelled Then
				Return disconnect_disconnect__message("")
			ElseIf Not jap_Upload_Firmware_Blocks(fr, First_Memory_Bank_from, First_Memory_Bank_till, block_len) Then
				Return disconnect_disconnect__message("Unable to upload Cal")
			Else
				If ex.Boot_VerifyCal = 1 Then
					worker.StepNext(STARTS_WELL)
					Return disconnect_disconnect__message("")
				Else
					Return disconnect_disconnect__message("Error! Firmware uploaded aber starts not")
				End If
			End If
		End Function


		''' <summary>
		''' The super connect replaces the fast-mode switch, the seed/key unlock and the page
		''' erases; both windows are uploaded uncompressed with position 0.
		''' </summary>
		Public Function Upload_Firmware_File__super(fr As FileFormatMotorolaS19Blocks, Optional selected_com_port As String = "", Optional baud_rate_num As Int32 = 6, Optional block_len As Int32 = 1024 * 32) As Integer
			worker.StepReset(1000)
			If Not jap_unl_Unlock_BM_SUPER(selected_com_port, baud_rate_num, 0) Then
				Return disconnect_disconnect__message("Unable to unlock")
			ElseIf worker.IsCancelled Then
				Return disconnect_disconnect__message("")
			ElseIf Not jap_Upload_Firmware_Blocks(fr, First_Memory_Bank_from, First_Memory_Bank_till, block_len) Then
				Return disconnect_disconnect__message("Unable to upload Cal")
			ElseIf worker.IsCancelled Then
				Return disconnect_disconnect__message("")
			ElseIf Not jap_Upload_Firmware_Blocks(fr, Second_Memory_Bank_from, Second_Memory_Bank_till, block_len) Then
				Return disconnect_disconnect__message("Unable to upload App")
			Else
				' Only Timeout, CalNotValid and AppNotValid end with an error message; every other
				' result is reported as OK.
				Select Case ex.Boot_VerifyCalApp()
					Case Exchanger.VerifyCalAppResult.Timeout : Return disconnect_disconnect__message("Timeout")
					Case Exchanger.VerifyCalAppResult.CalNotValid : Return disconnect_disconnect__message("Cal not valid")
					Case Exchanger.VerifyCalAppResult.AppNotValid : Return disconnect_disconnect__message("App not valid")
					Case Else
						worker.StepNext("Board status = OK!")
				End Select
				Return disconnect_disconnect__message("")
			End If
		End Function

		Public Function Upload_Firmware_File__cal_app_2(fr As FileFormatMotorolaS19Blocks, Optional selected_com_port As String = "", Optional baud_rate_num As Int32 = 6, Optional block_len As Int32 = 1024 * 32) As Integer
			worker.StepReset(1000)
			' Highest stop address among blocks lying fully inside the second window, or 0 if
			' there is none; it is passed to the super connect as its position argument.
			Dim max_cal_adr As Int64 = 0
			For Each r As Memory.Block In fr.Blocks
				If r.Range.StartAddress < Second_Memory_Bank_from _
						OrElse r.Range.StopAddress > Second_Memory_Bank_till Then
					Continue For
				End If
				If max_cal_adr < r.Range.StopAddress Then
					max_cal_adr = r.Range.StopAddress
				End If
			Next

			If Not jap_unl_Unlock_BM_SUPER(selected_com_port, baud_rate_num, max_cal_adr) Then
				Return disconnect_disconnect__message("Unable to unlock")
			End If
			If worker.IsCancelled Then
				Return disconnect_disconnect__message()
			End If
			' Both windows are sent with the compressed upload, first window first.
			If Not jap_Upload_Firmware_Blocks_Comp(fr, First_Memory_Bank_from, First_Memory_Bank_till, block_len) Then
				Return disconnect_disconnect__message("Unable to upload Cal - CMP ")
			End If
			If worker.IsCancelled Then
				Return disconnect_disconnect__message()
			End If
			If Not jap_Upload_Firmware_Blocks_Comp(fr, Second_Memory_Bank_from, Second_Memory_Bank_till, block_len) Then
				Return disconnect_disconnect__message("Unable to upload App  - CMP")
			End If

			' Same verification as the uncompressed super upload; disconnecting without a message
			' returns 0.
			Select Case ex.Boot_VerifyCalApp()
				Case Exchanger.VerifyCalAppResult.Timeout : Return disconnect_disconnect__message("Timeout")
				Case Exchanger.VerifyCalAppResult.CalNotValid : Return disconnect_disconnect__message("Cal not valid")
				Case Exchanger.VerifyCalAppResult.AppNotValid : Return disconnect_disconnect__message("App not valid")
				Case Else
					worker.StepNext("Board status = OK!")
			End Select
			Return disconnect_disconnect__message()
		End Function


#End Region
	End Class

End Namespace
