' Main window of the program: it wires the form's controls and callbacks into the shared
' obj_Form_Common object, then shows what that object reports about the ECU connection. On Load it
' registers this form's status, connection-result and language-text methods as delegates, then
' starts the MainOpen process. EcuConnectResult, ToolStripStatus and max_Lang_DefaultText rewrite
' the status labels and buttons; EcuDisconnected and ButtonsOnlineStatus(False) act as the shared
' reset path for all three. last_fw_version and calibra_online carry state between successive
' connection results. Closing runs MainClose once and then ends the whole process.
Imports max_Comm
Imports System.IO

Partial Public Class Form_Main
    ' Keys of il_EcuComm: the picture of btn_EcuComm while communication runs and while it is stopped.
    Private Const SOCKET_GREEN As String = "kernel_load"
    Private Const SOCKET_BLACK As String = "BlankImageTransparent"
    ''' <summary>
    ''' Byte arrays handed in by the constructor; res_basic is passed to obj_Form_Common during
    ''' Load.
    ''' </summary>
    Dim res_basic As Byte()
    Dim res_standard As Byte()


    ''' <summary>
    ''' Guards FormClosing against re-entry, so MainClose runs at most once before the process
    ''' exits.
    ''' </summary>
    Private is_closing As Boolean = False
    ''' <summary>
    ''' Mirrors CalibrationOnlineAllowed from the last check that found a configuration, and is
    ''' cleared when a connect attempt fails.
    ''' </summary>
    Private calibra_online As Boolean = False
    ''' <summary>
    ''' Firmware version seen at the last successful connection check; it is compared on each check
    ''' to detect a new connection.
    ''' </summary>
    Private last_fw_version As String = ""


    ''' <summary>
    ''' Mode and Is_LR_ISO_Comp are set here, before Load runs, because Load passes Is_LR_ISO_Comp
    ''' to the About form it creates.
    ''' </summary>
    Sub New(ByVal info As FileVersionInfo, ByVal res_basic As Byte(), ByVal res_standard As Byte(), ByVal cyleza_options As CyleZaOptions, ByVal lang_subset As String)

        ' Chiamata richiesta della finestra di progettazione.
        InitializeComponent()

        FormTextAndProgramStrings(Me, info.ProductName, info.FileVersion, info.Comments)

        ' Add any initialization after the InitializeComponent() call.
        '
        obj_Form_Common.ProgramSelector = info.FileDescription
        obj_Form_Common.ProgramCopyright = info.LegalCopyright

        obj_Form_Common.Mode = Form_Common.ProgramMode.Standard
        obj_Form_Common.Is_LR_ISO_Comp = True
        '
        Me.res_basic = res_basic
        Me.res_standard = res_standard
        '
        my_cyleza_options = cyleza_options
        my_lang_subset = lang_subset
    End Sub


    Private Sub Form_Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Ratio of the panel's current size to 650 by 495; for example, a panel 975 pixels wide
        ' gives dpi_x = 975 / 650 = 1.5.
        Dim dpi_x As Double = pnl_Main.Width / 650
        Dim dpi_y As Double = pnl_Main.Height / 495

        ApproxDpiRatioX = dpi_x
        ApproxDpiRatioY = dpi_y

        ' Hooks the drag-and-drop handlers before the shared process starts.
        SetupCustomCar()

        ' Impostazioni Form_Common
        Dim s As New Form_SplashScreen

        ' Every setter and delegate below is registered before ExecProcess(MainOpen), so all of
        ' them are in place for whatever that process calls back into.
        obj_Form_Common.SetResBasic(res_basic)

        obj_Form_Common.SetLicFolder(LICENSE_FOLDER_TALTANOR)
        obj_Form_Common.SetFormAbout(New Form_About_LF(obj_Form_Common.ProgramSelector, obj_Form_Common.Is_LR_ISO_Comp))
        ' The same splash form instance s is given both as the splash form and, through its
        ' Label1, as the splash label.
        obj_Form_Common.SetFormSplash(s)
        obj_Form_Common.SetLabelSplash(s.Label1)
        obj_Form_Common.SetToolButtonLang(tsb_Lang)
        obj_Form_Common.SetMenuSuperAutoSaveDecrypted(mnu_AutoSaveDecrypted)
        '

        obj_Form_Common.SetDelegateControlsStatus(AddressOf ControlsStatus)
        obj_Form_Common.SetDelegateButtonsOnlineStatus(AddressOf ButtonsOnlineStatus)
        obj_Form_Common.SetDelegateToolStripStatus(AddressOf ToolStripStatus)
        obj_Form_Common.SetDelegateEcuConnectResult(AddressOf EcuConnectResult)
        obj_Form_Common.SetDelegateEcuDisconnected(AddressOf EcuDisconnected)
        obj_Form_Common.SetDelegateDefaultText(AddressOf max_Lang_DefaultText)

        ' Setup licensed objects
        obj_Form_Common.SetDelegateSetupLicensedObjects(AddressOf SetupLicensedObjects)

        '
        obj_Form_Common.Owner = Me

        ' Runs last, once all controls and callbacks of this form are known to obj_Form_Common.
        obj_Form_Common.ExecProcess(Form_Common.Wop.MainOpen, True, Nothing)
    End Sub

    Private Sub Form_Main_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' A second FormClosing (for example, one triggered during Environment.Exit) returns at
        ' once instead of starting MainClose again.
        If is_closing = True Then
            Exit Sub
        End If

        is_closing = True

        ' When MainClose reports False, the code waits one second before the process is ended
        ' anyway.
        If obj_Form_Common.ExecProcess(Form_Common.Wop.MainClose, True, Nothing) = False Then
            Threading.Thread.Sleep(1000)
        End If

        ' Ends the process outright, whatever MainClose returned, so no other close handling of
        ' the form runs after this.
        Environment.Exit(0)

    End Sub

    ''' <summary>
    ''' Called through the delegate registered on Load; it shows or enables controls according to
    ''' the licence levels reported by lic.
    ''' </summary>
    Private Sub SetupLicensedObjects()
        ' The language button's icon shows whether the licence comes from a file or a key, using
        ' the keys in menuUserResource.
        If lic.IsFileUser() Then
            ' Popolo dropdownmenu utente
            '
            tsb_Lang.Image = obj_Form_Common.ilImages16x16.Images(menuUserResource.LIC_FILE)
        Else
            tsb_Lang.Image = obj_Form_Common.ilImages16x16.Images(menuUserResource.LIC_KEY)
        End If

        ' Developer, admin and super rights are checked separately, so a control shown for one
        ' level is not implied by another.
        pnl_Developer.Visible = lic.IsDeveloper()

        ' mostro pulsanti sviluppatore
        btn_CompareParameters.Visible = lic.IsDeveloper()
        btn_ConvertToBinary.Visible = lic.IsDeveloper()
        btn_OpenCalibBinary.Visible = lic.IsDeveloper()
        btn_SaveCalibBinary.Visible = lic.IsDeveloper()
        btn_SaveCalibExcel.Visible = lic.IsDeveloper()
        btn_CalibRemote.Visible = lic.IsDeveloper()

        ' Update admin
        btn_AdminUploadZip.Visible = lic.IsSuper()

        '
        pnl_UserEmulation.Visible = lic.IsDeveloper()
        pnl_Admin.Visible = lic.IsAdmin()
        '
        mnu_Admin.Visible = lic.IsAdmin()
        mnu_Super.Visible = lic.IsSuper()
        '
        ms_Main.Visible = lic.IsAdmin()
        '
        lb_UserMode.Text = lic.ModoUtente.ToString()

        lst_UserEmulation.Items.Clear()
        ' Items are filled in the order of ListBoxUserEmulationItems, and the list index is then
        ' treated as a UserMode value both here and in SelectedIndexChanged, so the item order
        ' must match the enum order.
        lst_UserEmulation.Items.AddRange(max_Comm.LicenseManager.ListBoxUserEmulationItems())
        ' Setting SelectedIndex raises SelectedIndexChanged when the index changes, which sets the
        ' emulated user mode and the force-reload flag.
        lst_UserEmulation.SelectedIndex = LicenseManager.UserMode.Chupacabras

        ' Car config
        If True Then
            ' This block always runs, because its condition is the constant True.
            cc_Car.TipoSfondo = CustomCar.EnumTipoSfondo.Prato
            cc_Car.PanelLinkText = "max"
        End If

        ' Programa firmware
        btn_ProgramFirmware.Enabled = lic.ProgramFirmware

        ' Calibra offline
        btn_OfflineCalibration.Enabled = lic.CalibraOffline

        ' Apri calibra cliente
        btn_CustomerCalibration.Enabled = True

    End Sub

    ''' <summary>
    ''' Called through the delegate registered on Load; it enables or disables the main panel, the
    ''' admin and super menus and the two tool buttons together.
    ''' </summary>
    Private Sub ControlsStatus(ByVal b As Boolean)
        pnl_Main.Enabled = b
        '
        mnu_Admin.Enabled = b
        mnu_Super.Enabled = b
        '
        tsb_Lang.Enabled = b
        tsb_About.Enabled = b
    End Sub

    ''' <summary>
    ''' Enables only the three controls that need an online ECU; the visibility of the two save
    ''' buttons is still decided by the licence in SetupLicensedObjects.
    ''' </summary>
    Private Sub ButtonsOnlineStatus(ByVal b As Boolean)
        btn_ReadData.Enabled = b
        btn_SaveCalibBinary.Enabled = b
        btn_SaveCalibExcel.Enabled = b
    End Sub

    ''' <summary>
    ''' Resets the status text to empty and the four value labels to the unknown text, then hides
    ''' the serial-number panel. It runs on a failed connect or check and on every language reload.
    ''' </summary>
    Private Sub EcuDisconnected()
        Dim s As String

        ' Reset generic status
        s = tsl_EcuStatus.Text
        ' Each f_AggiornaStringa call follows the same pattern: read the label text, replace it
        ' only if it differs, and write it back.
        f_AggiornaStringa(s, "")
        tsl_EcuStatus.Text = s

        ' Reset online infos
        s = lb_StateValue.Text
        f_AggiornaStringa(s, max_Lang.GetText_MainText(t_MAIN.ERR_UNKNOWN))
        lb_StateValue.Text = s

        s = lb_ConfigValue.Text
        f_AggiornaStringa(s, max_Lang.GetText_MainText(t_MAIN.ERR_UNKNOWN))
        lb_ConfigValue.Text = s

        s = lb_FirmwareValue.Text
        f_AggiornaStringa(s, max_Lang.GetText_MainText(t_MAIN.ERR_UNKNOWN))
        lb_FirmwareValue.Text = s

        s = lb_CalibrationValue.Text
        f_AggiornaStringa(s, max_Lang.GetText_MainText(t_MAIN.ERR_UNKNOWN))
        lb_CalibrationValue.Text = s

        ' Nascondo pannello 'sn'
        pnl_SerialNumber.Visible = False

    End Sub

    ' Esito delle operazioni di collegamento ECU
    Private Sub EcuConnectResult(ByVal result As Form_Common.CommonWorkerResult)
        Dim s As String

        ' Only TryConnect and CheckConnection change the display; any other operation falls to
        ' Case Else and returns.
        Select Case result.operation
        Case Form_Common.CommonWorkerOperation.TryConnect

            ' A successful TryConnect shows the port and marks configuration, firmware and
            ' calibration as not available, so the online buttons stay disabled until a
            ' CheckConnection result arrives.
            If result.result = True Then

                ' Stato ECU
                s = tsl_EcuStatus.Text
                f_AggiornaStringa(s, max_Lang.GetText_MainText(t_MAIN.MSG_COLLEGATA) + " " + myLC02.ComPort())
                tsl_EcuStatus.Text = s

                ' On
                s = lb_StateValue.Text
                f_AggiornaStringa(s, max_Lang.GetText_MainText(t_MAIN.MSG_CNN))
                lb_StateValue.Text = s

                ' Config
                s = lb_ConfigValue.Text
                f_AggiornaStringa(s, max_Lang.GetText_MainText(t_MAIN.MSG_NA))
                lb_ConfigValue.Text = s

                ' Fw
                s = lb_FirmwareValue.Text
                f_AggiornaStringa(s, max_Lang.GetText_MainText(t_MAIN.MSG_NA))
                lb_FirmwareValue.Text = s

                ' Calib
                s = lb_CalibrationValue.Text
                f_AggiornaStringa(s, max_Lang.GetText_MainText(t_MAIN.MSG_NA))
                lb_CalibrationValue.Text = s

                ' Aggiorno stato controlli online
                ButtonsOnlineStatus(False)

            Else
                ' A failed TryConnect resets the display and closes the port. Clearing
                ' last_fw_version makes the next successful check count as a new connection.
                EcuDisconnected()

                ' Aggiorno stato controlli online
                ButtonsOnlineStatus(False)

                ' Chiudo connessione
                myLC02.CloseComPort()

                ' Reset
                last_fw_version = ""
                calibra_online = False

            End If

        Case Form_Common.CommonWorkerOperation.CheckConnection

            If result.result = True Then

                ' Stato ECU
                s = tsl_EcuStatus.Text
                f_AggiornaStringa(s, max_Lang.GetText_MainText(t_MAIN.MSG_COLLEGATA) + " " + myLC02.ComPort())
                tsl_EcuStatus.Text = s

                ' On
                s = lb_StateValue.Text
                f_AggiornaStringa(s, max_Lang.GetText_MainText(t_MAIN.MSG_CNN))
                lb_StateValue.Text = s

                ' Version
                s = lb_FirmwareValue.Text
                ' Firmware version is shown as reported, even if it is empty.
                f_AggiornaStringa(s, result.fw_version)
                lb_FirmwareValue.Text = s

                '
                If result.config_pc <> "" Then
                    ' l'ecu contiene un file CP9
                    '
                    s = lb_ConfigValue.Text
                    f_AggiornaStringa(s, result.config_pc)
                    lb_ConfigValue.Text = s

                    If result.calibration_name <> "" Then
                        ' l'ecu contiene una calibrazione valida
                        s = lb_CalibrationValue.Text
                        f_AggiornaStringa(s, result.calibration_name)
                        lb_CalibrationValue.Text = s
                    Else
                        ' l'ecu non contiene una calibrazione valida
                        s = lb_CalibrationValue.Text
                        f_AggiornaStringa(s, max_Lang.GetText_MainText(t_MAIN.MSG_NO_CALIBRA))
                        lb_CalibrationValue.Text = s
                    End If

                    ' Aggiorno abilitazioni
                    ButtonsOnlineStatus(result.upgrade_info.CalibrationOnlineAllowed)

                    ' Imposto le abilitazioni calibra
                    calibra_online = result.upgrade_info.CalibrationOnlineAllowed
                Else
                    ' l'ecu non contiene un file CP9
                    '
                    s = lb_ConfigValue.Text
                    f_AggiornaStringa(s, max_Lang.GetText_MainText(t_MAIN.MSG_CONFIG_NON_TROVATA))
                    lb_ConfigValue.Text = s

                    s = lb_CalibrationValue.Text
                    f_AggiornaStringa(s, max_Lang.GetText_MainText(t_MAIN.MSG_CONFIG_NON_TROVATA))
                    lb_CalibrationValue.Text = s

                    ' Aggiorno abilitazioni
                    ButtonsOnlineStatus(False)
                End If

                '
                If last_fw_version <> result.fw_version Then

                    ' nuova connessione
                    last_fw_version = result.fw_version

                    ' aggiorno informazioni utente
                    result.MsgBoxHexWarning()

                End If

                ' Stampo dati seriali
                If result.b_trac IsNot Nothing Then

                    ' Stampo dati
                    Dim sn = New max_Comm.LC02_serial_number(result.b_trac)

                    lb_EcuPN.Text = sn.EcuPN
                    lb_EcuSN.Text = sn.EcuSN
                    lb_HwDate.Text = sn.HwDate
                    lb_HwRev.Text = sn.HwRev

                    ' Visualizzo pannello 'sn'
                    pnl_SerialNumber.Visible = True

                End If

            Else
                ' A failed check resets the display and closes the port, but it leaves
                ' last_fw_version and calibra_online untouched.
                EcuDisconnected()

                ' Aggiorno stato controlli online
                ButtonsOnlineStatus(False)

                ' Chiudo connessione
                myLC02.CloseComPort()
            End If

        Case Else

            Return

        End Select

    End Sub

    ''' <summary>
    ''' Copies testo_da_inserire into the caller's variable through ByRef only when the two differ;
    ''' either way, the caller ends up holding the new text.
    ''' </summary>
    Private Sub f_AggiornaStringa(ByRef testo_attuale As String, ByVal testo_da_inserire As String)

        If testo_attuale <> testo_da_inserire Then

            testo_attuale = testo_da_inserire

        End If

    End Sub

    ''' <summary>
    ''' Maps the shared colour mode to the connection label's colours; Hide also paints red but
    ''' hides the label, and the text s is set in every case.
    ''' </summary>
    Private Sub ToolStripStatus(ByVal m As Form_Common.CommonColorMode, ByVal s As String)

        Select Case m
        Case Form_Common.CommonColorMode.Green
            tsl_Connection.BackColor = Drawing.Color.Green
            tsl_Connection.ForeColor = Drawing.Color.White
        Case Form_Common.CommonColorMode.Yellow
            tsl_Connection.BackColor = Drawing.Color.Orange
            tsl_Connection.ForeColor = Drawing.Color.Black
        Case Form_Common.CommonColorMode.Red, Form_Common.CommonColorMode.Hide
            tsl_Connection.BackColor = Drawing.Color.Red
            tsl_Connection.ForeColor = Drawing.Color.White
        End Select

        If m = Form_Common.CommonColorMode.Hide Then
            tsl_Connection.Visible = False
        Else
            tsl_Connection.Visible = True
        End If

        tsl_Connection.Text = s

    End Sub

    ''' <summary>
    ''' Registered as the default-text delegate: it reloads the captions and button texts in the
    ''' current language, realigns the value column, then resets the online display.
    ''' </summary>
    Private Sub max_Lang_DefaultText()
        ' Menu utente
        lb_StateCaption.Text = max_Lang.GetText_MainText(t_MAIN.STATE) + ":"
        lb_UnitCaption.Text = max_Lang.GetText_MainText(t_MAIN.UNIT) + ":"
        lb_CalibrationCaption.Text = max_Lang.GetText_MainText(t_MAIN.CALIBRATION) + ":"
        lb_VersionCaption.Text = max_Lang.GetText_MainText(t_MAIN.FIRMWARE) + ":"

        ' spazio ends as the widest caption; for example, widths 40, 55, 70 and 62 give 70, and
        ' with lb_StateCaption.Left = 10 every value label moves to Left 80.
        Dim spazio As Integer = 0

        ' The widths are read right after the new texts are set, so the alignment follows whatever
        ' widths the labels have at that moment.
        If spazio < lb_StateCaption.Width Then spazio = lb_StateCaption.Width
        If spazio < lb_UnitCaption.Width Then spazio = lb_UnitCaption.Width
        If spazio < lb_CalibrationCaption.Width Then spazio = lb_CalibrationCaption.Width
        If spazio < lb_VersionCaption.Width Then spazio = lb_VersionCaption.Width

        Dim pos As Integer = lb_StateCaption.Left + spazio

        lb_StateValue.Left = pos
        lb_ConfigValue.Left = pos
        lb_FirmwareValue.Left = pos
        lb_CalibrationValue.Left = pos

        '
        ' Suggerimenti generici
        '
        btn_ProgramFirmware.Text = max_Lang.GetText_MainText(t_MAIN.PROGRAM_FW_LC02)
        btn_OfflineCalibration.Text = max_Lang.GetText_MainText(t_MAIN.OPEN_CALIBRA)
        btn_CustomerCalibration.Text = max_Lang.GetText_MainText(t_MAIN.OPEN_CALIBRA_CLIENTE)
        btn_UpdateConfig.Text = max_Lang.GetText_MainText(t_MAIN.ADD_CONFIG)
        btn_ReadData.Text = max_Lang.GetText_MainText(t_MAIN.READ_DATA)
        '
        '
        ' Reset labels
        EcuDisconnected()

        ' Reset connection buttons 
        ButtonsOnlineStatus(False)

        ' Entro in modalità Super
        '
        If max_Lang.CurrentLanguageTag = max_Lang.DeveloperLanguageTag Then
            If lic.IsSuper Then
                My.Computer.Audio.Play(My.Resources._hidden, AudioPlayMode.Background)
            End If
        End If

    End Sub


    ''' <summary>
    ''' Both the car control and the main panel get the same handlers, so a file can be dropped on
    ''' either one.
    ''' </summary>
    Private Sub SetupCustomCar()

        AddHandler cc_Car.DragEnter, AddressOf Form_Main_DragEnter
        AddHandler pnl_Main.DragEnter, AddressOf Form_Main_DragEnter
        AddHandler cc_Car.DragDrop, AddressOf Form_Main_DragDrop
        AddHandler pnl_Main.DragDrop, AddressOf Form_Main_DragDrop

    End Sub

    ''' <summary>
    ''' Offers Copy only when file paths are being dragged; anything else gets None, which blocks
    ''' the drop.
    ''' </summary>
    Private Sub Form_Main_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs)
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub Form_Main_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs)
        Dim fn() As String
        Dim l As Integer

        ' DragDrop fires only when DragEnter set an effect, which it does only for file drops, so
        ' the data here is an array of paths.
        fn = CType(e.Data.GetData(DataFormats.FileDrop), String())
        For l = 0 To fn.Length - 1

            ' The extension is lowercased before comparison, so .hex matches in any case. Other
            ' files are skipped silently, and each matching file is handled in drop
            ' order.
            Select Case Path.GetExtension(fn(l)).ToLower()
            Case ".hex"
                obj_Form_Common.ExecProgramHexFile(fn(l))

            End Select

        Next

    End Sub

    ''' <summary>
    ''' Runs on btn_ProgramFirmware clicks and hands the work to Flasher_LoadHex_Interface.
    ''' </summary>
    Private Sub MATR_B3_SetDefault(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ProgramFirmware.Click
        obj_Form_Common.Flasher_LoadHex_Interface()

    End Sub

    ''' <summary>
    ''' Uses MouseUp rather than Click so that the pointer location inside the button is passed
    ''' along with the sender.
    ''' </summary>
    Private Sub btn_OfflineCalibration_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btn_OfflineCalibration.MouseUp
        obj_Form_Common.MenuOffline_Interface(sender, e.Location)
    End Sub

    Private Sub MATR_B3_DispersioneTermica(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_CustomerCalibration.Click
        obj_Form_Common.LoadGraph_Interface()

    End Sub

    Private Sub AdministrationConfigUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_UpdateConfig.Click
        obj_Form_Common.ExecProcess(Form_Common.Wop.UpdateConfigFiles, True, Nothing)

    End Sub


    Private Sub btn_ReadData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ReadData.Click
        obj_Form_Common.ExecProcess(Form_Common.Wop.CalibEcu, False, Nothing)

    End Sub

    Private Sub tsb_About_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_About.Click
        obj_Form_Common.ShowAbout(Me)
    End Sub

    Private Sub MATR_B3_comparametri_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_CompareParameters.Click
        Form_Common.CompareCalibrationFileDialog()
    End Sub

    ''' <summary>
    ''' Runs on btn_ConvertToBinary clicks; it calls a shared (class-level) dialog of Form_Common
    ''' rather than the obj_Form_Common instance.
    ''' </summary>
    Private Sub ConvertVersion1to2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ConvertToBinary.Click
        Form_Common.ConvertCalibrationFileToBinaryDialog()
    End Sub

    Private Sub btn_OpenCalibBinary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_OpenCalibBinary.Click
        obj_Form_Common.OpenCalibrationFile_Binary_Interface()
    End Sub

    Private Sub btn_SaveCalibBinary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_SaveCalibBinary.Click
        obj_Form_Common.SaveCalibrationFile_Binary_Interface()
    End Sub

    Private Sub btn_SaveCalibExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_SaveCalibExcel.Click
        obj_Form_Common.SaveCalibrationFile_Excel_Interface()
    End Sub

    Private Sub btn_CalibRemote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_CalibRemote.Click
        obj_Form_Common.ExecProcess(Form_Common.Wop.CalibRemote, True, Nothing)
    End Sub

    Private Sub Admin_Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_AdminEditConfig.Click
        obj_Form_Common.ExecProcess(Form_Common.Wop.AdminEditCurrentConfig, False, Nothing)

    End Sub

    Private Sub Admin_GestCache_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_AdminConfigList.Click
        obj_Form_Common.ExecProcess(Form_Common.Wop.AdminConfigList, True, Nothing)

    End Sub

    Private Sub Admin_Flasher_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_AdminFlasher.Click
        obj_Form_Common.ExecProcess(Form_Common.Wop.AdminFlasher, True, Nothing)

    End Sub

    Private Sub Admin_Convert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_AdminConverterEditor.Click
        obj_Form_Common.ExecProcess(Form_Common.Wop.AdminConverterEditor, True, Nothing)

    End Sub

    Private Sub Admin_Upload_Zip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_AdminUploadZip.Click

        obj_Form_Common.Admin_Upload_Zip_Interface()


    End Sub

    Private Sub Admin_Upload_Zip2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_AdminUploadZip2.Click

        obj_Form_Common.Admin_Upload_Zip2_Interface()

    End Sub

    ''' <summary>
    ''' The action is chosen from the displayed connection text that ToolStripStatus set: if it
    ''' equals STATUS_ECU_CONN_STRING_OFF, the button turns green and communication restarts; any
    ''' other text turns it black and stops communication.
    ''' </summary>
    Private Sub btn_EcuComm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_EcuComm.Click
        Dim messaggio As String

        messaggio = tsl_Connection.Text

        Select Case messaggio
        Case Form_Common.STATUS_ECU_CONN_STRING_OFF
            btn_EcuComm.ImageKey = SOCKET_GREEN
            obj_Form_Common.ExecProcess(Form_Common.Wop.EcuCommRestart, True, Nothing)
            ' Return skips the EcuCommStop call below, so only one of the two processes runs per
            ' click.
            Return
        Case Else
            btn_EcuComm.ImageKey = SOCKET_BLACK
        End Select

        obj_Form_Common.ExecProcess(Form_Common.Wop.EcuCommStop, True, Nothing)

    End Sub

    Private Sub lst_UserEmulation_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lst_UserEmulation.SelectedIndexChanged

        ' The selected index is cast directly to UserMode, relying on the list order set in
        ' SetupLicensedObjects.
        lic.ModoUtenteEmulato = CType(lst_UserEmulation.SelectedIndex, max_Comm.LicenseManager.UserMode)
        ' Raises the shared flag so that the current configuration is reloaded under the newly
        ' emulated mode.
        force_reload_current_config = True

    End Sub

    Private Sub DiffConfigData_Click(sender As Object, e As EventArgs) Handles mnu_ConfigDiff.Click

        obj_Form_Common.ShowConfigDiff()

    End Sub

    Private Sub AdministrationUpdate_Dat_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnu_UpdateDat.Click

        max_Lang.UpdateDat(Me, True)

    End Sub

    Private Sub ExportLanguageFiles_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnu_ExportLanguage.Click

        ' The language table is filled from cvList first, so that the exported file includes the
        ' converter texts.
        max_Lang.PopulateDbTableFromConverterList(cvList)
        max_Lang.ExportLanguageFile(Me)

    End Sub

    Private Sub ImportLanguageEditingFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnu_ImportLanguage.Click

        obj_Form_Common.ExecProcess(Form_Common.Wop.ImportLangFile, True, Nothing)

    End Sub

    Private Sub mnu_UcfManager_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnu_UcfManager.Click

        obj_Form_Common.ShowUcfManager()
    End Sub

    Private Sub mnu_UcfManagerV2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnu_UcfManagerV2.Click

        obj_Form_Common.ShowUcfManager_v2()

    End Sub

    Private Sub mnu_HexToBin_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnu_HexToBin.Click

        obj_Form_Common.HexToBinDialog()

    End Sub

    Private Sub mnu_Spare1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnu_Spare1.Click

    End Sub

    Private Sub mnu_Spare2_Click(sender As Object, e As EventArgs) Handles mnu_Spare2.Click

    End Sub
End Class

''' <summary>Keys of the language table for the texts of the main window.</summary>
Friend Module t_MAIN
    Public Const ERR_UNKNOWN As String = "ERR_UNKNOWN"
    Public Const MSG_COLLEGATA As String = "MSG_COLLEGATA"
    Public Const MSG_CNN As String = "MSG_CNN"
    Public Const MSG_NA As String = "MSG_NA"
    Public Const MSG_NO_CALIBRA As String = "MSG_NO_CALIBRA"
    Public Const MSG_CONFIG_NON_TROVATA As String = "MSG_CONFIG_NON_TROVATA"
    ''' <summary>
    ''' These caption keys get a colon appended when shown in max_Lang_DefaultText.
    ''' </summary>
    Public Const STATE As String = "STATE"
    Public Const UNIT As String = "UNIT"
    Public Const CALIBRATION As String = "CALIBRATION"
    Public Const FIRMWARE As String = "FIRMWARE"
    Public Const PROGRAM_FW_LC02 As String = "PROGRAM_FW_LC02"
    Public Const OPEN_CALIBRA As String = "OPEN_CALIBRA"
    Public Const OPEN_CALIBRA_CLIENTE As String = "OPEN_CALIBRA_CLIENTE"
    Public Const ADD_CONFIG As String = "ADD_CONFIG"
    Public Const READ_DATA As String = "READ_DATA"
End Module

''' <summary>Keys of Form_Common.ilImages16x16: the licence read from a file, or unlocked by a key.</summary>
Friend Module menuUserResource
    Public Const LIC_FILE As String = "LIC_FILE"
    Public Const LIC_KEY As String = "LIC_KEY"
End Module
