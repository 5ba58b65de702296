' Stand-in for the ECU device (not a rebuilt ECU), so that the program's code can run: it opens a
' pseudo-terminal, links its port side under a serial port name that the program's port list finds
' (by default the first free /dev/ttyUSB<n>), and answers there as the ECU's application does
' (EcuApplication.vb). It stops when its parent process ends, on Ctrl+C or after --minutes, and
' then removes its link.
Imports System.IO
Imports System.Runtime.InteropServices

Module Program
    Private Const USAGE As String = "usage: ecu [--link /dev/ttyUSB<n>] [--fw STANDIN_001] [--lc01] [--params image.bin] [--vars image.bin] [--dtc-words 1] [--freeze-bytes 8] [--minutes 30] [--corrupt <command code>] [--type PS01] [--boot-rev 100] [--key-type NAME] [--lc07]"
    ''' <summary>
    ''' A pause this long in the byte stream ends whatever came before it that was not a frame.
    ''' </summary>
    Private Const GAP_MS As Integer = 50
    ''' <summary>
    ''' The wait before each reply: the LC02 exchanger listens for a reply only once its write
    ''' returned.
    ''' </summary>
    Private Const REPLY_DELAY_MS As Integer = 15

    Private stopping As Boolean

    Function Main(args As String()) As Integer
        Dim opt As New Dictionary(Of String, String)
        For i As Integer = 0 To args.Length - 1
            If args(i).StartsWith("--") Then opt(args(i).Substring(2)) = If(i + 1 < args.Length AndAlso Not args(i + 1).StartsWith("--"), args(i + 1), "")
        Next
        If opt.ContainsKey("help") Then
            Console.WriteLine(USAGE)
            Return 0
        End If
        Dim value = Function(key As String, dflt As String) If(opt.ContainsKey(key), opt(key), dflt)
        Dim fw As String = value("fw", "STANDIN_001")
        Dim corrupt As Integer = CInt(value("corrupt", "-1"))
        Dim ecu As EcuApplication
        If opt.ContainsKey("lc01") Then
            ecu = New Lc01Application(fw, corrupt)
        Else
            ecu = New Lc02BootLoader(fw, corrupt, CInt(value("dtc-words", "1")), CInt(value("freeze-bytes", "8")),
                                     value("type", "PS01"), value("boot-rev", "100"), value("key-type", Nothing), opt.ContainsKey("lc07"))
        End If
        If opt.ContainsKey("params") Then
            Dim image As Byte() = File.ReadAllBytes(opt("params"))
            Array.Copy(image, ecu.Params, Math.Min(image.Length, ecu.Params.Length))
        End If
        If opt.ContainsKey("vars") Then
            Dim image As Byte() = File.ReadAllBytes(opt("vars"))
            Array.Copy(image, ecu.SysVars, Math.Min(image.Length, ecu.SysVars.Length))
        End If

        Dim master As Integer = posix_openpt(O_RDWR_NOCTTY)
        If master < 0 OrElse grantpt(master) <> 0 OrElse unlockpt(master) <> 0 Then
            Console.Error.WriteLine("no pseudo-terminal")
            Return 1
        End If
        Dim slaveName As String = Marshal.PtrToStringAnsi(ptsname(master))
        ' Holding the port side open keeps the master side readable while no client has the port
        ' open, and raw mode passes every byte as it is until a client sets its own attributes.
        Dim slave As Integer = open(slaveName, O_RDWR_NOCTTY)
        Dim termios(255) As Byte
        tcgetattr(slave, termios)
        cfmakeraw(termios)
        tcsetattr(slave, 0, termios)

        Dim link As String = value("link", "")
        If link = "" Then
            Dim n As Integer = 0
            While File.Exists("/dev/ttyUSB" & n)
                n += 1
            End While
            link = "/dev/ttyUSB" & n
        End If
        ' A link left by a stand-in that was killed points nowhere any more and is replaced.
        If Not File.Exists(link) Then unlink(link)
        If symlink(slaveName, link) <> 0 Then
            Console.Error.WriteLine("cannot create " & link)
            Return 1
        End If
        Try
            AddHandler Console.CancelKeyPress, Sub(s, e)
                                                   e.Cancel = True
                                                   stopping = True
                                               End Sub
            Console.WriteLine("ECU stand-in " & fw & If(opt.ContainsKey("lc01"), " (LC01)", " (LC02)") & " on " & link & " -> " & slaveName)
            Serve(ecu, master, CInt(value("minutes", "30")))
        Finally
            unlink(link)
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Reads frames off the master side and writes the replies there. Bytes that cannot start a
    ''' frame, or a frame whose checksum does not fit, are dropped together with everything up to
    ''' the next gap.
    ''' </summary>
    Private Sub Serve(ecu As EcuApplication, master As Integer, minutes As Integer)
        Dim parent As Integer = getppid()
        Dim deadline As DateTime = DateTime.Now.AddMinutes(minutes)
        Dim rx As New List(Of Byte)
        Dim skipping As Boolean = False
        Dim buf(4095) As Byte
        While Not stopping AndAlso getppid() = parent AndAlso DateTime.Now < deadline
            Dim fds() As PollFd = {New PollFd With {.fd = master, .events = POLLIN}}
            Dim r As Integer = poll(fds, 1, GAP_MS)
            If r = 0 Then
                rx.Clear()
                skipping = False
                Continue While
            End If
            If r < 0 Then Continue While ' interrupted by a signal
            Dim n As Integer = read(master, buf, New IntPtr(buf.Length)).ToInt32()
            If n <= 0 Then
                Threading.Thread.Sleep(GAP_MS)
                Continue While
            End If
            If skipping Then Continue While
            rx.AddRange(buf.Take(n))
            Do
                Dim len As Integer = ecu.FrameLength(rx)
                If len < 0 Then
                    rx.Clear()
                    skipping = True
                End If
                If len <= 0 OrElse rx.Count < len Then Exit Do
                Dim f As Byte() = rx.Take(len).ToArray()
                rx.RemoveRange(0, len)
                If Not ecu.IsValid(f) Then
                    rx.Clear()
                    skipping = True
                    Exit Do
                End If
                Dim reply As Byte() = Nothing
                Try
                    reply = ecu.Reply(f)
                Catch ex As IndexOutOfRangeException
                    ' A frame too short for its command gets no reply.
                End Try
                If reply IsNot Nothing Then
                    Threading.Thread.Sleep(REPLY_DELAY_MS)
                    write(master, reply, New IntPtr(reply.Length))
                End If
            Loop
        End While
    End Sub
End Module
