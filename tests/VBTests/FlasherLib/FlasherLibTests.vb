Imports System.IO
Imports FlasherLib
Imports max_Comm

Public Class FlasherLibTests

    ''' <summary>
    ''' Each test gets its own random folder under the temporary path, so tests never read each
    ''' other's files.
    ''' </summary>
    Private Shared Function NewTempDir() As String
        Dim d As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(d)
        Return d
    End Function

    <Fact>
    Public Sub EEpromBlockWithBadChecksumIsInvalid()
        Dim d As String = NewTempDir()
        Dim desc As String = Path.Combine(d, "descriptor.csv")
        ' Each descriptor line pairs a block ID with a data length, here 4, 2 and 2, which matches
        ' the three blocks below.
        File.WriteAllLines(desc, {"1;4", "2;2", "3;2"})
        ' Each block: ID, ID Xor FF, the data, the word sum of the data (low byte first); the last
        ' one's sum is wrong.
        Dim img As Byte() = FlasherCommon.GetEmptyByteArray(63)
        ' In block 1 the words &H0201 and &H0403 sum to &H0604, stored as 04 06. In block 2 the
        ' single word &H0009 is stored as 09 00. Block 3's word &H0005 is stored as 06 00, so it
        ' fails.
        Dim blocks As Byte() = {1, &HFE, 1, 2, 3, 4, 4, 6, 2, &HFD, 9, 0, 9, 0, 3, &HFC, 5, 0, 6, 0}
        blocks.CopyTo(img, 0)
        Dim found As New LC02_eeprom.BLOCKS()
        ' ReadBlocks still returns True when one block is invalid; the fault shows only in that
        ' block's Valid flag.
        Assert.True(New LC02_eeprom(img, 0).ReadBlocks(found, New LC02_eeprom.BlockDescriptors(desc)))
        Assert.Equal({True, True, False}, found.Items.Select(Function(b) b.Valid))

        ' The analyzer stops before its report on a blank bank or an unreadable descriptor.
        Assert.Equal(ResourceStringTable.GetString(41021), FlasherCommon.EEpromAnalyzer(FlasherCommon.GetEmptyByteArray(63), 0, desc))
        ' A descriptor path that does not exist gives this message.
        Assert.Equal(ResourceStringTable.GetString(41152), FlasherCommon.EEpromAnalyzer(img, 0, Path.Combine(d, "none.csv")))
    End Sub

    <Fact>
    Public Sub UtilsChecksumsAreTheCrc32OfCalibrationAndCode()
        Dim img As Byte() = FlasherCommon.GetEmptyByteArray(&H4FFFF)
        ' Taking i Mod 251 keeps the pattern from repeating every 256 bytes, so reading from a
        ' shifted offset would change the CRC.
        Dim cal As Byte() = Enumerable.Range(0, 8192).Select(Function(i) CByte(i Mod 251)).ToArray()
        Dim code As Byte() = Enumerable.Range(1, 100).Select(Function(i) CByte(i)).ToArray()
        cal.CopyTo(img, &H2000)
        code.CopyTo(img, &H20000)
        Dim f As String = Path.Combine(NewTempDir(), "image.hex")
        Assert.True(New fhex_lib.bin2hex(img).save_hex(f, True, False))
        ' ImageChecksums is a non-public type nested in Form_Utils, so it is created through
        ' reflection from a reader of the saved hex file.
        Dim sums As Object = Activator.CreateInstance(GetType(Form_Utils).GetNestedType("ImageChecksums", Reflection.BindingFlags.NonPublic), New max_fw_reader.fw_reader(f))
        Assert.Equal(New max_crc.Crc32_Max().ComputeChecksum(cal, 8192), CUInt(sums.CalibChecksum()))
        ' The flash checksum must be the CRC of exactly the 100 written code bytes, not of the
        ' blank fill that follows them.
        Assert.Equal(New max_crc.Crc32_Max().ComputeChecksum(code, 100), CUInt(sums.FlashChecksum()))
    End Sub

    ' The dump's markers are hidden strings, which the lookup gives back as "[key]".
    <Fact>
    Public Sub ST10DumpTextBecomesBankBytes()
        Dim d As String = NewTempDir()
        Dim dump As String = Path.Combine(d, "dump.txt")
        File.WriteAllLines(dump, {"[42771]0[42657]01[42649]A0", "4002[42657][42651]FF[42649]7e"})
        Dim b As Byte() = FlasherCommon.GetEmptyByteArray(&H4FFFF)
        Dim bank As Byte
        ' An empty string means the dump was converted, and bank receives the bank number.
        Assert.Equal("", FlasherCommon.ST10FlasherEEpromTextDumpToBin(dump, b, bank))
        Assert.Equal(2, bank)
        ' The lowercase "7e" is read as &H7E.
        Assert.Equal(New Byte() {&H1, &HA0, &HFF, &H7E, &HFF}, b.Skip(&H4000).Take(5).ToArray())
        File.Delete(d & "[42644]dump[42646]")

        File.WriteAllLines(dump, {"[42771]0 01 A0"})
        ' The same values separated by spaces, without the markers, give this message.
        Assert.Equal(ResourceStringTable.GetString(42659), FlasherCommon.ST10FlasherEEpromTextDumpToBin(dump, b, bank))
    End Sub

    <Fact>
    Public Sub OptionsFileReadsCreatesAndRefuses()
        Dim d As String = NewTempDir()
        Dim f As String = Path.Combine(d, "options.txt")
        Dim o As New OptionsFile()
        ' A missing file is written with the defaults.
        Assert.True(o.Process(f))
        Assert.Equal(9600, o.InitialBpsValue)
        Assert.True(o.UseIdMessage)

        ' Keys are matched regardless of case, and "no" turns the option off.
        File.WriteAllLines(f, {"Initial BPS value: 115200", "use id message: no"})
        Assert.True(o.Process(f))
        Assert.Equal(115200, o.InitialBpsValue)
        Assert.False(o.UseIdMessage)

        File.WriteAllText(f, "initial bps value: fast")
        ' A value that is not a number makes Process return False.
        Assert.False(o.Process(f))
    End Sub
End Class
