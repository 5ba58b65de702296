' Firmware image readers. Both read an Intel HEX text (CommonLib.FileFormatIntelHex) into an image
' indexed by absolute address, unprogrammed bytes &HFF. The memory maps are defined here:
'
' fw_reader, LC02 ECUs (the NVM modules of LC02_message_sender), image &H00000-&H4FFFF:
'   &H02000-&H03FFF  calibration, 8192 bytes (module 1; the boot's CRC-32 region 1)
'   &H20000-&H4FFBF  application code (modules 5-7; CRC-32 region 5); it ends at its last byte
'                    that is not &HFF
'   &H4FFC0-&H4FFFF  application control area; its last 52 bytes (&H4FFCC-) go to the boot as
'                    ext data, and &H4FFF0/&H4FFF1 = &H55/&HAA there asks for an EEPROM reset
'   An image without calibration data is an old firmware (its calibration sits in the code).
'   CRC and CalibCRC are the Crc16plus of the code and of the calibration.
'
' stm8_base, EVSABEX STM8 ECUs, image &H0000-&H17FFF, flash from &H8000:
'   &H8000-&H807F    vector table (32 vectors of 4 bytes; the reset vector gives ProgramCounter)
'   stm8_base / stm8_32k_old: 32 KB flash, code from &H8080
'   stm8_64k: 64 KB flash, code from &HA800 (the 128-byte flash info block, then the code
'             from &HA880 with the calibration block at &HA900)
'   The code ends at its last byte that is not &HFF.
Namespace max_fw_reader

    Public Class fw_reader
        Public Const FLASH_START As UInt32 = &H20000UI
        Public Const FLASH_SIZE As UInt32 = &H30000UI
        Public Const CALIB_START As UInt32 = &H2000UI
        Public Const CALIB_MAX_SIZE As UInt32 = 8192UI
        Public Const BLOCK_SIZE As UInt32 = 256UI
        Public Const BLOCK_SIZE_XT As UInt32 = 8192UI
        Private Const CONTROL_AREA As UInt32 = &H4FFC0UI
        Private Const EXT_DATA_START As UInt32 = &H4FFCCUI
        Private Const IMAGE_SIZE As Integer = &H50000
        Private Const NVM_DUMP As Integer = 2

        Public ReadOnly FlashImage As Byte() = Enumerable.Repeat(CByte(&HFF), IMAGE_SIZE).ToArray()
        Public ReadOnly CalibImage As Byte() = Enumerable.Repeat(CByte(&HFF), CInt(CALIB_MAX_SIZE)).ToArray()
        Private ReadOnly m_loaded As Boolean

        Public Sub New(ByVal file_name As String)
            Me.New(file_name, 0)
        End Sub

        ''' <summary>
        ''' kind 2 reads an NVM dump and keeps every address; any other kind reads an application
        ''' image and keeps only the calibration, code and control areas.
        ''' </summary>
        Public Sub New(ByVal file_name As String, ByVal kind As Integer)
            Me.New(ReadFile(file_name), kind)
        End Sub

        Public Sub New(ByVal hex_text As Byte())
            Me.New(hex_text, 0)
        End Sub

        Private Sub New(ByVal hex_text As Byte(), ByVal kind As Integer)
            If hex_text Is Nothing Then Return
            Try
                Dim hex As New CommonLib.FileFormatIntelHex(hex_text, &HFF)
                Dim b As Byte() = hex.BinaryData()
                Array.Copy(b, FlashImage, Math.Min(b.Length, IMAGE_SIZE))
            Catch ex As Exception
                Return
            End Try
            If kind <> NVM_DUMP Then
                For a As Integer = 0 To CInt(FLASH_START) - 1
                    If a < CALIB_START OrElse a >= CALIB_START + CALIB_MAX_SIZE Then FlashImage(a) = &HFF
                Next
            End If
            Array.Copy(FlashImage, CInt(CALIB_START), CalibImage, 0, CInt(CALIB_MAX_SIZE))
            m_loaded = True
        End Sub

        Private Shared Function ReadFile(ByVal file_name As String) As Byte()
            Try
                Return IO.File.ReadAllBytes(file_name)
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        Public ReadOnly Property IsFlashImageLoaded As Boolean
            Get
                Return m_loaded
            End Get
        End Property

        Public ReadOnly Property HasCalibData As Boolean
            Get
                Return CalibImage.Any(Function(x) x <> &HFF)
            End Get
        End Property

        Public ReadOnly Property IsOldFirmware As Boolean
            Get
                Return Not HasCalibData
            End Get
        End Property

        Public Function StartAddress() As UInt32
            Return FLASH_START
        End Function

        ''' <summary>
        ''' Last code address; FLASH_START - 1 when there is no code.
        ''' </summary>
        Public Function StopAddress() As UInt32
            Dim a As UInt32 = CONTROL_AREA - 1UI
            While a >= FLASH_START AndAlso FlashImage(CInt(a)) = &HFF
                a -= 1UI
            End While
            Return a
        End Function

        Public Function CodeSize() As UInt32
            Return StopAddress() + 1UI - FLASH_START
        End Function

        Public Function GetCodeImage() As Byte()
            Return FlashImage.Skip(CInt(FLASH_START)).Take(CInt(CodeSize())).ToArray()
        End Function

        ''' <summary>
        ''' The 52 bytes from &amp;H4FFCC, read when called.
        ''' </summary>
        Public Function GetExtData() As Byte()
            Return FlashImage.Skip(CInt(EXT_DATA_START)).ToArray()
        End Function

        ''' <summary>
        ''' CodeSize, most significant byte first.
        ''' </summary>
        Public ReadOnly Property CodeSizeSwapped_ByteArray As Byte()
            Get
                Dim n As UInt32 = CodeSize()
                Return New Byte() {CByte(n >> 24), CByte((n >> 16) And &HFFUI), CByte((n >> 8) And &HFFUI), CByte(n And &HFFUI)}
            End Get
        End Property

        Public Function NumBlocks() As Integer
            Return CInt(Math.Ceiling(CodeSize() / CDbl(BLOCK_SIZE)))
        End Function

        Public Function NumBlocks_XT() As Integer
            Return CInt(Math.Ceiling(CodeSize() / CDbl(BLOCK_SIZE_XT)))
        End Function

        Public Function CalibBlocks() As Integer
            Return CInt(CALIB_MAX_SIZE \ BLOCK_SIZE)
        End Function

        Public Function CalibBlocks_XT() As Integer
            Return CInt(CALIB_MAX_SIZE \ BLOCK_SIZE_XT)
        End Function

        Public ReadOnly Property CRC As UInt16
            Get
                Return New max_crc.Crc16plus().Compute(FlashImage, CodeSize(), FLASH_START)
            End Get
        End Property

        Public ReadOnly Property CalibCRC As UInt16
            Get
                Return New max_crc.Crc16plus().ComputeChecksum(CalibImage, CalibImage.Length)
            End Get
        End Property
    End Class

    Public Class stm8_base
        Private Const FLASH_START As UInt32 = &H8000UI
        Private Const VECTOR_TABLE_SIZE As Integer = 128

        Public ReadOnly FlashImage As Byte() = Enumerable.Repeat(CByte(&HFF), &H18000).ToArray()
        Public ReadOnly FlashImageLoaded As Boolean
        Public ReadOnly UserFlashSize As UInt32
        Public ReadOnly CodeStartAddress As UInt32
        Public ReadOnly CodeStopAddress As UInt32

        Public Sub New(ByVal hex_text As Byte())
            Me.New(hex_text, &H8080UI, &H8000UI)
        End Sub

        Protected Sub New(ByVal hex_text As Byte(), ByVal code_start As UInt32, ByVal flash_size As UInt32)
            CodeStartAddress = code_start
            UserFlashSize = flash_size
            CodeStopAddress = code_start - 1UI
            Try
                Dim b As Byte() = New CommonLib.FileFormatIntelHex(hex_text, &HFF).BinaryData()
                Array.Copy(b, FlashImage, Math.Min(b.Length, FlashImage.Length))
            Catch ex As Exception
                Return
            End Try
            For a As Integer = CInt(FLASH_START + flash_size) - 1 To CInt(code_start) Step -1
                If FlashImage(a) <> &HFF Then
                    CodeStopAddress = CUInt(a)
                    Exit For
                End If
            Next
            FlashImageLoaded = CodeStopAddress >= code_start
        End Sub

        Public ReadOnly Property CodeSize As UInt32
            Get
                Return CodeStopAddress + 1UI - CodeStartAddress
            End Get
        End Property

        Public ReadOnly Property VectorTable As Byte()
            Get
                Return FlashImage.Skip(CInt(FLASH_START)).Take(VECTOR_TABLE_SIZE).ToArray()
            End Get
        End Property

        Public ReadOnly Property VectorTableLength As Integer
            Get
                Return VECTOR_TABLE_SIZE
            End Get
        End Property

        ''' <summary>
        ''' Target of the reset vector (&amp;H82, then a 24-bit address), its low 16 bits.
        ''' </summary>
        Public ReadOnly Property ProgramCounter As UShort
            Get
                Return CUShort(FlashImage(CInt(FLASH_START) + 2) * 256 + FlashImage(CInt(FLASH_START) + 3))
            End Get
        End Property
    End Class

    Public Class stm8_32k_old
        Inherits stm8_base

        Public Sub New(ByVal hex_text As Byte())
            MyBase.New(hex_text)
        End Sub
    End Class

    Public Class stm8_64k
        Inherits stm8_base

        Public Sub New(ByVal hex_text As Byte())
            MyBase.New(hex_text, &HA800UI, &H10000UI)
        End Sub
    End Class

End Namespace
