Imports System.ComponentModel
Imports CommonLib
Imports CommonLib.Memory
Imports max_Comm

''' <summary>
''' Firmware uploads through the boot loader of the ECU stand-in (stubs/ecu), read back through it.
''' </summary>
<Collection("serial ports")>
Public Class BootLoaderTests

    Private Shared Function Pattern(n As Integer, seed As Integer) As Byte()
        Return Enumerable.Range(0, n).Select(Function(i) CByte((i * 7 + seed) And &HFF)).ToArray()
    End Function

    Private Shared Function Blocks(ParamArray parts As Object()) As BlockCollection
        Dim bc As New BlockCollection()
        For i As Integer = 0 To parts.Length - 1 Step 2
            Dim data As Byte() = CType(parts(i + 1), Byte())
            Dim b As New Block(CUInt(parts(i)), CUInt(parts(i)) + CUInt(data.Length) - 1UI)
            b.InitData(data)
            bc.Add(b)
        Next
        Return bc
    End Function

    Private Shared ReadOnly Calibration As Byte() = Pattern(8192, 1)
    Private Shared ReadOnly Code As Byte() = Pattern(1000, 2)

    ''' <summary>
    ''' An image with calibration and code through the whole boot sequence (unlock, erase, data
    ''' frames, write check, CRC-32, control parameters); the boot loader then holds its bytes.
    ''' </summary>
    <Fact>
    Public Sub Lc02FirmwareUploadLeavesCodeAndCalibrationInTheEcu()
        Dim hex As String = New BinaryConverterIntelHex(Blocks(&H2000UI, Calibration, &H20000UI, Code)).Text
        Using ecu As New StandInTests.StandIn("")
            Dim ex As New LC02_exchanger()
            Dim result As Integer = New LC02_operation(ex).Upload_Firmware_Byte(System.Text.Encoding.ASCII.GetBytes(hex), ecu.Port, LC02_operation.HexContentUploadMode.Both, LC02_boot_100_mode.BootAll)
            Assert.Equal(0, result)
            Assert.True(ex.Connect(ecu.Port) AndAlso ex.Send_Reset() AndAlso ex.Boot_Connect(False, ecu.Port))
            Assert.True(ex.Boot_Read_Bank(5, 0))
            Assert.Equal(Code, ex.Get_Local_Buffer().Take(Code.Length))
            Assert.True(ex.Boot_Read_Bank(1, 0))
            Assert.Equal(Calibration, ex.Get_Local_Buffer().Take(Calibration.Length))
            ex.Boot_Disconnect()
        End Using
    End Sub

    ''' <summary>
    ''' A boot loader that expects the key of another ECU family refuses both keys that the upload
    ''' tries, and the upload stops there.
    ''' </summary>
    <Fact>
    Public Sub Lc02FirmwareUploadStopsWhenTheKeyIsRefused()
        Dim hex As String = New BinaryConverterIntelHex(Blocks(&H2000UI, Calibration, &H20000UI, Code)).Text
        Using ecu As New StandInTests.StandIn("--key-type RE01")
            Dim ex As New LC02_exchanger()
            Dim result As Integer = New LC02_operation(ex).Upload_Firmware_Byte(System.Text.Encoding.ASCII.GetBytes(hex), ecu.Port, LC02_operation.HexContentUploadMode.Both, LC02_boot_100_mode.BootAll)
            Assert.Equal(114, result)
        End Using
    End Sub

    ''' <summary>
    ''' The S19 panel's calibration and application upload (LC07): both banks hold the file's blocks.
    ''' </summary>
    <Fact>
    Public Sub Lc07S19UploadLeavesBothBanksInTheEcu()
        Dim app As Byte() = Pattern(40000, 3)
        Dim s19 As New FileFormatMotorolaS19Blocks(System.Text.Encoding.ASCII.GetBytes(New BinaryConverterMotorolaS19(Blocks(&H80020000UI, Calibration, &H80100000UI, app)).Text))
        Using ecu As New StandInTests.StandIn("--lc07"), worker As New BackgroundWorker()
            Dim result As Integer = New LC07.Operation(worker).Upload_Firmware_File__cal_app(s19, ecu.Port)
            Assert.Equal(0, result)
            Dim ex As New LC07.Exchanger()
            Assert.True(ex.Connect(ecu.Port) AndAlso ex.Send_Reset() AndAlso ex.Boot_Connect(ecu.Port))
            Assert.True(ex.Boot_Read(CUShort(Calibration.Length), &H80020000UI))
            Assert.Equal(Calibration, ex.GetRxDataBuffer().Take(Calibration.Length))
            Assert.True(ex.Boot_Read(&H8000US, &H80100000UI + 32768UI))
            Assert.Equal(app.Skip(32768), ex.GetRxDataBuffer().Take(app.Length - 32768))
            ex.Boot_Disconnect()
        End Using
    End Sub

    ''' <summary>
    ''' The compressed (super) upload (LC07) of an application that LZ4 cannot shrink: each chunk
    ''' is cut until it fits one frame, and the bank then holds the file's bytes.
    ''' </summary>
    <Fact>
    Public Sub Lc07CompressedUploadOfIncompressibleDataEnds()
        Dim app(32767) As Byte
        Dim rnd As New Random(7)
        rnd.NextBytes(app)
        Dim s19 As New FileFormatMotorolaS19Blocks(System.Text.Encoding.ASCII.GetBytes(New BinaryConverterMotorolaS19(Blocks(&H80020000UI, Calibration, &H80100000UI, app)).Text))
        Using ecu As New StandInTests.StandIn("--lc07"), worker As New BackgroundWorker()
            Dim upload = Task.Run(Function() New LC07.Operation(worker).Upload_Firmware_File__cal_app_2(s19, ecu.Port))
            Assert.True(upload.Wait(60000))
            Dim ex As New LC07.Exchanger()
            Assert.True(ex.Connect(ecu.Port) AndAlso ex.Send_Reset() AndAlso ex.Boot_Connect(ecu.Port))
            Assert.True(ex.Boot_Read(&H8000US, &H80100000UI))
            Assert.Equal(app.Take(32768), ex.GetRxDataBuffer().Take(32768))
            ex.Boot_Disconnect()
        End Using
    End Sub

End Class
