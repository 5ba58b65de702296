Imports max_Comm.Common

Partial Public NotInheritable Class Form_SplashScreen_RE
    Public Sub New()
        MyBase.New()
        InitializeComponent()


        ' Visualizza la form e forza il refresh
        Me.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Runs during the Show call in the constructor, so the labels are filled before the first
    ''' paint.
    ''' </summary>
    Private Sub Form_SplashScreen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblTitle.Text = PROGRAM_NAME
        lblVersion.Text = cb.djw(22471) & PROGRAM_RELEASE
        ' The date is appended only when it is not blank after trimming.
        If PROGRAM_DATE.Trim() <> "" Then lblVersion.Text += "     " & PROGRAM_DATE & " "

        Me.lblWarning.Text = ""
    End Sub
End Class
