Imports CommonLibVB

Public Class SerialPortExTests

    ''' <summary>
    ''' A python3 child process opens a pseudo-terminal, prints the name of its port side and,
    ''' once told the port is open, writes bytes on its other side and prints what comes back.
    ''' </summary>
    <Fact>
    Public Sub DeliversBytesWrittenOnTheOtherEndOfAPty()
        ' tty.setraw makes the pty pass bytes unaltered. The child writes only after a line
        ' arrives on its stdin, so nothing is sent before the port is open. It echoes three bytes
        ' back as hex, and the final sleep keeps the pty alive while the test reads.
        Dim script As String = "import os,pty,sys,time,tty" & vbLf &
            "m,s=pty.openpty();tty.setraw(s);print(os.ttyname(s),flush=True)" & vbLf &
            "sys.stdin.readline();os.write(m,bytes([1,2,3,65,66,67]))" & vbLf &
            "print(os.read(m,3).hex(),flush=True);time.sleep(1)"
        Dim psi As New ProcessStartInfo("python3", "-c """ & script & """") With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True}
        Using child As Process = Process.Start(psi), port As New SerialPortEx(True)
            ' The child's first output line is the device name of the pty's port side.
            port.PortName = child.StandardOutput.ReadLine()
            Dim got As New List(Of Byte)
            Dim done As New Threading.ManualResetEventSlim()
            ' Data can arrive in several events, so the chunks are gathered under a lock, and the
            ' wait ends once all six bytes are in.
            AddHandler port.ByteCollectionReceived, Sub(b)
                                                        SyncLock got
                                                            got.AddRange(b)
                                                            If got.Count >= 6 Then done.Set()
                                                        End SyncLock
                                                    End Sub
            port.Open()
            child.StandardInput.WriteLine("go")
            child.StandardInput.Flush()
            Assert.True(done.Wait(5000))
            Assert.Equal(New Byte() {1, 2, 3, 65, 66, 67}, got.ToArray())
            port.Write(New Byte() {9, 8, 7}, 0, 3)
            ' "090807" is the child's hex print of the bytes 9, 8 and 7 written through the port.
            Assert.Equal("090807", child.StandardOutput.ReadLine())
            port.Close()
        End Using
    End Sub

End Class
