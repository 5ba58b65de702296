Imports System.IO
Imports CommonLibVB

''' <summary>
''' Each packing form is checked against its unpacking counterpart: text and byte arrays in memory,
''' then files on disk, including the mixed forms that go from text to file and from file to text.
''' </summary>
Public Class CryptEngineTests

    <Fact>
    Public Sub RoundTripsTextBytesAndFiles()
        ' The text mixes a CRLF line break, Cyrillic and accented Latin letters, so each round
        ' trip has to carry multi-byte UTF-8 characters and line endings through unchanged.
        Dim text As String = "SOFTWARE_CODE = 1A2B" & vbCrLf & "; Привет, città"
        Assert.Equal(text, CryptEngine.Decrypt_Decompress_ByteArray_To_Text(CryptEngine.Compress_Encrypt_Text_To_ByteArray(text)))
        Dim bytes As Byte() = System.Text.Encoding.UTF8.GetBytes(text)
        Assert.Equal(text, CryptEngine.Decrypt_Decompress_ByteArray_To_Text(CryptEngine.Compress_Encrypt_ByteArray_To_ByteArray(bytes)))

        Dim src As String = Path.GetTempFileName(), enc As String = src & ".enc", dst As String = src & ".dec"
        File.WriteAllText(src, text)
        CryptEngine.Compress_Encrypt_File_To_File(src, enc)
        ' The file-level calls report success as a Boolean, unlike the in-memory calls, which
        ' return the unpacked text directly.
        Assert.True(CryptEngine.Decrypt_Decompress_File_To_File(enc, dst))
        Assert.Equal(text, File.ReadAllText(dst))
        Assert.True(CryptEngine.Compress_Encrypt_Text_To_File(text, enc))
        Assert.Equal(text, CryptEngine.Decrypt_Decompress_File_To_Text(enc))
    End Sub

    <Fact>
    Public Sub CorruptInputGivesEmptyTextAndNoFile()
        Dim packed As Byte() = CryptEngine.Compress_Encrypt_Text_To_ByteArray("LIC = BASIC")
        ' This flips the low bit of the fifth byte from the end. Unpacking must then give an empty
        ' string instead of throwing.
        packed(packed.Length - 5) = packed(packed.Length - 5) Xor CByte(1)
        Assert.Equal("", CryptEngine.Decrypt_Decompress_ByteArray_To_Text(packed))

        Dim src As String = Path.GetTempFileName(), dst As String = src & ".dat"
        File.WriteAllBytes(src, packed)
        ' A corrupt file makes File_To_File return False and leaves no output file behind, so
        ' callers never see a half-written result.
        Assert.False(CryptEngine.Decrypt_Decompress_File_To_File(src, dst))
        Assert.False(File.Exists(dst))
        Assert.Equal("", CryptEngine.Decrypt_Decompress_File_To_Text(src))
    End Sub

    <Fact>
    Public Sub ChecksumsMatchKnownVectors()
        Dim v As Byte() = System.Text.Encoding.ASCII.GetBytes("123456789")
        ' &H1DD is 477, the sum of the ASCII codes 49 to 57 of "123456789". &HDD is the low byte
        ' of that sum.
        Assert.Equal(&HBB3DUS, New max_crc.Crc16plus().ComputeChecksum(v, v.Length))
        Assert.Equal(&H1DDUS, New max_crc.Checksum_Max().ComputeChecksum(v, v.Length))
        Assert.Equal(CByte(&HDD), New max_crc.Checksum_1Byte_Max().ComputeChecksum(v, v.Length))
        Assert.Equal(&H3B0D416UI, New max_crc.Crc32_Max().ComputeChecksum(v, v.Length))
        ' The overload with an offset (3) and a length (4) must give the same CRC as running it
        ' over a copy that starts at index 3, that is, over "4567".
        Assert.Equal(New max_crc.Crc32_Max().ComputeChecksum(v, 3, 4), New max_crc.Crc32_Max().ComputeChecksum(v.Skip(3).ToArray(), 4))
    End Sub

End Class
