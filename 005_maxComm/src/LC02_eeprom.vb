''' <summary>
''' Reads the blocks of an emulated-EEPROM bank out of a memory image. From the bank start each
''' block is: ID (1 byte), header checksum (ID Xor &amp;HFF), the data (the length that the
''' descriptor gives for that ID), then the data checksum (2 bytes, low byte first), either the
''' 16-bit word sum or the CRC-16/XMODEM of the data. An ID of &amp;HFF (erased) ends the bank.
''' </summary>
Public Class LC02_eeprom

    Private ReadOnly image As Byte()
    Private ReadOnly startAddr As Integer
    Private ReadOnly stopAddr As Integer

    Public Sub New(ByVal b As Byte(), ByVal start_addr As UInt32)
        image = b
        startAddr = CInt(start_addr)
        Dim i As Integer = Array.IndexOf(LC02_message_sender.NVM_Module_StartAddress, startAddr)
        stopAddr = If(i >= 0, Math.Min(b.Length, startAddr + LC02_message_sender.NVM_Module_Size(i)), b.Length)
    End Sub

    Public Function IsBlank() As Boolean
        For a As Integer = startAddr To stopAddr - 1
            If image(a) <> &HFF Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' False when a block has an ID the descriptors do not list or runs past the bank.
    ''' </summary>
    Public Function ReadBlocks(ByRef blocks As BLOCKS, ByVal descr As BlockDescriptors) As Boolean
        Dim a As Integer = startAddr
        While a < stopAddr AndAlso image(a) <> &HFF
            Dim d As BlockDescriptor = descr.Find(image(a))
            If d Is Nothing OrElse a + 4 + d.Len > stopAddr Then Return False
            Dim blk As New BLOCK(d, image(a + 1), image.Skip(a + 2).Take(d.Len).ToArray(), CUShort(image(a + 2 + d.Len) Or (CInt(image(a + 3 + d.Len)) << 8)))
            blocks.Items.Add(blk)
            a += 4 + d.Len
        End While
        Return True
    End Function

    Public Class BlockDescriptor
        Public ID As Byte
        Public Len As Integer
    End Class

    ''' <summary>
    ''' The block table of a descriptor file: one "ID;length" line per block type (decimal).
    ''' Throws when the file cannot be read or a line does not parse.
    ''' </summary>
    Public Class BlockDescriptors
        Private ReadOnly items As New List(Of BlockDescriptor)

        Public Sub New(ByVal desc_txt As String)
            For Each line As String In IO.File.ReadAllLines(desc_txt)
                If line.Trim = "" Then Continue For
                Dim p() As String = line.Split(";"c)
                items.Add(New BlockDescriptor With {.ID = CByte(p(0).Trim), .Len = CInt(p(1).Trim)})
            Next
        End Sub

        Public Function Find(ByVal id As Byte) As BlockDescriptor
            Return items.Find(Function(d) d.ID = id)
        End Function
    End Class

    Public Class BLOCKS
        Public Items As New List(Of BLOCK)

        Public Sub Sort()
            Items.Sort(Function(x, y) x.Descriptor.ID.CompareTo(y.Descriptor.ID))
        End Sub
    End Class

    Public Class BLOCK
        Public Descriptor As BlockDescriptor
        Public HeaderChecksum As Byte
        Public Data As Byte()
        Public DataChecksum As UShort

        Public Sub New(ByVal d As BlockDescriptor, ByVal header_cks As Byte, ByVal b As Byte(), ByVal data_cks As UShort)
            Descriptor = d
            HeaderChecksum = header_cks
            Data = b
            DataChecksum = data_cks
        End Sub

        Public ReadOnly Property Valid As Boolean
            Get
                Return HeaderChecksum = (Descriptor.ID Xor &HFF) AndAlso
                    (DataChecksum = DataChecksumWordSumCalculated() OrElse DataChecksum = DataChecksumCrc16Calculated())
            End Get
        End Property

        ''' <summary>
        ''' Sum of the little-endian 16-bit words; an odd last byte counts as a word.
        ''' </summary>
        Public Function DataChecksumWordSumCalculated() As UShort
            Dim s As Integer = 0
            For i As Integer = 0 To Data.Length - 1 Step 2
                s = (s + Data(i) + If(i + 1 < Data.Length, CInt(Data(i + 1)) << 8, 0)) And &HFFFF
            Next
            Return CUShort(s)
        End Function

        Public Function DataChecksumCrc16Calculated() As UShort
            Return New CommonLib.Checksum.CRC_16_CCITT().Compute(Data, CUInt(Data.Length))
        End Function

        Public Overrides Function ToString() As String
            Return BitConverter.ToString(Data).Replace("-", " ")
        End Function
    End Class

End Class
