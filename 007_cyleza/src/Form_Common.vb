Imports System.IO
Imports System.Web
Imports CommonLibVB

Public Class Form_Common

#Region "STATUS_ECU_CONN_STRING"

    Public Shared STATUS_ECU_CONN_STRING_CHECKING As String = cb.djw(13525)
    Public Shared STATUS_ECU_CONN_STRING_OK As String = cb.djw(13513)
    Public Shared STATUS_ECU_CONN_STRING_KO As String = cb.djw(13514)
    Public Shared STATUS_ECU_CONN_STRING_OFF As String = cb.djw(13511)

#End Region

#Region "image lists"

    ' Pictures the main windows look up by key (blank placeholders): eek for the licence and about
    ' buttons of the variants, ilImages16x16 for Form_Main's language button.
    Friend ReadOnly eek As ImageList = KeyedImageList("LOCK.png", "UNLOCK.png", "3violet.ico", "crown.ico", "License",
                                                      "page-unlocked", "picAbout.png", "picAbout_license_main.png", "sk", "em")
    Friend ReadOnly ilImages16x16 As ImageList = KeyedImageList(menuUserResource.LIC_FILE, menuUserResource.LIC_KEY)

    Private Shared Function KeyedImageList(ByVal ParamArray keys() As String) As ImageList
        Dim il As New ImageList
        For Each k As String In keys
            il.Images.Add(k, New Bitmap(16, 16))
        Next
        Return il
    End Function

#End Region

#Region "public enums"
    Public Enum CommonColorMode
        DontChange
        Green
        Red
        Hide
        Yellow
    End Enum

#End Region


#Region "operation"

    Public Enum CommonWorkerOperation
        TryConnect
        CheckConnection
    End Enum

    Public Class CommonWorkerConnectParam
        Public Op As CommonWorkerOperation
        Public FirstTime As Boolean
        Public Sub New(ByVal p_op As CommonWorkerOperation)
            Op = p_op
            FirstTime = True
        End Sub
        Public Sub New(ByVal p_op As CommonWorkerOperation, ByVal p_first_time As Boolean)
            Op = p_op
            FirstTime = p_first_time
        End Sub
    End Class

    Public Class CommonWorkerResult
        Public operation As CommonWorkerOperation
        Public result As Boolean = False
        Public fw_version As String = ""
        Public calibration_name As String = ""
        Public config_pc As String = ""
        Public b_array() As Byte
        Public b_trac() As Byte
        Public upgrade_info As New HexWarningUpgradeInfo

        Public welratix_param As New WelratixParam


        Public Sub New(ByVal p_operation As CommonWorkerOperation)
            operation = p_operation
        End Sub

        Public Sub New(ByVal p_operation As CommonWorkerOperation, ByVal p_result As Boolean)
            operation = p_operation
            result = p_result
        End Sub

        Public Sub MsgBoxHexWarning()
            If upgrade_info.ShowWarningMessage Then
                If upgrade_info.CalibrationOnlineAllowed Then
                    MsgBox(Common.max_Lang.GetText_MainText(cb.djw(11966)) & cb.djw(11998) & upgrade_info.UpgradeToFirmwareName, 64, max_Comm.Common.PROGRAM_NAME)
                Else
                    MsgBox(Common.max_Lang.GetText_MainText(cb.djw(11995)) & cb.djw(11998) & upgrade_info.UpgradeToFirmwareName, 48, max_Comm.Common.PROGRAM_NAME)
                End If
            End If
        End Sub

    End Class

#End Region

#Region "remote support class"

    Public Class RemoteSession
        Public Sessione As Integer
        Public UserCode As String
        Public Ora As String
    End Class

    Public Class RemoteData
        Public Ora As String
        Public Status As Integer
        Public Message As String
    End Class

    Public Class RemoteData_StartupInfo
        Public OraInizio As String
        Public b() As Byte
        Public NomeConfig As String
        Public NomeFirmware As String
    End Class

#End Region

#Region "report"

    Friend Class ReportEntry
        Public Property ProductId As String
        Public Property ProductVersion As String
        Public Property ProductRelease As Integer
        Public Property LicenseText As String
        Public Property ErrorCode As Integer
        Public Property Registered As Boolean
    End Class

    Public Class ReportItem
        Public Property prod_id As String
        Public Property prod_version As String
        Public Property prod_release As Integer
        Public Property reg As Boolean
        Public Property lic64 As String
        Public Property err As RepErrors

        Public Enum RepErrors
            None = 0
            SetupNotFound = 1
            ProductNotFound = 2
            HashCodeError = 3
            ProductIdError = 4
            UserCodeLenError = 5
            DbError = 6
            DownloadTimeout = 128
            DeserializeError = 129
        End Enum

        Public Sub New()
            prod_id = ""
            prod_version = cb.djw(12021)
            prod_release = 0
            reg = False
            lic64 = ""
            err = RepErrors.None
        End Sub
    End Class

#End Region


#Region "EXEC_PROCESS"

    Public Enum Wop
        None = 0
        EcuCommStop
        EcuCommRestart
        MainOpen
        MainClose
        FinestraMeltaria
        FinestraBelrero
        ImportLangFile
        ProgramHexText
        ProgramS19TextRENAULT
        ProgramS19Text
        ProgramGroupRENAULT
        ProgramGroupWELRATIX
        ProgramEcuLF
        ProgramEcuCALRIMEX
        UpdateConfigFiles
        CalibOffline
        CalibEcu
        CalibEcuLC01
        CalibRemote


        AdminEditCurrentConfig
        AdminConfigList
        AdminFlasher
        AdminConverterEditor
        AdminUploadZip
        AdminUploadZip2

        OpenCalibrationBinary
        SaveCalibrationBinary
        SaveCalibrationExcel

        ShowDiagnosi
    End Enum

    Public Class ExecProcessParam
        Public FileName As String = ""
        Public CalibName As String = ""
        Public ConfigName As String = ""
        Public CalibData() As Byte
        Public GroupName As String = ""
        Public HexText() As Byte
        Public S19TextRENAULT() As Byte
        Public AppData() As Byte
        Public RsaCheckFailIfAppInBoot As Boolean = True

        Public Sub New()
        End Sub
        Public Sub New(ByVal p_file_name As String)
            FileName = p_file_name
        End Sub
        Public Sub New(ByVal p_config_name As String, ByVal p_calib_name As String)
            ConfigName = p_config_name
            CalibName = p_calib_name
        End Sub
        Public Sub New(ByVal p_config_name As String, ByVal p_calib_data() As Byte)
            ConfigName = p_config_name
            CalibData = p_calib_data
        End Sub
        Public Sub New(ByVal p_app_data() As Byte, ByVal p_calib_data() As Byte)
            AppData = p_app_data
            CalibData = p_calib_data
        End Sub
    End Class

#End Region

#Region "PROGRAM MODE"

    Public Enum ProgramMode
        Standard
        WELRATIX
        RENAULT
    End Enum

#End Region

#Region "obj Form_mgr - controls state"

    Public Delegate Sub DelegateSetupLicensedObjects()
    Private setupLicensedObjects As DelegateSetupLicensedObjects

    Public Delegate Sub DelegateControlsStatus(ByVal status As Boolean)
    Private controlsStatus As DelegateControlsStatus

    Public Delegate Sub DelegateButtonsOnlineStatus(ByVal status As Boolean)
    Private buttonsOnlineStatus As DelegateButtonsOnlineStatus

    Public Delegate Sub DelegateToolStripStatus(ByVal mode As CommonColorMode, ByVal msg As String)
    Private toolStripStatus As DelegateToolStripStatus

    Public Delegate Sub DelegateEcuConnectResult(ByVal r As CommonWorkerResult)
    Private ecuConnectResult As DelegateEcuConnectResult

    Public Delegate Sub DelegateEcuDisconnected()
    Private ecuDisconnected As DelegateEcuDisconnected

    Private defaultText As max_Comm.UserLanguageXls.DelegateDefaultText
    Private currentOperation As Wop = Wop.None

    Private currentParam As ExecProcessParam
    Private ecuCommStopCount As Integer = 0
#End Region

    Private ecuCommWasRunning As Boolean = False
    Private ecuConnected As Boolean = False


    Private firstConnectionCheck As Boolean = True
    Private calibrationBufferValid As Boolean = False

    Private s19Uploaded As Boolean = False
    Private flashKey As New CommonLib.FlashingKey
    Private formCalibra As Form_Calibra_Base
    Private currentConfigName As String = ""
    Private currentConvName As String = ""


#Region "LICENZE"
    Private Const LICENSE_FILE_NAME As String = "License.dat"
    Private Const DEFAULT_UNLOCK_CODE As String = "00000000"
#End Region

    Public Sub SetResBasic(ByVal b() As Byte)
        resBasic = b
    End Sub
    Public Sub SetLicFolder(ByVal s As String)
        licFolder = s
    End Sub

    Public Sub SetFormAbout(ByVal o As Form)
        formAbout = o
    End Sub
    Public Sub SetFormSplash(ByVal o As Form)
        formSplash = o
    End Sub
    Public Sub SetLabelSplash(ByVal o As Label)
        labelSplash = o
    End Sub

    Public Sub SetToolButtonLang(ByVal o As System.Windows.Forms.ToolStripDropDownButton)
        toolButtonLang = o
    End Sub

    Public Sub SetMenuSuperAutoSaveDecrypted(ByVal o As System.Windows.Forms.ToolStripMenuItem)
        menuSuperAutoSaveDecrypted = o
    End Sub

    Public Sub SetDelegateSetupLicensedObjects(ByRef f As DelegateSetupLicensedObjects)
        setupLicensedObjects = f
    End Sub
    Public Sub SetDelegateControlsStatus(ByRef f As DelegateControlsStatus)
        controlsStatus = f
    End Sub
    Public Sub SetDelegateToolStripStatus(ByRef f As DelegateToolStripStatus)
        toolStripStatus = f
    End Sub
    Public Sub SetDelegateEcuConnectResult(ByRef f As DelegateEcuConnectResult)
        ecuConnectResult = f
    End Sub
    Public Sub SetDelegateEcuDisconnected(ByRef f As DelegateEcuDisconnected)
        ecuDisconnected = f
    End Sub
    Public Sub SetDelegateButtonsOnlineStatus(ByRef f As DelegateButtonsOnlineStatus)
        buttonsOnlineStatus = f
    End Sub
    Public Sub SetDelegateDefaultText(ByRef f As max_Comm.UserLanguageXls.DelegateDefaultText)
        defaultText = f
    End Sub
    Public Sub SetDelegateShowAutoCompareResult(ByRef f As DelegateShowAutoCompareResult)
    End Sub
    Public Delegate Sub DelegateShowAutoCompareResult(ByVal r As CommonLibVB.AutoCompare.Results)

    Public Function ExecProcess(ByVal op As Wop, ByVal cancel_worker As Boolean, Optional ByVal p As ExecProcessParam = Nothing) As Boolean
        currentOperation = op
        currentParam = p

        controlsStatus.Invoke(False)

        StopConnectionTimer()

        If WorkerConnection.IsBusy Then
            If cancel_worker Then WorkerConnection.CancelAsync()
            Return False
        End If

        RunOperation(False)

        Return True
    End Function

    Private Sub RunOperation(ByVal close_owner As Boolean)
        toolStripStatus.Invoke(CommonColorMode.Hide, "")
        Dim handled As Boolean = False
        Select Case currentOperation
            Case Wop.MainOpen
                ProgramStartup()
            Case Wop.MainClose
                handled = ProgramShutdown(close_owner)
            Case Wop.EcuCommStop
                ecuCommStopCount = 1
            Case Wop.EcuCommRestart
                ecuCommStopCount = 0

            Case Wop.ProgramHexText
                If Common.my_cyleza_options = 0 Then
                    UploadHexText(currentParam.HexText, Form_UploadHex.UploadMode.Basic, False)
                ElseIf (Common.my_cyleza_options And CyleZaOptions.UnlockerOn) <> 0 Then
                    If (Common.my_cyleza_options And CyleZaOptions.PsDLL) <> 0 Then
                        UploadHexText(currentParam.HexText, Form_UploadHex.UploadMode.WELRATIX, False)
                    ElseIf (Common.my_cyleza_options And CyleZaOptions.FoDLL) <> 0 Then
                        UploadHexText(currentParam.HexText, Form_UploadHex.UploadMode.FORD, False)
                    ElseIf (Common.my_cyleza_options And CyleZaOptions.ReDLL) <> 0 Then
                        If Common.lic.ModoUtente = max_Comm.LicenseManager.UserMode.Chupacabras Then currentParam.RsaCheckFailIfAppInBoot = False
                        UploadHexText(currentParam.HexText, Form_UploadHex.UploadMode.RENAULT, currentParam.RsaCheckFailIfAppInBoot)
                    ElseIf (Common.my_cyleza_options And CyleZaOptions.UzDLL) <> 0 Then
                        UploadHexText(currentParam.HexText, Form_UploadHex.UploadMode.UZ, False)
                    Else
                        MsgBox(cb.djw(15290), 64, max_Comm.Common.PROGRAM_NAME)
                    End If
                Else
                    MsgBox(cb.djw(15265), 64, max_Comm.Common.PROGRAM_NAME)
                End If

            Case Wop.ProgramS19TextRENAULT
                If Common.lic.ModoUtente = max_Comm.LicenseManager.UserMode.Chupacabras Then currentParam.RsaCheckFailIfAppInBoot = False
                UploadS19Text(currentParam.S19TextRENAULT, Form_UploadHex.UploadMode.RENAULT, currentParam.RsaCheckFailIfAppInBoot)
            Case Wop.ProgramS19Text
                UploadS19LC01(currentParam.HexText)

            Case Wop.ProgramGroupRENAULT
                If Common.my_cyleza_options <> 0 Then
                    If (Common.my_cyleza_options And CyleZaOptions.UnlockerOn) <> 0 Then
                        If (Common.my_cyleza_options And CyleZaOptions.ReDLL) <> 0 Then
                            If Common.lic.ModoUtente = max_Comm.LicenseManager.UserMode.Chupacabras Then currentParam.RsaCheckFailIfAppInBoot = False
                            UploadGroup(currentParam.GroupName, Form_UploadHex.UploadMode.RENAULT, currentParam.RsaCheckFailIfAppInBoot)
                        End If
                    End If
                End If
            Case Wop.ProgramGroupWELRATIX
                If Common.my_cyleza_options <> 0 Then
                    If (Common.my_cyleza_options And CyleZaOptions.UnlockerOn) <> 0 Then
                        If (Common.my_cyleza_options And CyleZaOptions.PsDLL) <> 0 Then
                            UploadGroup(currentParam.GroupName, Form_UploadHex.UploadMode.WELRATIX_GROUP, False)
                        End If
                    End If
                End If

            Case Wop.ProgramEcuLF
                If UploadEcuData(currentParam.AppData, currentParam.CalibData, Form_UploadHex.UploadMode.LF) Then
                    MsgBox("" & cb.djw(15308) & cb.djw(15395) & cb.djw(15452), MsgBoxStyle.Exclamation, max_Comm.Common.PROGRAM_NAME)
                End If
            Case Wop.ProgramEcuCALRIMEX

            Case Wop.UpdateConfigFiles
                DoUpdateConfigFiles()
            Case Wop.CalibOffline
                handled = DoCalibOffline(currentParam.ConfigName, currentParam.CalibName)
            Case Wop.CalibEcu
                handled = DoCalibEcu(False)
            Case Wop.CalibEcuLC01
                handled = DoCalibEcuLC01()
            Case Wop.CalibRemote
                handled = DoCalibRemote()

            Case Wop.ShowDiagnosi
                handled = DoCalibEcu(True)

            Case Wop.OpenCalibrationBinary
                DoOpenCalibrationBinary(currentParam.ConfigName, currentParam.CalibData)
            Case Wop.SaveCalibrationBinary
                DoSaveCalibrationBinary(currentParam.FileName)
            Case Wop.SaveCalibrationExcel
                DoSaveCalibrationExcel(currentParam.FileName)

            Case Wop.AdminEditCurrentConfig
                DoAdminEditCurrentConfig()
            Case Wop.AdminConfigList
                DoAdminConfigList()
            Case Wop.AdminFlasher
                DoAdminFlasher()
            Case Wop.AdminConverterEditor
                DoAdminConverterEditor()
            Case Wop.AdminUploadZip
                DoAdminUploadZip()
            Case Wop.AdminUploadZip2
                DoAdminUploadZip2()

            Case Wop.ImportLangFile
                DoImportLangFile()
        End Select
        If Not handled Then
            RestoreConnect(True)
            UpdateFormTitle(Owner)
        End If
        currentOperation = Wop.None
    End Sub

#Region "Form text aggiuntivo"

    Private Sub UpdateFormTitle(ByVal f As Form)
        Dim nome_config_num As String = max_Updater_Plus.GetLastUsedConfigName_NUM(Is_LR_ISO_Comp)
        Dim config_num As String = nome_config_num
        Dim config_modified As Boolean = max_Updater_Plus.AreCurrentConfigModified(Is_LR_ISO_Comp)

        f.Text = max_Comm.Common.PROGRAM_TITLE & cb.djw(15550) & Val(config_num) & IIf(Is_LR_ISO_Comp, cb.djw(15535), "")

        If config_modified Then
            f.Text = f.Text & cb.djw(15528)
        End If

        If Common.lic.IsLicenzaTempo Then
            If Common.lic.DaysLeft > 0 Then
                f.Text = f.Text & cb.djw(15582) & Common.lic.DaysLeft
                If Common.lic.DaysLeft = 1 Then
                    f.Text = f.Text & cb.djw(15567)
                Else
                    f.Text = f.Text & cb.djw(15562)
                End If
            End If
        End If

    End Sub

#End Region

#Region "controllo online/offline e caricamento files da server"


    Public Sub OnlineStatus()
        buttonsOnlineStatus.Invoke(True)
        controlsStatus.Invoke(True)
    End Sub
    Public Sub RestoreConnect(ByVal reset_main_ecu_label As Boolean)
        Common.myLC02.CloseComPort()
        If reset_main_ecu_label Then
            ecuDisconnected.Invoke()
        End If
        buttonsOnlineStatus.Invoke(False)
        controlsStatus.Invoke(True)
        StartConnectionTimer()
    End Sub
    Private Function ShowErrorMessage(Optional ByVal msg As String = "") As Boolean
        If msg <> "" Then
            MsgBox(msg, MsgBoxStyle.Exclamation, max_Comm.Common.PROGRAM_NAME)
        End If
        Return msg = ""
    End Function

#End Region

#Region "finestra about e help"
    Private formAbout As Form
    Private formSplash As Form
    Private labelSplash As Label
#End Region

#Region "setup programma"
    Private resBasic() As Byte
    Private licFolder As String
    Private toolButtonLang As System.Windows.Forms.ToolStripDropDownButton
#End Region

    Public Sub ShowAbout(ByRef f_main As Form)
        f_main.Hide()
        formAbout.ShowDialog()
        f_main.Show()
    End Sub
    Public Function CanOpenConfig(ByVal nome_config As String) As Boolean
        If Is_LR_ISO_Comp Then
            Return New ConfigManager_Ex(max_Comm.Common.PROGRAM_RELEASE, Common.LR_ISO__CONFIG_FOLDER_DAT, Common.lic).Open(nome_config)
        Else
            Return New ConfigManager_Ex(max_Comm.Common.PROGRAM_RELEASE, Common.RSA__CONFIG_FOLDER_DAT, Common.lic).Open(nome_config)
        End If
    End Function

#Region "Setup lic"
    Private licenseToolCodePrefixValue As String = ""
    Public Property LicenseToolCodePrefix() As String
        Get
            Return licenseToolCodePrefixValue
        End Get
        Set(ByVal value As String)
            licenseToolCodePrefixValue = value
        End Set
    End Property
    Private menuSuperAutoSaveDecrypted As System.Windows.Forms.ToolStripMenuItem
    Public ReadOnly Property AutoSaveDecryptedConfigFile As Boolean
        Get
            If menuSuperAutoSaveDecrypted Is Nothing Then
                Return False
            Else
                Return menuSuperAutoSaveDecrypted.Checked
            End If
        End Get
    End Property
#End Region

#Region "copyright e mode"
    Private programSelectorValue As String
    Public Property ProgramSelector() As String
        Get
            Return programSelectorValue
        End Get
        Set(ByVal value As String)
            programSelectorValue = value
        End Set
    End Property
    Private programCopyrightValue As String
    Public Property ProgramCopyright() As String
        Get
            Return programCopyrightValue
        End Get
        Set(ByVal value As String)
            programCopyrightValue = value
        End Set
    End Property
#End Region

#Region "mode"
    Private programModeValue As ProgramMode = ProgramMode.Standard
    Public Property Mode() As ProgramMode
        Get
            Return programModeValue
        End Get
        Set(ByVal value As ProgramMode)
            programModeValue = value
        End Set
    End Property
    Private isLrIsoComp As Boolean = True
    Public Property Is_LR_ISO_Comp() As Boolean
        Get
            Return isLrIsoComp
        End Get
        Set(ByVal value As Boolean)
            isLrIsoComp = value
        End Set
    End Property
#End Region

#Region "funzioni di avvio e chiusura programma"
    Public Sub TryOpenLanguageFile()
        If Common.max_Lang.Open(False) = False Then
            MsgBox(cb.djw(15552), 16, max_Comm.Common.PROGRAM_TITLE)
            Owner.Close()

        End If

    End Sub
    Private Sub Form_Common_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        StartPosition = FormStartPosition.Manual
        Me.Left = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Left
        Me.Top = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Top
    End Sub
    Private Sub Form_Common_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub
#End Region



#Region "Gestione blocco stazione"
    Private workstationLock As New CheckForWorkstationLocking
    Private Sub Workstation_SessionLocked()
        ecuCommStopCount += 1
        If Not (formCalibra Is Nothing) Then
            If formCalibra.EcuCommRunning Then
                formCalibra.EcuCommRunning = False
                ecuCommWasRunning = True
            End If
        End If
    End Sub
    Private Sub Workstation_SessionUnlocked()
        If ecuCommStopCount > 0 Then
            ecuCommStopCount -= 1
        End If
        If ecuCommWasRunning Then
            formCalibra.EcuCommRunning = True
            ecuCommWasRunning = False
        End If
    End Sub
#End Region

    Private startupPending As Boolean = True

    Private currentCalibrationName As String
    Private lastCalibrationBuffer() As Byte
    Private Sub ProgramStartup()

        '---------------
        If Common.my_ucf2_data IsNot Nothing Then
            Common.my_ecu_update_manager = New CommonLibVB.EcuUpdateManager(Common.my_ucf2_data)
        End If
        '---------------

        Common.max_User = New max_Comm.UserSettings(max_Comm.Common.PROGRAM_NAME)
        Common.lic = New max_Comm.LicenseManager(resBasic, licFolder, Common.max_User, LicenseToolCodePrefix, ProgramSelector, Is_LR_ISO_Comp)

        Common.lic.Eval()
        If Common.lic.LicenseExpired Then
            MsgBox(cb.djw(15661), MsgBoxStyle.Exclamation, max_Comm.Common.PROGRAM_NAME)
            Owner.Close()
            Exit Sub
        End If

        setupLicensedObjects.Invoke()
        formSplash.Show()

        Common.max_User.Load_FormLocation(Owner)

        '-----------------------

        workstationLock.Run()
        RemoveHandler workstationLock.SessionLocked, AddressOf Workstation_SessionLocked
        RemoveHandler workstationLock.SessionUnlocked, AddressOf Workstation_SessionUnlocked
        AddHandler workstationLock.SessionLocked, AddressOf Workstation_SessionLocked
        AddHandler workstationLock.SessionUnlocked, AddressOf Workstation_SessionUnlocked


        '---------------
        Dim curr_lang As String = Common.max_User.Load_Language()
        If DownloadNewVersion(curr_lang, Common.lic.IsDeveloper) Then
            Owner.Close()
            Exit Sub
        End If
        If Is_LR_ISO_Comp Then
            Common.ConverterReader = New max_Comm.cConverterReader(Common.LR_ISO__CONFIG_FOLDER_CNV)
            Common.ConfigManager = New ConfigManager_Ex(max_Comm.Common.PROGRAM_RELEASE, Common.LR_ISO__CONFIG_FOLDER_DAT, Common.lic)
        Else
            Common.ConverterReader = New max_Comm.cConverterReader(Common.RSA__CONFIG_FOLDER_CNV)
            Common.ConfigManager = New ConfigManager_Ex(max_Comm.Common.PROGRAM_RELEASE, Common.RSA__CONFIG_FOLDER_DAT, Common.lic)
        End If
        Dim max_updater_p As New max_Updater_Plus(Is_LR_ISO_Comp)

        ' Verifica nuovo setup/nuova config:
        '-----------------------------------------------
        Dim do_copy_config As Boolean = False
        If max_updater_p.IsNewInstallation Then do_copy_config = True
        If do_copy_config = False Then
            If max_updater_p.IsIntegratedConfigMoreRecentThanLastUsed Then
                If Common.lic.IsAdmin Then
                    If max_updater_p.AreCurrentConfigModified Then
                        If MsgBox(cb.djw(15709), MsgBoxStyle.Information + MsgBoxStyle.YesNo, max_Comm.Common.PROGRAM_NAME) = MsgBoxResult.Yes Then
                            do_copy_config = True
                        End If
                    Else
                        do_copy_config = True
                    End If
                Else
                    do_copy_config = True
                End If
            End If
        End If

        If do_copy_config Then
            ' creo cartella Doc e relative sottocartelle
            If max_updater_p.CreateDocToolFolders = False Then
                MsgBox(cb.djw(15807), 16, max_Comm.Common.PROGRAM_TITLE)
                Owner.Close()
                Exit Sub
            End If
            Common.max_User.Reset_LastConfigName(Is_LR_ISO_Comp)
            Common.max_User.Reset_LastConfigReport(Is_LR_ISO_Comp)
            max_updater_p.CopyIntegratedConfig()
            SendUpdatedVersionToServer()
        End If

        ' Verifica nuovo firmware integrato:
        '-------------------------------------------
        max_updater_p.CopyIntegratedFirmware(Common.lic)

        ' Verifica nuova tabella calibrazione:
        '------------------------------------------
        max_updater_p.CopyIntegratedCalibration(Common.lic)

        Dim c_folder_lang As String
        If Is_LR_ISO_Comp Then
            c_folder_lang = Common.LR_ISO__CONFIG_FOLDER_LANG
        Else
            c_folder_lang = Common.RSA__CONFIG_FOLDER_LANG
        End If

        Common.max_Lang = New max_Comm.UserLanguageXls(ImageListLanguages, toolButtonLang, c_folder_lang, defaultText, Common.max_User, Common.my_lang_subset, Common.lic.IsDeveloper)
        TryOpenLanguageFile()

        formSplash.Hide()
        Owner.Show()


        'verifica presenza nuovo config su server
        '-----------------------------------------
        If max_updater_p.CheckForNewConfigAvailable() = 1 Then
            Dim do_download As Boolean = True

            If Common.lic.IsAdmin() Then
                If max_updater_p.AreCurrentConfigModified Then
                    If MsgBox(cb.djw(15709), MsgBoxStyle.Information + MsgBoxStyle.YesNo, max_Comm.Common.PROGRAM_NAME) = MsgBoxResult.No Then
                        do_download = False
                    End If
                End If
            End If

            If do_download Then
                Dim riprovare As Boolean = False
                Dim max_num_try As Integer = 3
                Dim frase As String = Common.max_Lang.GetText_MainText(cb.djw(15855))

                Common.max_Lang.Close()

                While Not riprovare And max_num_try > 0
                    Dim fup As New Form_Updater(max_updater_p, frase)
                    riprovare = fup.EseguiDownload(Owner)
                    max_num_try -= 1
                End While
                TryOpenLanguageFile()

                If riprovare Then
                    SendUpdatedVersionToServer()
                End If
            End If
        End If

        Common.Populate_Conv_List()

    End Sub

    Private Function ProgramShutdown(ByVal close_owner As Boolean) As Boolean

        Common.myLC02.CloseComPort()
        Owner.Enabled = False
        Owner.Cursor = Cursors.WaitCursor


        '-----------------------------------------------------------------------------
        ' salvo posizione finestra

        If Common.max_User Is Nothing = False Then
            Common.max_User.Save_FormLocation(Owner)
        End If

        '-----------------------------------------------------------------------------
        ' salvo aggiornamenti lingua

        If Common.max_Lang Is Nothing = False Then
            If Common.max_Lang.Modified Then
                Common.max_Lang.UpdateDat(Owner, False)
            End If
            Common.max_Lang.Close()
        End If

        '-----------------------------------------------------------------------------

        Owner.Cursor = Cursors.Arrow
        If close_owner Then
            Owner.Close()
        End If

        RemoveHandler workstationLock.SessionLocked, AddressOf Workstation_SessionLocked
        RemoveHandler workstationLock.SessionUnlocked, AddressOf Workstation_SessionUnlocked

        Return True

    End Function

    Public Sub ShowConfigDiff()
        Dim report_old As String = Common.max_User.Load_LastConfigReport(Is_LR_ISO_Comp)
        Dim report_new As String = max_Updater_Plus.GetConfigReportString(Is_LR_ISO_Comp)

        Dim f1 As New Form_ConfigReport(report_old, report_new, max_Updater_Plus.GetLastUsedConfigName_NUM(Is_LR_ISO_Comp))
        f1.ShowDialog()
    End Sub



    Public Sub ShowUcfManager()
        Dim f1 As New Form_EcuUpdate
        f1.ShowDialog()
    End Sub
    Public Sub ShowUcfManager_v2()
        Dim f1 As New CommonLibVB.EcuUpdateManagerForm
        f1.ShowDialog()
    End Sub
    Public Sub HexToBinDialog()
        Dim openFileDialog1 As New OpenFileDialog
        openFileDialog1.FileName = ""
        openFileDialog1.Filter = Common.HEX_FILE_DIALOG_FILTER
        openFileDialog1.FilterIndex = 0
        If openFileDialog1.ShowDialog() <> DialogResult.OK Then
            Exit Sub
        End If
        Dim hex_file_name As String = openFileDialog1.FileName

        If System.IO.File.Exists(hex_file_name) = False Then
            Exit Sub
        End If

        Dim new_bin_file_name As String = Path.ChangeExtension(hex_file_name, cb.djw(15881))
        If File.Exists(new_bin_file_name) Then
            If MsgBox(cb.djw(15877) & Path.GetFileName(new_bin_file_name) & cb.djw(15965), MsgBoxStyle.Question + MsgBoxStyle.YesNo, max_Comm.Common.PROGRAM_TITLE) <> MsgBoxResult.Yes Then
                Exit Sub
            End If
        End If
        Dim temp As New max_fw_reader.fw_reader(hex_file_name)
        If temp.IsFlashImageLoaded = False Then
            MsgBox(cb.djw(15966), MsgBoxStyle.Critical, max_Comm.Common.PROGRAM_TITLE)
        Else
            Try
                File.WriteAllBytes(new_bin_file_name, temp.FlashImage)
            Catch ex As Exception
                MsgBox(cb.djw(15990), MsgBoxStyle.Critical, max_Comm.Common.PROGRAM_TITLE)
            End Try
        End If
    End Sub

#Region "versione progressiva"
    Private messageId As Long = 0
    Public Function GetNewMessageId() As Long
        messageId += 1
        Return messageId
    End Function
    Public Sub SendMessaggioToWeb(ByVal id As String, ByVal status As String, ByRef b() As Byte)

        Dim compr_crypt_base64 As String = Convert.ToBase64String(CryptEngine.Compress_Encrypt_ByteArray_To_ByteArray(b))

        Dim key As String = CommonLibVB.MD5Helper.GenerateHashCode(id & status & compr_crypt_base64)

        Dim url As String = cb.djw(16008)
        Dim x As String = cb.djw(16090) & id & cb.djw(16081) & status & cb.djw(16077) & HttpUtility.UrlEncode(compr_crypt_base64) & cb.djw(16073) & HttpUtility.UrlEncode(key) & cb.djw(16069) & GetNewMessageId()


        max_Comm.Common.OpenMessaggioURL(url & x, 3000)
    End Sub

#End Region

#Region "aggiornamento autonomo"
    Private Function CreateProgramUpdater(ByVal send_info As Boolean, ByVal lang As String, ByVal check_new_version As Boolean) As max_Comm.max_ProgramUpdater
        Dim sw_code As String = CryptEngine.SoftwareCode(ProgramSelector, Is_LR_ISO_Comp)
        Dim ris As New max_Comm.max_ProgramUpdater(labelSplash, ProgramSelector, max_Comm.Common.PROGRAM_RELEASE, sw_code, CInt(Common.lic.ModoUtente), max_Updater_Plus.GetLastUsedConfigName_NUM(Is_LR_ISO_Comp), max_Updater_Plus.AreCurrentConfigModified(Is_LR_ISO_Comp), send_info, lang, False, check_new_version)
        Return ris
    End Function
    Public Sub SendUpdatedVersionToServer()
        CreateProgramUpdater(True, "", False)
    End Sub
    Private Function DownloadNewVersion(ByVal lang As String, ByVal is_developer As Boolean) As Boolean
        Return CreateProgramUpdater(True, lang, True).DownloadNuovaVersione(is_developer)
    End Function
#End Region

#Region "timer connessione"
    Private connectionTimerEnabled As Boolean = True
    Private Sub StartConnectionTimer()
        TimerConnection.Start()
        connectionTimerEnabled = True
    End Sub
    Private Sub StopConnectionTimer()
        connectionTimerEnabled = False
        TimerConnection.Stop()
    End Sub
    Private Sub TimerConnection_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerConnection.Tick
        If ecuCommStopCount > 0 Then
            toolStripStatus.Invoke(CommonColorMode.Yellow, STATUS_ECU_CONN_STRING_OFF)
            Exit Sub
        End If

        With TimerConnection
            .Stop()
            If connectionTimerEnabled Then
                If ecuConnected Then
                    WorkerConnection.RunWorkerAsync(New CommonWorkerConnectParam(CommonWorkerOperation.CheckConnection, firstConnectionCheck))
                Else
                    firstConnectionCheck = True
                    calibrationBufferValid = False
                    WorkerConnection.RunWorkerAsync(New CommonWorkerConnectParam(CommonWorkerOperation.TryConnect))
                End If

                toolStripStatus.Invoke(CommonColorMode.DontChange, STATUS_ECU_CONN_STRING_CHECKING)
            End If
        End With
    End Sub
#End Region

#Region "WELRATIX param tool(s)"

    Public Enum WelratixParamNames
        Version_Systeme
        Version_Appli
        Version_Soft
        Edition_Soft
        Edition_Calib
    End Enum

    Public Class WelratixParam
        Public Items As New List(Of String)
        Public Sub New()
            For i As Integer = 0 To System.Enum.GetNames(GetType(WelratixParamNames)).Length - 1
                Items.Add("")
            Next
        End Sub
        Default Public Property Value(ByVal p As WelratixParamNames) As String
            Get
                Return Items(p)
            End Get
            Set(ByVal value As String)
                Items(p) = value
            End Set
        End Property
        Public Sub Clear()
            For Each i As String In Items
            Next
        End Sub
        Public ReadOnly Property Count() As Integer
            Get
                Return Items.Count
            End Get
        End Property
    End Class

    Private Function ReadParamText(ByVal nome_id As String) As String
        Dim ris As String

        Dim b As max_Comm.tag_CONTROLLO_MAX = Common.cmList.SearchItem(nome_id)

        If b Is Nothing Then
            ris = Common.max_Lang.GetText_MainText(cb.djw(16065))
        Else
            Dim temp As Byte
            If Common.myLC02.Read_Parameter_U8(b.Offset, temp) Then
                Dim temp2 As String = ""

                If Not (b.Converter Is Nothing) Then
                    Select Case b.Converter.CurrentMode
                        Case max_Comm.ConverterMode.VERBAL
                            temp2 = b.Converter.Compute_VerbalTextId(temp)
                    End Select
                Else
                    temp2 = temp
                End If

                ris = temp2
            Else
                ris = Common.max_Lang.GetText_MainText(cb.djw(16109))
            End If
        End If

        Return ris
    End Function
    Public Function Read_WELRATIX_Param(ByVal nome As WelratixParamNames) As String
        Return ReadParamText(nome.ToString)
    End Function


#End Region

    Private Sub WorkerConnection_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles WorkerConnection.DoWork
        If Common.UseLC01 Then
            With Common.myLC01
                .Worker = New max_Comm.WorkerHelper(DirectCast(sender, System.ComponentModel.BackgroundWorker))
                If CType(e.Argument, CommonWorkerConnectParam).Op = CommonWorkerOperation.CheckConnection Then
                    Try
                        Dim ris As New CommonWorkerResult(CType(e.Argument, CommonWorkerConnectParam).Op)
                        Const max_try_limit As Byte = 4
                        Dim max_try As Byte = max_try_limit
                        Dim temp As String
                        Do
                            temp = Common.myLC01.App_ReadVersion.Trim

                            If temp = "" Then
                                max_try -= 1
                            End If
                        Loop While max_try > 0 And temp = ""
                        ris.fw_version = temp
                        If max_try = 0 Then
                            ris.result = False
                        Else
                            ris.result = True
                            ris.calibration_name = Common.myLC01.Get_Calibration_Name(232, 9)
                        End If
                        e.Result = ris
                    Catch ex As Exception
                        e.Result = New CommonWorkerResult(CType(e.Argument, CommonWorkerConnectParam).Op, False)
                    End Try
                Else

                    Try
                        e.Result = New CommonWorkerResult(CType(e.Argument, CommonWorkerConnectParam).Op, Common.myLC01.Connect(""))
                    Catch ex As Exception
                        e.Result = New CommonWorkerResult(CType(e.Argument, CommonWorkerConnectParam).Op, False)
                    End Try
                End If
            End With
        Else
            With Common.myLC02
                .Worker = New max_Comm.WorkerHelper(DirectCast(sender, System.ComponentModel.BackgroundWorker))
                Select Case CType(e.Argument, CommonWorkerConnectParam).Op

                    Case CommonWorkerOperation.TryConnect
                        Try
                            e.Result = New CommonWorkerResult(CType(e.Argument, CommonWorkerConnectParam).Op, Common.myLC02.Connect(""))
                        Catch ex As Exception
                            e.Result = New CommonWorkerResult(CType(e.Argument, CommonWorkerConnectParam).Op, False)
                        End Try

                    Case CommonWorkerOperation.CheckConnection
                        Try

                            Dim ris As New CommonWorkerResult(CType(e.Argument, CommonWorkerConnectParam).Op)


                            Const max_try_limit As Byte = 4
                            Dim max_try As Byte = max_try_limit
                            Dim temp As String

                            Do
                                temp = Common.myLC02.Get_Version.Trim
                                If temp = "" Then
                                    max_try -= 1
                                End If
                            Loop While max_try > 0 And temp = ""

                            ris.fw_version = temp

                            If max_try = 0 Then
                                ris.result = False
                            Else

                                ris.result = True
                                '-----------------
                                ris.upgrade_info = Common.myHex.Check(temp)
                                '-----------------


                                If Not Common.ConfigManager.Search(temp) Then
                                    If Not (Common.my_ecu_update_manager Is Nothing) Then
                                        Dim info_list As CommonLibVB.EcuUpdateManager.SoftwareInfoCollection = Common.my_ecu_update_manager.FindSoftwareByName(ris.fw_version)
                                        If info_list.Count > 0 Then
                                            ris.calibration_name = Common.myLC02.Get_Calibration_Name(CShort(info_list(0).NameCalibOffset), CByte(info_list(0).NameCalibLength))
                                        Else
                                            ris.calibration_name = ""
                                        End If
                                    Else
                                        ris.calibration_name = ""
                                    End If
                                Else
                                    ris.config_pc = Common.ConfigManager.NomeConfig


                                    Common.Populate_Ecu_Lists()


                                    Dim nc As New NomeCalibrazione(Common.myLC02, Common.cmList)

                                    Select Case Mode
                                        Case ProgramMode.Standard
                                            ris.calibration_name = nc.Read_Calibration_Name(Common.max_Lang.GetText_MainText(cb.djw(16156)))
                                            ris.welratix_param.Clear()

                                        Case ProgramMode.WELRATIX
                                            ris.calibration_name = nc.Read_Calibration_Name(Common.max_Lang.GetText_MainText(cb.djw(16156)))
                                            For i As Integer = 0 To ris.welratix_param.Count - 1
                                                ris.welratix_param.Value(i) = Read_WELRATIX_Param(i)
                                            Next

                                    End Select

                                    If Common.ConfigManager.SetupHasTracDataMessage Then
                                        ris.b_trac = Common.myLC02.Read_Trac_Data()
                                    End If


                                    If Not Common.ConfigManager.SetupFirstParamReadDisable Then
                                        If CType(e.Argument, CommonWorkerConnectParam).FirstTime Then
                                            If Common.myLC02.Set_BitRate(Common.ConfigManager.SetupBps) Then
                                                Threading.Thread.Sleep(100)
                                                Common.myLC02.ChangeBps(Common.ConfigManager.SetupBps)
                                                Threading.Thread.Sleep(100)
                                                ris.b_array = Common.myLC02.Get_Calibration(Common.cmList.GetCalibrationSize)
                                                '++++++++++++++++++++++++++++
                                                Common.myLC02.Set_BitRate_9600()
                                                Threading.Thread.Sleep(100)
                                                Common.myLC02.ChangeBps_9600()
                                                Threading.Thread.Sleep(100)
                                                '++++++++++++++++++++++++++++
                                            Else
                                                ris.result = False
                                            End If
                                        End If

                                    End If

                                End If


                            End If
                            e.Result = ris


                        Catch ex As Exception
                            e.Result = New CommonWorkerResult(CType(e.Argument, CommonWorkerConnectParam).Op, False)
                        End Try


                End Select

            End With

        End If
    End Sub

    Private Sub WorkerConnection_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles WorkerConnection.RunWorkerCompleted
        Dim r As CommonWorkerResult = CType(e.Result, CommonWorkerResult)

        currentCalibrationName = r.calibration_name
        ecuConnected = r.result
        ecuConnectResult.Invoke(r)

        If ecuConnected Then
            toolStripStatus.Invoke(CommonColorMode.Green, STATUS_ECU_CONN_STRING_OK)
            If r.operation = CommonWorkerOperation.CheckConnection AndAlso firstConnectionCheck Then
                firstConnectionCheck = False

                If Not r.b_array Is Nothing Then
                    ReDim lastCalibrationBuffer(r.b_array.Length - 1)
                    r.b_array.CopyTo(lastCalibrationBuffer, 0)
                    calibrationBufferValid = True
                End If

                If Not (Common.my_ecu_update_manager Is Nothing) Then

                    Dim new_fw_version As CommonLibVB.EcuUpdateManager.SoftwareInfo = Common.my_ecu_update_manager.FindNewVersion(r.fw_version, r.calibration_name)

                    If Not (new_fw_version Is Nothing) Then

                        Dim msg_box_warning As String = ""
                        msg_box_warning &= new_fw_version.Group & cb.djw(16136)
                        msg_box_warning &= cb.djw(16136)
                        msg_box_warning &= Common.max_Lang.GetText_MainText(cb.djw(16133)) & cb.djw(16136)
                        msg_box_warning &= cb.djw(16175) & Common.max_Lang.GetText_MainText(cb.djw(16170)) & cb.djw(16205) & new_fw_version.SoftwareName & cb.djw(16136)
                        msg_box_warning &= cb.djw(16175) & Common.max_Lang.GetText_MainText(cb.djw(16206)) & cb.djw(16205) & new_fw_version.CalibName & cb.djw(16136)
                        msg_box_warning &= cb.djw(16136)
                        msg_box_warning &= cb.djw(16136)
                        msg_box_warning &= Common.max_Lang.GetText_MainText(cb.djw(16242))

                        If MsgBox(msg_box_warning, MsgBoxStyle.YesNo, max_Comm.Common.PROGRAM_NAME) = MsgBoxResult.Yes Then
                            Dim x As New ExecProcessParam
                            x.HexText = new_fw_version.Binary
                            x.RsaCheckFailIfAppInBoot = False
                            ExecProcess(Wop.ProgramHexText, True, x)
                        End If
                    End If
                End If


            End If

        Else
            toolStripStatus.Invoke(CommonColorMode.Red, STATUS_ECU_CONN_STRING_KO)
            calibrationBufferValid = False
        End If

        If connectionTimerEnabled Then
            TimerConnection.Start()
        Else
            RunOperation(True)
        End If
    End Sub


#Region "Set password utente"

    Public Sub MenuObj_Utente_Opzioni_Populate()

        Dim possible_options As New ToolStripDropDownMenu

        For Each s As String In max_Comm.SysVarOper.Text
            possible_options.Items.Add(New ToolStripMenuItem(s, Nothing, AddressOf Common.obj_Form_Common.MenuObj_Utente_Opzioni_Click))
        Next

        Common.obj_Form_Common.MenuObjOptions.DropDown = possible_options
    End Sub


    Public Sub MenuObj_Utente_Opzioni_Refresh()
        Dim temp As New max_Comm.maxObjG(Common.DesignCurrentControl.Name)
        If temp.IsPanelLabel = False Then
            Dim text_current_id As String = max_Comm.SysVarOper.FindText(Common.cmList.SearchItem(temp.NomeID).Operatore)

            With CType(Common.obj_Form_Common.MenuObjOptions.DropDown, ToolStripDropDownMenu)
                For i As Integer = 0 To .Items.Count - 1
                    With CType(.Items(i), ToolStripMenuItem)
                        .Checked = .Text = text_current_id
                    End With
                Next
            End With
        End If
    End Sub

    Public Sub MenuObj_Utente_Opzioni_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim o As New max_Comm.maxObjG(Common.DesignCurrentControl.Name)
        If o.IsPanelLabel = False Then
            Common.cmList.SearchItem(o.NomeID).Operatore = max_Comm.SysVarOper.FindId(sender.ToString)
        End If
    End Sub

#End Region


#Region "dialog principali"
    Private Sub MenuObjProperties_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuObjProperties.Click
        If Common.obj_Form_ObjProp.IsDisposed Then
            Common.obj_Form_ObjProp = New Form_ObjProp
            ObjectRows.ShowControlRows(Common.DesignCurrentControl)
        Else
            If Common.obj_Form_ObjProp.WindowState <> FormWindowState.Normal Then
                Common.obj_Form_ObjProp.WindowState = FormWindowState.Normal
            End If
        End If
        Common.obj_Form_ObjProp.Show()
        Common.obj_Form_ObjProp.Focus()
    End Sub
    Private Sub MenuObjDependencies_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuObjDependencies.Click
        Dim o As New max_Comm.maxObjG(Common.DesignCurrentControl.Name)
        Dim d_option As max_Ex.DepOption
        Dim temp_key As String

        If o.IsCheckBox Then
            Dim x As max_Ex.ExtCheckBoxPlus = CType(Common.DesignCurrentControl, max_Ex.ExtCheckBoxPlus)
            temp_key = CStr(x.Checked)
            d_option = x.myDO.Search(temp_key)
            If d_option Is Nothing Then
                d_option = New max_Ex.DepOption(temp_key)
                x.myDO.Update(d_option)
            End If

        ElseIf o.IsComboBox Then
            Dim x As max_Ex.ExtComboBox = CType(Common.DesignCurrentControl, max_Ex.ExtComboBox)
            temp_key = Common.cmList.SearchItem(o.NomeID).ExtComboCurrentVerbalId(x.SelectedIndex)
            d_option = x.myDO.Search(temp_key)
            If d_option Is Nothing Then
                d_option = New max_Ex.DepOption(temp_key)
                x.myDO.Update(d_option)
            End If
        Else
            MsgBox(cb.djw(16273), 0, Nothing)
            Exit Sub
        End If

        Common.obj_Form_Dep = New Form_Dep(Common.DesignCurrentControl, d_option, Common.DesignCurrentBar, Common.DesignCurrentMainPanel, Common.DesignCurrentFixdPanel, Common.DesignCurrentFloatList)
        Common.obj_Form_Dep.Build()
        d_option = Common.obj_Form_Dep.GetDepList()
        If o.IsCheckBox Then
            CType(Common.DesignCurrentControl, max_Ex.ExtCheckBoxPlus).myDO.Update(d_option)
        ElseIf o.IsComboBox Then
            CType(Common.DesignCurrentControl, max_Ex.ExtComboBox).myDO.Update(d_option)
        End If
    End Sub
    Private Sub MenuObjDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuObjDelete.Click
        If MsgBox(cb.djw(16319), MsgBoxStyle.Information + MsgBoxStyle.YesNo, max_Comm.Common.PROGRAM_NAME) = MsgBoxResult.Yes Then
            If Not Common.DesignCurrentControl Is Nothing Then
                Dim panel_container As CustomPanel = CType(Common.DesignCurrentControl.Parent, CustomPanel)
                FieldDesigner.DeleteCurrentField()
                panel_container.DeleteSelectedLines()
                panel_container.DeleteSelectedObjs()
                FieldDesigner.ClearDesignSelection()
            End If
        End If
    End Sub
    Private Sub MenuObjCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuObjCopy.Click
        Common.copy_prop.Copy(Common.DesignCurrentControl)
    End Sub
    Private Sub MenuObjPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuObjPaste.Click
        Common.copy_prop.Paste(Common.DesignCurrentControl)
    End Sub
    Private Sub MenuObjLinkLabels_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuObjLinkLabels.Click
        If Not Common.DesignCurrentControl Is Nothing Then
            Dim panel_container As CustomPanel = CType(Common.DesignCurrentControl.Parent, CustomPanel)
            With panel_container
                If .SelectedObjs.Count = 0 Then
                    .SelectedObjs.Add(Common.DesignCurrentControl)
                    If Not (Common.DesignCurrentControl_Label Is Nothing) Then
                        .SelectedObjs.Add(Common.DesignCurrentControl_Label)
                    End If
                End If
            End With
            CaptionLabels.LinkToSelectedField(panel_container)
            MsgBox(cb.djw(16347), 64, max_Comm.Common.PROGRAM_NAME)
        End If
    End Sub


#End Region

#Region "licenze"

    Public Sub LIC_short_code_unlock_dialog(ByVal res_standard() As Byte)

        If Is_LR_ISO_Comp Then
            Exit Sub
        End If


        Dim u As New Form_Unlock(Common.lic.ShortSoftwareCodeWithToolPrefix, cb.djw(8281))
        Dim ris As DialogResult = u.ShowDialog

        If u.OkPressed Then
            Dim temp As String = u.CurrentUnlockCode.Trim
            If temp.Length = 0 Or temp = cb.djw(8281) Then
                Exit Sub
            End If

            Dim c As max_Comm.LicenseManager.LicenseUploadErrorCodes = Common.lic.LicenseUpload(res_standard, temp)

            If c = max_Comm.LicenseManager.LicenseUploadErrorCodes.OK Then

                Owner.Cursor = Cursors.Arrow
                MsgBox(Common.max_Lang.GetText_MainText(cb.djw(8272)) & cb.djw(8257) & Common.max_Lang.GetText_MainText(cb.djw(8258)), MsgBoxStyle.Information, max_Comm.Common.PROGRAM_NAME)
                currentConfigName = ""
                ExecProcess(Wop.MainOpen, True)
                Exit Sub
            End If

            Owner.Cursor = Cursors.WaitCursor
            Application.DoEvents()
            Threading.Thread.Sleep(1000)

            Owner.Cursor = Cursors.Arrow

            MsgBox(Common.max_Lang.GetText_MainText(cb.djw(8302)) & cb.djw(8347) & c.ToString, MsgBoxStyle.Exclamation, max_Comm.Common.PROGRAM_NAME)
        End If

    End Sub


    Public Sub LIC_show_user_code_form()
        Dim f As New Form_UserCode(ProgramSelector, Is_LR_ISO_Comp)
        f.ShowDialog()
    End Sub

    Public Function LIC_load_license_dialog() As Boolean
        Dim openFileDialog1 As New OpenFileDialog
        openFileDialog1.FileName = ""
        openFileDialog1.Filter = Common.LIC_FILE_DIALOG_FILTER
        openFileDialog1.FilterIndex = 0
        openFileDialog1.InitialDirectory = FileIO.SpecialDirectories.Desktop
        Dim myRet As DialogResult = openFileDialog1.ShowDialog
        If myRet <> DialogResult.OK Then
            Return False
        End If
        Return LIC_load_license_from_file(openFileDialog1.FileName)
    End Function

    Public Function LIC_load_license_from_file(ByVal nome_file As String) As Boolean
        If Common.lic.LicenseUploadFile(nome_file) Then
            Dim temp As MsgBoxResult = MsgBox(Common.max_Lang.GetText_MainText(cb.djw(8329)) & cb.djw(8373) & Common.max_Lang.GetText_MainText(cb.djw(8374)), MsgBoxStyle.Information, max_Comm.Common.PROGRAM_NAME)
            currentConfigName = ""
            ExecProcess(Wop.MainOpen, True)
            Return True
        Else
            MsgBox(Common.max_Lang.GetText_MainText(cb.djw(8354)), MsgBoxStyle.Exclamation, max_Comm.Common.PROGRAM_NAME)
            Return False
        End If
    End Function

    Public Function LIC_load_license_from_text(ByVal lic_text As String) As Boolean
        If Common.lic.LicenseUploadText(lic_text) Then
            Dim temp As MsgBoxResult = MsgBox(Common.max_Lang.GetText_MainText(cb.djw(8394)) & cb.djw(8438) & Common.max_Lang.GetText_MainText(cb.djw(8435)), MsgBoxStyle.Information, max_Comm.Common.PROGRAM_NAME)
            currentConfigName = ""
            ExecProcess(Wop.MainOpen, True)
            Return True
        Else
            MsgBox(Common.max_Lang.GetText_MainText(cb.djw(8479)), MsgBoxStyle.Exclamation, max_Comm.Common.PROGRAM_NAME)
            Return False
        End If
    End Function

    Public Sub LIC_save_current_license()
        Dim openFileDialog1 As New SaveFileDialog
        openFileDialog1.FileName = cb.djw(8455)
        openFileDialog1.Filter = Common.LIC_FILE_DIALOG_FILTER
        openFileDialog1.FilterIndex = 0
        openFileDialog1.OverwritePrompt = True
        openFileDialog1.InitialDirectory = FileIO.SpecialDirectories.Desktop

        Dim myRet As DialogResult = openFileDialog1.ShowDialog
        If myRet = DialogResult.OK Then
            Common.lic.LicenseCopyTo(openFileDialog1.FileName)
        End If

    End Sub

    Public Function LIC_delete_current_license() As Boolean

        Dim result As MsgBoxResult = MsgBox(Common.max_Lang.GetText_MainText(cb.djw(8507)), MsgBoxStyle.Question + MsgBoxStyle.YesNo, max_Comm.Common.PROGRAM_NAME)
        If result <> MsgBoxResult.Yes Then
            Return False
        End If

        If Common.lic.LicenseDelete() = False Then
            MsgBox(Common.max_Lang.GetText_MainText(cb.djw(8571)), MsgBoxStyle.Exclamation, max_Comm.Common.PROGRAM_NAME)
            Return False
        End If

        Dim temp As MsgBoxResult = MsgBox(Common.max_Lang.GetText_MainText(cb.djw(8487)) & cb.djw(8530) & Common.max_Lang.GetText_MainText(cb.djw(8527)), MsgBoxStyle.Information, max_Comm.Common.PROGRAM_NAME)
        currentConfigName = ""
        ExecProcess(Wop.MainOpen, True)

        Return True
    End Function

    Public Function LIC_license_get_base64() As String
        Return Common.lic.LicenseGetBase64
    End Function

#End Region

#Region "command line for LC02"

#Region "generic command line"

    Private Function GetBootMode() As max_Comm.LC02_boot_100_mode
        Dim boot_mode As max_Comm.LC02_boot_100_mode


        If (CInt(Common.my_cyleza_options) And 1) <> 0 Then
            boot_mode = 0
            If (CInt(Common.my_cyleza_options) And 8) <> 0 Then
                boot_mode = boot_mode Or max_Comm.LC02_boot_100_mode.BootGm
            End If
            If (Common.my_cyleza_options And CyleZaOptions.PsDLL) <> 0 Then
                boot_mode = boot_mode Or max_Comm.LC02_boot_100_mode.BootPs
            End If
            If (Common.my_cyleza_options And CyleZaOptions.ReDLL) <> 0 Then
                boot_mode = boot_mode Or max_Comm.LC02_boot_100_mode.BootRe
            End If

            If (Common.my_cyleza_options And CyleZaOptions.FoDLL) <> 0 Then
                boot_mode = boot_mode Or max_Comm.LC02_boot_100_mode.BootFo
            End If

            If (Common.my_cyleza_options And CyleZaOptions.UzDLL) <> 0 Then
                boot_mode = boot_mode Or max_Comm.LC02_boot_100_mode.BootUz
            End If

            If (Common.my_cyleza_options And CyleZaOptions.DefaultDLL) <> 0 Then
                boot_mode = boot_mode Or max_Comm.LC02_boot_100_mode.BootDefault
            End If

        Else
            boot_mode = 0
        End If
        Return boot_mode
    End Function
    Private Sub ProcessCommandLine()

    End Sub
#End Region

#Region "specific command line"


    Private Sub DoAdminFlasher()
        Dim temp As String = ""
        If Common.myLC02.IsAppConnected Then
            temp = Common.myLC02.ComPort
        End If
        Common.myLC02.CloseComPort()
        Dim f As New FlasherLib.Form_Flasher(cb.djw(8605), False, Common.myLC02, temp, "", "", False, True, True, True, True)

        f.SetDefaultFolder(Common.HEX_FOLDER, Common.CAL_FOLDER)

        f.ShowDialog()

    End Sub


    Public Sub Flasher_LoadHex_Interface()
        Dim openFileDialog1 As New OpenFileDialog
        openFileDialog1.FileName = ""
        openFileDialog1.Filter = Common.HEX_FILE_DIALOG_FILTER
        openFileDialog1.FilterIndex = 0
        openFileDialog1.InitialDirectory = Common.HEX_FOLDER
        If openFileDialog1.ShowDialog() <> DialogResult.OK Then
            Exit Sub
        End If
        If Not ExecProgramHexFile(openFileDialog1.FileName) Then
            MsgBox(cb.djw(8595), MsgBoxStyle.Information, max_Comm.Common.PROGRAM_NAME)
        End If
    End Sub


    Private Sub UploadS19LC01(ByVal s19_text() As Byte)
        Dim temp As String = ""
        If Common.myLC01.IsAppConnected Then
            temp = Common.myLC01.ComPort
        End If
        Common.myLC01.CloseComPort()
        Dim f As New Form_UploadS19LC01(temp) With {.S19Text = s19_text}

        If f.ShowDialog(Owner) = DialogResult.OK Then
            s19Uploaded = True
        End If

    End Sub


    Private Sub UploadHexText(ByVal hex_text() As Byte, ByVal upload_mode As Form_UploadHex.UploadMode, Optional ByVal rsa_check As Boolean = False)
        Dim temp As String = ""
        If Common.myLC02.IsAppConnected Then
            temp = Common.myLC02.ComPort
        End If
        Common.myLC02.CloseComPort()
        Dim f As New Form_UploadHex(temp, Form_UploadHex.UploadSource.HexText, upload_mode, rsa_check)
        f.Set_HexText(hex_text)
        f.ShowDialog(Owner)
    End Sub

    Private Sub UploadS19Text(ByVal s19_text() As Byte, ByVal upload_mode As Form_UploadHex.UploadMode, Optional ByVal rsa_check As Boolean = False)
        Dim temp As String = ""
        If Common.myLC02.IsAppConnected Then
            temp = Common.myLC02.ComPort
        End If
        Common.myLC02.CloseComPort()
        Dim f As New Form_UploadHex(temp, Form_UploadHex.UploadSource.S19Text, upload_mode, rsa_check)
        f.Set_S19Text(s19_text)
        f.ShowDialog(Owner)
    End Sub
    Private Sub UploadGroup(ByVal group_name As String, ByVal upload_mode As Form_UploadHex.UploadMode, Optional ByVal rsa_check As Boolean = False)
        Dim temp As String = ""
        If Common.myLC02.IsAppConnected Then
            temp = Common.myLC02.ComPort
        End If
        Common.myLC02.CloseComPort()
        Dim f As New Form_UploadHex(temp, Form_UploadHex.UploadSource.GroupName, upload_mode, rsa_check)

        f.GroupName = group_name

        f.ShowDialog(Owner)
    End Sub

    Private Function UploadEcuData(ByVal app_data() As Byte, ByVal cal_data() As Byte, ByVal upload_mode As Form_UploadHex.UploadMode) As Boolean
        Dim temp As String = ""
        If Common.myLC02.IsAppConnected Then
            temp = Common.myLC02.ComPort
        End If
        Common.myLC02.CloseComPort()
        Dim f As New Form_UploadHex(temp, Form_UploadHex.UploadSource.GroupName, upload_mode, False)
        f.AppData = app_data
        f.CalData = cal_data

        f.ShowDialog(Owner)

        Return f.WorkCompletedSuccessfully
    End Function

    Public Function ExecProgramHexFile(ByVal nome_file As String) As Boolean
        Dim b() As Byte
        Try
            b = File.ReadAllBytes(nome_file)
        Catch ex As Exception
            Return False
        End Try
        Dim e As New ExecProcessParam
        e.HexText = b
        Common.obj_Form_Common.ExecProcess(Wop.ProgramHexText, True, e)
        Return True
    End Function

    Public Function ExecProgramS19RENAULTFile(ByVal nome_file As String) As Boolean
        Dim b() As Byte
        Try
            b = File.ReadAllBytes(nome_file)
        Catch ex As Exception
            Return False
        End Try
        Dim e As New ExecProcessParam
        e.S19TextRENAULT = b
        Common.obj_Form_Common.ExecProcess(Wop.ProgramS19TextRENAULT, True, e)
        Return True
    End Function

    Public Function ExecProgramS19File(ByVal nome_file As String) As Boolean
        Dim b() As Byte
        Try
            b = File.ReadAllBytes(nome_file)
        Catch ex As Exception
            Return False
        End Try
        Dim e As New ExecProcessParam
        e.HexText = b
        Common.obj_Form_Common.ExecProcess(Wop.ProgramS19Text, True, e)
        Return True
    End Function

    Public Sub Flasher_CalrimexFlashLastSoftware_Interface(ByVal nome As String)
        Dim temp As MsgBoxResult = MsgBox(cb.djw(8630) & nome & cb.djw(8671), MsgBoxStyle.Question + MsgBoxStyle.YesNo, "")

        If temp <> MsgBoxResult.No Then
            Dim b() As Byte = GetResourceBytes(cb.djw(8641) & nome)
            If b Is Nothing Then
                MsgBox(cb.djw(8696), MsgBoxStyle.Critical, "")
                Exit Sub
            Else
                If MsgBox(cb.djw(8672), MsgBoxStyle.Critical + MsgBoxStyle.OkCancel + MsgBoxStyle.Question, "") = MsgBoxResult.Cancel Then
                    Exit Sub
                Else
                    Dim e As New ExecProcessParam
                    e.HexText = b
                    Common.obj_Form_Common.ExecProcess(Wop.ProgramS19Text, True, e)
                End If
            End If
        End If
    End Sub
    Private Function GetResourceBytes(ByVal resource_name As String) As Byte()
        Dim res As IDictionaryEnumerator = My.Resources.ResourceManager.GetResourceSet(System.Globalization.CultureInfo.CurrentCulture, True, True).GetEnumerator()
        While res.MoveNext
            Dim entry As DictionaryEntry = CType(res.Current, DictionaryEntry)
            If entry.Key = resource_name Then
                Return CType(My.Resources.ResourceManager.GetObject(CStr(entry.Key)), Byte())
            End If
        End While
        Return Nothing
    End Function


    Public Sub Flasher_LoadHex_LF_Interface()

        Dim temp_lf_zip As String = Common.TEMP_FOLDER & cb.djw(8783)

        Try
            File.WriteAllBytes(temp_lf_zip, Common.my_prog_data)
        Catch ex As Exception
            MsgBox(cb.djw(8949), MsgBoxStyle.Critical, max_Comm.Common.PROGRAM_NAME)
            Exit Sub
        End Try

        Dim folder As String = InputBox(cb.djw(8778), cb.djw(8823), cb.djw(8814)).Trim
        If folder = "" Then Exit Sub

        Dim hex_app_content() As Byte = Nothing
        Dim hex_cal_content() As Byte = Nothing

        Dim z As New Ionic.Zip.ZipFile(temp_lf_zip)
        Try
            z.Password = cb.djw(8800)
            z.Encryption = Ionic.Zip.EncryptionAlgorithm.WinZipAes256

            Dim subfolder_found As Boolean = False
            Dim subfolder_path As String = ""
            For Each e As Ionic.Zip.ZipEntry In z.Entries
                If e.IsDirectory Then
                    If e.FileName.EndsWith(folder & cb.djw(8848)) Then
                        subfolder_path = e.FileName
                        subfolder_found = True
                        Exit For
                    End If
                End If
            Next

            If subfolder_found = False Then
                MsgBox(cb.djw(8850), MsgBoxStyle.Critical, max_Comm.Common.PROGRAM_NAME)
                Exit Sub
            End If


            Dim hex_app_name As String = ""
            Dim hex_cal_name As String = ""

            For Each e As Ionic.Zip.ZipEntry In z.Entries
                If e.IsDirectory = False Then
                    If e.FileName.Contains(subfolder_path) Then
                        Dim nome_file As String = e.FileName.Replace(subfolder_path, "")
                        If nome_file.ToUpper.EndsWith(cb.djw(8834)) Then
                            hex_app_name = nome_file
                            Dim ms As New MemoryStream
                            e.Extract(ms)
                            hex_app_content = ms.ToArray
                        Else
                            hex_cal_name = nome_file
                            Dim ms As New MemoryStream
                            e.Extract(ms)
                            hex_cal_content = ms.ToArray
                        End If
                    End If
                End If
            Next


            If (hex_app_content Is Nothing Or hex_cal_content Is Nothing) Then
                MsgBox(cb.djw(8850), MsgBoxStyle.Critical, max_Comm.Common.PROGRAM_NAME)
                Exit Sub
            End If

            Dim r As MsgBoxResult = MsgBox(cb.djw(8889) & hex_app_name & cb.djw(8868) & hex_cal_name & cb.djw(8865), MsgBoxStyle.OkCancel Or MsgBoxStyle.Information, max_Comm.Common.PROGRAM_NAME)
            If r <> MsgBoxResult.Ok Then Exit Sub

            Dim ee As New ExecProcessParam(hex_app_content, hex_cal_content)

            ExecProcess(Wop.ProgramEcuLF, True, ee)

        Catch ex As Exception
            MsgBox(cb.djw(8949), MsgBoxStyle.Critical, max_Comm.Common.PROGRAM_NAME)
        Finally
            z.Dispose()
        End Try


    End Sub

    Public Sub Flasher_LoadHexListRSA_Interface()
        If Common.my_ecu_update_manager Is Nothing Then
            Exit Sub

        Else
            Dim base_list As List(Of String) = Common.my_ecu_update_manager.GetGroupNames
            Dim help_as_title As New List(Of String)

            help_as_title.Add(max_Comm.Common.PROGRAM_NAME)
            help_as_title.Add(Common.max_Lang.GetText_MainText(cb.djw(8987)))
            help_as_title.Add(Common.max_Lang.GetText_MainText(cb.djw(9022)))
            help_as_title.Add(Common.max_Lang.GetText_MainText(cb.djw(9055)))
            help_as_title.Add(Common.max_Lang.GetText_MainText(cb.djw(9027)))
            help_as_title.Add(Common.max_Lang.GetText_MainText(cb.djw(9062)))


            Dim f1 As New CommonLibVB.FormSelection(base_list, help_as_title)
            Dim ris As String = f1.GetSelectedItem

            If ris <> "" Then
                Dim param_group As New ExecProcessParam
                param_group.GroupName = ris
                ExecProcess(Wop.ProgramGroupRENAULT, True, param_group)
            End If
        End If
    End Sub

    Public Sub Flasher_LoadHexListWELRATIX_Interface()

        If Not (Common.my_ecu_update_manager Is Nothing) Then
            Dim base_list As List(Of String) = Common.my_ecu_update_manager.GetGroupNames

            Dim f1 As New CommonLibVB.FormSelection(base_list)

            f1.SetFormTitle(max_Comm.Common.PROGRAM_NAME)
            f1.SetGroupTitle(Common.max_Lang.GetText_MainText(cb.djw(9128)))
            f1.SetSelectedItemDescText(Common.max_Lang.GetText_MainText(cb.djw(9167)))
            f1.SetSelectedItemConfirmText(Common.max_Lang.GetText_MainText(cb.djw(9196)))
            f1.SetButtonOkText(Common.max_Lang.GetText_MainText(cb.djw(9232)))
            f1.SetButtonCancelText(Common.max_Lang.GetText_MainText(cb.djw(9271)))


            Dim ris As String = f1.GetSelectedItem
            If ris <> "" Then
                Dim param_group As New ExecProcessParam
                param_group.GroupName = ris

                ExecProcess(Wop.ProgramGroupWELRATIX, True, param_group)
            End If
        End If
    End Sub

#End Region

#End Region

#Region "grafici"

    Public Sub LoadGraph_Interface()

        Dim openFileDialog1 As New OpenFileDialog
        openFileDialog1.FileName = ""
        openFileDialog1.Filter = Common.XML_FILE_DIALOG_FILTER
        openFileDialog1.FilterIndex = 0
        openFileDialog1.InitialDirectory = Common.GRAPH_FOLDER
        If openFileDialog1.ShowDialog() <> DialogResult.OK Then
            Exit Sub
        End If
        Dim f As New Form_Plot(openFileDialog1.FileName)
        f.Show()

    End Sub

    Public Sub LoadGraph_Interface_CALRIMEX()

        Dim openFileDialog1 As New OpenFileDialog
        openFileDialog1.FileName = ""
        openFileDialog1.Filter = Common.XML_FILE_DIALOG_FILTER
        openFileDialog1.FilterIndex = 0
        openFileDialog1.InitialDirectory = Common.GRAPH_FOLDER
        If openFileDialog1.ShowDialog() <> DialogResult.OK Then
            Exit Sub
        End If
        Dim f As New CALRIMEX.Form_Plot(openFileDialog1.FileName)
        f.Show()

    End Sub

#End Region

#Region "menu offline"

    Public Sub MenuOffline_Interface(ByVal sender As Object, ByVal p As Point)
        MenuOfflineTitle.Text = Common.max_Lang.GetText_MainText(cb.djw(9302))
        MenuOfflineSelectConfig.Text = Common.max_Lang.GetText_MainText(cb.djw(9283))
        MenuOfflineOpenFile.Text = Common.max_Lang.GetText_MainText(cb.djw(9319))
        ContextMenuOffline.Show(CType(sender, Control), p)
    End Sub


#End Region

#Region "funzioni particolari gestione uploader"

    Private Sub DoUpdateConfigFiles()
        ecuDisconnected.Invoke()
        buttonsOnlineStatus.Invoke(False)

        Dim updater As New max_Updater_Plus(Is_LR_ISO_Comp)
        Dim ris As Integer = updater.CheckForNewConfigAvailable
        Select Case ris
            Case 1
                If MsgBox(Common.max_Lang.GetText_MainText(cb.djw(9354)) & cb.djw(9396) & Common.max_Lang.GetText_MainText(cb.djw(9393)), MsgBoxStyle.Information + MsgBoxStyle.YesNo, max_Comm.Common.PROGRAM_TITLE) = MsgBoxResult.Yes Then
                    Dim do_download As Boolean = True
                    If Common.lic.IsAdmin() Then
                        If updater.AreCurrentConfigModified Then
                            If MsgBox(cb.djw(9434), MsgBoxStyle.Information + MsgBoxStyle.YesNo, max_Comm.Common.PROGRAM_NAME) = MsgBoxResult.No Then
                                do_download = False
                            End If
                        End If
                    End If
                    If do_download Then
                        Dim frase As String = Common.max_Lang.GetText_MainText(cb.djw(9524))
                        Common.max_Lang.Close()
                        Dim fup As New Form_Updater(updater, frase)
                        Dim download_ok As Boolean = fup.EseguiDownload(Owner)
                        TryOpenLanguageFile()
                        If download_ok Then
                            SendUpdatedVersionToServer()
                            Common.force_reload_current_config = True
                        Else
                            MsgBox(Common.max_Lang.GetText_MainText(cb.djw(9558)), MsgBoxStyle.Critical, max_Comm.Common.PROGRAM_TITLE)
                        End If
                    End If
                End If

            Case 0
                MsgBox(Common.max_Lang.GetText_MainText(cb.djw(9596)), MsgBoxStyle.Information, max_Comm.Common.PROGRAM_TITLE)

            Case -1
                MsgBox(Common.max_Lang.GetText_MainText(cb.djw(9583)), MsgBoxStyle.Exclamation, max_Comm.Common.PROGRAM_TITLE)

            Case -2
                MsgBox(Common.max_Lang.GetText_MainText(cb.djw(9619)), MsgBoxStyle.Critical, max_Comm.Common.PROGRAM_TITLE)

            Case -3
                MsgBox(Common.max_Lang.GetText_MainText(cb.djw(9619)), MsgBoxStyle.Critical, max_Comm.Common.PROGRAM_TITLE)

        End Select

        Common.Populate_Conv_List()

    End Sub
    Public Function ShowFormCalibration_Offline_Interface() As Boolean
        Dim f As New Form_SelectConfig
        Dim s As String = f.Show2.Trim
        Select Case s
            Case ""
                Return False
            Case Else
                If Not CanOpenConfig(s) Then
                    Return ShowErrorMessage(cb.djw(9650))
                Else
                    Dim param_config As New ExecProcessParam
                    param_config.ConfigName = s
                    Return ExecProcess(Wop.CalibOffline, True, param_config)
                End If
        End Select
    End Function
    Private Function DoCalibOffline(ByVal config_name As String, ByVal calib_file As String) As Boolean
        ecuDisconnected.Invoke()
        buttonsOnlineStatus.Invoke(False)
        Common.ConfigManager.Open(config_name)
        currentConfigName = Common.ConfigManager.NomeConfig
        currentConvName = cb.djw(9720)
        If Not formCalibra Is Nothing Then formCalibra.DestroyOldCalibra()
        If Common.ConfigManager.SetupHasHorizontalBar Then
            formCalibra = New Form_Calibra_Horiz(False, Nothing)
        Else
            formCalibra = New Form_Calibra_Ex(False, Nothing)
        End If
        formCalibra.OfflineMode = True
        formCalibra.OfflineConfig = Common.ConfigManager.NomeConfig
        formCalibra.CurrentCalibrationName = ""
        formCalibra.OpenOfflineCalibrationFile = calib_file
        formCalibra.Show(Owner)
        Return True
    End Function
    Private Function DoCalibEcu(ByVal only_diagnosi As Boolean) As Boolean
        Dim ris() As Byte
        If calibrationBufferValid Then
            ReDim ris(lastCalibrationBuffer.Length - 1)
            lastCalibrationBuffer.CopyTo(ris, 0)
        Else
            If Common.ConfigManager.SetupFirstParamReadDisable Then
                ReDim ris(8192 - 1)
            Else
                If Common.myLC02.Set_BitRate(Common.ConfigManager.SetupBps) Then
                    Common.myLC02.ChangeBps(Common.ConfigManager.SetupBps)
                End If
                ris = Common.myLC02.Get_Calibration_8k()
            End If
        End If

        If ris Is Nothing Then
            Return ShowErrorMessage(cb.djw(9716))
        End If

        '-----------------------------------

        Dim reuse_form As Boolean = False

        If currentConfigName = Common.ConfigManager.NomeConfig _
            And currentConvName = cb.djw(9734) & Common.max_Lang.CurrentLanguageTag _
            And Not Common.force_reload_current_config Then
            reuse_form = True
        End If

        If reuse_form Then
            If only_diagnosi Then
                reuse_form = False
            ElseIf formCalibra IsNot Nothing AndAlso formCalibra.OfflineMode Then
                reuse_form = False
            End If
        End If

        If Not reuse_form Then
            currentConfigName = Common.ConfigManager.NomeConfig
            currentConvName = cb.djw(9734) & Common.max_Lang.CurrentLanguageTag
            Common.force_reload_current_config = False
            If Not formCalibra Is Nothing Then
                formCalibra.DestroyOldCalibra()
            End If

            If Common.ConfigManager.SetupHasHorizontalBar Then
                formCalibra = New Form_Calibra_Horiz(True, ris)
            Else
                formCalibra = New Form_Calibra_Ex(True, ris)
            End If
            formCalibra.ShowOnlyDiagnosi = only_diagnosi
            formCalibra.OfflineMode = False
            formCalibra.OfflineConfig = Common.ConfigManager.NomeConfig
            formCalibra.CurrentCalibrationName = currentCalibrationName
        End If

        If reuse_form Then
            formCalibra.ReShow()
            formCalibra.ReloadEcuParamInterface(ris)
        Else
            formCalibra.Show(Owner)
        End If
        Return True
    End Function


#End Region

#Region "calibrazione auto ecu non standard"

    Private Function DoCalibEcuLC01() As Boolean
        If Not (Common.my_fw_info Is Nothing) Then
            Dim pk_f As New CALRIMEX.Form_Calibra(Common.my_calibra_title, Common.my_fw_info, s19Uploaded)
            pk_f.Show(Owner)
            s19Uploaded = False
            Return True
        End If
        Return False
    End Function

    Private Function DoCalibRemote() As Boolean
        Return True
    End Function
    Public Shared Function OpenDatCalibrationFileDialog(Optional ByVal titolo_finestra As String = "") As String
        Dim openFileDialog1 As New OpenFileDialog
        openFileDialog1.Title = titolo_finestra
        openFileDialog1.FileName = ""
        openFileDialog1.Filter = Common.CAL_FILE_DIALOG_FILTER
        openFileDialog1.FilterIndex = 0
        openFileDialog1.InitialDirectory = Common.CAL_FOLDER
        If openFileDialog1.ShowDialog() <> DialogResult.OK Then
            Return ""
        Else
            Return openFileDialog1.FileName
        End If
    End Function

    Public Shared Function OpenBinCalibrationFileDialog(Optional ByVal titolo_finestra As String = "") As String
        Dim openFileDialog1 As New OpenFileDialog
        openFileDialog1.Title = titolo_finestra
        openFileDialog1.FileName = ""
        openFileDialog1.Filter = Common.BIN_FILE_DIALOG_FILTER
        openFileDialog1.FilterIndex = 0
        openFileDialog1.InitialDirectory = Common.CAL_FOLDER
        If openFileDialog1.ShowDialog() <> DialogResult.OK Then
            Return ""
        Else
            Return openFileDialog1.FileName
        End If
    End Function

    Public Shared Function ReadCalibrationFile(ByVal nome_file As String) As max_Comm.tag_SaveParList
        Dim begun As New max_Comm.tag_SaveParList

        Dim reader As Stream = Nothing
        Try
            reader = File.Open(nome_file, FileMode.Open, FileAccess.Read)
            Dim formatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter() With {.Binder = New max_Comm.tag_SaveParList_Binder}
            begun = CType(formatter.Deserialize(reader), max_Comm.tag_SaveParList)
            reader.Close()
        Catch ex As Exception
            MsgBox(cb.djw(9790), MsgBoxStyle.Exclamation, max_Comm.Common.PROGRAM_NAME)
            Return Nothing
        Finally
            If reader IsNot Nothing Then reader.Close()
        End Try
        Return begun
    End Function

    Public Shared Function ConvertCalibrationFileToTextComparable(ByVal lista As max_Comm.tag_SaveParList) As String
        Dim ris As String = ""
        ris &= cb.djw(9766) & lista.NomeCalibrazione & cb.djw(9810)
        ris &= cb.djw(9807) & lista.NomeConfig & cb.djw(9810)
        ris &= cb.djw(9851) & lista.DataSalvataggio & cb.djw(9810)
        ris &= cb.djw(9840) & lista.BinaryHash & cb.djw(9810)
        ris &= cb.djw(9810)
        ris &= cb.djw(9830)

        For Each ds As max_Comm.tag_SavePar In lista.Items
            ris &= ds.NomeId & cb.djw(9876)
            For Each s As String In ds.Values
                ris &= s & cb.djw(9876)
            Next
            ris &= cb.djw(9810)
        Next
        ris &= cb.djw(9810)
        ris &= cb.djw(9878)

        For Each ds As max_Comm.tag_Diag In lista.Diags
            ris &= ds.NomeId & cb.djw(9876)
            ris &= ds.CodiceErrore & cb.djw(9876)
            ris &= ds.Values(0) & cb.djw(9876)
            ris &= cb.djw(9810)
        Next

        Return ris

    End Function

    Public Shared Sub CompareCalibrationFileDialog()
        Dim default_folder As String = FileIO.SpecialDirectories.ProgramFiles & cb.djw(9904)

        If Not File.Exists(default_folder) Then
            MsgBox(cb.djw(9944), MsgBoxStyle.Exclamation, max_Comm.Common.PROGRAM_NAME)
            Exit Sub
        End If

        Dim calibration_file_1 As String = OpenDatCalibrationFileDialog(cb.djw(9920))
        If calibration_file_1 = "" Then Exit Sub

        Dim calibration_file_2 As String = OpenDatCalibrationFileDialog(cb.djw(9974))
        If calibration_file_2 = "" Then Exit Sub

        Dim obj1 As max_Comm.tag_SaveParList = ReadCalibrationFile(calibration_file_1)
        If obj1 Is Nothing Then Exit Sub

        Dim obj2 As max_Comm.tag_SaveParList = ReadCalibrationFile(calibration_file_2)
        If obj2 Is Nothing Then Exit Sub

        Dim sort_tag_SavePar As New max_Comm.tag_SaveParList_SortItems
        Dim sort_tag_Diag As New max_Comm.tag_SaveParList_SortDiags

        obj1.Items.Sort(sort_tag_SavePar)
        obj1.Diags.Sort(sort_tag_Diag)

        obj2.Items.Sort(sort_tag_SavePar)
        obj2.Diags.Sort(sort_tag_Diag)

        Dim text1 As String = ConvertCalibrationFileToTextComparable(obj1)
        Dim text2 As String = ConvertCalibrationFileToTextComparable(obj2)

        calibration_file_1 = Path.GetFileName(calibration_file_1)
        calibration_file_2 = Path.GetFileName(calibration_file_2)

        Dim temp_folder As String = FileIO.SpecialDirectories.Temp

        Dim temp_file_1 As String = temp_folder & cb.djw(9956) & calibration_file_1 & cb.djw(9958) & System.DateTime.Now.ToFileTime
        Dim temp_file_2 As String = temp_folder & cb.djw(9956) & calibration_file_2 & cb.djw(10014) & System.DateTime.Now.ToFileTime


        Try
            IO.File.WriteAllText(temp_file_1, text1)
            IO.File.WriteAllText(temp_file_2, text2)
        Catch ex As Exception
            MsgBox(cb.djw(10006), MsgBoxStyle.Exclamation, max_Comm.Common.PROGRAM_NAME)
            Exit Sub
        End Try

        Shell(cb.djw(10028) & default_folder & cb.djw(10030) & temp_file_1 & cb.djw(10063) & temp_file_2 & cb.djw(10028), AppWinStyle.MaximizedFocus, False)

    End Sub


    Public Shared Sub ConvertCalibrationFileToBinaryDialog()
        Dim calibration_file_1 As String = OpenDatCalibrationFileDialog()
        If calibration_file_1 = "" Then Exit Sub

        Dim obj As max_Comm.tag_SaveParList = ReadCalibrationFile(calibration_file_1)
        If obj Is Nothing Then Exit Sub

        If obj.BinaryHash <> CommonLibVB.MD5Helper.GenerateHashCode(obj.BinaryData) Then
            MsgBox(cb.djw(10059), MsgBoxStyle.Exclamation, max_Comm.Common.PROGRAM_NAME)
            Exit Sub
        End If

        If obj.BinaryLen = 0 Then
            MsgBox(cb.djw(10108), MsgBoxStyle.Exclamation, max_Comm.Common.PROGRAM_NAME)
            Exit Sub
        End If

        Dim bin_file_name As String = Path.GetExtension(calibration_file_1)
        bin_file_name = calibration_file_1.Substring(0, calibration_file_1.Length - bin_file_name.Length)
        bin_file_name &= cb.djw(10102)

        If File.Exists(bin_file_name) Then
            If MsgBox(cb.djw(10093), MsgBoxStyle.Question + MsgBoxStyle.OkCancel, max_Comm.Common.PROGRAM_NAME) <> MsgBoxResult.Ok Then
                Exit Sub
            End If
        End If

        Dim buffer() As Byte
        ReDim buffer(obj.BinaryLen - 1)

        Array.Copy(obj.BinaryData, buffer, obj.BinaryLen)

        Try
            File.WriteAllBytes(bin_file_name, buffer)
        Catch ex As Exception
            MsgBox(cb.djw(10113), MsgBoxStyle.Exclamation, max_Comm.Common.PROGRAM_NAME)
            Exit Sub
        End Try

    End Sub

    Public Function OpenCalibrationFile_Binary_Interface() As Boolean

        Dim calibration_file_name As String = OpenBinCalibrationFileDialog()
        If calibration_file_name = "" Then Return False

        Dim my_buffer() As Byte

        Try
            my_buffer = File.ReadAllBytes(calibration_file_name)

        Catch ex As Exception
            Return ShowErrorMessage(cb.djw(10165))
        End Try


        Dim f As New Form_SelectConfig
        Dim s As String = f.Show2.Trim

        If s = "" Then
            Return False
        End If


        If Not CanOpenConfig(s) Then
            Return ShowErrorMessage(cb.djw(10198))
        Else
            Dim param_config As New ExecProcessParam
            param_config.ConfigName = s
            param_config.CalibData = my_buffer
            Return ExecProcess(Wop.OpenCalibrationBinary, True, param_config)
        End If

    End Function
    Private Function DoOpenCalibrationBinary(ByVal config_name As String, ByVal calib_data As Byte()) As Boolean
        ecuDisconnected.Invoke()
        buttonsOnlineStatus.Invoke(False)

        Common.ConfigManager.Open(config_name)
        currentConfigName = Common.ConfigManager.NomeConfig
        currentConvName = cb.djw(10215)
        If Not (formCalibra Is Nothing) Then
            formCalibra.DestroyOldCalibra()
        End If
        If Common.ConfigManager.SetupHasHorizontalBar Then
            formCalibra = New Form_Calibra_Horiz(True, calib_data)
        Else
            formCalibra = New Form_Calibra_Ex(True, calib_data)
        End If
        formCalibra.OfflineMode = True
        formCalibra.OfflineConfig = Common.ConfigManager.NomeConfig
        formCalibra.CurrentCalibrationName = ""
        formCalibra.Show(Owner)
        Return True
    End Function

    Public Function SaveCalibrationFile_Binary_Interface() As Boolean
        Dim temp As New SaveFileDialog

        temp.FileName = Common.myLC02.CurrentVersion & System.DateTime.Now.ToString(cb.djw(10211)) & cb.djw(10258)
        temp.Filter = Common.BIN_FILE_DIALOG_FILTER
        temp.FilterIndex = 0
        temp.InitialDirectory = Common.CAL_FOLDER
        If temp.ShowDialog <> DialogResult.OK Then Return False

        Return ExecProcess(Wop.SaveCalibrationBinary, False, New ExecProcessParam(temp.FileName))
    End Function
    Private Function DoSaveCalibrationBinary(ByVal file_name As String) As Boolean

        If Common.myLC02.Set_BitRate(Common.ConfigManager.SetupBps) Then
            Common.myLC02.ChangeBps(Common.ConfigManager.SetupBps)
        End If

        Dim b() As Byte = Common.myLC02.Get_Calibration_8k()
        If b Is Nothing Then
            Return ShowErrorMessage(cb.djw(10249))
        End If

        Try
            IO.File.WriteAllBytes(file_name, b)
        Catch ex As Exception
            Return ShowErrorMessage(cb.djw(10331))
        End Try

        Return True
    End Function

    Public Function SaveCalibrationFile_Excel_Interface() As Boolean
        Dim temp As New SaveFileDialog

        temp.FileName = Common.myLC02.CurrentVersion & System.DateTime.Now.ToString(cb.djw(10359)) & cb.djw(10342)
        temp.Filter = Common.XML_FILE_DIALOG_FILTER
        temp.FilterIndex = 0
        temp.InitialDirectory = FileIO.SpecialDirectories.MyDocuments
        If temp.ShowDialog <> DialogResult.OK Then Return False


        Return ExecProcess(Wop.SaveCalibrationExcel, False, New ExecProcessParam(temp.FileName))

    End Function
    Private Function DoSaveCalibrationExcel(ByVal file_name As String) As Boolean
        Dim b As String = Common.myLC02.Get_Version.Trim
        If b = "" Then
            Return ShowErrorMessage(cb.djw(10397))
        End If

        If Common.myLC02.Set_BitRate(Common.ConfigManager.SetupBps) Then
            Common.myLC02.ChangeBps(Common.ConfigManager.SetupBps)
        End If


        Dim d() As Byte = Common.myLC02.Get_Calibration_8k()
        If d Is Nothing Then
            Return ShowErrorMessage(cb.djw(10415))
        End If

        If Not Common.ConfigManager.Search(b) Then
            Return ShowErrorMessage(cb.djw(10489))
        End If

        Common.Populate_Ecu_Lists()
        Common.cmList.Sort_Offset()

        Dim workbook As New Yogesh.ExcelXml.ExcelXmlWorkbook
        Dim mySheet As Yogesh.ExcelXml.Worksheet = workbook(0)
        mySheet.Name = cb.djw(10466)
        Dim obj_Aggiornatore As New tag_Aggiornatore( _
                                Common.cmList, _
                                Common.cdList, _
                                Nothing, Nothing, Nothing, Nothing, Nothing)
        Dim tempBuffer As New CommonLib.MyBuffer(d)
        mySheet.AddRow()
        mySheet(0, 0).Value = cb.djw(10522)
        mySheet(1, 0).Value = cb.djw(10513)
        mySheet(2, 0).Value = cb.djw(10510)
        Dim current_row As Integer = 1
        For Each ctrl As max_Comm.tag_CONTROLLO_MAX In Common.cmList.GetParsWithOffset
            Dim msg_tab_param As New max_Comm.max_Message()
            If Common.cmList.BuildMessage(ctrl.NomeID, msg_tab_param) Then
                msg_tab_param.Vread.Clear()
                For byte_index As Integer = 0 To msg_tab_param.Len - 1
                    msg_tab_param.Vread.Add(tempBuffer.GetVar(CUShort(msg_tab_param.Offset + byte_index * msg_tab_param.Size), CUShort(msg_tab_param.Size), msg_tab_param.Signed))
                Next
                Dim risElaborazione As String() = obj_Aggiornatore.ElaboraMessaggio(msg_tab_param, False, "", False)
                mySheet.AddRow()
                mySheet(0, current_row).Value = ctrl.NomeID
                mySheet(1, current_row).Value = ctrl.Offset
                For i As Integer = 0 To risElaborazione.Length - 1
                    mySheet(i + 2, current_row).Value = risElaborazione(i)
                Next
                current_row += 1
            End If
        Next
        Dim myStream As IO.FileStream = Nothing
        Try
            myStream = New IO.FileStream(file_name, IO.FileMode.Create)
            workbook.Export(myStream)
        Catch ex As Exception
            Return ShowErrorMessage(cb.djw(10331))
        Finally
            If myStream IsNot Nothing Then myStream.Close()
        End Try
        Return True
    End Function

    Private Function DoAdminEditCurrentConfig() As Boolean
        If Not Common.myLC02.IsAppConnected Then
            Return ShowErrorMessage(cb.djw(10503))
        ElseIf Not Common.ConfigManager.IsOpen Then
            Return ShowErrorMessage(cb.djw(10503))
        Else
            Common.ConfigManager.SaveDecryptedConfig = menuSuperAutoSaveDecrypted.Checked
            Common.obj_Form_Advanced.ShowDialog()
            Common.Populate_Conv_List()
            SendUpdatedVersionToServer()
        End If
        Return False
    End Function

    Private Sub DoAdminConfigList()
        ecuDisconnected.Invoke()
        buttonsOnlineStatus.Invoke(False)
        Common.ConfigManager.SaveDecryptedConfig = menuSuperAutoSaveDecrypted.Checked
        Dim f_cl As New Form_ConfigList(Is_LR_ISO_Comp)
        f_cl.ShowDialog()
        Common.Populate_Conv_List()
        SendUpdatedVersionToServer()
    End Sub

    Private Sub DoAdminConverterEditor()
        ecuDisconnected.Invoke()
        buttonsOnlineStatus.Invoke(False)

        Dim conv_ed As New Form_Conv
        conv_ed.ShowDialog()
        Common.Populate_Conv_List()
        SendUpdatedVersionToServer()
    End Sub

    Private Sub DoImportLangFile()
        ecuDisconnected.Invoke()
        buttonsOnlineStatus.Invoke(False)
        Common.max_Lang.ImportLanguageFile(Me)
        SendUpdatedVersionToServer()
        Common.force_reload_current_config = True
    End Sub
    Public Sub Admin_Upload_Zip_Interface()
        Dim res As MsgBoxResult = MsgBox(cb.djw(10528), MsgBoxStyle.Question + MsgBoxStyle.YesNo, max_Comm.Common.PROGRAM_NAME)

        If res <> MsgBoxResult.Yes Then
            Exit Sub
        End If

        ExecProcess(Wop.AdminUploadZip, True)
    End Sub
    Public Sub Admin_Upload_Zip2_Interface()
        Dim res As MsgBoxResult = MsgBox(cb.djw(10604), MsgBoxStyle.Question + MsgBoxStyle.YesNo, max_Comm.Common.PROGRAM_NAME)

        If res <> MsgBoxResult.Yes Then
            Exit Sub
        End If

        ExecProcess(Wop.AdminUploadZip2, True)
    End Sub
    Private Sub DoAdminUploadZip()
        ecuDisconnected.Invoke()
        buttonsOnlineStatus.Invoke(False)
        Dim updater As New max_Updater_Plus(False)
        Dim b As Integer = updater.UploadCurrentConfig
        Dim msg As String = cb.djw(10674)
        If b = 0 Then
            MsgBox(cb.djw(10701), MsgBoxStyle.Information, max_Comm.Common.PROGRAM_NAME)
        Else
            Select Case b
                Case 100
                    msg &= cb.djw(10729)
                Case 101
                    msg &= cb.djw(10879)
                Case 102
                    msg &= cb.djw(10996)
                Case 103
                    msg &= cb.djw(11067)
                Case 104
                    msg &= cb.djw(11143)
            End Select
        End If

        If b > 0 Then
            MsgBox(msg, MsgBoxStyle.Exclamation, max_Comm.Common.PROGRAM_NAME)
        Else
            SendUpdatedVersionToServer()
        End If
    End Sub

    Private Sub DoAdminUploadZip2()
        ecuDisconnected.Invoke()
        buttonsOnlineStatus.Invoke(False)
        Dim updater As New max_Updater_Plus(True)
        Dim b As Integer = updater.UploadCurrentConfig
        Dim msg As String = cb.djw(11286)
        If b = 0 Then
            MsgBox(cb.djw(11313), MsgBoxStyle.Information, max_Comm.Common.PROGRAM_NAME)
        Else
            Select Case b
                Case 100
                    msg &= cb.djw(11341)
                Case 101
                    msg &= cb.djw(11427)
                Case 102
                    msg &= cb.djw(11608)
                Case 103
                    msg &= cb.djw(11679)
                Case 104
                    msg &= cb.djw(11755)
            End Select
        End If

        If b > 0 Then
            MsgBox(msg, MsgBoxStyle.Exclamation, max_Comm.Common.PROGRAM_NAME)
        Else
            SendUpdatedVersionToServer()
        End If
    End Sub

#Region "caricamento offline"
    Private Sub MenuOfflineSelectConfig_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuOfflineSelectConfig.Click
        Common.obj_Form_Common.ShowFormCalibration_Offline_Interface()
    End Sub

    Private Sub MenuOfflineOpenFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuOfflineOpenFile.Click
        OpenCalibrationFileOffline()
    End Sub
    Private Function OpenCalibrationFileOffline() As Boolean
        Dim openFileDialog1 As New OpenFileDialog
        openFileDialog1.FileName = ""
        openFileDialog1.Filter = Common.CAL_FILE_DIALOG_FILTER
        openFileDialog1.FilterIndex = 0
        openFileDialog1.InitialDirectory = Common.CAL_FOLDER

        If openFileDialog1.ShowDialog() = DialogResult.OK Then
            Dim obj As New max_Comm.tag_SaveParList

            Dim reader As Stream = Nothing
            Try
                reader = File.Open(openFileDialog1.FileName, FileMode.Open, FileAccess.Read)
                Dim formatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter() With {.Binder = New max_Comm.tag_SaveParList_Binder}
                obj = CType(formatter.Deserialize(reader), max_Comm.tag_SaveParList)
                reader.Close()
            Catch ex As Exception
                Return ShowErrorMessage(Common.max_Lang.GetText_MainText(cb.djw(11898)))
            Finally
                If reader IsNot Nothing Then reader.Close()
            End Try

            If obj.NomeConfig Is Nothing Then
                Return ShowErrorMessage(Common.max_Lang.GetText_MainText(cb.djw(11898)))
            End If

            If CanOpenConfig(obj.NomeConfig) = False Then
                Return ShowErrorMessage(Common.max_Lang.GetText_MainText(cb.djw(11935)))
            End If

            Dim param_config As New ExecProcessParam(obj.NomeConfig, openFileDialog1.FileName)
            Return ExecProcess(Wop.CalibOffline, True, param_config)
        End If
        Return False
    End Function
#End Region
#End Region


End Class
