' A Button that, after a click, waits ResetDelay milliseconds on a Windows Forms timer and then
' raises ResetDelayElapsed. ResetValue and NormalValue are only stored here; this class never
' reads them, and they reach handlers through the sender argument.
Imports System.ComponentModel

Public Class CustomResetButton
    Inherits Button

#Region "PROPRIETA"
    ' Init default
    Dim _rst_value As Integer = 0, _normal_value As Integer = 1, _rst_delay As Integer = 1000

    <DefaultValue(GetType(Color), "Window"),
         Category("Appearance"),
         Description("Valore inviato quando premo reset.")>
    Property ResetValue As Integer
        Get
            Return _rst_value
        End Get
        Set(value As Integer)
            _rst_value = value
        End Set
    End Property

    <DefaultValue(GetType(Color), "Window"),
         Category("Appearance"),
         Description("Valore inviato dopo che è trascorso il delay.")>
    Property NormalValue As Integer
        Get
            Return _normal_value
        End Get
        Set(value As Integer)
            _normal_value = value
        End Set
    End Property

    <DefaultValue(GetType(Color), "Window"),
         Category("Appearance"),
         Description("Tempo (ms) prima dell'invio del valore di default.")>
    Property ResetDelay As Integer
        Get
            Return _rst_delay
        End Get
        Set(value As Integer)
            _rst_delay = value
        End Set
    End Property

#End Region

#Region "COSTRUTTORE"
    Sub New()
        MakeEverythingAsIPollReindeer()
    End Sub

    Private Sub MakeEverythingAsIPollReindeer()
        SuspendLayout()
        ResumeLayout(False)
    End Sub

#End Region

    Protected Overrides Sub OnClick(e As EventArgs)
        'When click start timer
        MyBase.OnClick(e)
        ' Timer.Interval rejects values below 1, so a ResetDelay of 0 or less makes this line
        ' throw before the timer starts.
        tmr_delay.Interval = ResetDelay
        tmr_delay.Start()
    End Sub

    WithEvents tmr_delay As New Timer

    ''' <summary>
    ''' The tick fires on the UI thread. Stopping the timer after the first tick makes each
    ''' countdown raise the event only once.
    ''' </summary>
    Private Sub OnDelayEnds(sender As Object, e As EventArgs) Handles tmr_delay.Tick
        RaiseEvent ResetDelayElapsed(Me)
        tmr_delay.Stop()
    End Sub

    ''' <summary>
    ''' The delegate passes the sender typed as CustomResetButton, so handlers can read ResetValue
    ''' and NormalValue without a cast.
    ''' </summary>
    Delegate Sub ResetDelayElapsedEventHandler(sender As CustomResetButton)
    Event ResetDelayElapsed As ResetDelayElapsedEventHandler

End Class
