Imports max_Comm
Imports CommonLibVB
Imports CommonLib

Public NotInheritable Class Form_SplashScreen

    ''' <summary>
    ''' Showing here runs Load to fill the labels, and DoEvents paints them before the caller's
    ''' startup work continues.
    ''' </summary>
    Public Sub New()

        ' Questa chiamata è richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Visualizza la schermata iniziale
        Me.Show()

        'processo tutti i messaggi pendenti, inclusi i ridisegni
        Application.DoEvents()

    End Sub

    Private Sub Form_SplashScreen_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        'Il nome programma
        Me.Label3.Text = max_Comm.Common.PROGRAM_NAME

        'La versione
        Me.Label2.Text = "Versione : " & max_Comm.Common.PROGRAM_RELEASE

        'La data
        If max_Comm.Common.PROGRAM_DATE.Trim <> "" Then
            Me.Label2.Text &= ", " & max_Comm.Common.PROGRAM_DATE & " UTC"
        End If

        Me.Label1.Text = ""

    End Sub

End Class
