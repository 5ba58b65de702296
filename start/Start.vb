Imports FlasherLib
Imports cyleza
Imports CommonLibVB

''' <summary>
''' Stands in for the product programs that are not in the repo. The first argument picks the
''' window; the window reads the remaining arguments from the process's command line itself.
''' </summary>
Module Start
    Private Const WINDOW_VARIABLE As String = "START_WINDOW"
    Private Const USAGE As String = "usage: start flasher|flasher-ps|flasher-re|main|calrimex|lf|re|uz|welratix|excel [the window's own options]"
    ''' <summary>
    ''' The licences in their plainest form: the user mode and the configurations (by the first two
    ''' letters of their names) that they cover, nothing else (LicenseManager.ManageBasicLic). The
    ''' standard one takes effect only through LicenseManager.LicenseUpload, after the code's own
    ''' unlock check.
    ''' </summary>
    Private Const LICENCE_BASIC As String = "USER_MODE Basic" & vbCrLf & "PC_CONFIG ST"
    Private Const LICENCE_STANDARD As String = "USER_MODE Standard" & vbCrLf & "PC_CONFIG ST"
    ''' <summary>The firmware of the one software in the archives: the one the ECU stand-in reports.</summary>
    Private Const FIRMWARE As String = "STANDIN_001"

    Function Main(args As String()) As Integer
        Dim window As String = Environment.GetEnvironmentVariable(WINDOW_VARIABLE)
        If window Is Nothing Then
            If args.Length = 0 Then
                Console.Error.WriteLine(USAGE)
                Return 1
            End If
            ' A product program's command line holds only its window's options, so the start runs
            ' itself again without the first argument and hands the window's name on.
            Dim rest = args.Skip(1).Select(Function(a) If(a.Contains(" "), """" & a & """", a))
            Dim psi As New ProcessStartInfo(Reflection.Assembly.GetEntryAssembly().Location, String.Join(" ", rest))
            psi.UseShellExecute = False
            psi.EnvironmentVariables(WINDOW_VARIABLE) = args(0)
            Using p As Process = Process.Start(psi)
                p.WaitForExit()
                Return p.ExitCode
            End Using
        End If

        Dim info As FileVersionInfo = FileVersionInfo.GetVersionInfo(Reflection.Assembly.GetEntryAssembly().Location)
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        Select Case window.ToLower()
            Case "flasher"
                Application.Run(New Form_Flasher(info.ProductName, info.FileVersion, window, True, True, True))
            Case "flasher-ps"
                Application.Run(New Form_FlasherPS(info.ProductName, info.FileVersion, window))
            Case "flasher-re"
                Application.Run(New Form_FlasherRE(info.ProductName, info.FileVersion, window))
            Case "main"
                Application.Run(New Form_Main(info, Licence(LICENCE_BASIC), Nothing, CyleZaOptions.NoOption, ""))
            Case "calrimex"
                Application.Run(New Form_Main_CALRIMEX(info, Licence(LICENCE_BASIC), Nothing, CyleZaOptions.NoOption, ""))
            Case "lf"
                Application.Run(New Form_Main_LF(info, Licence(LICENCE_BASIC), Nothing, CyleZaOptions.NoOption, "", LfProgramZip()))
            Case "re"
                Application.Run(New Form_Main_RE(info, Licence(LICENCE_BASIC), Licence(LICENCE_STANDARD), CyleZaOptions.UnlockerOn Or CyleZaOptions.ReDLL, "", Ucf2Archive()))
            Case "uz"
                Application.Run(New Form_Main_UZ(info, Licence(LICENCE_BASIC), Nothing, CyleZaOptions.UnlockerOn Or CyleZaOptions.UzDLL, ""))
            Case "welratix"
                Application.Run(New Form_Main_Welratix(info, Licence(LICENCE_BASIC), Nothing, CyleZaOptions.UnlockerOn Or CyleZaOptions.PsDLL, "", Ucf2Archive()))
            Case "excel"
                ' FlasherLib's file choice from a workbook: the software and calibration paths of the confirmed row.
                Dim files As Form_Excel.EcuFiles = New Form_Excel().GetEcuFiles()
                If files.Ready Then Console.WriteLine(files.HexFile & vbCrLf & files.BinFile)
            Case Else
                Console.Error.WriteLine(USAGE)
                Return 1
        End Select
        Return 0
    End Function

    Private Function Licence(ByVal text As String) As Byte()
        Return CryptEngine.Compress_Encrypt_Text_To_ByteArray(text)
    End Function

    ''' <summary>
    ''' An application image that holds only its firmware name, as Intel HEX from the calibration
    ''' start (&amp;H2000), where the group upload (Form_UploadHex.Upload_Group) expects the image.
    ''' </summary>
    Private Function ApplicationHex() As Byte()
        Dim image As Byte() = Text.Encoding.ASCII.GetBytes(New String(" "c, &H2000) & " " & FIRMWARE & " ")
        Dim calibration As New CommonLib.Memory.RangeCollection() From {New CommonLib.Memory.Range(&H2000, CUInt(image.Length - 1))}
        Return Text.Encoding.ASCII.GetBytes(New CommonLib.BinaryConverterIntelHex(image, calibration).Text)
    End Function

    ''' <summary>
    ''' The ucf2 archive with one software, as EcuUpdateManagerForm saves it (DataSetManager, packed).
    ''' </summary>
    Private Function Ucf2Archive() As Byte()
        Dim ds As New DataSet("ucf2")
        ds.Tables.Add("Archive").Columns.Add("Rev", GetType(Integer))
        ds.Tables("Archive").Rows.Add(1)
        Dim t As DataTable = ds.Tables.Add("Software")
        For Each c As String In {"Group", "SoftwareName", "CalibName", "FileName", "EcuPN"}
            t.Columns.Add(c)
        Next
        For Each c As String In {"Revision", "ResetEEflag", "NameCalibOffset", "NameCalibLength"}
            t.Columns.Add(c, GetType(Integer))
        Next
        t.Columns.Add("Binary", GetType(Byte()))
        t.Rows.Add("BASIC", FIRMWARE, "", FIRMWARE & ".hex", "", 1, 0, 0, 0, ApplicationHex())
        Dim path As String = IO.Path.GetTempFileName()
        DataSetManager.Write(ds, path, False)
        Dim b As Byte() = IO.File.ReadAllBytes(path)
        IO.File.Delete(path)
        Return b
    End Function

    ''' <summary>
    ''' The LF program zip: one vehicle folder with the application .HEX and a calibration image,
    ''' WinZip AES-256 under the password that Form_Common.Flasher_LoadHex_LF_Interface passes.
    ''' </summary>
    Private Function LfProgramZip() As Byte()
        Using z As New Ionic.Zip.ZipFile(), ms As New IO.MemoryStream()
            z.Password = "[8800]"
            z.Encryption = Ionic.Zip.EncryptionAlgorithm.WinZipAes256
            z.AddDirectoryByName("VEHICLE")
            z.AddEntry("VEHICLE/" & FIRMWARE & ".HEX", ApplicationHex())
            z.AddEntry("VEHICLE/CALIBRATION.BIN", New Byte(255) {})
            z.Save(ms)
            Return ms.ToArray()
        End Using
    End Function
End Module
