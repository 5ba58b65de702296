Imports System.Runtime.InteropServices

''' <summary>
''' A pseudo-terminal pair: the test plays the device on the master side, and a SerialPortEx opens
''' SlaveName as its port.
''' </summary>
Public Class Pty
    Implements IDisposable

    <StructLayout(LayoutKind.Sequential)>
    Private Structure PollFd
        Public fd As Integer
        Public events As Short
        Public revents As Short
    End Structure

    Private Declare Function posix_openpt Lib "libc" (flags As Integer) As Integer
    Private Declare Function grantpt Lib "libc" (fd As Integer) As Integer
    Private Declare Function unlockpt Lib "libc" (fd As Integer) As Integer
    Private Declare Function ptsname Lib "libc" (fd As Integer) As IntPtr
    Private Declare Function read Lib "libc" (fd As Integer, buf As Byte(), n As IntPtr) As IntPtr
    Private Declare Function write Lib "libc" (fd As Integer, buf As Byte(), n As IntPtr) As IntPtr
    Private Declare Function close Lib "libc" (fd As Integer) As Integer
    Private Declare Function poll Lib "libc" (fds As PollFd(), n As UInteger, timeout As Integer) As Integer

    Private ReadOnly master As Integer = posix_openpt(&H102)   ' O_RDWR | O_NOCTTY

    Public ReadOnly SlaveName As String

    Public Sub New()
        grantpt(master)
        unlockpt(master)
        SlaveName = Marshal.PtrToStringAnsi(ptsname(master))
    End Sub

    ''' <summary>
    ''' The bytes that arrive within timeout_ms, Nothing if none. A call interrupted by a signal
    ''' (Mono's garbage collector sends them) is made again.
    ''' </summary>
    Public Function Read(timeout_ms As Integer) As Byte()
        Dim fds() As PollFd = {New PollFd With {.fd = master, .events = 1}}
        Dim r As Integer = poll(fds, 1, timeout_ms)
        While r < 0
            r = poll(fds, 1, timeout_ms)
        End While
        If r = 0 Then Return Nothing
        Dim b(4095) As Byte
        Dim n As Integer = read(master, b, New IntPtr(b.Length)).ToInt32()
        Return If(n > 0, b.Take(n).ToArray(), Nothing)
    End Function

    Public Sub Write(b As Byte())
        write(master, b, New IntPtr(b.Length))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        close(master)
    End Sub
End Class
