Imports max_Comm.Common

Public NotInheritable Class Form_SplashScreen_Welratix
    ''' <summary>
    ''' Creación.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' Add any initialization after the InitializeComponent() call.
        ' Required for Windows Form Designer support
        InitializeComponent()
        ' Showing and pumping messages here paints the splash before start-up work blocks the UI
        ' thread, so Load runs before New returns.
        Me.Show()
        Application.DoEvents()

    End Sub
    ''' <summary>
    ''' La ventana ha cargado.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FormSplash_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Label3.Text = PROGRAM_NAME
        Label2.Text = "Release " & PROGRAM_RELEASE
        ' With a blank date the text stays as "Release" plus the release only.
        If PROGRAM_DATE.Trim = "" Then
            'No hago nada
        Else
            'Agrego la fecha de generación
            Label2.Text &= ", generado " & PROGRAM_DATE & "."
        End If

        Label1.Text = ""

    End Sub

End Class
