Imports max_Comm

Partial Public Class Form_Calibra_Base
#Region "CostantiForm"
    Public Declare Unicode Function keybd_event Lib "user32.dll" (ByVal bVk As Integer, ByVal bScan As Integer, ByVal dwFlags As Integer, ByVal dwExtraInfo As Integer) As Boolean

    ''' <summary>
    ''' Scheduler tick period in milliseconds; each tick runs at most one communication pass, and
    ''' that pass restarts the timer once it finishes.
    ''' </summary>
    Private Const SCHEDULER_INTERVAL As Integer = 25
#End Region

#Region "Variabili"

    ''' <summary>
    ''' Drives every exchange with the device: each tick stops the timer, starts at most one
    ''' background job on bgwComm, and the worker's completion handler restarts it, so only one job
    ''' runs at a time.
    ''' </summary>
    Private WithEvents tmrScheduler As New System.Windows.Forms.Timer

    ''' <summary>
    ''' Receives messages read from or loaded for the device and pushes their values into the
    ''' on-screen controls, the plot, the diagnosis form and the log.
    ''' </summary>
    Private myAggiornatore As tag_Aggiornatore
    Private myDepender As max_Depender
    Private myMuxers As tag_Muxers
    Private myCalibraEvent As CalibraEvent
    Private myMessageSender As max_MessageSender
    Private myActiveControls As tag_ActiveControl_List
    ''' <summary>
    ''' Passed to the updater in SetupCalibra; built with a reference to this form.
    ''' </summary>
    Private myCallbacks As New Callbacks(Me)

    Private bUnusedFlag As Boolean = False
    Private unusedCounter As Long = -1
    Private bInitializing As Boolean = True
    ''' <summary>
    ''' True from the moment a tick launches work until StartScheduler clears it; together with the
    ''' timer's Enabled state it decides whether communication counts as running and stops
    ''' overlapping ticks from starting a second job.
    ''' </summary>
    Private bSchedulerBusy As Boolean = False
    ''' <summary>
    ''' Close state machine read by Form_FormClosing: 0 not closing, 1 close queued for the
    ''' scheduler, 2 let the window really close, 3 close confirmed, so the form is hidden instead
    ''' of destroyed.
    ''' </summary>
    Private closingStep As Integer = 0
    ''' <summary>
    ''' Consumed by the next tick: the timer is left stopped and BtnStartAll is re-enabled instead
    ''' of starting another pass.
    ''' </summary>
    Private bPauseRequested As Boolean = False
    ''' <summary>
    ''' User actions that must not overlap with device traffic; online they are stored in
    ''' currentCommand and executed by the scheduler between two background jobs.
    ''' </summary>
    Private Enum PendingCommand
        None
        ReloadEcu
        RestoreDefault
        LoadFromFile
        SaveToFile
        CloseForm
        ForceParamSave
    End Enum
    Private currentCommand As PendingCommand = PendingCommand.None
    ''' <summary>
    ''' Position in the diagnosis read sequence: 0 lifetime messages, 1 diagnosis or enum frame, 2
    ''' logbook (normal diagnosis only).
    ''' </summary>
    Private diagStep As Integer = 0
    ''' <summary>
    ''' Number of scheduler passes to wait before the next diagnosis read; both delays are
    ''' decremented once per pass and set through ScaleDelay.
    ''' </summary>
    Private diagDelay As Integer = 0
    Private injTestDelay As Integer = 0
    Private bResizing As Boolean = False
    Private fixedPanel As CustomPanel = Nothing
    Private calibrationFilePath As String = "" 'percorso del file
    Private bSlowModeActive As Boolean = False
    Private lastTipButton As String = ""
    Private bShowOnlyDiagnosi As Boolean = False
    ''' <summary>
    ''' Content panel size and fixed panel height at the last rescale; RescaleControls derives its
    ''' scale factors from these and then overwrites them, so every rescale is relative to the
    ''' previous one.
    ''' </summary>
    Private contentSize As New System.Drawing.Size(0, 0)
    Private fixedHeight As Integer = 0
    ''' <summary>
    ''' Size seen by the last rescale, so resize events with an unchanged size do no work.
    ''' </summary>
    Private lastFormSize As New System.Drawing.Size(0, 0)
    Private bLoadEcuContent As Boolean = False
    ''' <summary>
    ''' Raw calibration image that LoadEcuContents reads parameter values from by offset and that
    ''' the diagnosis form reads its actions from.
    ''' </summary>
    Private ecuContent As CommonLib.MyBuffer
    Private bShowFixed As Boolean = False
    Private diagForm As IDiagForm ' EnumDiagForm
    Private floatList As New Form_FloatList(False)
    Private logForm As New Form_Log
    Private plotForm As Form_Plot
    Private WithEvents MaxTabBar As CommonLibVB.MaxTabbedPanelBase
#End Region

#Region "Setup Modalita Configurazione"
    Private bIsHorizontal As Boolean = False
    Private offlineConfigName As String = ""
    Private bOfflineMode As Boolean = False
    Private offlineCalibrationFile As String = ""
    Private currentCalibration As String = ""
    Private firmwareVersion As String = ""

    Private txtAskSave As String = Common.max_Lang.GetText_MainText("Salva Calibrazione ?")
    Private txtAskRestore As String = Common.max_Lang.GetText_MainText("Ripristino dei Valori ECU in corso?")
    Private txtInvalidFile As String = Common.max_Lang.GetText_MainText("Il file selezionato non contiene alcuna calibrazione valida per questa ECU")
    Private txtIncompatible As String = Common.max_Lang.GetText_MainText("Il file selezionato non è compatibile con l'ECU collegata")
    Private txtLoadAnyway As String = Common.max_Lang.GetText_MainText("Il file selezionato non è compatibile con l'ECU collegata." + vbCrLf + "Desideri caricare ugualmente la calibrazione?")
    Private txtCalibrationSaved As String = Common.max_Lang.GetText_MainText("Calibrazione salvata correttamente")
    Private txtCommError As String = Common.max_Lang.GetText_MainText("Errore di comunicazione. Il computer non riesce a inviare informazioni all'ECU." + vbCrLf + "Provare a cessare ogni attività e cambiare la velocità di trasmissione." + vbCrLf + vbCrLf + "Passare ad elaborazioni offline?")
    Private txtLoadingCalibration As String = Common.max_Lang.GetText_MainText("Caricamento della calibrazione selezionata...")
    Private txtSendingCalibration As String = Common.max_Lang.GetText_MainText("Invio nuova calibrazione in memoria...")
    Private ttParamsModified As String = Common.max_Lang.GetText_MainText("Parametri modificati (Ctrl+S per salvare)")
    Private ttStartRecording As String = Common.max_Lang.GetText_MainText("Avvio della registrazione dei dati")
    Private ttNotConnected As String = Common.max_Lang.GetText_MainText("Apparecchiatura non ancora collegata")
    Private ttSaveCalibration As String = Common.max_Lang.GetText_MainText("Salva calibrazione")
    Private ttSearchCalibration As String = Common.max_Lang.GetText_MainText("Cerca calibrazione")
    Private ttNotArchived As String = Common.max_Lang.GetText_MainText("Calibrazione non salvata in archivio")
    Private ttInfoOffline As String = Common.max_Lang.GetText_MainText("Info: In questa modalità appare sempre perché la linea di comunicazione è difettosa / non collegata")
    Private ttStartMakerRecording As String = Common.max_Lang.GetText_MainText("Avvia registrazione dati costruttore")
    Private ttSendDefault As String = Common.max_Lang.GetText_MainText("Invio la calibrazione predefinita dalla casa costruttrice senza fare copie della calibrazione attualmente presente sulla centralina")
    Private ttShowLog As String = Common.max_Lang.GetText_MainText("Mostra log di sistema")
    Private ttSettings As String = Common.max_Lang.GetText_MainText("Impostazioni")
#End Region

#Region "Timer Lento di Aggiornamento Lista Valori"
    Private lastCycleTime As Date
    Private cycleRates As List(Of Double)
    Private avgRate As Double = 0.0
    Private msgForm As Form_Messaggi
    ''' <summary>
    ''' When True the normal diagnosis sequence adds a logbook read once; set again on setup,
    ''' reconnect and ReShow.
    ''' </summary>
    Private bReadLogBook As Boolean = True
#End Region

#Region "Proprieta"
    Public ReadOnly Property MyEvents() As CalibraEvent
        Get
            Return Me.myCalibraEvent
        End Get
    End Property

    Public Property ShowOnlyDiagnosi() As Boolean
        Get
            Return Me.bShowOnlyDiagnosi
        End Get
        Set(value As Boolean)
            Me.bShowOnlyDiagnosi = value
        End Set
    End Property

    Public Property Barra() As CommonLibVB.MaxTabbedPanelBase
        Get
            Return Me.MaxTabBar
        End Get
        Set(value As CommonLibVB.MaxTabbedPanelBase)
            Me.MaxTabBar = value
        End Set
    End Property

    Public Property IsHorizontal() As Boolean
        Get
            Return Me.bIsHorizontal
        End Get
        Set(value As Boolean)
            Me.bIsHorizontal = value
        End Set
    End Property

    Public Property OpenOfflineCalibrationFile() As String
        Get
            Return Me.offlineCalibrationFile
        End Get
        Set(value As String)
            Me.offlineCalibrationFile = value
        End Set
    End Property

    Public Property OfflineConfig() As String
        Get
            Return Me.offlineConfigName
        End Get
        Set(value As String)
            Me.offlineConfigName = value
        End Set
    End Property

    Public Property OfflineMode() As Boolean
        Get
            Return Me.bOfflineMode
        End Get
        Set(value As Boolean)
            Me.bOfflineMode = value
        End Set
    End Property

    Public Property CurrentCalibrationName() As String
        Get
            Return Me.currentCalibration
        End Get
        Set(value As String)
            Me.currentCalibration = value
        End Set
    End Property

    Public ReadOnly Property CurrentFirmwareName() As String
        Get
            Return Me.firmwareVersion
        End Get
    End Property

    ''' <summary>
    ''' Reads True while the timer is armed or a job is in flight; setting True starts the timer
    ''' only when online and stopped, setting False only asks the next tick to pause, so a running
    ''' job is never interrupted.
    ''' </summary>
    Public Property EcuCommRunning() As Boolean
        Get
            Return Me.tmrScheduler.Enabled Or Me.bSchedulerBusy
        End Get
        Set(value As Boolean)
            If value Then
                If Me.OfflineMode = False Then
                    If Me.tmrScheduler.Enabled = False Then
                        Me.tmrScheduler.Start()
                    End If
                End If
            Else
                Dim running As Boolean = Me.tmrScheduler.Enabled Or Me.bSchedulerBusy
                If running = True Then
                    Me.bPauseRequested = True
                End If
            End If
        End Set
    End Property
#End Region

#Region "FormInizializzazioni"

    ''' <summary>
    ''' Wraps the given bytes in a new buffer, replacing the previous content; nothing is displayed
    ''' until LoadEcuContents runs, which LoadEcuContentsFromBuffer exposes to callers.
    ''' </summary>
    Public Sub SetCurrentEcuContent(ByRef current_ecu_content As Byte())
        Me.ecuContent = New CommonLib.MyBuffer(current_ecu_content)
    End Sub

#Region "New"
    ''' <summary>
    ''' Stores the construction options that SetupCalibra uses later: whether to fill the controls
    ''' from the supplied ECU image or from defaults, and whether to load the fixed panel.
    ''' </summary>
    Sub New(ByVal load_ecu_content As Boolean, ByRef current_ecu_content As Byte(), ByVal show_fixed As Boolean)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.bLoadEcuContent = load_ecu_content
        Me.ecuContent = New CommonLib.MyBuffer(current_ecu_content)
        Me.bShowFixed = show_fixed

#Region "ToolTip Bottoni, ImageBox Non Standard"
        ' Every toolbar button gives its focus away, and its click is dispatched by name through
        ' ExecuteCommand; hovering shows the enlarged tip button that repeats the same command.
        AddHandler Me.btnViewLoadedParams.GotFocus, AddressOf ToolbarButton_GotFocus
        AddHandler Me.btnResetParam.GotFocus, AddressOf ToolbarButton_GotFocus
        AddHandler Me.btnDtcMgr.GotFocus, AddressOf ToolbarButton_GotFocus
        AddHandler Me.BtnMMC.GotFocus, AddressOf ToolbarButton_GotFocus
        AddHandler Me.BtnPlot.GotFocus, AddressOf ToolbarButton_GotFocus
        AddHandler Me.btnSetup.GotFocus, AddressOf ToolbarButton_GotFocus
        AddHandler Me.BtnStartAll.GotFocus, AddressOf ToolbarButton_GotFocus
        AddHandler Me.btnAnalyze.GotFocus, AddressOf ToolbarButton_GotFocus
        AddHandler Me.btnSaveParam.GotFocus, AddressOf ToolbarButton_GotFocus
        AddHandler Me.btnCompleteList.GotFocus, AddressOf ToolbarButton_GotFocus
        AddHandler Me.btnSaveParam.GotFocus, AddressOf ToolbarButton_GotFocus
        AddHandler Me.BtnStopAll.GotFocus, AddressOf ToolbarButton_GotFocus
        AddHandler Me.btnViewLoadedParams.Click, AddressOf ToolbarButton_Click
        AddHandler Me.btnResetParam.Click, AddressOf ToolbarButton_Click
        AddHandler Me.btnDtcMgr.Click, AddressOf ToolbarButton_Click
        AddHandler Me.BtnMMC.Click, AddressOf ToolbarButton_Click
        AddHandler Me.BtnPlot.Click, AddressOf ToolbarButton_Click
        AddHandler Me.btnSetup.Click, AddressOf ToolbarButton_Click
        AddHandler Me.BtnStartAll.Click, AddressOf ToolbarButton_Click
        AddHandler Me.btnAnalyze.Click, AddressOf ToolbarButton_Click
        AddHandler Me.btnSaveParam.Click, AddressOf ToolbarButton_Click
        AddHandler Me.btnCompleteList.Click, AddressOf ToolbarButton_Click
        AddHandler Me.btnSaveParam.Click, AddressOf ToolbarButton_Click
        AddHandler Me.BtnStopAll.Click, AddressOf ToolbarButton_Click
        AddHandler Me.btnViewLoadedParams.MouseHover, AddressOf ToolbarButton_MouseHover
        AddHandler Me.btnResetParam.MouseHover, AddressOf ToolbarButton_MouseHover
        AddHandler Me.btnDtcMgr.MouseHover, AddressOf ToolbarButton_MouseHover
        AddHandler Me.BtnMMC.MouseHover, AddressOf ToolbarButton_MouseHover
        AddHandler Me.BtnPlot.MouseHover, AddressOf ToolbarButton_MouseHover
        AddHandler Me.btnSetup.MouseHover, AddressOf ToolbarButton_MouseHover
        AddHandler Me.BtnStartAll.MouseHover, AddressOf ToolbarButton_MouseHover
        AddHandler Me.btnCompleteList.MouseHover, AddressOf ToolbarButton_MouseHover
        AddHandler Me.btnSaveParam.MouseHover, AddressOf ToolbarButton_MouseHover
        AddHandler Me.BtnStopAll.MouseHover, AddressOf ToolbarButton_MouseHover
#End Region
    End Sub
#End Region

    ''' <summary>
    ''' Builds the whole calibration screen, and the order matters: the configuration must be open
    ''' before the title and lists, the event object before the dependency handler, the
    ''' active-control table and diagnosis form before the updater, and the updater before the
    ''' sender and before any values are loaded; muxer lists are built only after the values are in
    ''' place.
    ''' </summary>
    Public Sub SetupCalibra()
        'Setup Calibra Form
        Common.obj_Form_Common.Show()
        LogTiming("Setup Calibra " & Common.ConfigManager.NomeConfig, 1)
        SetDoubleBuffer()
        Me.StartPosition = Windows.Forms.FormStartPosition.Manual
        Me.Top = 10000 ' un quasi-trucchetto per non fa vedere il resize
        Me.flpCalibraCommand.Left = Me.MaxTabBar.Width - Me.flpCalibraCommand.Width
        Me.flpCalibraCommand.BackColor = Color.FromArgb(255, 255, 200)
        Common.ConfigManager.IsEditing = False
        'Setup Form
        Me.BtnStartAll.ImageKey = "MMD_64.png"
        ' Progress window shown while setup runs; disposed once layout and values are ready.
        Dim tempform As New Form_Messaggi(Me.Owner, Me.txtLoadingCalibration)
        If Common.lic.IsAdmin Then
            Me.logForm.Show()
        End If

        ' Developer-only buttons; offline mode hides the communication buttons again below
        ' regardless of licence.
        Me.BtnStopAll.Visible = Common.lic.IsDeveloper
        Me.BtnStartAll.Visible = Common.lic.IsDeveloper
        Me.BtnMMC.Visible = Common.lic.IsDeveloper
        Me.btnSaveParam.Visible = Common.lic.IsDeveloper

#Region "Disable Button Calibra"
        Me.btnViewLoadedParams.Enabled = Not Common.ConfigManager.SetupCalibMgmDisable
        Me.btnResetParam.Enabled = Common.lic.SalvaCalibrazione And Not Common.ConfigManager.SetupCalibMgmDisable
        Me.btnDtcMgr.Enabled = Common.lic.RestoreDefault And Not Common.ConfigManager.SetupCalibMgmDisable
        Me.BtnPlot.Enabled = True
#End Region

        If Me.OfflineMode Then
            Me.lblStatus.Visible = False
            Me.BtnStopAll.Visible = False
            Me.BtnStartAll.Visible = False
            Me.BtnMMC.Visible = False
        End If

        LogTiming("Form_FloatList")
        ' Resets all scheduler and closing state, since the same form can be set up again after
        ' being hidden.
        Me.bInitializing = True
        Me.bReadLogBook = True
        Me.closingStep = 0
        Me.bPauseRequested = False
        Me.bResizing = False
        Me.currentCommand = PendingCommand.None
        Me.diagStep = 0
        Me.diagDelay = 0
        Me.injTestDelay = 0

#Region "ToolTip Bottoni, ImageBox Non Standard"
        SetupToolTips()
#End Region
        Me.tmrScheduler.Interval = SCHEDULER_INTERVAL ' 40 Hz
        ' The timer is kept stopped during setup; Form_Load starts it only when online.
        Me.tmrScheduler.Stop()
        StartScheduler(False)
        UpdateCycleRate(True)
        Me.MaxTabBar.PanelSplitter.Enabled = False

        ' Load Diag
        LogTiming("Load Ges Table")
        Common.Populate_Conv_List()
        If Me.OfflineMode Then
            ' If the offline configuration cannot be opened, closingStep 2 lets FormClosing allow
            ' the close, and Form_Load sees that myCalibraEvent was never created and stops there.
            If Common.ConfigManager.Open(Me.OfflineConfig) = False Then
                LogTiming("")
                Common.obj_Form_Common.Hide()
                MsgBox(Common.max_Lang.GetText_MainText("Impossibile aprire la configurazione") & " " & Me.OfflineConfig, MsgBoxStyle.Critical, max_Comm.Common.PROGRAM_NAME)
                Me.closingStep = 2
                Me.Close()
                Exit Sub
            End If
        End If
        UpdateTitle() ' Dipende da ConfigName!!!
        LogTiming("Popolamento Liste Ecu")
        Common.Populate_Ecu_Lists() ' Legge prima di chiudere le connessioni
        Common.cmList.UpdateGroupNames()
        Common.cmList.UpdateGroupsVars()
        LogTiming("Load MyEvents")
        Me.myCalibraEvent = New CalibraEvent(Common.cmList, Common.cdList)
        ' Writes to the device stay off while controls are filled during setup;
        ' EnableWriteMessages turns them on near the end, and only when online.
        Me.myCalibraEvent.EnableWriteMessage = False
        LogTiming("Load FormPlot")
        If Me.OfflineMode Then
            Me.plotForm = New Form_Plot
        Else
            Me.plotForm = New Form_Plot(Common.cmList.GetVarsWithScala)
        End If
        LogTiming("Load Diag Windows")
        Common.ConfigManager.LoadWindows(Me.floatList)
        ' With no floating windows configured the setup button is hidden.
        If Me.floatList.Windows.Count = 0 Then
            Me.btnSetup.Enabled = False
            Me.btnSetup.Visible = False
        End If

#Region "Pannello Fisso"
        LogTiming("Load Pannello")
        If Me.bShowFixed Then
            Me.fixedPanel = Common.ConfigManager.LoadFixedPanel(Me.MaxTabBar)
        Else
            Me.fixedPanel = Nothing
        End If
#End Region
        LogTiming("Load Maxbar")
        Common.ConfigManager.LoadMaxBar(Me.MaxTabBar, Me.MaxTabBar.PanelContent, Common.obj_Form_Common.ImageListStatus)
        ' The layout is loaded only when the tab bar got at least one item.
        If Me.MaxTabBar.Items.Count > 0 Then
            LogTiming("Load Layout")
            Common.ConfigManager.LoadLayout(Common.cmList, Me.MaxTabBar.PanelContent, Me.fixedPanel, Me.floatList, Me.myCalibraEvent)
            Me.MaxTabBar.SelectFirstVisible()
        End If
        LogTiming("Load Max_Depender")
        Me.myDepender = New max_Depender(Common.cmList, Me.MaxTabBar.PanelContent, Me.fixedPanel, Me.floatList, Me.myCalibraEvent)
        Me.myCalibraEvent.Depender = Me.myDepender
        Me.myDepender.LoadAllDep()
        LogTiming("Load Diagnosi")
        If Common.ConfigManager.SetupHasEnumDiag Then
            Me.diagForm = New EnumDiagForm(Me, Common.ConfigManager)
        Else
            Me.diagForm = New PlusDiagForm(Me, Common.ConfigManager, Common.cdList)
        End If
        LogTiming("Load Activation Table")
        Me.myActiveControls = New tag_ActiveControl_List(Common.cmList, Me.MaxTabBar.Items, Me.MaxTabBar.PanelContent, Me.fixedPanel, Me.floatList)
        Me.myActiveControls.Collect()
        LogTiming("Load Aggiornatore")
        Me.myAggiornatore = New tag_Aggiornatore(Common.cmList, Common.cdList, Me.plotForm, Me.diagForm, Me.myActiveControls, Me.logForm, Me.myCallbacks)
        LogTiming("Load Informer")
        Me.myMessageSender = New max_MessageSender(Me.myAggiornatore)
        LogTiming("Load Ecu Content")

        ' Fills the controls either from the ECU image given to the constructor or from the
        ' configured defaults; the name is not written to the device here.
        If Me.bLoadEcuContent Then
            LoadEcuContents()
        Else
            LoadDefaultValues(False)
        End If

        If Me.OfflineMode Then
            'Offline
            LogTiming("Carico Liste Muxer")
            Me.myMuxers = New tag_Muxers(Common.cmList, Me.myActiveControls, Me.myAggiornatore)
            Me.myMuxers.BuildMuxedList()
            'End Offline
            LogTiming("Fine Liste Muxer")
            Me.firmwareVersion = ""
        Else
            'Online
            'Gestione della Bps fissa
            LogTiming("Change Bps Locked")
            ' Switches the device to the configuration's fixed bit rate only when Set_BitRate
            ' accepts it.
            If Common.myLC02.Set_BitRate(Common.ConfigManager.SetupBps) Then
                Common.myLC02.ChangeBps(Common.ConfigManager.SetupBps)
            End If
            'Fine Gestione
            LogTiming("Carico Liste Muxer")
            Me.myMuxers = New tag_Muxers(Common.cmList, Me.myActiveControls, Me.myAggiornatore)
            Me.myMuxers.BuildMuxedList()
            ' Only online: hidden multiplexed parameters get their default values, then the
            ' firmware version is read; this version must match on any later reconnect.
            Me.myMuxers.LoadDefaultValueInHiddenMultiplexedParam()
            'End Online
            LogTiming("Fine Liste Muxer")
            Me.firmwareVersion = Common.myLC02.Get_Version
        End If

        LogTiming("Init MaxTab")
        Me.ResizeRedraw = False
        Me.MaxTabBar.PanelSplitter.Enabled = True
        ' Scales the fixed panel height and splitter by the DPI ratio, then records the result as
        ' the baseline that RescaleControls scales from.
        Me.MaxTabBar.PanelFixed.Height = Me.MaxTabBar.PanelFixed.Height * Common.ApproxDpiRatioY
        Me.MaxTabBar.PanelSplitter.SplitterDistance = Me.MaxTabBar.PanelSplitter.SplitterDistance * Common.ApproxDpiRatioY
        Me.contentSize = New System.Drawing.Size(Me.MaxTabBar.PanelContent.Width, Me.MaxTabBar.PanelContent.Height)
        Me.fixedHeight = Me.MaxTabBar.PanelFixed.Height
        ' Forced so it runs while bInitializing is still True and applies the DPI ratios to the
        ' fonts as well.
        Me.RescaleControls(True) 'Devo aggiornare i tipi di font
        Me.pnlMain.Dock = DockStyle.Fill
        ' From here on resize events rescale the controls.
        Me.bInitializing = False

        tempform.Dispose()

        LogTiming("Carica Messaggi")
        EnableWriteMessages()
        ' Filling the controls above marks parameters as modified, so the flag is cleared to avoid
        ' a save prompt for unchanged values.
        Me.myCalibraEvent.ParametriModificati = False
        ' These handlers are removed again in DisposeCalibra; without that, a recreated form would
        ' log each device error twice.
        AddHandler Common.myLC02.Read_MultiSysVar_Error, AddressOf LC02_ReadMultiSysVarError
        AddHandler Common.myLC02.WriteParameter_Error, AddressOf LC02_WriteParameterError

        'Pannello Fisso
        'Add Empty Panel
        If Me.MaxTabBar.ButtonsVisible = 0 Then
            ' When no tab button is visible, an empty filler panel covers the content area,
            ' coloured like the fixed panel when there is one.
            Dim emptyPanel As CustomPanel = CreateEmptyPanel(If(Me.fixedPanel IsNot Nothing, Me.fixedPanel.BackColor2, Me.MaxTabBar.PanelContent.BackColor))
            Me.MaxTabBar.PanelContent.Controls.Add(emptyPanel)
            BringEmptyPanelToFront()
        End If

        If Not Common.lic.IsDeveloper Then
            Common.obj_Form_Common.Hide()
        End If
        LogTiming("Setup Completato", 2)
    End Sub

    ''' <summary>
    ''' Runs the setup and then either shows only the diagnosis window or restores the saved window
    ''' area; offline it may load a calibration file, online it starts the scheduler.
    ''' </summary>
    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetupCalibra()
        ' Setup exited early because the offline configuration failed to open.
        If Me.myCalibraEvent Is Nothing Then Exit Sub
        If ShowOnlyDiagnosi Then
            Me.ShowInTaskbar = False
            ToggleForm(CType(Me.diagForm, Form))
        Else
            Common.max_User.Load_FormArea(Me)
        End If

        If Me.OfflineMode Then
            If Me.OpenOfflineCalibrationFile <> "" Then
                Me.Cursor = Cursors.WaitCursor
                LoadCalibrationFile(Me.OpenOfflineCalibrationFile)
                Me.Cursor = Cursors.Arrow
                ' Loading the file sets the modified flag; clearing it means closing right after
                ' does not ask to save.
                Me.myCalibraEvent.ParametriModificati = False
            End If
        Else
            Me.tmrScheduler.Start()
        End If
    End Sub
#End Region

#Region "Creazione Pannello Fisso"
    ''' <summary>
    ''' Crea il Pannello Fisso
    ''' </summary>
    Private Function CreateEmptyPanel(ByVal panelColor As Color) As CustomPanel
        ' Named max_PanelFixed so BringEmptyPanelToFront can find it again later by that name.
        Dim newPanel As New CustomPanel With {
            .Name = "max_PanelFixed",
            .IsEditing = False,
            .BackColor = panelColor,
            .BackColor2 = panelColor,
            .GradientMode = max_Comm.LinearGradientMode.Vertical,
            .Utente = 0,
            .BorderStyle = BorderStyle.None,
            .Dock = DockStyle.Fill,
            .CurveMode = CornerCurveMode.None,
            .Visible = True
            }
        newPanel.BringToFront()

        Return newPanel
    End Function

    Private Sub BringEmptyPanelToFront()
        Dim panelName As String = "max_PanelFixed"
        Dim foundPanel As New CustomPanel
        ' Searches the content area for the filler panel and brings it forward only if it exists.
        If CommonLibVB.Utils.FindControlByName(Me.MaxTabBar.PanelContent, panelName, foundPanel) Then
            foundPanel.BringToFront()
        End If
    End Sub
#End Region

#Region "Load Metodi"
    ''' <summary>
    ''' Write messages are enabled only online; offline they stay off so edits never reach the
    ''' device.
    ''' </summary>
    Private Sub EnableWriteMessages()
        If Not Me.OfflineMode Then
            Me.myCalibraEvent.EnableWriteMessage = True
        End If
    End Sub
#End Region

#Region "Gestione File Calibrazione"
    ''' <summary>
    ''' Returns False if the user cancels; the chosen path goes back through the ByRef argument,
    ''' which keeps its old value on cancel.
    ''' </summary>
    Private Function AskOpenFile(ByRef fileName As String) As Boolean
        CommonLibVB.Utils.CreateAndCheckDirectory(Common.CAL_FOLDER)
        Dim dlg As New OpenFileDialog
        dlg.FileName = ""
        dlg.Filter = Common.CAL_FILE_DIALOG_FILTER
        dlg.FilterIndex = 0
        dlg.InitialDirectory = Common.CAL_FOLDER
        If dlg.ShowDialog() <> DialogResult.OK Then
            Return False
        End If
        fileName = dlg.FileName
        Return True
    End Function

    Private Function AskSaveFile(ByRef fileName As String) As Boolean
        CommonLibVB.Utils.CreateAndCheckDirectory(Common.CAL_FOLDER)
        Dim dlg As New SaveFileDialog
        ' A default or empty calibration name proposes the configuration name followed by a
        ' date-time stamp and .cal; otherwise the current name is proposed with .cal added if
        ' missing.
        If IsDefaultCalibrationName(Me.CurrentCalibrationName) Then
            dlg.FileName = Common.ConfigManager.NomeConfig & Date.Now.ToString("_yyyyMMdd_HHmmss") & ".cal"
        Else
            Dim calName As String = Me.CurrentCalibrationName
            If Not calName.EndsWith(".cal") Then
                calName &= ".cal"
            End If
            dlg.FileName = calName
        End If
        dlg.Filter = Common.CAL_FILE_DIALOG_FILTER
        dlg.FilterIndex = 0
        dlg.InitialDirectory = Common.CAL_FOLDER
        If dlg.ShowDialog() <> DialogResult.OK Then
            Return False
        End If
        fileName = dlg.FileName
        Return True
    End Function

    ''' <summary>
    ''' Same save prompt as RestoreDefault and closing: Cancel aborts, Yes requires a chosen path
    ''' and a successful save, No continues without saving; with calibration management disabled no
    ''' prompt appears.
    ''' </summary>
    Private Function LoadParamFromFile() As Boolean
        If Me.myCalibraEvent.ParametriModificati And Not Common.ConfigManager.SetupCalibMgmDisable Then
            Dim answer As MsgBoxResult = MsgBox(Me.txtAskSave, MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, max_Comm.Common.PROGRAM_NAME)
            Select Case answer
                Case MsgBoxResult.Cancel
                    Return False
                Case MsgBoxResult.Yes
                    If Not AskSaveFile(Me.calibrationFilePath) Then
                        Return False
                    End If
                    If Not SaveCalibrationFile(Me.calibrationFilePath) Then Return False
                    Me.myCalibraEvent.ParametriModificati = False
                Case MsgBoxResult.No
            End Select
        End If

        If Not AskOpenFile(Me.calibrationFilePath) Then
            Return False
        End If
        Dim oldCursor As Cursor = System.Windows.Forms.Cursor.Current
        Me.Cursor = Cursors.WaitCursor
        ' Returns True only when, online, the file was loaded and written; the scheduler then
        ' leaves the panels disabled until the write queue drains and msgForm is disposed.
        Dim sent As Boolean = False
        If Me.OfflineMode Then
            LoadCalibrationFile(Me.calibrationFilePath)
        Else
            ' While the file fills the controls, write messages are off so each changed control
            ' does not trigger its own write; the values are then sent in bulk.
            Me.myCalibraEvent.EnableWriteMessage = False
            Common.myLC02.Force_Petrol()
            Dim loaded As Boolean = LoadCalibrationFile(Me.calibrationFilePath)
            EnableWriteMessages()
            If loaded Then
                Me.msgForm = New Form_Messaggi(Me, Me.txtLoadingCalibration)
                ' Writes each distinct multiplexed parameter with its current value, then all
                ' diagnosis settings.
                For Each muxPar As tag_MuxPar In Me.myMuxers.GetUniqueItems
                    Me.myCalibraEvent.DoWriteCurrent(muxPar)
                Next
                Me.diagForm.WriteAllDiags()
                sent = True
            End If
        End If
        Me.Cursor = oldCursor
        ' Cleared even if the load was refused, so after a failed open the form no longer reports
        ' unsaved changes.
        Me.myCalibraEvent.ParametriModificati = False
        Return sent
    End Function

    ''' <summary>
    ''' Asks for a path and saves; the modified flag is cleared only when the file was written.
    ''' </summary>
    Private Sub SaveParamToFile()
        If AskSaveFile(Me.calibrationFilePath) Then
            Dim oldCursor As Cursor = System.Windows.Forms.Cursor.Current
            Me.Cursor = Cursors.WaitCursor
            Dim ok As Boolean = SaveCalibrationFile(Me.calibrationFilePath)
            Me.Cursor = oldCursor
            If ok Then Me.myCalibraEvent.ParametriModificati = False
        End If
    End Sub

    ''' <summary>
    ''' Asks to save pending changes, then asks to confirm, then loads the configured defaults;
    ''' online the default name and values are also written to the device.
    ''' </summary>
    Private Sub RestoreDefault()
        If Me.myCalibraEvent.ParametriModificati And Not Common.ConfigManager.SetupCalibMgmDisable Then
            Dim answer As MsgBoxResult = MsgBox(Me.txtAskSave, MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, max_Comm.Common.PROGRAM_NAME)
            Select Case answer
                Case MsgBoxResult.Cancel
                    Exit Sub
                Case MsgBoxResult.Yes
                    If Not AskSaveFile(Me.calibrationFilePath) Then
                        Exit Sub
                    End If
                    If Not SaveCalibrationFile(Me.calibrationFilePath) Then Exit Sub
                    Me.myCalibraEvent.ParametriModificati = False
                Case MsgBoxResult.No
            End Select
        End If

        If MsgBox(Me.txtAskRestore, MsgBoxStyle.OkCancel, max_Comm.Common.PROGRAM_NAME) <> MsgBoxResult.Ok Then
            Exit Sub
        End If
        Dim oldCursor As Cursor = System.Windows.Forms.Cursor.Current
        Me.Cursor = Cursors.WaitCursor
        ' Offline only the controls and the displayed name change; nothing is written.
        If Me.OfflineMode Then
            LoadDefaultValues(False)
        Else
            Me.myCalibraEvent.EnableWriteMessage = False
            Common.myLC02.Force_Petrol()
            LoadDefaultValues(True)
            EnableWriteMessages()
            For Each muxPar As tag_MuxPar In Me.myMuxers.GetUniqueItems
                Me.myCalibraEvent.DoWriteDefault(muxPar)
            Next
            Me.diagForm.WriteAllDiags()
        End If
        Me.Cursor = oldCursor
        Me.myCalibraEvent.ParametriModificati = False
    End Sub

    ''' <summary>
    ''' Refills the controls from an ECU image: the given bytes, or when none are passed a fresh
    ''' calibration read from the device; the name read back is displayed but not written back.
    ''' </summary>
    Private Sub ReloadFromEcu(Optional ByRef content As Byte() = Nothing)
        Dim oldCursor As Cursor = System.Windows.Forms.Cursor.Current
        Me.Cursor = Cursors.WaitCursor
        Me.myCalibraEvent.EnableWriteMessage = False
        If content IsNot Nothing Then
            Me.ecuContent = New CommonLib.MyBuffer(content)
        Else
            Me.ecuContent = New CommonLib.MyBuffer(Common.myLC02.Get_Calibration_8k)
        End If
        LoadEcuContents()
        ' Rebuilt after the new values are loaded.
        Me.myMuxers.BuildMuxedList()
        Me.myMuxers.LoadDefaultValueInHiddenMultiplexedParam()
        Dim calName As New NomeCalibrazione(Common.myLC02, Common.cmList)
        SetCalibrationName(calName.Read_Calibration_Name(Common.max_Lang.GetText_MainText("Calibrazione ECU")), False)
        EnableWriteMessages()
        Me.Cursor = oldCursor
    End Sub

    ''' <summary>
    ''' For every active control found in the configuration list, pushes its formatted default
    ''' values to the screen, then sets the default calibration name, writing it to the device only
    ''' when writeName is True, and resets the diagnosis actions.
    ''' </summary>
    Private Sub LoadDefaultValues(ByVal writeName As Boolean)
        For Each activeControl As tag_ActiveControl In Me.myActiveControls.GetPars
            Dim index As Integer = Common.cmList.SearchIndexWithOffset(activeControl.NomeId)
            If index >= 0 Then
                Dim controlMax As max_Comm.tag_CONTROLLO_MAX = Common.cmList.Items(index)
                Dim values As String() = controlMax.DefualtValue_ToStringArray
                controlMax.FormattaValori(values)
                Me.myAggiornatore.UpdateControlValue(activeControl, values, False)
            End If
        Next
        Dim calName As New NomeCalibrazione(Common.myLC02, Common.cmList)
        SetCalibrationName(calName.Get_Calibration_Name_Deafult, writeName)
        Me.diagForm.ResetDeafultAzioni()
    End Sub

    ''' <summary>
    ''' Builds a read message per active control and fills its values from ecuContent instead of the
    ''' device: element i comes from Offset + i * Size, so Offset 40, Size 2, Len 3 reads words at
    ''' 40, 42 and 44.
    ''' </summary>
    Private Sub LoadEcuContents()
        For Each activeControl As tag_ActiveControl In Me.myActiveControls.GetPars
            Dim msg As New max_Comm.max_Message
            If Common.cmList.BuildMessage(activeControl.NomeId, msg) Then
                msg.Control = activeControl.CurrentControl
                msg.Vread.Clear()
                For i As Integer = 0 To msg.Len - 1
                    msg.Vread.Add(Me.ecuContent.GetVar(CUShort(msg.Offset + i * msg.Size), CUShort(msg.Size), msg.Signed))
                Next
                ' Handled exactly as a reply from the device would be, so the updater refreshes
                ' every dependent display.
                Me.myAggiornatore.ElaboraMessaggio(msg, True, "", True)
            End If
        Next
        Me.diagForm.AggiornaAzioni(Me.ecuContent)
    End Sub

    ''' <summary>
    ''' Loads a saved calibration into the controls; returns False after telling the user when the
    ''' file cannot be read, has no configuration name, or is not accepted as compatible.
    ''' </summary>
    Private Function LoadCalibrationFile(ByVal path As String) As Boolean
        Dim saved As New max_Comm.tag_SaveParList
        Try
            Using stream As IO.Stream = IO.File.Open(path, IO.FileMode.Open, IO.FileAccess.Read)
                Dim formatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter With {.Binder = New max_Comm.tag_SaveParList_Binder}
                saved = CType(formatter.Deserialize(stream), max_Comm.tag_SaveParList)
            End Using
        Catch ex As Exception
            MsgBox(Me.txtInvalidFile, MsgBoxStyle.Exclamation, max_Comm.Common.PROGRAM_NAME)
            Return False
        End Try

        If saved.NomeConfig Is Nothing Then
            MsgBox(Me.txtInvalidFile, MsgBoxStyle.Exclamation, max_Comm.Common.PROGRAM_NAME)
            Return False
        End If

        Dim status As max_Comm.ConfigManager_Base.ConfigCompatibilityStatus = Common.ConfigManager.IsCompatibleWith(saved.NomeConfig)
        Select Case status
            Case max_Comm.ConfigManager_Base.ConfigCompatibilityStatus.NotCompatibleAtAll
                MsgBox(Me.txtIncompatible, MsgBoxStyle.Exclamation, max_Comm.Common.PROGRAM_NAME)
                Return False
            Case max_Comm.ConfigManager_Base.ConfigCompatibilityStatus.SameBaseLineButDifferentConfig
                ' Same baseline but different configuration: only power licences or above may load
                ' it, after a confirmation that defaults to No.
                If Common.lic.IsPowerOrMore Then
                    If MsgBox(Me.txtLoadAnyway, MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, max_Comm.Common.PROGRAM_NAME) = MsgBoxResult.No Then
                        Return False
                    End If
                Else
                    MsgBox(Me.txtIncompatible, MsgBoxStyle.Exclamation, max_Comm.Common.PROGRAM_NAME)
                    Return False
                End If
            Case max_Comm.ConfigManager_Base.ConfigCompatibilityStatus.FullyCompatible
            ' FullyCompatible falls through to loading; an unopened configuration or an unknown
            ' status is an exception, not a message.
            Case max_Comm.ConfigManager_Base.ConfigCompatibilityStatus.ConfigNotOpen
                Throw New Exception("Compatibilità della configurazione non definita")
            Case Else
                Throw New Exception("Stato di compatibilità della configurazione sconosciuto")
        End Select

        Me.diagForm.LoadDiagnosi(saved.Diags)
        ' Flag held while saved values are pushed into the controls; a value that fails to apply
        ' is skipped and the rest still load.
        Me.myCalibraEvent.LoadingCalibration = True
        For Each activeControl As tag_ActiveControl In Me.myActiveControls.GetPars
            If saved.Exists(activeControl.NomeId) Then
                Try
                    Me.myAggiornatore.UpdateControlValue(activeControl, saved.Find(activeControl.NomeId), True)
                Catch ex As Exception
                End Try
            End If
        Next
        ' Pending messages run while LoadingCalibration is still True, before it is cleared.
        Application.DoEvents()
        Me.myCalibraEvent.LoadingCalibration = False
        ' The saved name is also written to the device when online.
        SetCalibrationName(saved.NomeCalibrazione, True)
        Return True
    End Function

    ''' <summary>
    ''' Treats empty, Default, Predefinita (any case, trimmed) and the configuration's own default
    ''' name as a default name; such names make the title and the save dialog fall back to the
    ''' configuration name.
    ''' </summary>
    Private Function IsDefaultCalibrationName(ByVal calName As String) As Boolean
        Dim upperName As String = calName.Trim.ToUpper
        Select Case upperName
            Case ""
                Return True
            Case "Default".ToUpper
                Return True
            Case "Predefinita".ToUpper
                Return True
        End Select
        Dim nome As New NomeCalibrazione(Common.cmList)
        If upperName = nome.Get_Calibration_Name_Deafult.ToUpper.Trim Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Trims the name, writes it to the device only when online and asked to, then stores it and
    ''' refreshes the title.
    ''' </summary>
    Private Sub SetCalibrationName(ByVal calName As String, Optional ByVal writeToEcu As Boolean = True)
        calName = calName.Trim
        If Not Me.OfflineMode Then
            If writeToEcu Then
                Dim nome As New NomeCalibrazione(Common.myLC02, Common.cmList)
                nome.Write_Calibration_Name(calName)
            End If
        End If
        Me.CurrentCalibrationName = calName
        UpdateTitle()
    End Sub

    ''' <summary>
    ''' Writes the current values to a .cal file: a parameter list plus a binary image built at each
    ''' parameter's offset, with its used length and an MD5 hash; returns False after a message if a
    ''' parameter or the file write fails.
    ''' </summary>
    Private Function SaveCalibrationFile(ByVal path As String) As Boolean
        Dim nome As New NomeCalibrazione(Common.cmList)
        ' The calibration name is the file name without .cal, cut to the maximum name length;
        ' Track_A.cal gives Track_A.
        Dim calName As String = IO.Path.GetFileName(path)
        If calName.EndsWith(".cal") Then
            calName = calName.Substring(0, calName.Length - ".cal".Length)
        End If
        If calName.Length > nome.Get_Calibration_Name_Max_Len Then
            calName = calName.Substring(0, nome.Get_Calibration_Name_Max_Len)
        End If

        Dim saved As New max_Comm.tag_SaveParList
        saved.NomeCalibrazione = calName
        saved.NomeConfig = Common.ConfigManager.NomeConfig
        saved.DataSalvataggio = Date.Now
        ' The new name is applied, and online written to the device, before the file itself is
        ' written.
        SetCalibrationName(saved.NomeCalibrazione, True)

        Dim messages As New List(Of max_Comm.max_Message)
        ' Diagnosis data is saved first and may add its own binary messages; controls whose name
        ' is already in the list are then skipped.
        Me.diagForm.SaveDiagnosi(saved.Diags, messages)

        For Each activeControl As tag_ActiveControl In Me.myActiveControls.GetPars
            If Not saved.Exists(activeControl.NomeId) Then
                Try
                    Dim par As New max_Comm.tag_SavePar
                    par.NomeId = activeControl.NomeId
                    par.Values = Me.myCalibraEvent.Get_Controllo_Valori(activeControl.CurrentControl, activeControl.ObjG, activeControl.ActiveMode)
                    If par.Values IsNot Nothing Then
                        saved.Items.Add(par)
                        ' Non-multiplexed parameters are written into the binary image at their
                        ' offset; multiplexed ones get their messages in the next loop, from the
                        ' muxer's current parameters.
                        If Not Me.myMuxers.IsMuxed(activeControl.NomeId) Then
                            Dim index As Integer = Common.cmList.SearchIndexWithOffset(activeControl.NomeId)
                            If index >= 0 Then
                                Dim controlMax As max_Comm.tag_CONTROLLO_MAX = Common.cmList.Items(index)
                                If Not controlMax.HasOffset Then
                                    Throw New Exception("Parametro " & activeControl.NomeId & " senza offset")
                                End If
                                Dim msg As New max_Comm.max_Message
                                msg.Size = controlMax.TipoLength
                                msg.Signed = controlMax.Signed
                                msg.Offset = controlMax.Offset
                                msg.Len = par.Values.Length
                                msg.Mask = controlMax.Mask
                                msg.o = controlMax.ObjG
                                msg.Add_Write_Values(par.Values, controlMax.Converter)
                                messages.Add(msg)
                            End If
                        End If
                    End If
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical, max_Comm.Common.PROGRAM_NAME)
                    Return False
                End Try
            End If
        Next

        ' Unlike the loop above there is no try block here, so an exception leaves the method
        ' instead of returning False.
        For Each muxPar As tag_MuxPar In Me.myMuxers.CurrentMuxedParams
            Dim par As New max_Comm.tag_SavePar
            par.NomeId = muxPar.NomeId
            par.Values = Me.myCalibraEvent.Get_Controllo_Valori(muxPar.ActiveInfo.CurrentControl, muxPar.ActiveInfo.ObjG, muxPar.ActiveInfo.ActiveMode)
            Dim index As Integer = Common.cmList.SearchIndexWithOffset(muxPar.NomeId)
            Dim controlMax As max_Comm.tag_CONTROLLO_MAX = Common.cmList.Items(index)
            If Not controlMax.HasOffset Then
                Throw New Exception("Parametro " & muxPar.NomeId & " senza offset")
            End If
            Dim msg As New max_Comm.max_Message
            msg.Size = controlMax.TipoLength
            msg.Signed = controlMax.Signed
            msg.Offset = controlMax.Offset
            msg.Len = par.Values.Length
            msg.Mask = controlMax.Mask
            msg.o = controlMax.ObjG
            msg.Add_Write_Values(par.Values, controlMax.Converter)
            messages.Add(msg)
        Next

        Dim binaryLen As Integer = 0
        For Each msg As max_Comm.max_Message In messages
            ' A mask other than all ones marks a bit inside one byte; only single, unsigned,
            ' one-byte values may use it, otherwise saving stops with an exception.
            If msg.Mask <> UInteger.MaxValue Then
                If msg.Len > 1 Then
                    Throw New Exception("Parametro " & msg.o.NomeID & " con maschera e lunghezza maggiore di 1")
                End If
                If msg.Signed Then
                    Throw New Exception("Parametro " & msg.o.NomeID & " con maschera e segno")
                End If
                If msg.Size > 1 Then
                    Throw New Exception("Parametro " & msg.o.NomeID & " con maschera e dimensione maggiore di 1")
                End If
                Dim oldByte As Byte = saved.BinaryData(msg.Offset)
                Dim newByte As Byte = msg.Vwrite.Items(0)
                ' Any nonzero value sets the masked bits, zero clears them, other bits keep their
                ' stored state: stored 18 with mask 4 becomes 22 for value 1 and stays 18 for
                ' value 0.
                If newByte > 0 Then
                    newByte = CByte(oldByte Or msg.Mask)
                Else
                    newByte = CByte(oldByte And Not msg.Mask)
                End If
                saved.BinaryData(msg.Offset) = newByte
            Else
                ' Plain values copy all Size * Len bytes from the write buffer starting at the
                ' offset.
                For i As Integer = 0 To msg.Size * msg.Len - 1
                    saved.BinaryData(msg.Offset + i) = msg.Vwrite.Items(i)
                Next
            End If
            ' The used length is the highest end offset seen: Offset 100, Size 2, Len 3 ends at
            ' 106.
            Dim msgEnd As Integer = msg.Offset + msg.Size * msg.Len
            If binaryLen < msgEnd Then
                binaryLen = msgEnd
            End If
        Next

        ' The name goes into the binary after every parameter, so it is not overwritten by them;
        ' the hash is computed last over the finished buffer.
        nome.Calibration_Name_To_Bin_Buffer(saved.NomeCalibrazione, saved.BinaryData)
        saved.BinaryLen = binaryLen
        saved.BinaryHash = CommonLibVB.MD5Helper.GenerateHashCode(saved.BinaryData)

        Try
            ' FileMode.Create replaces an existing file of the same name.
            Using stream As IO.Stream = IO.File.Open(path, IO.FileMode.Create)
                Call New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter().Serialize(stream, saved)
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, max_Comm.Common.PROGRAM_NAME)
            Return False
        End Try
        Return True
    End Function
#End Region

#Region "Closing Form"
    ''' <summary>
    ''' Returns False when the user cancels or a chosen save fails, which keeps the form open; True
    ''' when there is nothing to save, the user says No, or the save succeeds.
    ''' </summary>
    Private Function AskSaveBeforeClose() As Boolean
        'Save if necessary
        If Me.myCalibraEvent.ParametriModificati And Not Common.ConfigManager.SetupCalibMgmDisable Then
            Dim answer As MsgBoxResult = MsgBox(Me.txtAskSave, MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, max_Comm.Common.PROGRAM_NAME)
            Select Case answer
                Case MsgBoxResult.Cancel
                    Return False
                Case MsgBoxResult.Yes
                    If Not AskSaveFile(Me.calibrationFilePath) Then
                        Return False
                    ElseIf Not SaveCalibrationFile(Me.calibrationFilePath) Then
                        Return False
                    End If
                    Me.myCalibraEvent.ParametriModificati = False
                Case MsgBoxResult.No
            End Select
        End If

        Return True
    End Function

    ''' <summary>
    ''' The window is never destroyed by the user: offline it is hidden after the save prompt,
    ''' online the close is handed to the scheduler so it cannot overlap a device job; only
    ''' closingStep 2, set by DisposeCalibra or failed setup, lets the close complete.
    ''' </summary>
    Private Sub Form_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        Select Case Me.closingStep
            Case 0 'Non ci stiamo ancora chiudendo
                ' The form stays disabled until the prompt finishes, or online until the scheduler
                ' handles CloseForm.
                Me.Enabled = False
                If Me.OfflineMode Then
                    If Not Me.AskSaveBeforeClose Then
                        Me.closingStep = 0
                        Me.Enabled = True
                        e.Cancel = True
                    Else
                        e.Cancel = True
                        HideAll()
                    End If
                Else
                    Me.currentCommand = PendingCommand.CloseForm
                    Me.closingStep = 1
                    e.Cancel = True
                End If
            ' Close already queued; further close requests are ignored until the scheduler handles
            ' it.
            Case 1
                e.Cancel = True
            Case 2 'Ci siamo chiusi
                'e lasciamo fare Windows
            Case 3
                e.Cancel = True
                HideAll()
        End Select
    End Sub

    ''' <summary>
    ''' Hides the form and all its child windows and restores the connection through the common
    ''' form; the short wait follows that call before the form is re-enabled and hidden.
    ''' </summary>
    Public Sub HideAll()
        Me.logForm.Hide()
        Me.plotForm.HideEnh()
        Me.diagForm.HideExt()
        Me.floatList.HideAllFormFloat()
        Me.floatList.Hide()

        Common.obj_Form_Common.RestoreConnect(False)
        Application.DoEvents()
        Threading.Thread.Sleep(500)

        Me.Enabled = True

        Me.Hide()
    End Sub

    ''' <summary>
    ''' Brings a hidden form back online: restores the bit rate, puts the plot back online, resets
    ''' closing and command state and starts the scheduler, which also clears the busy flag left by
    ''' the close.
    ''' </summary>
    Public Sub ReShow()
        If Common.myLC02.Set_BitRate(Common.ConfigManager.SetupBps) Then
            Common.myLC02.ChangeBps(Common.ConfigManager.SetupBps)
        End If
        Me.plotForm.ReturnOnline(Common.cmList.GetVarsWithScala)
        Me.OfflineMode = False
        Me.lblStatus.Visible = True
        Me.BtnStartAll.Visible = Common.lic.IsDeveloper
        Me.BtnMMC.Visible = Common.lic.IsDeveloper
        Me.diagForm.ClearEcuInfo()
        UpdateCycleRate(True)
        Me.Visible = True
        Me.bReadLogBook = True
        Me.closingStep = 0
        Me.currentCommand = PendingCommand.None
        Me.MaxTabBar.PanelContent.Enabled = True
        StartScheduler(True)
        Me.flpCalibraCommand.Enabled = True
    End Sub

    Public Sub DestroyOldCalibra()
        DisposeCalibra()
    End Sub

    ''' <summary>
    ''' Releases the form for good: detaches the device error handlers, closes child windows, saves
    ''' the location unless only diagnosis was shown, then sets closingStep 2 so Close really
    ''' closes.
    ''' </summary>
    Private Sub DisposeCalibra()
        'Disposing of CalibraForm to release memory
        Common.lic.SwitchToLicensedMode()
        ' Hiding the panels first avoids drawing controls while they are disposed.
        Me.MaxTabBar.PanelFixed.Visible = False 'We set this for avoiding the drawing of the disposing controls
        Me.MaxTabBar.PanelContent.Visible = False
        Try
            RemoveHandler Common.myLC02.Read_MultiSysVar_Error, AddressOf LC02_ReadMultiSysVarError
            RemoveHandler Common.myLC02.WriteParameter_Error, AddressOf LC02_WriteParameterError
            Me.logForm.Chiudi()
            Me.plotForm.Chiudi()
            Me.diagForm.CloseExt()
            Me.floatList.DeleteAllFormFloat()
            Me.floatList.Dispose()
            If Not Me.ShowOnlyDiagnosi Then Common.max_User.Save_FormLocation(Me)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, max_Comm.Common.PROGRAM_NAME)
        End Try

        Me.closingStep = 2

        Me.Close()
        Application.DoEvents()
    End Sub
#End Region

#Region "ECU Service"
#Region "Scheduler"
    ''' <summary>
    ''' Clears the busy flag in every case; the timer is started only when asked, so False just
    ''' marks communication as idle.
    ''' </summary>
    Private Sub StartScheduler(ByVal start As Boolean)
        Me.bSchedulerBusy = False
        If start Then
            Me.tmrScheduler.Start()
        End If
    End Sub
#End Region
#End Region

#Region "Background Worker"
    ''' <summary>
    ''' Runs on the worker thread; the sender's result is the Boolean that RunWorkerCompleted uses
    ''' to decide between the next pass and the reconnect prompt.
    ''' </summary>
    Private Sub bgwComm_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwComm.DoWork
        e.Result = Me.myMessageSender.Go(CType(sender, System.ComponentModel.BackgroundWorker), CType(e.Argument, tag_WorkerParam))
    End Sub

    ''' <summary>
    ''' Messages reported by the worker are handed to the updater on the UI thread, together with
    ''' the selected tab key.
    ''' </summary>
    Private Sub bgwComm_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwComm.ProgressChanged
        If e.UserState IsNot Nothing Then
            Me.myAggiornatore.ElaboraMessaggio(CType(e.UserState, max_Comm.max_Message), True, Me.MaxTabBar.SelectedKey, False)
        End If
    End Sub

    ''' <summary>
    ''' On success the timer is re-armed and the next pass starts immediately instead of waiting one
    ''' interval.
    ''' </summary>
    Private Sub bgwComm_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwComm.RunWorkerCompleted
        Dim completed As Boolean = CBool(e.Result)
        If completed Then
            StartScheduler(True)
            tmrScheduler_Tick(Me, Nothing)
        Else
            ' On failure the user is asked until either a reconnect succeeds or offline mode is
            ' chosen.
            Dim wentOffline As Boolean = False
            Do While Not wentOffline
                Dim answer As MsgBoxResult = MsgBox(Me.txtCommError, MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical, max_Comm.Common.PROGRAM_NAME)
                If answer = MsgBoxResult.Ok Then
                    ' Up to ten attempts; a reconnect counts only if the device reports the same
                    ' firmware version recorded at setup. If all fail, the question is shown
                    ' again.
                    For attempt As Integer = 1 To 10
                        If Common.myLC02.Connect("") AndAlso Me.firmwareVersion = Common.myLC02.Get_Version.Trim Then
                            If Common.myLC02.Set_BitRate(Common.ConfigManager.SetupBps) Then
                                Common.myLC02.ChangeBps(Common.ConfigManager.SetupBps)
                            End If
                            Me.bReadLogBook = True
                            StartScheduler(True)
                            Exit Sub
                        End If
                    Next
                Else
                    ' Going offline stops writes, switches the plot offline and hides the
                    ' communication controls; the scheduler is marked idle but not restarted.
                    Me.myCalibraEvent.EnableWriteMessage = False
                    Me.plotForm.GoOffline()
                    Me.OfflineMode = True
                    Me.lblStatus.Visible = False
                    Me.BtnStartAll.Visible = False
                    Me.BtnMMC.Visible = False
                    wentOffline = True
                    StartScheduler(False)
                    Application.DoEvents()
                    Application.DoEvents()
                    Application.DoEvents()
                End If
            Loop
        End If
    End Sub

    ''' <summary>
    ''' One scheduler pass, in priority order: pause request, queued writes, closing the progress
    ''' form, then either a pending user command or a read (injector test, diagnosis sequence, or
    ''' visible variables). Branches that launch a job return with the timer stopped and the busy
    ''' flag set until the worker completes.
    ''' </summary>
    Private Sub tmrScheduler_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrScheduler.Tick
        If Not Me.bSchedulerBusy Then
            With Me.tmrScheduler
                .Stop()
                If Me.bPauseRequested Then
                    Me.bPauseRequested = False
                    Me.BtnStartAll.Enabled = True
                Else
                    Me.bSchedulerBusy = True

                    ' Delays count down once per pass that gets past the pause check, not once per
                    ' millisecond.
                    If diagDelay > 0 Then diagDelay -= 1
                    If injTestDelay > 0 Then injTestDelay -= 1

                    If Me.myCalibraEvent.QWrite.Count > 0 Then
                        Me.logForm.AddLine("Elaboro messaggi scritti in coda")
                        ' Queued writes are copied out and the queue cleared before the worker
                        ' gets them, so writes added meanwhile wait for the next pass.
                        Dim queued(Me.myCalibraEvent.QWrite.Count - 1) As max_Comm.max_Message
                        Me.myCalibraEvent.QWrite.CopyTo(queued, 0)
                        Me.myCalibraEvent.QWrite.Clear()
                        Me.bgwComm.RunWorkerAsync(New tag_WorkerParam(tag_WorkerParam.ModeList.Write, queued))
                        Exit Sub
                    ElseIf Me.msgForm IsNot Nothing Then
                        Me.msgForm.Dispose()
                        Me.msgForm = Nothing
                        Me.flpCalibraCommand.Enabled = True
                        Me.MaxTabBar.PanelContent.Enabled = True
                    End If

                    ' User commands wait while writes are still queued, because the write branch
                    ' returns first.
                    If Me.currentCommand = PendingCommand.None Then
                        '---Inizio automazione Injector---
                        If injTestDelay = 0 Then
                            ' While the injector test is on, its byte is sent after each injector
                            ' delay, ahead of diagnosis and normal reads.
                            If Me.diagForm.InjectorsTestOn Then
                                Me.bgwComm.RunWorkerAsync(New tag_WorkerParam(tag_WorkerParam.ModeList.TestInj, Me.diagForm.GetTestInjByte))
                                injTestDelay = ScaleDelay(Me.avgRate, 12)
                                Exit Sub '...e ci aggiungiamo una di coda
                            End If
                        End If
                        '---Fine automazione Injector---
                        If Me.diagForm.IsVisible And diagDelay = 0 Then
                            'Procedo a mandare query verso LC09 solo se Diagnostica Plus o Ext sono visibili
                            If Me.diagForm.IsEnumDiag Then
                                'Enum Diag
                                Select Case Me.diagStep
                                    Case 0
                                        Dim lifeTimeMessages As List(Of max_Comm.max_Message) = Common.cdList.BuildLifeTimeMessages
                                        Me.bgwComm.RunWorkerAsync(New tag_WorkerParam(tag_WorkerParam.ModeList.ReadSingle, lifeTimeMessages))
                                        Me.diagStep = 1
                                    Case 1
                                        Dim frameItems As max_Comm.ConfigManager_Base.FrameItemCollection = Common.ConfigManager.GetEnumDiagFrameItems
                                        Dim workerParam As New tag_WorkerParam(tag_WorkerParam.ModeList.EnumDiag)
                                        workerParam.FreezeFrameSize = frameItems.CalcNumBytes()
                                        workerParam.FreezeFrameNum = Common.ConfigManager.GetEnumDiagFreezeFrameNum
                                        Dim diagItems As New EnumDiagForm.DiagItems(Common.ConfigManager.SetupEnumDiagLista)
                                        workerParam.MaxDiagU32 = diagItems.GetMaxDiagU32
                                        Me.bgwComm.RunWorkerAsync(workerParam)
                                        diagDelay = ScaleDelay(Me.avgRate, 30)
                                        Me.diagStep = 0
                                End Select
                            Else
                                'Normal Diag
                                Select Case Me.diagStep
                                    Case 0
                                        Dim lifeTimeMessages As List(Of max_Comm.max_Message) = Common.cdList.BuildLifeTimeMessages
                                        Me.bgwComm.RunWorkerAsync(New tag_WorkerParam(tag_WorkerParam.ModeList.ReadSingle, lifeTimeMessages))
                                        Me.diagStep = 1
                                    Case 1
                                        Dim diagMessages As List(Of max_Comm.max_Message) = Common.cdList.BuildDiagMessages
                                        Me.bgwComm.RunWorkerAsync(New tag_WorkerParam(tag_WorkerParam.ModeList.ReadMulti, diagMessages))
                                        ' The logbook step is inserted after the diagnosis read
                                        ' only while bReadLogBook is True; reading it clears the
                                        ' flag, so it is read once per setup, reconnect or ReShow.
                                        If Me.bReadLogBook = False Then
                                            diagDelay = ScaleDelay(Me.avgRate, 30)
                                            Me.diagStep = 0
                                        Else
                                            Me.diagStep = 2
                                        End If
                                    Case 2
                                        Dim logBookMessages As List(Of max_Comm.max_Message) = Common.cdList.BuildLogBookMessages
                                        Me.bgwComm.RunWorkerAsync(New tag_WorkerParam(tag_WorkerParam.ModeList.ReadSingle, logBookMessages))
                                        Me.bReadLogBook = False
                                        diagDelay = ScaleDelay(Me.avgRate, 30)
                                        Me.diagStep = 0
                                End Select
                            End If
                        Else
                            ' Normal pass: reads the unique variables visible on the selected tab
                            ' plus the plot's active variables, then updates the measured cycle
                            ' rate.
                            Dim readMessages As List(Of max_Comm.max_Message) = Common.cmList.BuildMessages(Me.myActiveControls.GetVisibleVars_UniqueNomiId(Me.MaxTabBar.SelectedKey), Me.plotForm.ActiveVars, Me.plotForm.IsMainVarReadStopped)
                            Me.bgwComm.RunWorkerAsync(New tag_WorkerParam(tag_WorkerParam.ModeList.ReadMulti, readMessages))
                            UpdateCycleRate()
                        End If
                    Else
                        ' Commands run on the UI thread while no job is running; the content panel
                        ' is disabled during the command and usually re-enabled after it.
                        Me.MaxTabBar.PanelContent.Enabled = False
                        Dim reenable As Boolean = True
                        Select Case Me.currentCommand
                            Case PendingCommand.ReloadEcu
                                ' A Nothing buffer makes ReloadFromEcu read a fresh calibration
                                ' from the device.
                                Dim x As Byte() = Nothing
                                ReloadFromEcu(x)
                            Case PendingCommand.RestoreDefault
                                RestoreDefault()
                            Case PendingCommand.ForceParamSave
                                If Common.myLC02.Force_Param_Save Then
                                    If Common.myLC02.AckValue = max_Comm.LC02_message_received.AckValues.Ack Then
                                        MsgBox("Calibratura ECU salvata con successo", MsgBoxStyle.Exclamation, max_Comm.Common.PROGRAM_NAME)
                                    End If
                                End If
                            Case PendingCommand.LoadFromFile
                                ' After a successful online load the panels stay disabled; the
                                ' write-queue branch re-enables them once the writes are sent.
                                reenable = Not LoadParamFromFile()
                            Case PendingCommand.SaveToFile
                                SaveParamToFile()
                            Case PendingCommand.CloseForm
                                If Not Me.AskSaveBeforeClose Then
                                    Me.closingStep = 0
                                    Me.Enabled = True
                                Else
                                    ' Confirmed close: closingStep 3 makes FormClosing hide the
                                    ' form; returning here skips the restart, so the scheduler
                                    ' stays stopped until ReShow.
                                    Me.closingStep = 3
                                    ' Mono ignores Close on a disabled form (FormClosing disabled it).
                                    Me.Enabled = True
                                    Me.Close()
                                    Return
                                End If
                        End Select
                        If reenable = True Then
                            Me.flpCalibraCommand.Enabled = True
                            Me.MaxTabBar.PanelContent.Enabled = True
                        End If
                        Me.currentCommand = PendingCommand.None
                        StartScheduler(True)
                    End If
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Turns a base delay into a number of scheduler passes that grows with the measured rate: rate
    ''' 20 with base 30 gives 60 passes, about 3 seconds at that rate; with no rate yet the base is
    ''' used as is.
    ''' </summary>
    Private Function ScaleDelay(ByVal rate As Double, ByVal baseDelay As Integer) As Integer
        Select Case rate
            Case 0
                Return baseDelay
            Case Else
                Return CInt((rate * baseDelay) / 10)
        End Select
    End Function
#End Region

#Region "GUI"
    Public Sub UpdateFormTitle()
        UpdateTitle()
    End Sub

    ''' <summary>
    ''' Shows the configuration name while the calibration name counts as a default, otherwise the
    ''' calibration name.
    ''' </summary>
    Private Sub UpdateTitle()
        Me.Text = "MaxCalibra "
        If IsDefaultCalibrationName(Me.CurrentCalibrationName) Then Me.Text &= Common.ConfigManager.NomeConfig Else Me.Text &= Me.CurrentCalibrationName
    End Sub

    Private Sub SetDoubleBuffer()
        'Per mettere doublebuffer
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, False)
    End Sub

    ''' <summary>
    ''' Reset clears the display and samples; otherwise each call adds the rate since the previous
    ''' call (50 ms gives 20 Hz) and every ten samples averages them into avgRate, shows it, and
    ''' below 5 Hz switches tables to slow mode.
    ''' </summary>
    Private Sub UpdateCycleRate(Optional ByVal reset As Boolean = False)
        If reset Then
            Me.lblStatus.Text = ""
            Me.lastCycleTime = Date.Now
            Me.cycleRates = New List(Of Double)
            Return
        End If
        Dim currentTime As Date = Date.Now
        Dim elapsed As TimeSpan = currentTime.Subtract(Me.lastCycleTime)
        If elapsed.TotalMilliseconds > 0 Then
            Dim rate As Double = 1000 / elapsed.TotalMilliseconds
            Me.cycleRates.Add(rate)
            If Me.cycleRates.Count >= 10 Then
                Dim average As Double = 0
                For Each value As Double In Me.cycleRates
                    average += value
                Next
                average /= Me.cycleRates.Count
                Me.avgRate = average
                Me.cycleRates.Clear()
                Dim rateText As String = String.Format("{0:0.0}", average)
                Me.lblStatus.Text = String.Format("{0} Hz", rateText)
                If average < 5 Then
                    ActivateSlowMode()
                End If
            End If
        End If
        Me.lastCycleTime = currentTime
    End Sub

    ''' <summary>
    ''' Runs once: after the first call the flag stays set, so tables are switched to slow mode at
    ''' most one time.
    ''' </summary>
    Private Sub ActivateSlowMode()
        If Not Me.bSlowModeActive Then
            Me.bSlowModeActive = True
            For Each activeControl As tag_ActiveControl In Me.myActiveControls.GetParControls
                If activeControl.ObjG.IsTable Then
                    CType(activeControl.CurrentControl, max_Comm.CustomGrid).ActivateSlowMode()
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Hover and tip texts for the toolbar buttons; ToolbarButton_MouseHover reads them back to
    ''' fill TipLabel.
    ''' </summary>
    Private Sub SetupToolTips()
        With Me.ToolTip1
            .InitialDelay = 500
            .ReshowDelay = 100
            .AutoPopDelay = 5000
        End With
        Me.ToolTip1.SetToolTip(Me.btnViewLoadedParams, Me.ttParamsModified)
        Me.ToolTip1.SetToolTip(Me.btnResetParam, Me.ttStartRecording)
        Me.ToolTip1.SetToolTip(Me.btnDtcMgr, Me.ttNotConnected)
        Me.ToolTip1.SetToolTip(Me.BtnMMC, Me.ttSaveCalibration)
        Me.ToolTip1.SetToolTip(Me.BtnPlot, Me.ttSearchCalibration)
        Me.ToolTip1.SetToolTip(Me.btnSetup, Me.ttNotArchived)
        Me.ToolTip1.SetToolTip(Me.BtnStartAll, Me.ttStartMakerRecording)
        Me.ToolTip1.SetToolTip(Me.btnCompleteList, Me.ttSendDefault)
        Me.ToolTip1.SetToolTip(Me.btnSaveParam, Me.ttShowLog)
        Me.ToolTip1.SetToolTip(Me.BtnStopAll, Me.ttSettings)
        Me.ToolTip1.IsBalloon = False
        Me.ToolTip1.UseAnimation = False
    End Sub
#End Region

#Region "Visualizzazione Parametri / Testing"
    ''' <summary>
    ''' Writes setup timing to the common form: mode 1 starts a new log, other modes append the
    ''' seconds since the previous call to the previous label and start a new label, and mode 2 also
    ''' appends the total and, for developers, saves the text to a time file.
    ''' </summary>
    Private Sub LogTiming(ByVal message As String, Optional ByVal mode As Integer = 0)
        ' Static locals keep the start time and total between calls.
        Static totalTime As Double = 0.0
        Static lastTime As Date = Date.Now
        If mode = 1 Then 'Istanziazione e situazione iniziale
            lastTime = Date.Now
            totalTime = 0
            Common.obj_Form_Common.TextBoxInfo.Text = ""
            Common.obj_Form_Common.TextBoxInfo.Text &= String.Format("{0,-60}", message)
        Else
            Dim currentTime As Date = Date.Now
            Dim elapsed As Double = currentTime.Subtract(lastTime).TotalMilliseconds / 1000
            totalTime += elapsed
            Dim elapsedText As String = String.Format("{0,6:#0.000}", elapsed)
            Common.obj_Form_Common.TextBoxInfo.Text &= String.Format("{0,-10} s", elapsedText) & vbCrLf
            Common.obj_Form_Common.TextBoxInfo.Text &= String.Format("{0,-60}", message)
            If mode = 2 Then
                Dim totalText As String = String.Format("{0,8:#0.000}", totalTime)
                Common.obj_Form_Common.TextBoxInfo.Text &= String.Format("{0,-10} s", totalText)
                If Common.lic.IsDeveloper Then
                    Try
                        IO.File.WriteAllText(Common.TIME_FILE_BASE & DateTime.Now.ToString("yyyyMMdd_HHmmss") & Common.TIME_FILE_EXT, Common.obj_Form_Common.TextBoxInfo.Text)
                    Catch ex As Exception
                    End Try
                End If
            End If
            lastTime = currentTime
        End If
        Common.obj_Form_Common.TextBoxInfo.SelectionLength = 0
        Common.obj_Form_Common.TextBoxInfo.SelectionStart = Common.obj_Form_Common.TextBoxInfo.Text.Length
        Common.obj_Form_Common.TextBoxInfo.ScrollToCaret()
        ' Lets the info text repaint during the long setup.
        Application.DoEvents()
    End Sub
#End Region

#Region "Log"
    Private Delegate Sub SetTextCallback(ByVal message As String)

    ''' <summary>
    ''' Re-enters itself through Invoke when called from a thread other than the one owning the log
    ''' form, so the log form is only touched on its own thread.
    ''' </summary>
    Private Sub AppendLog(ByVal message As String)
        If Me.logForm.InvokeRequired Then
            Dim callback As New SetTextCallback(AddressOf AppendLog)
            Me.logForm.Invoke(callback, New Object() {message})
        Else
            Me.logForm.Visible = True
            Me.logForm.AddText(message)
        End If
    End Sub

    ''' <summary>
    ''' Device read and write errors are shown in the log only for admin licences.
    ''' </summary>
    Private Sub LC02_ReadMultiSysVarError(ByVal sender As Object, ByVal e As max_Comm.EventParam_Read_MultiSysVar_Error)
        If Common.lic.IsAdmin Then
            AppendLog(e.ToString)
        End If
    End Sub

    Private Sub LC02_WriteParameterError(ByVal sender As Object, ByVal e As max_Comm.EventParam_WriteParameter_Error)
        If Common.lic.IsAdmin Then
            AppendLog(e.ToString)
        End If
    End Sub
#End Region

#Region "Variabili Pubbliche"
    Public Sub LoadEcuContentsFromBuffer()
        LoadEcuContents()
    End Sub

    ''' <summary>
    ''' Reloads from the given image immediately, without the scheduler, and marks the values as
    ''' unmodified.
    ''' </summary>
    Public Sub ReloadEcuParamInterface(ByRef b As Byte())
        ReloadFromEcu(b)
        Me.myCalibraEvent.ParametriModificati = False
    End Sub

    ''' <summary>
    ''' Online only: disables the command bar and leaves the reload to the next scheduler pass.
    ''' </summary>
    Public Sub ReloadEcuParam()
        If Not Me.OfflineMode Then
            Me.flpCalibraCommand.Enabled = False
            Me.currentCommand = PendingCommand.ReloadEcu
        End If
    End Sub
#End Region

#Region "Comandi Richiamo Comandi"

    ''' <summary>
    ''' Dispatches by control name, so several names reach the same action; online device actions
    ''' are queued in currentCommand for the scheduler, offline they run at once and re-enable the
    ''' command bar.
    ''' </summary>
    Private Sub ExecuteCommand(ByVal commandName As String)
        Me.Button3.Focus()
        ' Each command also answers to the toolbar button that ToolbarButton_Click names (by its image).
        Select Case commandName
            Case "btnLoadParamFromFile", "btnCompleteList"
                Me.flpCalibraCommand.Enabled = False
                If Me.OfflineMode Then
                    LoadParamFromFile()
                    Me.flpCalibraCommand.Enabled = True
                Else
                    Me.currentCommand = PendingCommand.LoadFromFile
                End If
            Case "btnSaveParamToFile", "btnSaveParam"
                Me.flpCalibraCommand.Enabled = False
                If Me.OfflineMode Then
                    SaveParamToFile()
                    Me.flpCalibraCommand.Enabled = True
                Else
                    Me.currentCommand = PendingCommand.SaveToFile
                End If
            Case "btnRestoreDefault", "btnResetParam"
                Me.flpCalibraCommand.Enabled = False
                If Me.OfflineMode Then
                    RestoreDefault()
                    Me.flpCalibraCommand.Enabled = True
                Else
                    Me.currentCommand = PendingCommand.RestoreDefault
                End If
            Case "pnlGearListContent", "btnAnalyze"
                Me.ReloadEcuParam()
            Case "btnSaveAllValuesToFile", "BtnMMC"
                Me.flpCalibraCommand.Enabled = False
                Me.currentCommand = PendingCommand.ForceParamSave
            Case "btnSetup"
                ' Several floating windows toggle the list form, and the first placement moves it
                ' up; a single window is toggled directly.
                If Me.floatList.Windows.Count > 1 Then
                    'Mostro tutte le FloatForm e la bar
                    Me.ToggleForm(Me.floatList)
                    If Common.FormLocationFirst(Me.floatList) Then
                        Me.floatList.Top -= Common.FORM_STARTUP_TOP
                    End If
                ElseIf Me.floatList.Windows.Count = 1 Then
                    'Mostro direttamente la FloatForm
                    Me.ToggleForm(Me.floatList.Windows.Item(0))
                End If
            Case "btnPlot", "BtnPlot"
                Me.ToggleForm(Me.plotForm)
            Case "btnViewLoadedParams"
                Me.ToggleForm(Me.logForm)
            Case "btnDtcMgr"
                Me.ToggleForm(CType(Me.diagForm, Form))
            Case "btnStartAll", "BtnStartAll", "BtnStopAll"
                ' Toggles between run and pause by the button's image key: pausing disables the
                ' button until the next pass consumes the request, resuming restarts the timer.
                If Me.BtnStartAll.ImageKey = "mmplayer-p.png" Then
                    Me.BtnStartAll.Enabled = False
                    Me.BtnStartAll.ImageKey = "mmplayer-p-slow.png"
                    Me.ToolTip1.SetToolTip(Me.BtnStartAll, Me.ttInfoOffline)
                    Me.bPauseRequested = True
                Else
                    Me.BtnStartAll.ImageKey = "mmplayer-p.png"
                    Me.ToolTip1.SetToolTip(Me.BtnStartAll, Me.ttStartMakerRecording)
                    Me.tmrScheduler.Start()
                End If
                Me.btnTip.Image = Me.imlTip.Images.Item(Me.BtnStartAll.ImageKey)
        End Select
    End Sub

    ''' <summary>
    ''' A minimized form is restored and raised; any other form has its visibility toggled.
    ''' </summary>
    Private Sub ToggleForm(ByVal targetForm As System.Windows.Forms.Form)
        '...if you want to raise a form you should start to determine its actual 
        '...WindowState and if its VisibleState is true or false.
        Select Case targetForm.WindowState
            Case FormWindowState.Minimized
                targetForm.WindowState = FormWindowState.Normal
                targetForm.BringToFront()
            Case Else
                targetForm.Visible = Not targetForm.Visible
        End Select
    End Sub

#End Region

#Region "Gestione Toolbar"
    Private Sub ToolbarButton_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Keeps focus off the toolbar buttons by moving it to Button3.
        Me.Button3.Focus()
    End Sub

    ''' <summary>
    ''' The sender is used late-bound for its Name, which ExecuteCommand matches.
    ''' </summary>
    Private Sub ToolbarButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ExecuteCommand(sender.Name)
    End Sub

    ''' <summary>
    ''' Shows an enlarged copy of the hovered button centred on it, 4 pixels larger, with the
    ''' tooltip text just to its left; flpCalibraCommand.Left 500, button Left 10 and width 40, tip
    ''' width 36 give x = 500 + 10 + 20 - 18 = 512. In vertical layout the tip is top-aligned with
    ''' the button.
    ''' </summary>
    Private Sub ToolbarButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.TipLabel.Text = Me.ToolTip1.GetToolTip(sender)
        Me.btnTip.Size = Me.imlTip.ImageSize
        Me.btnTip.Width += 4
        Me.btnTip.Height += 4
        Dim hoveredButton As Button = CType(sender, Button)
        Dim x As Double = Me.flpCalibraCommand.Left + hoveredButton.Left + hoveredButton.Width / 2 - Me.btnTip.Width / 2
        Dim y As Double = Me.flpCalibraCommand.Top + hoveredButton.Top + hoveredButton.Height / 2 - Me.btnTip.Height / 2
        If Not IsHorizontal Then
            y = Me.flpCalibraCommand.Top + hoveredButton.Top
        End If
        Me.btnTip.Image = Me.imlTip.Images(hoveredButton.ImageKey)
        Me.btnTip.Location = New Point(x, y)
        Me.btnTip.Visible = True
        Me.btnTip.BringToFront()
        ' Remembered so a click on the tip runs the hovered button's command.
        Me.lastTipButton = hoveredButton.Name
        Me.TipLabel.Visible = True
        Me.TipLabel.Left = Me.btnTip.Left - Me.TipLabel.Width - 4
        Me.TipLabel.Top = Me.btnTip.Top
        Me.TipLabel.BringToFront()
    End Sub
#End Region

#Region "Gestione Tip Label"
    Private Sub btnTip_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTip.Click
        ExecuteCommand(Me.lastTipButton)
    End Sub

    Private Sub btnTip_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTip.MouseLeave
        Me.btnTip.Visible = False
        Me.TipLabel.Visible = False
    End Sub
#End Region

#Region "Resize"
    ''' <summary>
    ''' While the user drags the border no rescale happens; ResizeEnd rescales once if the size
    ''' changed.
    ''' </summary>
    Private Sub Form_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin
        Me.bResizing = True
    End Sub

    Private Sub Form_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        Me.bResizing = False
        If Me.lastFormSize <> Me.Size Then
            Me.RescaleControls()
        End If
    End Sub

    ''' <summary>
    ''' Size changes outside a drag, such as maximize or restore, rescale immediately.
    ''' </summary>
    Private Sub Form_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        If Me.bResizing = False Then
            If Me.lastFormSize <> Me.Size Then
                Me.RescaleControls()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Splits the splitter height between fixed and content panels in the previous ratio and scales
    ''' both panels and their fonts by the change; fixed 100 and content 300 with a new height of
    ''' 600 give 150 and 450, scale 1.5.
    ''' </summary>
    Private Sub RescaleControls(Optional ByVal forced As Boolean = False)
        ' During setup only the forced call runs.
        If Me.bInitializing = True And forced = False Then
            Exit Sub
        End If
        ' With a zero height the stored baseline would become zero and later scale factors would
        ' divide by it, so nothing is done.
        If Me.MaxTabBar.PanelSplitter.Height = 0 Then
            Exit Sub
        End If
        Me.lastFormSize = Me.Size
        Me.SuspendLayout()
        Me.Barra.Visible = False
        Me.flpCalibraCommand.Visible = False
        'Siamo in verticale
        Dim fixedRatio As Double = CDbl(Me.fixedHeight / (Me.fixedHeight + Me.contentSize.Height))
        Dim contentRatio As Double = CDbl(Me.contentSize.Height / (Me.fixedHeight + Me.contentSize.Height))
        Dim newFixedHeight As Double = Me.MaxTabBar.PanelSplitter.Height * fixedRatio
        Dim newContentSize As New Drawing.Size(Me.MaxTabBar.PanelContent.Width, Me.MaxTabBar.PanelSplitter.Height * contentRatio)
        Me.MaxTabBar.PanelFixed.Height = newFixedHeight
        Me.MaxTabBar.PanelSplitter.SplitterDistance = newFixedHeight
        Me.MaxTabBar.PanelContent.Height = newContentSize.Height

        Dim scaleX As Double = CDbl(newContentSize.Width) / CDbl(Me.contentSize.Width)
        Dim scaleY As Double = CDbl(newContentSize.Height) / CDbl(Me.contentSize.Height)
        Dim scaleFixed As Double = newFixedHeight / Me.fixedHeight
        ' The forced first call also applies the DPI ratios on top of the size ratios.
        If forced Then
            scaleX *= Common.ApproxDpiRatioX
            scaleY *= Common.ApproxDpiRatioY
            scaleFixed *= Common.ApproxDpiRatioY
        End If
        Me.MaxTabBar.PanelFixed.Scale(New System.Drawing.SizeF(CSng(scaleFixed), CSng(scaleFixed)))
        ' The content panel uses scaleY on both axes, so controls keep their proportions; only
        ' drawn lines below use separate X and Y factors.
        Me.MaxTabBar.PanelContent.Scale(New System.Drawing.SizeF(CSng(scaleY), CSng(scaleY)))
        Dim panelName As String = "max_PanelFixed"
        Dim foundPanel As New CustomPanel
        ' Fonts in the fixed panel scale by scaleFixed: labels, check boxes and other controls
        ' directly, grids through their row header, column header and cell fonts. Controls whose
        ' name does not parse as a valid object are left alone.
        If CommonLibVB.Utils.FindControlByName1level(Me.MaxTabBar.PanelFixed, panelName, foundPanel) Then
            For Each ctl As Control In foundPanel.Controls
                Dim objg As New max_Comm.maxObjG(ctl.Name)
                If objg.IsValid Then
                    'Vado a riscalare i controlli e i loro font
                    Dim cor As Double = scaleFixed

                    If objg.IsEtichetta Then
                        Dim nls As Double = cor * ctl.Font.SizeInPoints
                        ctl.Font = New Drawing.Font(ctl.Font.FontFamily, CType(nls, Single), ctl.Font.Style, GraphicsUnit.Point)
                    ElseIf objg.IsCheckBox Then
                        Dim ticb As max_Ex.ExtCheckBoxPlus = CType(ctl, max_Ex.ExtCheckBoxPlus)
                        Dim nls As Double = cor * ticb.Font.SizeInPoints
                        ticb.Font = New Drawing.Font(ticb.Font.FontFamily, CType(nls, Single), ticb.Font.Style, GraphicsUnit.Point)
                    ElseIf Not objg.IsTable Then
                        Dim nls As Double = cor * ctl.Font.SizeInPoints
                        ctl.Font = New Drawing.Font(ctl.Font.FontFamily, CType(nls, Single), ctl.Font.Style, GraphicsUnit.Point)
                    Else
                        Dim myc As max_Comm.CustomGrid = CType(ctl, max_Comm.CustomGrid)
                        Dim fbit As System.Drawing.Font
                        Dim fabs As System.Drawing.Font
                        Dim fnls As Double
                        fbit = myc.RowsHeaderFont
                        fnls = cor * fbit.SizeInPoints
                        fabs = New Drawing.Font(fbit.FontFamily, CType(fnls, Single), fbit.Style, GraphicsUnit.Point)
                        fbit = Nothing
                        myc.RowsHeaderFont = fabs
                        fbit = myc.ColsHeaderFont
                        fnls = cor * fbit.SizeInPoints
                        fabs = New Drawing.Font(fbit.FontFamily, CType(fnls, Single), fbit.Style, GraphicsUnit.Point)
                        fbit = Nothing
                        myc.ColsHeaderFont = fabs
                        fbit = myc.CellsFont
                        fnls = cor * fbit.SizeInPoints
                        fabs = New Drawing.Font(fbit.FontFamily, CType(fnls, Single), fbit.Style, GraphicsUnit.Point)
                        fbit = Nothing
                        myc.CellsFont = fabs
                    End If
                End If
            Next
        End If
        ' Each tab's content panel is found by its key; its lines scale by scaleX and scaleY, its
        ' fonts by scaleY.
        For i As Integer = 0 To Me.MaxTabBar.Items.Count - 1
            Dim contentName As String = "max_PanelContent" & Me.MaxTabBar.Items(i).Key
            Dim contentPanel As New CustomPanel
            If CommonLibVB.Utils.FindControlByName1level(Me.MaxTabBar.PanelContent, contentName, contentPanel) Then
                For Each tlbl As max_Line In contentPanel.LineList
                    tlbl.p0.X *= scaleX
                    tlbl.p0.Y *= scaleY
                    tlbl.p1.X *= scaleX
                    tlbl.p1.Y *= scaleY
                Next
                For Each ctl As Control In contentPanel.Controls
                    Dim objg As New max_Comm.maxObjG(ctl.Name)
                    If objg.IsValid Then
                        'Vado a riscalare i controlli e i loro font
                        Dim cor As Double = scaleY

                        If objg.IsEtichetta Then
                            Dim nls As Double = cor * ctl.Font.SizeInPoints
                            ctl.Font = New Drawing.Font(ctl.Font.FontFamily, CType(nls, Single), ctl.Font.Style, GraphicsUnit.Point)
                        ElseIf objg.IsCheckBox Then
                            Dim ticb As max_Ex.ExtCheckBoxPlus = CType(ctl, max_Ex.ExtCheckBoxPlus)
                            Dim nls As Double = cor * ticb.Font.SizeInPoints
                            ticb.Font = New Drawing.Font(ticb.Font.FontFamily, CType(nls, Single), ticb.Font.Style, GraphicsUnit.Point)
                        ElseIf Not objg.IsTable Then
                            Dim nls As Double = cor * ctl.Font.SizeInPoints
                            ctl.Font = New Drawing.Font(ctl.Font.FontFamily, CType(nls, Single), ctl.Font.Style, GraphicsUnit.Point)
                        Else
                            Dim myc As max_Comm.CustomGrid = CType(ctl, max_Comm.CustomGrid)
                            Dim fbit As System.Drawing.Font
                            Dim fabs As System.Drawing.Font
                            Dim fnls As Double
                            fbit = myc.RowsHeaderFont
                            fnls = cor * fbit.SizeInPoints
                            fabs = New Drawing.Font(fbit.FontFamily, CType(fnls, Single), fbit.Style, GraphicsUnit.Point)
                            fbit = Nothing
                            myc.RowsHeaderFont = fabs
                            fbit = myc.ColsHeaderFont
                            fnls = cor * fbit.SizeInPoints
                            fabs = New Drawing.Font(fbit.FontFamily, CType(fnls, Single), fbit.Style, GraphicsUnit.Point)
                            fbit = Nothing
                            myc.ColsHeaderFont = fabs
                            fbit = myc.CellsFont
                            fnls = cor * fbit.SizeInPoints
                            fabs = New Drawing.Font(fbit.FontFamily, CType(fnls, Single), fbit.Style, GraphicsUnit.Point)
                            fbit = Nothing
                            myc.CellsFont = fabs
                        End If
                    End If
                Next
            End If
        Next
        Me.flpCalibraCommand.Visible = True
        Me.Barra.Visible = True
        Me.ResumeLayout()
        ' The new sizes become the baseline for the next rescale.
        Me.contentSize = newContentSize
        Me.fixedHeight = newFixedHeight
    End Sub
#End Region

#Region "Gestione FastTab"
    'Scroll tram FastTab
    Private Sub Form_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F10 is sent again as a press and release with keybd_event (flag 2 marks the release).
        Dim tabIndex As Integer = e.KeyCode
        Select Case e.KeyCode
            Case Keys.F10
                keybd_event(e.KeyCode, 0, 0, 0)
                keybd_event(e.KeyCode, 0, 2, 0)
        End Select
        ' F1 to F12 select tabs 0 to 11, with Ctrl adding 12: Ctrl+F3 is 114 - 112 + 12 = 14. Keys
        ' beyond the item count or hidden tabs are ignored.
        If tabIndex >= Keys.F1 And tabIndex <= Keys.F12 Then
            tabIndex -= 112
            If e.Control Then tabIndex += 12
            If tabIndex < Me.MaxTabBar.Items.Count Then
                If Me.MaxTabBar.Items(tabIndex).Visibile Then
                    Me.MaxTabBar.SelectedIndex = tabIndex
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Brings the selected tab's content panel and the command bar to the front; in horizontal
    ''' layout the title colours follow that panel and the fixed panel.
    ''' </summary>
    Private Sub MaxTabBar_ItemChanged(ByVal item As CommonLibVB.MaxTabbedItem, ByVal e As System.EventArgs) Handles MaxTabBar.ItemChanged
        Dim panelName As String = "max_PanelContent" & item.Key
        Dim itemPanel As New CustomPanel
        If CommonLibVB.Utils.FindControlByName(Me.MaxTabBar.PanelContent, panelName, itemPanel) Then
            itemPanel.BringToFront()
        End If
        Me.flpCalibraCommand.BringToFront()
        If Me.Barra.IsHorizontal Then
            Me.Barra.TitleBackColor = itemPanel.BackColor
            Me.Barra.TitleBackColor2 = If(Me.fixedPanel IsNot Nothing, Me.fixedPanel.BackColor, itemPanel.BackColor)
        End If
    End Sub
#End Region

#Region "Gestione Comandi di Tastiera"

    ''' <summary>
    ''' Plot and diagnosis windows open only while the command bar is enabled, that is while no
    ''' queued command is in progress.
    ''' </summary>
    Private Sub ExecuteMenuCommand(ByVal sender As Object, ByVal itemName As String)
        Select Case itemName
            Case "visualizzaDiagnosiToolStripMenuItem"
                If Me.flpCalibraCommand.Enabled Then Me.diagForm.ShowExt()
            Case "mostraFormPlotToolStripMenuItem"
                If Me.flpCalibraCommand.Enabled Then
                    Me.plotForm.Visible = True
                    If Me.plotForm.WindowState = FormWindowState.Minimized Then Me.plotForm.WindowState = FormWindowState.Normal
                    Me.plotForm.BringToFront()
                End If
            Case "exitToolStripMenuItem"
                Me.Close()
            Case "PausaRegistrazioneToolStripMenuItem"
                ' Starts acquisition only when the plot is visible, not minimized and not yet
                ' started.
                If Me.plotForm.Visible Then
                    If Me.plotForm.WindowState <> FormWindowState.Minimized Then
                        If Not Me.plotForm.Started Then
                            Me.plotForm.StartAcquisition()
                        End If
                    End If
                End If
            Case "caricaCalibrazioneToolStripMenuItem"
                ' Calls StartAcquisition only when the plot is visible, not minimized and already
                ' started.
                If Me.plotForm.Visible Then
                    If Me.plotForm.WindowState <> FormWindowState.Minimized Then
                        If Me.plotForm.Started Then
                            Me.plotForm.StartAcquisition()
                        End If
                    End If
                End If
            Case "ricaricaECUToolStripMenu"
                Me.ReloadEcuParam()
            Case "AlPrecedenteTabToolStripMenuItem"
                Me.MaxTabBar.SelectPrevious()
            Case "AlSuccessivoTabToolStripMenuItem"
                Me.MaxTabBar.SelectNext()
        End Select
    End Sub

#End Region

End Class
