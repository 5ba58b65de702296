Public Class Form_Preview
    ''' <summary>
    ''' Generador de informes.
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents m_PrintDoc As Printing.PrintDocument
    ''' <summary>
    ''' Creación.
    ''' </summary>
    ''' <param name="doc">Documento para imprimir.</param>
    ''' <remarks></remarks>
    Public Sub New(ByRef doc As Printing.PrintDocument)

        Me.m_PrintDoc = New Printing.PrintDocument()
        ' Add any initialization after the InitializeComponent() call.
        ' Required for Windows Form Designer support
        InitializeComponent()

        ' Whatever document the caller passed is replaced by this form's own one, so the caller
        ' must attach its PrintPage handlers to the returned document.
        doc = Me.m_PrintDoc

    End Sub
    ''' <summary>
    ''' Carga de la ventana.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Form_Preview_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.Text = "Vista previa"

        ' The preview is built from this document, so its handlers must be attached before the
        ' form is shown.
        PrintPreviewControl1.Document = Me.m_PrintDoc

    End Sub
    ''' <summary>
    ''' Botón de zoom+.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnZoomIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAmpliar.Click
        ' 1.25 is the reciprocal of 0.8, so 1.0 goes to 1.25 and back to 1.0.
        PrintPreviewControl1.Zoom = PrintPreviewControl1.Zoom * 1.25
    End Sub
    ''' <summary>
    ''' Botón de zoom-.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnZoomOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReducir.Click
        PrintPreviewControl1.Zoom = PrintPreviewControl1.Zoom * 0.8
    End Sub
    ''' <summary>
    ''' Botón de imprimir.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImprimir.Click

        PrintDialog1.Document = Me.m_PrintDoc

        ' The document prints only on OK, with the printer chosen in the dialog written into its
        ' settings.
        If PrintDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Me.m_PrintDoc.Print()
        End If

    End Sub

End Class
