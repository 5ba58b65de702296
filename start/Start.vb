Imports FlasherLib

''' <summary>
''' Stands in for the product programs that are not in the repo. The first argument picks the
''' window; the window reads the remaining arguments from the process's command line itself.
''' </summary>
Module Start
    Private Const WINDOW_VARIABLE As String = "START_WINDOW"
    Private Const USAGE As String = "usage: start flasher|flasher-ps|flasher-re [the window's own options]"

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
            Case Else
                Console.Error.WriteLine(USAGE)
                Return 1
        End Select
        Return 0
    End Function
End Module
