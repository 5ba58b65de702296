' Runs the stepper calibration window: a BackgroundWorker polls the ECU through Common.myLC01 in a
' loop and hands each reading to the UI thread as a VarReport. ProgressChanged routes each report
' to meters, labels, the plot form or the flag, fault, mode and region objects. A timer reads
' those objects on the UI thread and drives the StepperTest state machine through waiting for gas
' mode, warm-up, two timed tests and a result display. UI actions never write to the ECU
' themselves; they raise flags in ParWrite, and the worker consumes those flags at the start of
' its next pass. Closing happens in two phases through FormCloseStatus, so the window only closes
' after the worker loop has ended and the child forms are disposed.
Namespace CALRIMEX
Partial Public Class Form_Calibra

    ''' <summary>
    ''' Selects how ProgressChanged reads a VarReport: which of its fields (control, name, byte or
    ''' OpResult) carries the data and where that data goes.
    ''' </summary>
    Public Enum WorkerProgressType
        None = 0                    'Lettura uscita del worker
        MeterValue = 1              'Valore dell'ago del controllo MaxMeters
        LabelText = 2               'Valore di un controllo Label
        EcuFlags = 3                'Lettura dei Flags in centralina
        EcuFaultFreez = 4           'Lettura degli allarmi memorizzati (istantanei da Freez)
        EcuFaultType = 5            'Lettura degli allarmi
        PlotValue = 6               'Lettura del valore corrente delle variabili da aggiungere al grafico
        ModMot = 7                  'Modalita' motore
        Regione = 8                 'Regione operativa
        ''' <summary>
        ''' Carries the Boolean returned by WriteRestoreCalib in OpResult; on receipt the UI also
        ''' undoes what RestoreCalib disabled and showed.
        ''' </summary>
        RestoreCalibResult = 9
        ''' <summary>
        ''' Carries the Boolean returned by WriteResetAdapt in OpResult, and is used only to show a
        ''' success or error message.
        ''' </summary>
        ResetAdaptResult = 10
    End Enum

    ''' <summary>
    ''' One-shot write requests. UI handlers set a flag to True, and the worker loop performs the
    ''' write on its next pass and then sets the flag back to False, so repeated clicks before that
    ''' pass collapse into a single write.
    ''' </summary>
    Public Class ParToWrite
        Public ResetDiag As Boolean = False
        Public ResetAdapt As Boolean = False
        Public ResetCalib As Boolean = False
    End Class

    ''' <summary>
    ''' When True, the stepper reading is replaced by 60 and GasRun and ClosedLoop are forced True,
    ''' so the test sequence can advance without a running engine; Load also shows a notice.
    ''' </summary>
    Dim Test_run As Boolean = False

    Dim ParWrite As ParToWrite = New ParToWrite()

    Private Form_Plot_CalibraStepper As Form_Plot

    Private WithEvents Form_Diag_CalibraStepper As Form_Diag

    Private RestoreSweepCalibration As Boolean = False

    ''' <summary>
    ''' Close handshake: 0 means running, 1 means a close was requested and the worker loop should
    ''' stop, and 2 means the worker has finished and FormClosing may let the form close.
    ''' </summary>
    Dim FormCloseStatus As Integer = 0

    ''' <summary>
    ''' Makes the first timer tick maximize the window once.
    ''' </summary>
    Dim TimeToShow As Boolean = True

    Dim fwInfo As FirmwareInfo

    Private StepperTestRun As StepperTest

    ''' <summary>
    ''' Replaced on every EcuFlags report; the timer reads GasRun and ClosedLoop from it to drive
    ''' the test states.
    ''' </summary>
    Private MyFlagsInfo As New EcuFlags

    ''' <summary>
    ''' Shared by both fault report types, so the timer passes RefreshDiag whichever of the two was
    ''' processed last.
    ''' </summary>
    Private MyFzFaultInfo As New EcuFaults

    Private CurrRegione As Regione = New Regione

    Private CurrModMot As ModMot = New ModMot

    Private NormalColor As Color = Color.Transparent

    Private WarningColor As Color = Color.DarkOrange

    ''' <summary>
    ''' Resizing is True during a user drag, so SizeChanged skips relayout until ResizeEnd.
    ''' LastFormSize starts at 0x0, so the first real size always triggers ResizeControls.
    ''' </summary>
    Private Resizing As Boolean = False
    Private LastFormSize As Size = New Size(0, 0)

    ''' <summary>
    ''' Only stores the inputs and creates the helper objects and the plot and diagnostic child
    ''' forms; polling starts in Load, which is also where the restore flag is acted on. The child
    ''' forms created here are disposed in RunWorkerCompleted.
    ''' </summary>
    Sub New(ByVal title As String, ByVal fw_info As FirmwareInfo, ByVal restore_deafult_calibration As Boolean)

        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

        Me.Title_Label.Text = title
        Me.fwInfo = fw_info

        Me.StepperTestRun = New StepperTest(fw_info)


        Me.Form_Plot_CalibraStepper = New Form_Plot(fw_info)

        Me.Form_Diag_CalibraStepper = New Form_Diag()

        RestoreSweepCalibration = restore_deafult_calibration

    End Sub


    ' Scrive in centralina i parametri di reset dell'adattamento
    Private Function WriteResetAdapt() As Boolean
        ' Writes five adaptation parameters in a fixed order. It stops at the first failed write
        ' and returns False, so any earlier writes stay applied. ParAngMin gets the value held in
        ' the firmware info, and the others get 0.
        If Common.myLC01.App_Write_Par(Me.fwInfo.Params.ParAdpDef, CByte(0)) = False Then
            Return False
        End If
        If Common.myLC01.App_Write_Par(Me.fwInfo.Params.ParAdpOl, CByte(0)) = False Then
            Return False
        End If
        If Common.myLC01.App_Write_Par(Me.fwInfo.Params.ParAdpOlL, CByte(0)) = False Then
            Return False
        End If
        If Common.myLC01.App_Write_Par(Me.fwInfo.Params.ParAngMin, Me.fwInfo.Params.ParAngMinValue) = False Then
            Return False
        End If
        If Common.myLC01.App_Write_Par(Me.fwInfo.Params.ParDeltaMin, CByte(0)) = False Then
            Return False
        End If
        Return True
    End Function

    ' Scrive in centralina la calibrazione memorizzata
    Private Function WriteRestoreCalib() As Boolean
        ' Writes Calib byte i to ECU parameter index i, so a 3-byte array writes parameters 0, 1
        ' and 2. A Nothing or empty array writes nothing and still reports success. The method
        ' stops at the first failed write.
        Dim calib As Byte() = Me.fwInfo.Params.Calib

        If calib Is Nothing Then
            Return True
        End If

        If calib.Length = 0 Then
            Return True
        End If

        For i As Integer = 0 To calib.Length - 1
            If Common.myLC01.App_Write_Par(i, calib(i)) = False Then
                Return False
            End If
        Next

        Return True
    End Function


    ''' <summary>
    ''' Runs on the worker thread for the form's whole life. It connects, reads the pulse setting
    ''' once, then repeats the same fixed sequence of reads until FormCloseStatus leaves 0. Any read
    ''' that fails the comm_err check ends the worker with ErrorCode.ReadVar, and RunWorkerCompleted
    ''' then closes the form without a message.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork

        Dim value As Long = 0

        ' A failed connection ends the worker at once with ErrorCode.Connect, which
        ' RunWorkerCompleted shows in a message box before closing.
        If Common.myLC01.Connect("") = False Then
            e.Result = ErrorCode.Connect
            Return
        End If

        If Common.myLC01.App_Read_Par(CByte(Me.fwInfo.Params.ParNimp)) = False Then
            e.Result = ErrorCode.ReadParNimp
            Return
        End If

        value = CLng(Common.myLC01.Get_Var(CommonLib.MyBuffer.VarType.U8))
        ' Takes bits 1 to 3 of the byte and adds 1, so nimp ranges from 1 to 8; for example, a
        ' byte of 6 gives (6 And 14) >> 1 = 3, so nimp is 4.
        Dim nimp As Integer = CInt(((value And 14) >> 1) + 1)

        Dim comm_err As CommError = New CommError(5)

        ' The loop condition is checked only once per full pass, so a close request waits for the
        ' current pass, including any pending writes, to finish.
        While Me.FormCloseStatus = 0

            ' Pending writes run before the reads in each pass. The diagnostic erase result is not
            ' reported, while the adaptation and calibration results go to the UI as OpResult
            ' reports.
            If ParWrite.ResetDiag = True Then
                Common.myLC01.App_Write_Par(Me.fwInfo.Params.ParDeleteErr, CByte(1))
                ParWrite.ResetDiag = False
            End If

            If ParWrite.ResetAdapt = True Then
                BackgroundWorker1.ReportProgress(0, New VarReport(WorkerProgressType.ResetAdaptResult, WriteResetAdapt()))
                ParWrite.ResetAdapt = False
            End If

            If ParWrite.ResetCalib = True Then
                BackgroundWorker1.ReportProgress(0, New VarReport(WorkerProgressType.RestoreCalibResult, WriteRestoreCalib()))
                ParWrite.ResetCalib = False
            End If

            ' Giri motore
            If comm_err.Check(Common.myLC01.App_Read_Var(CByte(Me.fwInfo.Params.VarRpm), CByte(2))) Then
                value = CLng(Common.myLC01.Get_Var(CommonLib.MyBuffer.VarType.U16))
                ' The raw value is inversely related to speed: a raw value of 1000 with nimp 2
                ' gives 1000 * 2 * 0.000032 = 0.064, and 120 / 0.064 = 1875. A raw value of 0 is
                ' mapped to 0 to avoid dividing by zero.
                Dim rpm As Integer = If(value = 0, 0, CInt(120 / (value * nimp * 0.000032)))
                ' Most readings are reported twice: once to update a control and once by variable
                ' name for the plot form.
                BackgroundWorker1.ReportProgress(0, New VarReport(Me.MaxMetersRPM, CSng(rpm), WorkerProgressType.MeterValue))
                BackgroundWorker1.ReportProgress(0, New VarReport(Me.fwInfo.NameVarRpm, CSng(rpm), WorkerProgressType.PlotValue))
            Else
                e.Result = ErrorCode.ReadVar
                Return
            End If

            ' Sonda lambda
            If comm_err.Check(Common.myLC01.App_Read_Var(CByte(Me.fwInfo.Params.VarLambda), CByte(2))) Then
                value = CLng(Common.myLC01.Get_Var(CommonLib.MyBuffer.VarType.U16))
                ' Scales the 16-bit reading linearly by 5/1024; for example, a raw value of 512
                ' gives 2.5. The throttle reading below uses the same scale.
                Dim lambda As Single = CSng(5L * value / 1024)
                BackgroundWorker1.ReportProgress(0, New VarReport(Me.MaxMetersTH, lambda, WorkerProgressType.MeterValue))
                BackgroundWorker1.ReportProgress(0, New VarReport(Me.fwInfo.NameVarLambda, lambda, WorkerProgressType.PlotValue))
            Else
                e.Result = ErrorCode.ReadVar
                Return
            End If

            ' Posizione farfalla
            If comm_err.Check(Common.myLC01.App_Read_Var(CByte(Me.fwInfo.Params.VarTps), CByte(2))) Then
                value = CLng(Common.myLC01.Get_Var(CommonLib.MyBuffer.VarType.U16))
                Dim tps As Single = CSng(5L * value / 1024)
                BackgroundWorker1.ReportProgress(0, New VarReport(Me.MaxMetersTPS, tps, WorkerProgressType.MeterValue))
                BackgroundWorker1.ReportProgress(0, New VarReport(Me.fwInfo.NameVarTps, tps, WorkerProgressType.PlotValue))
            Else
                e.Result = ErrorCode.ReadVar
                Return
            End If

            ' Temperatura acqua
            If Me.fwInfo.Params.VarWaterTemp >= 0 Then
                If comm_err.Check(Common.myLC01.App_Read_Var(CByte(Me.fwInfo.Params.VarWaterTemp), CByte(1))) Then
                    value = CLng(Common.myLC01.Get_Var(CommonLib.MyBuffer.VarType.U8))
                    Dim water_t As Single = WaterTemperature.Calculate(value)
                    BackgroundWorker1.ReportProgress(0, New VarReport(Me.MaxMetersWaterT, water_t, WorkerProgressType.MeterValue))
                    BackgroundWorker1.ReportProgress(0, New VarReport(Me.fwInfo.NameVarWaterTemp, water_t, WorkerProgressType.PlotValue))
                Else
                    e.Result = ErrorCode.ReadVar
                    Return
                End If
            End If

            ' Posizione stepper
            If comm_err.Check(Common.myLC01.App_Read_Var(CByte(Me.fwInfo.Params.VarPosStepper), CByte(1))) Then
                value = CLng(Common.myLC01.Get_Var(CommonLib.MyBuffer.VarType.U8))
                ' When Test_run is on, the ECU value is read and then discarded in favour of a
                ' fixed 60, so the comm check still applies.
                If Test_run = True Then
                    value = 60
                End If
                ' The label receives CStr of this Single, and the timer parses that text back to
                ' an Integer as the stepper position.
                Dim pos_stepper As Single = value
                BackgroundWorker1.ReportProgress(0, New VarReport(Me.LabelPosStepper, pos_stepper, WorkerProgressType.LabelText))
                BackgroundWorker1.ReportProgress(0, New VarReport(Me.fwInfo.NameVarPosStepper, pos_stepper, WorkerProgressType.PlotValue))
            Else
                e.Result = ErrorCode.ReadVar
                Return
            End If

            ' Flags
            If comm_err.Check(Common.myLC01.App_Read_Var(CByte(Me.fwInfo.Params.VarFlags0), CByte(1))) Then
                value = CLng(Common.myLC01.Get_Var(CommonLib.MyBuffer.VarType.U8))
                Dim flags As Byte = CByte(value)
                ' The raw byte is sent as is; ProgressChanged turns it into an EcuFlags object on
                ' the UI thread.
                BackgroundWorker1.ReportProgress(0, New VarReport(flags, WorkerProgressType.EcuFlags))
            Else
                e.Result = ErrorCode.ReadVar
                Return
            End If

            ' Allarmi memorizzati
            If Me.fwInfo.Params.VarFaultFreez >= 0 Then
                If comm_err.Check(Common.myLC01.App_Read_Var(CByte(Me.fwInfo.Params.VarFaultFreez), CByte(1))) Then
                    value = CLng(Common.myLC01.Get_Var(CommonLib.MyBuffer.VarType.U8))
                    Dim fault_freez As Byte = CByte(value)
                    BackgroundWorker1.ReportProgress(0, New VarReport(fault_freez, WorkerProgressType.EcuFaultFreez))
                Else
                    e.Result = ErrorCode.ReadVar
                    Return
                End If
            End If

            ' Allarmi
            If Me.fwInfo.Params.VarFaultType >= 0 Then
                If comm_err.Check(Common.myLC01.App_Read_Var(CByte(Me.fwInfo.Params.VarFaultType), CByte(1))) Then
                    value = CLng(Common.myLC01.Get_Var(CommonLib.MyBuffer.VarType.U8))
                    Dim fault_type As Byte = CByte(value)
                    BackgroundWorker1.ReportProgress(0, New VarReport(fault_type, WorkerProgressType.EcuFaultType))
                Else
                    e.Result = ErrorCode.ReadVar
                    Return
                End If
            End If

            If comm_err.Check(Common.myLC01.App_Read_Var(CByte(Me.fwInfo.Params.VarDefault), CByte(1))) Then
                value = CLng(Common.myLC01.Get_Var(CommonLib.MyBuffer.VarType.U8))
                Dim default_value As Byte = CByte(value)
                BackgroundWorker1.ReportProgress(0, New VarReport(Me.LabelDefault, CSng(default_value), WorkerProgressType.LabelText))
            Else
                e.Result = ErrorCode.ReadVar
                Return
            End If

            ' Modalita' motore
            If comm_err.Check(Common.myLC01.App_Read_Var(CByte(Me.fwInfo.Params.VarModMot), CByte(1))) Then
                value = CLng(Common.myLC01.Get_Var(CommonLib.MyBuffer.VarType.U8))
                Dim mod_mot As Byte = CByte(value)
                BackgroundWorker1.ReportProgress(0, New VarReport(mod_mot, WorkerProgressType.ModMot))
            Else
                e.Result = ErrorCode.ReadVar
                Return
            End If

            ' Regione operativa
            If comm_err.Check(Common.myLC01.App_Read_Var(CByte(Me.fwInfo.Params.VarRegione), CByte(1))) Then
                value = CLng(Common.myLC01.Get_Var(CommonLib.MyBuffer.VarType.U8))
                Dim regione As Byte = CByte(value)
                BackgroundWorker1.ReportProgress(0, New VarReport(regione, WorkerProgressType.Regione))
            Else
                e.Result = ErrorCode.ReadVar
                Return
            End If

            If comm_err.Check(Common.myLC01.App_Read_Var(CByte(Me.fwInfo.Params.VarDeltaMin), CByte(1))) Then
                ' This value and the two adaptation values below are read as signed 8-bit values,
                ' so they can show negative numbers on the labels and the plot.
                value = CLng(Common.myLC01.Get_Var(CommonLib.MyBuffer.VarType.S8))
                BackgroundWorker1.ReportProgress(0, New VarReport(Me.LabelDeltaMin, CSng(value), WorkerProgressType.LabelText))
                BackgroundWorker1.ReportProgress(0, New VarReport(Me.fwInfo.NameVarDeltaMin, CSng(value), WorkerProgressType.PlotValue))
            Else
                e.Result = ErrorCode.ReadVar
                Return
            End If

            If comm_err.Check(Common.myLC01.App_Read_Var(CByte(Me.fwInfo.Params.VarAdpDef), CByte(1))) Then
                value = CLng(Common.myLC01.Get_Var(CommonLib.MyBuffer.VarType.S8))
                BackgroundWorker1.ReportProgress(0, New VarReport(Me.LabelAdpDef, CSng(value), WorkerProgressType.LabelText))
                BackgroundWorker1.ReportProgress(0, New VarReport(Me.fwInfo.NameVarAdpDef, CSng(value), WorkerProgressType.PlotValue))
            Else
                e.Result = ErrorCode.ReadVar
                Return
            End If

            If comm_err.Check(Common.myLC01.App_Read_Var(CByte(Me.fwInfo.Params.VarAdpOl), CByte(1))) Then
                value = CLng(Common.myLC01.Get_Var(CommonLib.MyBuffer.VarType.S8))
                BackgroundWorker1.ReportProgress(0, New VarReport(Me.LabelAdpOl, CSng(value), WorkerProgressType.LabelText))
                BackgroundWorker1.ReportProgress(0, New VarReport(Me.fwInfo.NameVarAdpOl, CSng(value), WorkerProgressType.PlotValue))
            Else
                e.Result = ErrorCode.ReadVar
                Return
            End If

        End While

        ' Reached only when the loop exits through a close request; each error path returns
        ' earlier with its own code.
        e.Result = ErrorCode.None

    End Sub


    ''' <summary>
    ''' Runs on the UI thread for every VarReport. It is the only place where controls and the
    ''' shared state objects read by the timer are updated from worker data.
    ''' </summary>
    Private Sub BackgroundWorker1_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged

        Dim report As VarReport = CType(e.UserState, VarReport)

        Select Case report.ReportType

            ' Re-enables the restore picture and hides the busy label that RestoreCalib showed,
            ' then reports the outcome.
            Case WorkerProgressType.RestoreCalibResult
                Me.PictureLambda.Enabled = True
                Me.LabelPosStepper2.Visible = False
                If report.OpResult = True Then
                    MsgBox("Calibrazione ripristinata", MsgBoxStyle.Information, "Calibrazione stepper")
                Else
                    MsgBox("Errore nel ripristino della calibrazione", MsgBoxStyle.Critical, "Calibrazione stepper")
                End If

            Case WorkerProgressType.ResetAdaptResult
                If report.OpResult = True Then
                    MsgBox("Reset adattamento eseguito", MsgBoxStyle.Information, "Calibrazione stepper")
                Else
                    MsgBox("Errore nel reset adattamento", MsgBoxStyle.Critical, "Calibrazione stepper")
                End If

            Case WorkerProgressType.MeterValue
                CType(report.CurrentControl, CommonLib.MaxMetersV).Value = report.CurrentValue

            Case WorkerProgressType.LabelText
                CType(report.CurrentControl, Label).Text = CStr(report.CurrentValue)

            Case WorkerProgressType.EcuFlags
                ' Each flags byte builds a new object, so Test_run overrides have to be reapplied
                ' on every report.
                Me.MyFlagsInfo = New EcuFlags(report.CurrentByte)
                If Test_run = True Then
                    Me.MyFlagsInfo.GasRun = True
                    Me.MyFlagsInfo.ClosedLoop = True
                End If

            Case WorkerProgressType.EcuFaultFreez
                Me.MyFzFaultInfo = New EcuFaults(report.CurrentByte, True)

            Case WorkerProgressType.EcuFaultType
                Me.MyFzFaultInfo = New EcuFaults(report.CurrentByte, False)

            Case WorkerProgressType.PlotValue
                Me.Form_Plot_CalibraStepper.UpdateGraphVar(report.CurrentName, report.CurrentValue)

            Case WorkerProgressType.ModMot
                Me.CurrModMot = New ModMot(report.CurrentByte)

            Case WorkerProgressType.Regione
                Me.CurrRegione = New Regione(report.CurrentByte)

        End Select

        ' This Static local persists across calls for this form instance and counts every report
        ' of every type, so one loop pass raises it by many.
        Static report_count As Integer

        report_count = report_count + 1

        Label_ResultCount.Text = CStr(report_count)

    End Sub


    ''' <summary>
    ''' Ends the close handshake. Error codes other than ReadVar with a nonzero value are shown in a
    ''' message box. The child forms are then closed and disposed, with any exceptions swallowed.
    ''' Setting status 2 before Me.Close lets FormClosing allow the close instead of cancelling it.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted

        Dim result As ErrorCode = CType(CInt(e.Result), ErrorCode)

        ' ReadVar is left silent because a lost reading just ends the session, while a failed
        ' connection or setup read is reported.
        If result <> 0 And Not (result = ErrorCode.ReadVar) Then
            MsgBox(result.ToString(), MsgBoxStyle.Critical)
        End If

        Try
            Me.Form_Plot_CalibraStepper.CloseExt()
            Me.Form_Plot_CalibraStepper.Dispose()
        Catch ex As Exception
        End Try

        Try
            Me.Form_Diag_CalibraStepper.CloseExt()
            Me.Form_Diag_CalibraStepper.Dispose()
        Catch ex As Exception
        End Try

        Me.FormCloseStatus = 2

        ' Hands the connection back to the common form before this window goes away.
        Common.obj_Form_Common.RestoreConnect(False)

        ' Lets queued UI messages be processed, then pauses for half a second before closing.
        Application.DoEvents()

        System.Threading.Thread.Sleep(500)

        Me.Close()

    End Sub


    ''' <summary>
    ''' The reset button on the diagnostic form only queues the request; the worker writes
    ''' ParDeleteErr on its next pass.
    ''' </summary>
    Private Sub Form_Diag_ResetPressed() Handles Form_Diag_CalibraStepper.ResetPressed
        ParWrite.ResetDiag = True
    End Sub


    ''' <summary>
    ''' The first close request is cancelled and switches status to 1, which stops the worker loop.
    ''' Further requests are cancelled while the worker finishes. The close only goes through once
    ''' RunWorkerCompleted has set status 2 and called Close itself.
    ''' </summary>
    Private Sub Form_Calibra_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Select Case Me.FormCloseStatus
            Case 0
                Me.FormCloseStatus = 1
                e.Cancel = True
            Case 1
                e.Cancel = True
            Case 2
                'Allow form closing
        End Select

    End Sub


    ''' <summary>
    ''' Sets the initial UI state and the test state, starts the timer and the worker, and then, if
    ''' restore was requested at construction, queues a calibration restore. The restore flag is
    ''' cleared first, so the restore is queued only once.
    ''' </summary>
    Private Sub Form_CalibraStepper_Resizing_Application_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.FullPanel.Init()

        PictureResult1.Image = Nothing
        PictureResult2.Image = Nothing
        PictureResult3.Image = Nothing
        PictureResult4.Image = Nothing

        Me.LabelTest1.Text = Me.fwInfo.Params.RpmTestRange1.ToString()
        Me.LabelTest2.Text = Me.fwInfo.Params.RpmTestRange2.ToString()
        Me.LabelStepperTest1.Text = Me.fwInfo.Params.StepperTestRange1.ToString()

        Me.LabelStepperTest2.Text = Me.fwInfo.Params.StepperTestRange2.ToString()

        ' Starts the state machine in WaitingGasMode with a zero timer; the first GasRun flag
        ' moves it to warm-up.
        Me.StepperTestRun.ResetTimer(0)
        Me.StepperTestRun.Status = StepperTest.StatusValue.WaitingGasMode

        If Me.Test_run = True Then
            MsgBox("Prima di eseguire i test termina le impostazioni", MsgBoxStyle.OkOnly)
        End If

        TimeToShow = True
        Timer1.Enabled = True

        BackgroundWorker1.RunWorkerAsync()

        If Me.RestoreSweepCalibration = True Then
            Me.RestoreSweepCalibration = False

            ' Skips the restore only when Calib is Nothing. An empty array still queues it, and
            ' WriteRestoreCalib then reports success without writing anything.
            If Me.fwInfo.Params.Calib Is Nothing = False Then
                RestoreCalib()
            End If
        End If


    End Sub

    ''' <summary>
    ''' Runs on the UI thread. It refreshes the status labels from the objects updated by
    ''' ProgressChanged, calls Task100ms, and then advances the StepperTest state machine using the
    ''' current rpm meter value and the stepper label.
    ''' </summary>
    Private Sub Form_CalibraStepper_Resizing_Timer(sender As Object, e As EventArgs) Handles Timer1.Tick

        If (TimeToShow = True) Then
            TimeToShow = False
            Me.WindowState = FormWindowState.Maximized
        End If

        ' msg_count cycles 1, 2, 3, 0, 1 and so on. Values below flash_steps (0 and 1) show
        ' PictureFlash1 and the others show PictureFlash2, so each image stays up for two ticks.
        Static msg_count As Integer

        Dim flash_steps As Integer = 2

        msg_count = msg_count + 1

        If (msg_count >= flash_steps * 2) Then
            msg_count = 0
        End If


        ' May be overwritten later in this same tick with the closed-loop prompt while a test is
        ' running.
        LabelStatus.Text = Me.StepperTestRun.GetStatusText

        LabelTimeSlot.Text = Me.StepperTestRun.TimerValue

        LabelFlags0Info.Text = CStr(IIf(MyFlagsInfo.GasRun = True, "Motore in funzione (modalità gas)", "Motore fermo"))
        LabelFlags0Info.BackColor = CType(IIf(MyFlagsInfo.GasRun = True, Color.GreenYellow, Color.Yellow), Color)

        LabelStatus0.Text = CStr(IIf(MyFlagsInfo.ClosedLoop = True, "Lambda chiuso", "Lambda aperto"))

        LabelStatus0.BackColor = CType(IIf(MyFlagsInfo.ClosedLoop = True, Color.GreenYellow, Color.Salmon), Color)

        LabelModMot.Text = Me.CurrModMot.Etichetta

        LabelRegione.Text = Me.CurrRegione.Etichetta

        Dim value_rpm As Integer           'In RPM
        Dim value_position As Integer      'In % di chiusura

        ' If the stepper label does not yet hold an integer string, for example before the first
        ' reading, both values fall back to 0 instead of stopping the tick.
        Try

            value_rpm = CType(Me.MaxMetersRPM.Value, Integer)
            value_position = CType(LabelPosStepper.Text, Integer)

        Catch ex As Exception
            value_rpm = 0
            value_position = 0
        End Try

        Me.Form_Diag_CalibraStepper.RefreshDiag(Me.MyFzFaultInfo)

        Me.StepperTestRun.Task100ms()


        ' Shared exit rule: losing GasRun in any state before ShowingResult sends the machine back
        ' to WaitingGasMode.
        Select Case (Me.StepperTestRun.Status)

            Case StepperTest.StatusValue.WaitingGasMode
                Me.LabelVarTestStepper1.Text = ""
                Me.Label1Timer2.Text = ""

                Me.LabelTimer2.Text = ""
                Me.Label1Timer1.Text = ""

                Me.PanelEcuStatus.BackColor = NormalColor

                Me.Panelstest.BackColor = NormalColor

                PictureResult1.Image = Nothing
                PictureResult2.Image = Nothing
                PictureResult3.Image = Nothing
                PictureResult4.Image = Nothing

                ' Gas mode detected: enter warm-up with a 10-unit timer before the first test.
                If (Me.MyFlagsInfo.GasRun = True) Then
                    Me.StepperTestRun.Status = StepperTest.StatusValue.WarmUp
                    Me.StepperTestRun.ResetTimer(10) ' Tempo di preinserimento
                End If

            Case StepperTest.StatusValue.WarmUp
                Me.LabelVarTestStepper1.Text = ""
                Me.Label1Timer2.Text = ""

                Me.LabelTimer2.Text = ""
                Me.Label1Timer1.Text = ""

                Me.PanelEcuStatus.BackColor = NormalColor

                Me.Panelstest.BackColor = NormalColor

                PictureResult1.Image = Nothing
                PictureResult2.Image = Nothing
                PictureResult3.Image = Nothing
                PictureResult4.Image = Nothing

                If (Me.MyFlagsInfo.GasRun = False) Then
                    Me.StepperTestRun.Status = StepperTest.StatusValue.WaitingGasMode
                End If

                ' Warm-up is only a wait: once the timer elapses, test 1 starts with a fresh timer
                ' and Counter set back to 0.
                If (Me.StepperTestRun.IsTimerElapsed) Then
                    Me.StepperTestRun.Status = StepperTest.StatusValue.RunningTest1
                    Me.StepperTestRun.ResetTimer(10)
                    Me.StepperTestRun.Counter = 0
                End If


            Case StepperTest.StatusValue.RunningTest1
                Me.LabelVarTestStepper1.Text = CStr(value_rpm)
                Me.Label1Timer2.Text = ""

                Me.LabelTimer2.Text = CStr(value_position)
                Me.Label1Timer1.Text = ""

                Me.PanelEcuStatus.BackColor = WarningColor

                Me.Panelstest.BackColor = NormalColor

                'Alterna le due immagini per far lampeggiare il test in corso
                PictureResult1.Image = CType(IIf((msg_count < flash_steps), PictureFlash1.Image, PictureFlash2.Image), Image)
                PictureResult2.Image = Nothing
                PictureResult3.Image = Nothing
                PictureResult4.Image = Nothing

                If (Me.MyFlagsInfo.GasRun = False) Then
                    Me.StepperTestRun.Status = StepperTest.StatusValue.WaitingGasMode
                End If

                ' Test 1 requires closed loop. Each tick with open loop, or with rpm and position
                ' failing CheckParamsTest1, restarts the timer, so test 2 is reached only after
                ' the timer runs out with neither condition getting in the way.
                If (Me.MyFlagsInfo.ClosedLoop = False) Then
                    Me.LabelStatus.Text = "Impostare lambda chiuso"
                    Me.StepperTestRun.ResetTimer(10)
                Else

                    If (Me.StepperTestRun.CheckParamsTest1(value_rpm, value_position) = False) Then
                        Me.StepperTestRun.ResetTimer(10)
                    End If
                End If

                If (Me.StepperTestRun.IsTimerElapsed) Then
                    Me.StepperTestRun.Status = StepperTest.StatusValue.RunningTest2
                    Me.StepperTestRun.ResetTimer(10)
                End If

            ' Test 2 shows its values in the other pair of labels, marks test 1 as done with
            ' PictureFlash3 and flashes the second slot.
            Case StepperTest.StatusValue.RunningTest2
                Me.LabelVarTestStepper1.Text = ""
                Me.Label1Timer2.Text = CStr(value_rpm)

                Me.LabelTimer2.Text = ""
                Me.Label1Timer1.Text = CStr(value_position)

                Me.PanelEcuStatus.BackColor = NormalColor

                Me.Panelstest.BackColor = WarningColor

                PictureResult1.Image = PictureFlash3.Image
                PictureResult2.Image = CType(IIf((msg_count < flash_steps), PictureFlash1.Image, PictureFlash2.Image), Image)
                PictureResult3.Image = Nothing
                PictureResult4.Image = Nothing

                If (Me.MyFlagsInfo.GasRun = False) Then
                    Me.StepperTestRun.Status = StepperTest.StatusValue.WaitingGasMode
                End If

                ' Same hold rule as test 1, checked with CheckParamsTest2; once the timer elapses
                ' the machine moves to ShowingResult.
                If (Me.MyFlagsInfo.ClosedLoop = False) Then
                    Me.LabelStatus.Text = "Impostare lambda chiuso"
                    Me.StepperTestRun.ResetTimer(10)
                Else

                    If (Me.StepperTestRun.CheckParamsTest2(value_rpm, value_position) = False) Then
                        Me.StepperTestRun.ResetTimer(10)
                    End If

                End If

                If (Me.StepperTestRun.IsTimerElapsed) Then
                    Me.StepperTestRun.Status = StepperTest.StatusValue.ShowingResult
                    Me.StepperTestRun.ResetTimer(0)
                End If

            ' Both test slots show PictureFlash3 and LabelResult is made visible.
            Case StepperTest.StatusValue.ShowingResult
                Me.LabelVarTestStepper1.Text = ""
                Me.Label1Timer2.Text = ""

                Me.LabelTimer2.Text = ""
                Me.Label1Timer1.Text = ""

                Me.PanelEcuStatus.BackColor = NormalColor

                Me.Panelstest.BackColor = NormalColor

                PictureResult1.Image = PictureFlash3.Image
                PictureResult2.Image = PictureFlash3.Image
                PictureResult3.Image = Nothing
                PictureResult4.Image = Nothing

                Me.LabelResult.Visible = True


        End Select


    End Sub

    'Controllo se il form diventa troppo stretto
    Private Sub Form_Calibra_ResizeBegin(sender As Object, e As EventArgs) Handles MyBase.ResizeBegin
        ' Marks an active drag so SizeChanged does not relayout on every intermediate size.
        Me.Resizing = True
    End Sub

    'Al termine del resizing cambio lo stato di lastFormSize con quello attuale
    Private Sub Form_Calibra_ResizeEnd(sender As Object, e As EventArgs) Handles MyBase.ResizeEnd
        Me.Resizing = False
        ' Relayout happens once at the end of a drag, and only if the size actually changed.
        If (Me.LastFormSize <> Me.Size) Then

            Me.FullPanel.ResizeControls()
            Me.LastFormSize = Me.Size
        End If

    End Sub

    'Resize durante la modifica del form
    Private Sub Form_Application_ResizeBegin(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        ' Handles size changes made outside a drag, such as the maximize done on the first timer
        ' tick.
        If (Me.Resizing = False) Then
            If (Me.LastFormSize <> Me.Size) Then

                Me.FullPanel.ResizeControls()
                Me.LastFormSize = Me.Size

            End If
        End If
    End Sub


    Private Sub LabelAdpt_Click(sender As Object, e As EventArgs) Handles LabelAdpt.Click

        ' Only queues the request; the worker runs WriteResetAdapt and reports the result as a
        ' ResetAdaptResult message.
        Me.ParWrite.ResetAdapt = True


    End Sub

    Private Sub PictureExport_Click(sender As Object, e As EventArgs) Handles PictureExport.Click

        Try
            ' aprre il form
            Me.Form_Plot_CalibraStepper.Show(Me)

        Catch ex As Exception
        End Try

    End Sub

    Private Sub PanelTest_Click(sender As Object, e As EventArgs) Handles PanelTest.Click
        Try
            ' aprre il form
            Me.Form_Diag_CalibraStepper.Show(Me)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Queues the calibration write for the worker. It disables the restore picture and shows
    ''' LabelPosStepper2 in front until the RestoreCalibResult report arrives, which blocks another
    ''' restore while one is pending.
    ''' </summary>
    Private Sub RestoreCalib()
        ' Scrive reset dei parametri di correzione
        ParWrite.ResetCalib = True
        PictureLambda.Enabled = False
        Me.LabelPosStepper2.Visible = True
        Me.LabelPosStepper2.BringToFront()
    End Sub


    ' Ripristina in centralina la calibrazione memorizzata
    Private Sub PictureLambda_Click(sender As Object, e As EventArgs) Handles PictureLambda.Click

        If (Me.fwInfo.Params.Calib Is Nothing = True) Then
            MsgBox("Calibrazione non disponibile", MsgBoxStyle.Information, "")

            Return
        End If


        ' Only a Yes answer goes on to RestoreCalib. The second button, No, is the default, so
        ' pressing Enter cancels.
        If MsgBox("Esportare la calibrazione corrente?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "") = MsgBoxResult.No Then
            Return
        End If

        RestoreCalib()
    End Sub

End Class
End Namespace
