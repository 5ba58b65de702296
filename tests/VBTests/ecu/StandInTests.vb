Imports System.IO
Imports max_Comm

''' <summary>
''' The exchangers against the ECU stand-in (stubs/ecu), which runs as a child process on its own
''' pseudo-terminal, linked under a temporary name.
''' </summary>
<Collection("serial ports")>
Public Class StandInTests

    Friend Class StandIn
        Implements IDisposable
        Public ReadOnly Port As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Private ReadOnly child As Process

        Public Sub New(options As String)
            Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ecu.exe")
            child = Process.Start(New ProcessStartInfo("mono", """" & exe & """ --link " & Port & " " & options) With {
                .UseShellExecute = False, .RedirectStandardOutput = True})
            child.StandardOutput.ReadLine()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            child.Kill()
            child.WaitForExit()
            File.Delete(Port)
        End Sub
    End Class

    ''' <summary>
    ''' A value written in the second page comes back in a two-page read from the start.
    ''' </summary>
    <Fact>
    Public Sub Lc02ExchangerConnectsIdentifiesAndReadsBackAWrittenParameter()
        Using ecu As New StandIn("")
            Dim ex As New LC02_exchanger()
            Assert.True(ex.Connect(ecu.Port))
            Assert.Equal("STANDIN_001", ex.Get_Version())
            Assert.True(ex.Write_Parameter(300, 2, {&H12, &H34}))
            Assert.True(ex.Read_Parameter(0, 512))
            Assert.Equal(512, ex.Get_Local_Buffer_Len())
            Assert.Equal(&H3412US, ex.Get_Local_Buffer_UWord(300))
            ex.CloseComPort()
        End Using
    End Sub

    <Fact>
    Public Sub Lc01ExchangerConnectsIdentifiesAndReadsBackWrittenValues()
        Using ecu As New StandIn("--lc01")
            Dim ex As New LC01.Exchanger()
            Assert.True(ex.Connect(ecu.Port))
            Assert.Equal("STANDIN_001", ex.App_ReadVersion())
            Assert.True(ex.App_Write_Par(7, CByte(42)))
            Assert.True(ex.App_Read_Par(7))
            Assert.Equal("42", ex.Get_Var(CommonLib.MyBuffer.VarType.U8))
            Assert.True(ex.App_Write_Var(20, CByte(1)) AndAlso ex.App_Write_Var(21, CByte(2)))
            Assert.True(ex.App_Read_Var(20, 2))
            Assert.Equal("258", ex.Get_Var(CommonLib.MyBuffer.VarType.U16))
            ex.CloseComPort()
        End Using
    End Sub

    ''' <summary>
    ''' A write reply with a bad checksum is refused at once, each retry raising WriteParameter_Error
    ''' as an answer that was not a timeout, and the write fails.
    ''' </summary>
    <Fact>
    Public Sub Lc02WriteWhoseReplyHasABadChecksumFailsWithoutTimeout()
        Using ecu As New StandIn("--corrupt " & LC02_command_code.write_parameter)
            Dim ex As New LC02_exchanger()
            Dim errors As New List(Of EventParam_WriteParameter_Error)
            AddHandler ex.WriteParameter_Error, Sub(s, e) errors.Add(e)
            Assert.True(ex.Connect(ecu.Port))
            Assert.False(ex.Write_Parameter(0, 1, {1}))
            Assert.Equal(5, errors.Count)
            Assert.All(errors, Sub(e) Assert.False(e.IsTimeout))
            Assert.False(ex.NoAnswerReceived)
            ex.CloseComPort()
        End Using
    End Sub

End Class
