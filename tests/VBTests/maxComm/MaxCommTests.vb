Imports System.IO
Imports CommonLibVB
Imports max_Comm

''' <summary>
''' This class is in the "serial ports" collection together with BootLoaderTests and StandInTests.
''' xUnit never runs tests of one collection side by side.
''' </summary>
<Collection("serial ports")>
Public Class MaxCommTests

    Private Shared Function NewTempDir() As String
        Dim d As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(d)
        ' The path ends with the separator, so callers append file names with &, as in dir &
        ' "plain.xml".
        Return d & Path.DirectorySeparatorChar
    End Function

    Private Shared Function Flip(f As Byte(), i As Integer) As Byte()
        ' The frame is cloned before one bit is flipped, so the original stays usable for the
        ' passing check.
        Dim g As Byte() = CType(f.Clone(), Byte())
        g(i) = g(i) Xor CByte(1)
        Return g
    End Function

    ''' <summary>
    ''' For each protocol a frame from its builder passes its checker, and fails with one byte
    ''' changed. LC02 and LC07 write to a port, so their frames are read off a pty.
    ''' </summary>
    <Fact>
    Public Sub BuiltFramesPassTheirCheckerAndAChangedByteFails()
        Dim b01 As New LC01.MessageBuilder()
        b01.BuildMessage(LC01.CommandNames.CONNECT)
        Dim lc01Ok = Function(f As Byte())
                         Dim c As New LC01.MessageChecker()
                         ' The frame length is converted with CByte, so a frame longer than 255
                         ' bytes would raise an OverflowException here instead of being checked.
                         c.RxReset(CByte(f.Length))
                         Array.ForEach(f, AddressOf c.RxAdd)
                         c.Check(LC01.CommandNames.CONNECT)
                         Return c.ReturnCode = 0
                     End Function
        Assert.True(lc01Ok(b01.Data.ToArray()))
        Assert.False(lc01Ok(Flip(b01.Data.ToArray(), 1)))

        Dim ev As New EVSABEX_MessageBuilder(EVSABEX_ChecksumType.Crc16)
        ev.APP_read08({1, 2, 3})
        Dim evOk = Function(f As Byte())
                       Dim c As New EVSABEX_MessageChecker(EVSABEX_ChecksumType.Crc16)
                       c.RxReset(CByte(f.Length))
                       Array.ForEach(f, AddressOf c.RxAdd)
                       c.CheckApp(EVSABEX_CommandNames.App.READ08_____)
                       Return c.ReturnCode = EVSABEX_Bootloader_Protocol_Errors.OK
                   End Function
        Assert.True(evOk(ev.Data.ToArray()))
        Assert.False(evOk(Flip(ev.Data.ToArray(), 3)))

        ' The robot echoes the request, then answers "S", 0 and, for CONNECT, "S" again.
        Dim br As New ROBO.MessageBuilder()
        br.BuildMessage(ROBO.CommandNames.CONNECT)
        ' The reply is the echoed request followed by &H53 ("S"), 0 and &H53 again, the sequence
        ' the robot sends for CONNECT.
        Dim reply As Byte() = br.Data.Concat({&H53, 0, &H53}).ToArray()
        Dim roboOk = Function(f As Byte())
                         Dim c As New ROBO.MessageChecker()
                         c.RxReset(CByte(f.Length))
                         Array.ForEach(f, AddressOf c.RxAdd)
                         c.Check(ROBO.CommandNames.CONNECT)
                         Return c.ReturnCode = 0
                     End Function
        Assert.True(roboOk(reply))
        Assert.False(roboOk(Flip(reply, 4)))

        ' The serial port opens the pty's slave end. Whatever the LC02 and LC07 senders write is
        ' then read back from the master with p.Read.
        Using p As New Pty(), port As New SerialPortEx(False)
            port.PortName = p.SlaveName
            port.Open()
            ' connect() both writes the request and returns the command object, which the receiver
            ' needs in order to check a frame against it.
            Dim c02 As LC02_serial_command = New LC02_message_sender(port).connect()
            Dim f02 As Byte() = p.Read(2000)
            Dim lc02Ok = Function(f As Byte())
                             Dim c As New LC02_message_received()
                             Array.ForEach(f, AddressOf c.add_byte)
                             ' The request frame read off the pty is fed byte by byte into a fresh
                             ' receiver and checked against the command that produced it.
                             Return c.check(c02)
                         End Function
            Assert.True(lc02Ok(f02))
            Assert.False(lc02Ok(Flip(f02, 4)))

            ' The LC07 sender writes on the same open port. Its frame is read only after the LC02
            ' frame has been taken off the pty.
            Dim c07 As LC07.SerialCommand = New LC07.MessageSender(port, Nothing).connect()
            Dim f07 As Byte() = p.Read(2000)
            Dim lc07Ok = Function(f As Byte())
                             Dim c As New LC07.MessageReceiver()
                             Array.ForEach(f, AddressOf c.add_byte)
                             Return c.check(c07)
                         End Function
            Assert.True(lc07Ok(f07))
            Assert.False(lc07Ok(Flip(f07, 2)))
        End Using
    End Sub

    ''' <summary>
    ''' The peer on the pty answers the LC02 connect and version requests as an ECU does.
    ''' </summary>
    <Fact>
    Public Sub Lc02ExchangerReadsTheVersionThePeerAnswers()
        Dim frame = Function(cmd As Byte, payload As Byte())
                        ' A frame is 0, then the total length (payload + 5: three header bytes and
                        ' two CRC bytes), then the command and the payload. For the 11-byte
                        ' version text the length byte is 16.
                        Dim f As New List(Of Byte) From {0, CByte(payload.Length + 5), cmd}
                        f.AddRange(payload)
                        Dim crc As UShort = New max_crc.Crc16plus().ComputeChecksum(f.ToArray(), f.Count)
                        ' The Crc16plus checksum covers the header and the payload and is appended
                        ' low byte first.
                        f.AddRange({CByte(crc And &HFF), CByte(crc >> 8)})
                        Return f.ToArray()
                    End Function
        Using p As New Pty()
            Dim ex As New LC02_exchanger()
            Dim answer As Threading.ThreadStart =
                Sub()
                    Dim rx As New List(Of Byte)
                    ' The peer keeps reading until Read returns Nothing, which ends the loop and
                    ' the thread.
                    Dim b As Byte() = p.Read(3000)
                    While b IsNot Nothing
                        rx.AddRange(b)
                        ' A frame is cut from rx as soon as its length byte is covered. Several
                        ' frames that arrive in one read are answered one after another.
                        While rx.Count >= 2 AndAlso rx.Count >= rx(1)
                            Dim cmd As Byte = rx(2)
                            rx.RemoveRange(0, rx(1))
                            ' The first reply waits until the exchanger listens for it.
                            If cmd = LC02_command_code.socket_lc02 Then Threading.Thread.Sleep(50) : p.Write(frame(cmd, {6}))
                            If cmd = LC02_command_code.version Then p.Write(frame(cmd, System.Text.Encoding.ASCII.GetBytes("QM01V020304")))
                        End While
                        b = p.Read(3000)
                    End While
                End Sub
            ' A background thread does not keep the test process alive while it still waits in
            ' Read.
            Dim peer As New Threading.Thread(answer) With {.IsBackground = True}
            peer.Start()
            Assert.True(ex.Connect(p.SlaveName))
            Assert.Equal("QM01V020304", ex.Get_Version())
            ex.CloseComPort()
        End Using
    End Sub

    Private Shared Function NewLicenseManager(dir As String) As LicenseManager
        ' The licence grants configurations LF and RE in Basic mode. RE01 is therefore authorized
        ' and UZ01 is not.
        Dim basic As Byte() = CryptEngine.Compress_Encrypt_Text_To_ByteArray("PC_CONFIG LF,RE" & vbCrLf & "USER_MODE Basic")
        Return New LicenseManager(basic, dir, New UserSettings("maxComm-tests"), "", "", False)
    End Function

    <Fact>
    Public Sub WithoutLicenceFileEvalGivesBasic()
        ' The folder is new and empty, so there is no licence file and Eval falls back to the
        ' licence built in above.
        Dim lm As LicenseManager = NewLicenseManager(NewTempDir())
        lm.Eval()
        Assert.Equal(LicenseManager.UserMode.Basic, lm.ModoUtente)
        Assert.False(lm.LicenseExpired)
        Assert.False(lm.IsFileUser)
        Assert.True(lm.IsConfigAuthorized("RE01"))
        Assert.False(lm.IsConfigAuthorized("UZ01"))
    End Sub

    ''' <summary>
    ''' No unlock code is made here: a wrong one is refused and writes no licence.
    ''' </summary>
    <Fact>
    Public Sub WrongUnlockCodeAndExpiredTimeLicenceAreRefused()
        Dim lm As LicenseManager = NewLicenseManager(NewTempDir())
        Dim std As Byte() = CryptEngine.Compress_Encrypt_Text_To_ByteArray("USER_MODE Standard")
        ' The unlock code "WRONG" is refused, and no user licence file appears.
        Assert.NotEqual(LicenseManager.LicenseUploadErrorCodes.OK, lm.LicenseUpload(std, "WRONG"))
        Assert.False(File.Exists(lm.NomeFileUser))

        ' A time licence tied to this machine's software code, with a start of 1000 and an end of
        ' 2000. The test expects Eval to treat that end as passed.
        Dim expired As String = "TEMP_SOFTWARE_CODE " & CryptEngine.SoftwareCode("", False) & vbCrLf &
            "START_TIME 1000" & vbCrLf & "EXPIRE_TIME 2000" & vbCrLf & "USER_MODE Power"
        ' Uploading the licence as base64 text succeeds; only Eval marks it expired and falls back
        ' to Basic.
        Assert.True(lm.LicenseUploadText(Convert.ToBase64String(CryptEngine.Compress_Encrypt_Text_To_ByteArray(expired))))
        lm.Eval()
        Assert.True(lm.LicenseExpired)
        Assert.Equal(LicenseManager.UserMode.Basic, lm.ModoUtente)
        ' After Eval no user licence file remains for the expired licence.
        Assert.False(File.Exists(lm.NomeFileUser))
    End Sub

    <Fact>
    Public Sub UserSettingsKeepsAValueForTheNextInstance()
        ' A name unique to this run, so the value read back can only come from the Save just
        ' before.
        Dim name As String = "test-" & Guid.NewGuid().ToString("N")
        Call New UserSettings(name).Save_Language("EN")
        Assert.Equal("EN", New UserSettings(name).Load_Language())
        ' The settings file lives under ApplicationData in max_Comm and is named after the
        ' settings name. It is deleted so the run leaves nothing behind.
        File.Delete(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "max_Comm", name))
    End Sub

    <Fact>
    Public Sub LanguageFileGivesTheTextOfAKeyAndAMissingKeyItself()
        ' The workbook is built in the SpreadsheetML namespace, one Cell with a String Data
        ' element per value.
        Dim ss As XNamespace = "urn:schemas-microsoft-com:office:spreadsheet"
        Dim sheet = Function(name As String, rows As String()())
                        Return New XElement(ss + "Worksheet", New XAttribute(ss + "Name", name), New XElement(ss + "Table",
                            rows.Select(Function(r) New XElement(ss + "Row", r.Select(Function(v) New XElement(ss + "Cell",
                                New XElement(ss + "Data", New XAttribute(ss + "Type", "String"), v)))))))
                    End Function
        ' Five sheets: TabLanguages lists only IT, and TabMainText maps HELLO to "Ciao" in its
        ' third cell.
        Dim book As New XElement(ss + "Workbook",
            sheet("TabLanguages", {({"CODE"}), ({"IT", "-", "Italiano", "it"})}),
            sheet("TabHeader", {({"ID", "NOTE", "TEXT_IT"})}),
            sheet("TabAssistente", {}), sheet("TabUpdate", {}),
            sheet("TabMainText", {({"ID"}), ({"HELLO", "-", "Ciao"})}))
        Dim dir As String = NewTempDir()
        book.Save(dir & "plain.xml")
        ' UserLanguageXls opens Language.xlc, the compressed and encrypted form of the plain
        ' workbook.
        CryptEngine.Compress_Encrypt_File_To_File(dir & "plain.xml", dir & "Language.xlc")

        Dim lang As New UserLanguageXls(New ImageList(), New ToolStripDropDownButton(), dir, Sub()
                                                                                        End Sub, New UserSettings("maxComm-tests"), "")
        Assert.True(lang.Open())
        Assert.Equal("Ciao", lang.GetText_MainText("HELLO"))
        ' A key missing from the sheet comes back as its own text.
        Assert.Equal("MISSING", lang.GetText_MainText("MISSING"))
        lang.Close()
    End Sub

    <Fact>
    Public Sub ConverterReaderAppliesRationalAndVerbalConvertersBothWays()
        Dim dir As String = NewTempDir()
        Dim reader As New cConverterReader(dir)
        reader.Open()
        ' Blue coefficients {2, 10, 1, 1, 0} store (2x + 10) / (x + 1).
        Dim rat As String = reader.ImportBlueRatFunc({2, 10, 1, 1, 0})
        ' The verbal converter maps raw 7 to text T7 and raw 9 to text T9.
        Dim verbal As String = reader.ImportBlueVerbal(New List(Of BlueComboItem) From {New BlueComboItem(7, "T7"), New BlueComboItem(9, "T9")})

        ' A second reader opens the same folder, so the imports must have written the converters
        ' to disk.
        Dim again As New cConverterReader(dir)
        again.Open()
        Dim c As New tag_Converter()
        Assert.True(again.Search(rat, c))
        ' With x = 1, (2 * 1 + 10) / (1 + 1) = 6, and ToEcu takes 6 back to 1.
        Assert.Equal(6.0, c.Compute(1))
        Assert.Equal(1.0, c.ToEcu(6))
        Dim v As New tag_Converter()
        Assert.True(again.Search(verbal, v))
        ' Raw 9 is the second verbal item, so Compute gives its index 1 and ToEcu takes 1 back to
        ' 9.
        Assert.Equal(1.0, v.Compute(9))
        Assert.Equal(9.0, v.ToEcu(1))
        Assert.Equal("T9", v.Compute_VerbalTextId(9))
        ' Importing the same coefficients again returns the name already stored, not a new one.
        Assert.Equal(rat, again.ImportBlueRatFunc({2, 10, 1, 1, 0}))
    End Sub

    ''' <summary>
    ''' A stored converter with an empty field opens; a file that cannot be read is not
    ''' overwritten by the next import.
    ''' </summary>
    <Fact>
    Public Sub ConverterReaderOpensAnEmptyFieldAndLeavesAnUnreadableFileAsItIs()
        Dim dir As String = NewTempDir()
        Dim ds As New DataSet()
        Dim t As DataTable = ds.Tables.Add("Table")
        For Each f As String In tag_Converter.Fields_Names
            t.Columns.Add(f, GetType(String))
        Next
        ' Only the first field, "OLD", is given. Every other column of the row is left empty.
        t.Rows.Add("OLD")
        DataSetManager.Write(ds, dir & "Table.ini", True)
        Dim reader As New cConverterReader(dir)
        reader.Open()
        Assert.True(reader.Search("OLD"))

        ' The stored file is replaced with text that is not a table, so the next reader cannot
        ' load it.
        File.WriteAllText(dir & "Table.ini", "not a table")
        Dim broken As New cConverterReader(dir)
        broken.Open()
        broken.ImportBlueRatFunc({2, 10, 1, 1, 0})
        ' The import must leave the unreadable file exactly as it was.
        Assert.Equal("not a table", File.ReadAllText(dir & "Table.ini"))
    End Sub

    <Fact>
    Public Sub BlueTypeNamesAreFoundInAnyCase()
        ' "Int16" and "uint32" are written in different letter cases. Int16 has length 2 with sign
        ' flag 1, and uint32 has length 4.
        Assert.Equal(CByte(2), BlueVarType.GetLen("Int16"))
        Assert.Equal(CByte(1), BlueVarType.GetSign("Int16"))
        Assert.Equal(CByte(4), BlueVarType.GetLen("uint32"))
    End Sub

    ''' <summary>
    ''' A revision part above 9 and a production year below 2010 are written back as read and as
    ''' given: day 45 of 2005 packs to 4505. A year past 2099, which two digits cannot hold, is refused.
    ''' </summary>
    <Fact>
    Public Sub SerialNumberWritesATwoDigitRevisionPartAndAYearBefore2010()
        ' Byte 6 of the nine-byte serial, &HA5, has a revision part above 9 and must come back
        ' unchanged from ToEcuByte.
        Assert.Equal(CByte(&HA5), New LC02_serial_number(New Byte() {1, 0, 0, 1, 0, 0, &HA5, &H11, &H2C}).ToEcuByte()(6))
        Dim s As New LC02_serial_number()
        ' 14 February is day 31 + 14 = 45 of the year. The date packs as 45 * 100 + 5 = 4505 in
        ' bytes 7 and 8, high byte first.
        s.FromUserText("1", "1", "1.0", "14/02/2005")
        Dim b As Byte() = s.ToEcuByte()
        Assert.Equal(4505, b(7) * 256 + b(8))
        ' A year of 2100 is refused with HwDateYearError, because the packing keeps only two
        ' digits of the year.
        Assert.Equal(LC02_serial_number.SerialNumberError.HwDateYearError, s.FromUserText("1", "1", "1.0", "14/02/2100"))
    End Sub

    ''' <summary>A diagnostic's defaults stay as read when its converter is not verbal.</summary>
    <Fact>
    Public Sub DiagnosticDefaultsAreKeptWithANonVerbalConverter()
        ' The converter named "C" is not verbal, so the defaults are not translated through it.
        Dim d As New tag_CONTROLLO_DIAG With {.Converter = New tag_Converter("C")}
        d.add("LEN", "2")
        d.add("DEFAULT", "3 4")
        ' The default text "3 4" is split at the space into two values, kept exactly as written.
        Assert.Equal({"3", "4"}, d.DefualtValue_ToStringArray())
    End Sub

    <Fact>
    Public Sub DiagnosticsSortByNumericCodeWithUncodedOnesLast()
        Dim diags As New List(Of tag_Diag) From {New tag_Diag("A", Nothing, ""), New tag_Diag("A", Nothing, "10"), New tag_Diag("A", Nothing, "9")}
        diags.Sort(New tag_SaveParList_SortDiags())
        ' Codes sort by number, so 9 comes before 10 although as text "10" would come first. The
        ' empty code goes last.
        Assert.Equal({"9", "10", ""}, diags.Select(Function(d) d.CodiceErrore).ToArray())
    End Sub

End Class
