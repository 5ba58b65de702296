' Stand-in for the ECU device, so that the program's code can run: the libc calls it needs for its
' pseudo-terminal and the link to it.
Imports System.Runtime.InteropServices

Friend Module Native
    <StructLayout(LayoutKind.Sequential)>
    Friend Structure PollFd
        Public fd As Integer
        Public events As Short
        Public revents As Short
    End Structure

    Friend Const O_RDWR_NOCTTY As Integer = &H102
    Friend Const POLLIN As Short = 1

    Friend Declare Function posix_openpt Lib "libc" (flags As Integer) As Integer
    Friend Declare Function grantpt Lib "libc" (fd As Integer) As Integer
    Friend Declare Function unlockpt Lib "libc" (fd As Integer) As Integer
    Friend Declare Function ptsname Lib "libc" (fd As Integer) As IntPtr
    Friend Declare Function open Lib "libc" (path As String, flags As Integer) As Integer
    ''' <summary>
    ''' termios is a buffer larger than struct termios (60 bytes on Linux).
    ''' </summary>
    Friend Declare Function tcgetattr Lib "libc" (fd As Integer, termios As Byte()) As Integer
    Friend Declare Sub cfmakeraw Lib "libc" (termios As Byte())
    Friend Declare Function tcsetattr Lib "libc" (fd As Integer, action As Integer, termios As Byte()) As Integer
    Friend Declare Function read Lib "libc" (fd As Integer, buf As Byte(), n As IntPtr) As IntPtr
    Friend Declare Function write Lib "libc" (fd As Integer, buf As Byte(), n As IntPtr) As IntPtr
    Friend Declare Function poll Lib "libc" (fds As PollFd(), n As UInteger, timeout As Integer) As Integer
    Friend Declare Function symlink Lib "libc" (target As String, link As String) As Integer
    Friend Declare Function unlink Lib "libc" (path As String) As Integer
    Friend Declare Function getppid Lib "libc" () As Integer
End Module
