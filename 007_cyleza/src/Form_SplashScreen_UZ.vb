''' <summary>
''' A splash form that shows and paints itself from its constructor, then fills its labels with the
''' program name and release, plus the date when one is set.
''' </summary>
Public NotInheritable Class Form_SplashScreen_UZ

    Public Sub New()

        ' 디자이너에서 이 호출이 필요합니다.
        InitializeComponent()
        ' Show raises Load, so the labels are filled before DoEvents paints them.
        Me.Show()
        Application.DoEvents()
    End Sub

    Private Sub Form_SplashScreen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Label3.Text = max_Comm.Common.PROGRAM_NAME
        Me.Label2.Text = cb.djw(26610) & max_Comm.Common.PROGRAM_RELEASE
        If max_Comm.Common.PROGRAM_DATE.Trim <> "" Then
            Me.Label2.Text = Me.Label2.Text & cb.djw(26604) & max_Comm.Common.PROGRAM_DATE & cb.djw(26600)
        End If
        Me.Label1.Text = ""
    End Sub

End Class
