<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_VarList
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Pulire le risorse in uso.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Metodo necessario per il supporto della finestra di progettazione. Non modificare
    ''' il contenuto di questo metodo con l'editor del codice
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_VarList))
        Me.ListViewVariabili = New System.Windows.Forms.ListView()
        Me.ColumnHeaderNome = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeaderOffset = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeaderTipo = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeaderRe = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeaderMinMax = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeaderAzioni = New System.Windows.Forms.ColumnHeader()
        Me.SuspendLayout()
        '
        'ListViewVariabili
        '
        Me.ListViewVariabili.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeaderNome, Me.ColumnHeaderOffset, Me.ColumnHeaderTipo, Me.ColumnHeaderRe, Me.ColumnHeaderMinMax, Me.ColumnHeaderAzioni})
        Me.ListViewVariabili.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListViewVariabili.GridLines = True
        Me.ListViewVariabili.Location = New System.Drawing.Point(0, 0)
        Me.ListViewVariabili.MultiSelect = False
        Me.ListViewVariabili.Name = "ListViewVariabili"
        Me.ListViewVariabili.Size = New System.Drawing.Size(535, 446)
        Me.ListViewVariabili.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.ListViewVariabili.TabIndex = 1
        Me.ListViewVariabili.UseCompatibleStateImageBehavior = False
        Me.ListViewVariabili.View = System.Windows.Forms.View.Details
        '
        'ColumnHeaderNome
        '
        Me.ColumnHeaderNome.Text = "Variabili"
        Me.ColumnHeaderNome.Width = 130
        '
        'ColumnHeaderOffset
        '
        Me.ColumnHeaderOffset.Text = "Offset"
        Me.ColumnHeaderOffset.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeaderOffset.Width = 50
        '
        'ColumnHeaderTipo
        '
        Me.ColumnHeaderTipo.Text = "Tipo"
        Me.ColumnHeaderTipo.Width = 96
        '
        'ColumnHeaderRe
        '
        Me.ColumnHeaderRe.Text = "R/E"
        Me.ColumnHeaderRe.Width = 55
        '
        'ColumnHeaderMinMax
        '
        Me.ColumnHeaderMinMax.Text = "Max/Min"
        Me.ColumnHeaderMinMax.Width = 100
        '
        'ColumnHeaderAzioni
        '
        Me.ColumnHeaderAzioni.Text = "Azioni"
        Me.ColumnHeaderAzioni.Width = 100
        '
        'Form_VarList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(535, 446)
        Me.Controls.Add(Me.ListViewVariabili)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form_VarList"
        Me.Text = "Form_VarList"
        Me.ResumeLayout(False)

    End Sub

#End Region

#Region " Control "

    Friend WithEvents ListViewVariabili As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeaderNome As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderTipo As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderRe As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderMinMax As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderAzioni As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderOffset As System.Windows.Forms.ColumnHeader

#End Region

End Class
