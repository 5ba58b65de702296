' Builds command frames by appending to one byte list. BuildMessage records the command and
' appends its code, each builder then appends big-endian addresses and payload bytes, and
' AssembleMessage appends 16-bit values read back from the start of the same list. Only Reset
' clears the list, so it must run before each new message. BytesToRead changes only through its
' setter and Reset.
Namespace LC01
    Public Class MessageBuilder
        Dim bytesToReadCount As Integer
        Dim position As Integer
        Dim commandCode As Commands.CommandNames
        Dim buffer As List(Of Byte) = New List(Of Byte)
        Public ReadOnly Property Data() As List(Of Byte)
            Get
                Return buffer
            End Get
        End Property

        Public Property BytesToRead() As Integer

            Get

                Return bytesToReadCount

            End Get

            Set(ByVal Value As Integer)

                bytesToReadCount = Value

            End Set

        End Property

        Public ReadOnly Property CommandName() As Commands.CommandNames

            Get

                Return commandCode

            End Get

        End Property

        ''' <summary>
        ''' The buffer and expected length are cleared, but the last command code is kept.
        ''' </summary>
        Public Sub Reset()

            position = 0
            bytesToReadCount = 0
            buffer.Clear()

        End Sub

        ''' <summary>
        ''' For each i below num_data, reads a 16-bit value at byte offset 2 * i of the buffer as
        ''' built so far and appends it converted to a Byte. With num_data = 2, the values at
        ''' offsets 0 and 2 are added. The new element count is returned.
        ''' </summary>
        Public Function AssembleMessage(num_data As Integer) As Integer

            Dim i As Integer

            ' Append data bytes to the header
            For i = 0 To num_data - 1

                buffer.Add(CommonLib.MyBuffer.GetUShort(Data.ToArray, 2 * i))

            Next

            Return buffer.Count

        End Function


        ''' <summary>
        ''' Use this routine.
        ''' </summary>
        ''' <param name="c"></param>
        ''' <remarks></remarks>
        Sub BuildMessage(c As Commands.CommandNames)
            ' The code is kept for CommandName and also appended as the first byte of the frame.
            commandCode = c
            ' Add command code
            buffer.Add(c)
        End Sub

#Region "LC01"

        Sub BOOT_BuildStartDownload(start_addr As UShort, stop_addr As UShort, pc As UShort)

            Dim i As Integer

            BuildMessage(Commands.CommandNames.CMD_UART_CMD_BOOT_START_DOWNLOAD)

            ' Download start address
            Data.AddRange(ConvToBuffer(start_addr))

            ' Download stop address
            Data.AddRange(ConvToBuffer(stop_addr))

            ' Start execute address
            Data.AddRange(ConvToBuffer(pc))

            ' After the three addresses, which add 2 bytes each, the same block of setting bytes
            ' is appended three times in a row.
            For i = 0 To 2

                Data.Add(81)
                Data.Add(Commands.BOOT_BAUDRATE_VALUE_9600_DEFAULT.BPS_H)
                Data.Add(Commands.BOOT_BAUDRATE_VALUE_9600_DEFAULT.BPS_L)

                Data.Add(83)
                Data.Add(Commands.BOOT_NUM_STOP_BITS_VALUE_2_DEFAULT.NBITS)

                Data.Add(87)
                Data.Add(Commands.BOOT_NUM_PARITY_BITS_VALUE_NONE_DEFAULT.PAR)

                Data.Add(85)
                Data.Add(Commands.BOOT_TIMEOUT_RX_UART_VALUE_500MSEC_DEFAULT.TOUT_H)
                Data.Add(Commands.BOOT_TIMEOUT_RX_UART_VALUE_500MSEC_DEFAULT.TOUT_L)

                Data.Add(Commands.BOOT_ADDR_CMD_PAGE_TRANSFER.CMD)
                Data.Add(Commands.BOOT_ADDR_CMD_PAGE_TRANSFER.PT0)
                Data.Add(Commands.BOOT_ADDR_CMD_PAGE_TRANSFER.PT1)
                Data.Add(Commands.BOOT_ADDR_CMD_PAGE_TRANSFER.PT2)
                Data.Add(Commands.BOOT_ADDR_CMD_PAGE_TRANSFER.PT3)

                Data.Add(Commands.BOOT_ADDR_CMD_PAGE_TRANSFER_ACCESS.CMD)

                Data.Add(Commands.BOOT_ADDR_UART_UART_DISABLE.CMD_ANS)
                Data.Add(Commands.BOOT_ADDR_UART_UART_DISABLE.EXEC_OK)

                Data.Add(Commands.BOOT_ADDR_CMD_UART_DISABLE_SAVE.CMD_ANS)
                Data.Add(Commands.BOOT_ADDR_CMD_UART_DISABLE_SAVE.EXEC_OK)

                Data.Add(Commands.BOOT_ADDR_CMD_EEPROM_ERASE.CMD)
                Data.Add(Commands.BOOT_ADDR_CMD_EEPROM_ERASE.PAGE_0)

                Data.Add(Commands.BOOT_ADDR_CMD_EEPROM_ERASE_ACCESS.CMD)

                Data.Add(Commands.BOOT_ADDR_UART_UART_REQ_ENABLE.CMD_ANS)
                Data.Add(Commands.BOOT_ADDR_UART_UART_REQ_ENABLE.EXEC_OK)

                Data.Add(Commands.BOOT_ADDR_CMD_UART_REQ_SAVE.CMD_ANS)
                Data.Add(Commands.BOOT_ADDR_CMD_UART_REQ_SAVE.EXEC_OK)

            Next

            AssembleMessage(0)

        End Sub

        Sub BOOT_BuildDownload(write_addr As UShort, b_data As Byte())

            Dim i As Integer

            BuildMessage(Commands.CommandNames.CMD_UART_CMD_BOOT_DOWNLOAD)

            ' Sector address to write to
            Data.AddRange(ConvToBuffer(write_addr))

            ' Data buffer
            If b_data IsNot Nothing Then
                For i = 0 To b_data.Length - 1

                    Data.Add(b_data(i))

                Next
            End If

            ' The word count rounds an odd byte count up: 5 data bytes give (5 + 1) / 2 = 3
            ' values, and 4 give 2.
            Dim manips = b_data.Length
            AssembleMessage(If(manips Mod 2 = 0, manips, manips + 1) / 2)

        End Sub

        Sub BOOT_BuildDownloadVect(b_data As Byte())

            Dim i As Integer

            BuildMessage(Commands.CommandNames.CMD_UART_CMD_BOOT_DW_VECT)

            ' Data buffer
            If b_data IsNot Nothing Then
                For i = 0 To b_data.Length - 1

                    Data.Add(b_data(i))

                Next
            End If

            Dim manips = b_data.Length
            AssembleMessage(If(manips Mod 2 = 0, manips, manips + 1) / 2)

        End Sub

        Sub BOOT_BuildStopDownload(checksum As UInteger)

            ' The checksum follows the command code as a single list element, so it must fit in a
            ' Byte.
            BuildMessage(Commands.CommandNames.CMD_UART_CMD_BOOT_STOP_DOWNLOAD)

            ' Checksum
            Data.Add(checksum)

            AssembleMessage(0)

        End Sub

#End Region

#Region "Default App"

        ''' <summary>
        ''' Read and write requests are framed as the code, then the argument bytes, then
        ''' AssembleMessage with the count of argument bytes.
        ''' </summary>
        Sub BuildMessageReadPar(par_code As Byte)

            BuildMessage(Commands.CommandNames.CMD_UART_APP_READ_PARAM)

            ' Command data
            Data.Add(par_code)

            AssembleMessage(1)

        End Sub

        Sub BuildMessageReadVar(var_code As Byte, num As Byte)

            BuildMessage(Commands.CommandNames.CMD_UART_APP_READ_VAR)

            ' Command data
            Data.Add(var_code)
            Data.Add(num)

            AssembleMessage(2)

        End Sub

        Sub BuildMessageWritePar(index As Byte, value As Byte)

            BuildMessage(Commands.CommandNames.CMD_UART_APP_WRITE_PARAM)

            ' Command data
            Data.Add(index)
            Data.Add(value)

            AssembleMessage(2)

        End Sub

        Sub BuildMessageWriteVar(index As Byte, value As Byte)

            BuildMessage(Commands.CommandNames.CMD_UART_APP_WRITE_VAR)

            ' Command data
            Data.Add(index)
            Data.Add(value)

            AssembleMessage(2)

        End Sub

#End Region

    End Class
End Namespace
