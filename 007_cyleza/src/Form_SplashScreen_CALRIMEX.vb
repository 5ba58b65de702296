''' <summary>
''' Shows the splash screen from its constructor, then fills its labels on Load from the shared
''' program name, release and optional date.
''' </summary>
Public NotInheritable Class Form_SplashScreen_CALRIMEX

    Public Sub New()
        MyBase.New

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Show()
        ' Handles pending messages so the form paints before the constructor returns to the
        ' caller.
        Windows.Forms.Application.DoEvents()
    End Sub


    Private Sub Form_SplashScreen_CALRIMEX_Load( ByVal s As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        label_ProductName.Text = max_Comm.Common.PROGRAM_NAME
        label_ProductVersion.Text = cb.djw(28563) & max_Comm.Common.PROGRAM_RELEASE

        ' A blank or whitespace-only date adds nothing to the version text.
        If max_Comm.Common.PROGRAM_DATE.Trim <> "" Then
            label_ProductVersion.Text &= cb.djw(28557) & max_Comm.Common.PROGRAM_DATE & cb.djw(28553)
        End If

        label_BuildNumber.Text = ""
    End Sub

End Class
