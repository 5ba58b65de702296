' A CheckBox drawn as a toggle button that swaps its text, background colour and text colour
' between an "up" set and a "down" set. Each of the six property setters, and every change of
' Checked, calls UpdateLayout. UpdateLayout copies the set that matches the current Checked state
' onto the inherited Text, BackColor and ForeColor. Until they are assigned, the texts are empty
' and the colours are Color.Empty, which makes BackColor and ForeColor fall back to their ambient
' values.
Imports System.ComponentModel

Public Class CustomPushButton
    Inherits CheckBox

#Region "VARIABILI"

    ''' <summary>
    ''' _ts holds the up text and _tp the down text.
    ''' </summary>
    Dim _ts As String = "", _tp As String = ""

    <DefaultValue(GetType(Color), "Window"),
         Category("Appearance"),
         Description("Testo che prende quando lo rilascio.")>
    Property TextUP As String
        Get
            Return _ts
        End Get
        Set(value As String)
            _ts = value
            UpdateLayout()
        End Set
    End Property

    <DefaultValue(GetType(Color), "Window"),
         Category("Appearance"),
         Description("Testo che prende quando lo premo.")>
    Property TextDOWN As String
        Get
            Return _tp
        End Get
        Set(value As String)
            _tp = value
            UpdateLayout()
        End Set
    End Property

    ''' <summary>
    ''' _bcsu is the up background and _bcsd the down background.
    ''' </summary>
    Dim _bcsu, _bcsd As Color

    <DefaultValue(GetType(Color), "Window"),
         Category("Appearance"),
         Description("Colore che prende lo sfondo quando non è premuto.")>
    Property BackColorUP As Color
        Get
            Return _bcsu
        End Get
        Set(value As Color)
            _bcsu = value
            UpdateLayout()
        End Set
    End Property

    ''' <summary>
    ''' _fcsu is the up text colour and _fcpu the down text colour.
    ''' </summary>
    Dim _fcsu, _fcpu As Color

    <DefaultValue(GetType(Color), "Window"),
         Category("Appearance"),
         Description("Colore che prende il testo quando non è premuto.")>
    Property ForeColorUP As Color
        Get
            Return _fcsu
        End Get
        Set(value As Color)
            _fcsu = value
            UpdateLayout()
        End Set
    End Property

    <DefaultValue(GetType(Color), "Window"),
         Category("Appearance"),
         Description("Colore che prende lo sfondo quando lo premo.")>
    Property BackColorDOWN As Color
        Get
            Return _bcsd

        End Get
        Set(value As Color)
            _bcsd = value
            UpdateLayout()
        End Set
    End Property

    <DefaultValue(GetType(Color), "Window"),
         Category("Appearance"),
         Description("Colore che prende il testo quando lo premo.")>
    Property ForeColorDOWN As Color
        Get
            Return _fcpu
        End Get
        Set(value As Color)
            _fcpu = value
            UpdateLayout()
        End Set
    End Property
#End Region

#Region "COSTRUTTORE"

    Sub New()
        MakeEverythingAsIBroteNey()
    End Sub

#End Region

    Private Sub MakeEverythingAsIBroteNey()
        SuspendLayout()
        ' Appearance.Button renders the check box as a button that stays pressed while Checked.
        ' With AutoSize off, the size stays fixed when the text switches between up and down.
        Me.Appearance = Appearance.Button
        AutoSize = False
        ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Setters call this as well, so assigning a down value while unchecked only stores it. It
    ''' appears on the next toggle to Checked.
    ''' </summary>
    Private Sub UpdateLayout()
        If Checked Then
            Text = TextDOWN
            BackColor = BackColorDOWN
            ForeColor = ForeColorDOWN
        Else
            Text = TextUP
            BackColor = BackColorUP
            ForeColor = ForeColorUP
        End If
    End Sub

    Protected Overrides Sub OnPaint(pevent As PaintEventArgs)
        MyBase.OnPaint(pevent)
    End Sub

    ''' <summary>
    ''' The base call comes first, so CheckedChanged handlers run while the old text and colours are
    ''' still shown.
    ''' </summary>
    Protected Overrides Sub OnCheckedChanged(e As EventArgs)
        MyBase.OnCheckedChanged(e)

        UpdateLayout()
    End Sub

    ''' <summary>
    ''' Goes through a string and floors the result: 3.7 gives 3 and -2.5 gives -3. ToString and
    ''' Decimal.Parse both use the current culture. Values outside the Int32 range make ToInt32
    ''' throw OverflowException.
    ''' </summary>
    Shared Function DoubleToInt(value As Double) As Integer
        Return Decimal.ToInt32(Decimal.Floor(Decimal.Parse(value.ToString())))
    End Function
End Class
