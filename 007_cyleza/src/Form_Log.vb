' Log window that appends text stamped with the seconds elapsed since the last Reset, moves the
' caret to the end and pumps messages so output shows during long work. Reset runs on Load and on
' the clear button. Text passed while the window is hidden is dropped. Chiudi must run first for a
' user close to really close the form, and it also saves the window area.
Imports max_Comm
Imports max_ex


''' <summary>
''' A user close only hides this window; Chiudi, application exit or shutdown really close it.
''' </summary>
Public Class Form_Log

    ''' <summary>
    ''' Start of the elapsed-time count used by AddText and AddLine; Reset restarts it.
    ''' </summary>
    Private p_Elapsed_Watcher As DateTime = DateTime.Now()
    Private p_When_On_Show_ResetElapsed As Boolean = False

    Public Sub New()
        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

    End Sub

    Public Sub Chiudi()
        Me.p_When_On_Show_ResetElapsed = True
        Common.max_User.Save_FormArea(Me)
        Me.Close()
    End Sub

    Private Sub Form_Log_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closes that are not user closes, and any close after Chiudi, are let through.
        If Not Me.p_When_On_Show_ResetElapsed AndAlso e.CloseReason = System.Windows.Forms.CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    Private Sub Form_Log_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Me.TopMost = True
        Me.Text = "LOG"
        ' The saved area is restored first and then corrected so the window stays fully on screen.
        Common.max_User.Load_FormArea(Me)
        CommonLibVB.Utils.CorrectFormLocationToEnsureFullVisibility(Me)
        Me.Reset()
    End Sub

    Public Sub Reset()
        Me.TextBox_LogText.Text = ""
        Me.p_Elapsed_Watcher = DateTime.Now()
    End Sub

    'ELAP TIME COUNTER
    Public Sub AddText(ByVal txt As String)
        If Me.Visible Then
            'Show elapsed traceback
            Dim NOW_ = DateTime.Now()
            With NOW_.Subtract(Me.p_Elapsed_Watcher)
                ' Example: 1500 ms elapsed gives "1.5"; AddText puts "1.5> " on its own line
                ' before the text.
                Dim SEC As String = String.Format("{0}", .TotalMilliseconds / 1000)
                Dim PREFIX = String.Format("{0}> ", SEC) & vbLf
                txt = PREFIX & txt & vbLf
                Me.TextBox_LogText.AppendText(txt)
                Me.Move_Caret_At_End()
            End With
            ' Lets the text box repaint while the caller keeps working.
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub

    'ELAP TIME COUNTER
    Public Sub AddLine(ByVal s As String)
        If Me.Visible Then
            'Show elapsed traceback
            Dim NOW_ = DateTime.Now()
            With NOW_.Subtract(Me.p_Elapsed_Watcher)
                Dim SEC As String = String.Format("{0}", .TotalMilliseconds / 1000)
                ' AddLine keeps the stamp on the same line, as "[1.5] ", a tab, then the text.
                Dim PREFIX = String.Format("[{0}] ", SEC)
                s = PREFIX & vbTab & s & vbLf
                Me.TextBox_LogText.AppendText(s)
                Me.Move_Caret_At_End()
            End With
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub

    Private Sub Move_Caret_At_End()
        With Me.TextBox_LogText
            .SelectionLength = 0
            .SelectionStart = (.TextLength - 1)
            .ScrollToCaret()
        End With
    End Sub

    Private Sub Button_ClearLog_Click(sender As System.Object, e As System.EventArgs) Handles Button_ClearLog.Click
        Me.Reset()
    End Sub

   
End Class
