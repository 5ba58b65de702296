' Shows the fault status reported by an engine control unit and lets the user request a fault
' reset. RefreshDiag takes an EcuFaults snapshot and sets each status label's text and colour. The
' reset button is enabled only when the snapshot contains at least one fault, and pressing it
' raises ResetPressed for whatever code subscribes. A user close only hides the form so the same
' instance can be shown again. CloseExt must be called to really close it.
Imports max_Comm.x01.decode_Frames
Imports ZedGraph
Imports SourceGrid
Imports max_Ex
Imports System.Drawing
Imports System.Windows.Forms
Imports CommonLib
Imports CommonLib.ManagerCsv
Imports CommonLibVB
Imports CommonLibVB.ManagerFiles

Namespace CALRIMEX
Public Class Form_Diag    
    ' Status texts: not available, no, fault, ok, yes.
    Private Const Tag200 As String = "N/A"
    Private Const Tag201 As String = "No"
    Private Const Tag202 As String = "Fault"
    Private Const Tag203 As String = "OK"
    Private Const Tag204 As String = "Yes"
    ''' <summary>
    ''' Raised only by the reset button. The reset itself is done by subscribers, and this form only
    ''' reflects the result on its next RefreshDiag.
    ''' </summary>
    Event ResetPressed()
    ''' <summary>
    ''' While this is False, user closes become hides. Only CloseExt sets it, and nothing clears it
    ''' afterwards.
    ''' </summary>
    Dim bCancelClosing As Boolean = False
    Sub New()
        InitializeComponent()        
    End Sub

    ''' <summary>
    ''' Cancelling the close and hiding keeps this instance and its last fault display for reuse.
    ''' Every user close ends here until CloseExt sets the flag.
    ''' </summary>
    Private Sub Form_Closing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Only user-initiated closes are intercepted. Closes for other reasons, such as
        ' application exit, go through even while the flag is False.
        If Not bCancelClosing AndAlso e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

  
    ''' <summary>
    ''' Setting the flag before Close lets Form_Closing pass this close through, so the form closes
    ''' instead of hiding.
    ''' </summary>
    Public Sub CloseExt()        
        bCancelClosing = True
        Me.Close()
    End Sub



    ''' <summary>
    ''' Each item has three states: unavailable shows N/A on grey, available without fault shows
    ''' green, and available with fault shows orange and allows reset. For example, a relay that is
    ''' available and faulted shows "Fault" on orange. If every item is unavailable, the reset
    ''' button stays disabled.
    ''' </summary>
    Sub RefreshDiag(ecu_faults As EcuFaults)
        ' Starts False and is only ever set to True, so a single faulted item is enough to enable
        ' reset.
        Dim bEnableReset As Boolean = False

        If Not ecu_faults.IsAvailableSolenoidValvesRelay Then
            lbSolenoidValvesRelay.Text = Tag200
            lbSolenoidValvesRelay.BackColor = Color.LightGray
        Else
            If Not ecu_faults.SolenoidValvesRelay Then
                lbSolenoidValvesRelay.Text = Tag203
                lbSolenoidValvesRelay.BackColor = Color.GreenYellow
            Else
                lbSolenoidValvesRelay.Text = Tag202
                lbSolenoidValvesRelay.BackColor = Color.DarkOrange
                bEnableReset = True
            End If
        End If

     
        If Not ecu_faults.IsAvailableTpsSensor Then
            lbCoolantTempSensor.Text = Tag200
            lbCoolantTempSensor.BackColor = Color.LightGray
        Else
            If Not ecu_faults.TpsSensor Then
                lbCoolantTempSensor.Text = Tag203
                lbCoolantTempSensor.BackColor = Color.GreenYellow
            Else
                lbCoolantTempSensor.Text = Tag202
                lbCoolantTempSensor.BackColor = Color.DarkOrange
                bEnableReset = True
            End If
        End If

        If Not ecu_faults.IsAvailableWaterTempSensor Then
            lbWaterTempSensor.Text = Tag200
            lbWaterTempSensor.BackColor = Color.LightGray
        Else
            If Not ecu_faults.WaterTempSensor Then
                lbWaterTempSensor.Text = Tag203
                lbWaterTempSensor.BackColor = Color.GreenYellow
            Else
                lbWaterTempSensor.Text = Tag202
                lbWaterTempSensor.BackColor = Color.DarkOrange
                bEnableReset = True
            End If
        End If

        If Not ecu_faults.IsAvailableLambdaProbe Then
            lbLambdaProbe.Text = Tag200
            lbLambdaProbe.BackColor = Color.LightGray
        Else
            If Not ecu_faults.LambdaProbe Then
                lbLambdaProbe.Text = Tag203
                lbLambdaProbe.BackColor = Color.GreenYellow
            Else
                lbLambdaProbe.Text = Tag202
                lbLambdaProbe.BackColor = Color.DarkOrange
                bEnableReset = True
            End If
        End If

        ' The rich and lean items report No/Yes instead of OK/Fault, with the same colours and the
        ' same effect on reset.
        If Not ecu_faults.IsAvailableSystemTooRich Then
            Label4.Text = Tag200
            Label4.BackColor = Color.LightGray
        Else
            If Not ecu_faults.SystemTooRich Then
                Label4.Text = Tag201
                Label4.BackColor = Color.GreenYellow
            Else
                Label4.Text = Tag204
                Label4.BackColor = Color.DarkOrange
                bEnableReset = True
            End If
        End If

        If Not ecu_faults.IsAvailableSystemTooLean Then
            Label5.Text = Tag200
            Label5.BackColor = Color.LightGray
        Else            
            If Not ecu_faults.SystemTooLean Then
                Label5.Text = Tag201
                Label5.BackColor = Color.GreenYellow
            Else
                Label5.Text = Tag204
                Label5.BackColor = Color.DarkOrange
                bEnableReset = True
            End If
        End If


        ' Applied once, after every item has been evaluated, and recomputed on each call, so a
        ' snapshot without faults disables the button again.
        btReset.Enabled = bEnableReset        
    End Sub

    Private Sub btReset_Click(sender As Object, e As EventArgs) Handles btReset.Click
        RaiseEvent ResetPressed()
    End Sub
       
    Private Sub Form_Load(sender As Object, e As EventArgs) Handles Me.Load        

    End Sub
End Class
End Namespace
