Imports max_Comm

Public NotInheritable Class Form_SplashScreen_LF
    ''' <summary>
    ''' Launcher 에서 실행하는 splash 화면, Launcher 에서 화면 생성후 종료작업이 끝나면 본 화면을 클로즈 처린한다.
    ''' </summary>
    Public Sub New()
        Me.InitializeComponent()
        ' Show raises Load here, so the labels are filled before the constructor returns.
        Me.Show()
        ' Lets the splash paint before the launcher's startup work blocks this thread.
        Application.DoEvents()
    End Sub
    Private Sub FormSplash_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Label_Copyright.Text = max_Comm.Common.PROGRAM_NAME

        Label_Version.Text = "Ver " & max_Comm.Common.PROGRAM_RELEASE
        If (max_Comm.Common.PROGRAM_DATE.Trim = "") Then
        Else
            Label_Version.Text &= ", Last Compile " & max_Comm.Common.PROGRAM_DATE & ")"
        End If

        Label_ProductName.Text = ""
    End Sub
End Class
