' Runs the main window for WELRATIX units: it wires its handlers into the shared obj_Form_Common
' object, which runs the startup, connection, flashing and closing work and calls back into this
' form to update it. Load registers callbacks for control state, online buttons, status strip,
' connection results, disconnection, default texts and licensing, then starts the MainOpen
' process. Connection results arrive in DlgEcuConnectResult, which fills the value labels through
' tvalue_Txt and picks one of two info panels by a version number read from the firmware string. A
' second running copy gives way to the first at handle creation, and closing runs MainClose once
' before the process exits.
Imports System.IO
Imports max_Comm
Imports max_Ex
Imports CommonLibVB

''' <summary>
''' This is the main window for WELRATIX units. It keeps the panels, buttons and status bar in step with
''' the ECU connection results reported by obj_Form_Common.
''' </summary>
Public Class Form_Main_Welratix
    ' Ends each caption, which stands on its own line above its value.
    Private Const txt_BreakLine As String = vbCrLf
    ''' <summary>
    ''' Raw byte array handed in through the constructor; Load passes it to
    ''' obj_Form_Common.SetResBasic before startup runs.
    ''' </summary>
    Dim res_basic() As Byte
    ''' <summary>
    ''' Byte array stored by the constructor alongside res_basic.
    ''' </summary>
    Dim res_standard() As Byte

    'Info on GUI and Ecu Connection
    Dim is_closing As Boolean = False
    ''' <summary>
    ''' Firmware string from the last successful connection check; a change triggers the hex
    ''' warning, and a failed TryConnect clears it so the next connection warns again.
    ''' </summary>
    Dim fw_version As String = ""
    ''' <summary>
    ''' Copy of the upgrade info's CalibrationOnlineAllowed flag, kept in step with the online
    ''' calibration button and cleared when TryConnect fails.
    ''' </summary>
    Dim calib_enabled As Boolean = False
    Dim LicenseToolCodePrefixWelratix As String = ""

    ''''''''''''     DllImport SetForegroundWindow and OpenIcon     '''''''''''' 
    <System.Runtime.InteropServices.DllImport("user32.dll")> _
    Public Shared Function OpenIcon(ByVal hwnd As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' OnHandleCreated uses this import and OpenIcon to restore and raise the window of a copy of
    ''' the program that is already running.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32.dll")> _
    Public Shared Function SetForegroundWindow(ByVal hwnd As IntPtr) As Integer
    End Function

    Protected Overrides Sub OnHandleCreated(ByVal e As System.EventArgs)
        MyBase.OnHandleCreated(e)
        ' Finds every process with this process's name, this one included, so an upper bound above
        ' zero means at least two copies are running.
        Dim localByName As Process() = Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)
        If localByName.GetUpperBound(0) > 0 Then
            ' Each match with a main window is restored from minimized and brought to the front.
            For j As Integer = 0 To localByName.GetUpperBound(0)
                Dim hwnd As IntPtr = localByName(j).MainWindowHandle
                If (hwnd <> IntPtr.Zero) Then
                    OpenIcon(hwnd)
                    SetForegroundWindow(hwnd)
                End If
            Next
            ' Close is queued with BeginInvoke rather than called here, because the handle is
            ' still being created; the form closes once the message loop runs.
            Me.BeginInvoke(New MethodInvoker(AddressOf Me.Close))
        End If
    End Sub

    ''' <summary>
    ''' Takes the version info, resource bytes, options, language subset and extra data from the
    ''' caller; InitializeComponent must run before anything touches the controls.
    ''' </summary>
    Public Sub New(ByVal info As FileVersionInfo, ByVal res_basic() As Byte, ByVal res_standard() As Byte, ByVal cyleza_options As CyleZaOptions, ByVal lang_subset As String, ByVal ucf2_data As Byte())
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        FormTextAndProgramStrings(Me, info.ProductName, info.FileVersion, info.Comments)

        obj_Form_Common.ProgramSelector = info.FileDescription
        obj_Form_Common.ProgramCopyright = info.LegalCopyright
        obj_Form_Common.LicenseToolCodePrefix = LicenseToolCodePrefixWelratix


        ' The shared object serves several program modes; this sets it to the WELRATIX one before
        ' Load starts any work.
        obj_Form_Common.Mode = Form_Common.ProgramMode.WELRATIX

        Me.res_basic = res_basic
        Me.res_standard = res_standard
        my_cyleza_options = cyleza_options
        my_lang_subset = lang_subset
        my_ucf2_data = ucf2_data
    End Sub

    Private Sub Form_Main_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Ratios of the panel's actual size to a 650 by 414 design size; a panel laid out 975
        ' pixels wide gives an X ratio of 1.5.
        ApproxDpiRatioX = Me.pnl_main.Width / 650
        ApproxDpiRatioY = Me.pnl_main.Height / 414


        DragDrop_SetAcceptedFiles()

        'Display Form_Splash_welratix and Form_About_LF
        Dim obj_form_splash As New Form_SplashScreen_Welratix

        ' All resources, forms, labels and callbacks are handed to the shared object before the
        ' MainOpen process starts at the end of this method, so the handlers are in place if that
        ' process reports through them.
        obj_Form_Common.SetResBasic(res_basic)
        obj_Form_Common.SetLicFolder(LICENSE_FOLDER_WELRATIX)
        obj_Form_Common.SetFormAbout(New Form_About_LF(obj_Form_Common.ProgramSelector, obj_Form_Common.Is_LR_ISO_Comp))
        obj_Form_Common.SetFormSplash(obj_form_splash)

        obj_Form_Common.SetLabelSplash(obj_form_splash.Label1)
        obj_Form_Common.SetToolButtonLang(tsb_language)

        ' From here on the shared object drives this form only through these delegates: enable
        ' state, online button, status strip, connection results, disconnection and default texts.
        obj_Form_Common.SetDelegateControlsStatus(AddressOf ControlsStatus)
        obj_Form_Common.SetDelegateButtonsOnlineStatus(AddressOf ButtonsOnlineStatus)
        obj_Form_Common.SetDelegateToolStripStatus(AddressOf ToolStripStatus)
        obj_Form_Common.SetDelegateEcuConnectResult(AddressOf DlgEcuConnectResult)
        obj_Form_Common.SetDelegateEcuDisconnected(AddressOf DlgEcuDisconnected)
        obj_Form_Common.SetDelegateDefaultText(AddressOf DlgDefaultText)

        ' Licensing callback that sets the about icon and the hex button once the license is
        ' known.
        obj_Form_Common.SetDelegateSetupLicensedObjects(AddressOf SetupLicensedObjects)

        ' Makes this form the owner for dialogs the shared object opens.
        obj_Form_Common.Owner = Me

        'Call form_startup code:  Show the form_splash form (+license check) and then Ask to load the current working hex file
        obj_Form_Common.ExecProcess(Form_Common.Wop.MainOpen, True, Nothing)
    End Sub

    ''' <summary>
    ''' The is_closing flag makes the save-and-close work run only once, even if Environment.Exit
    ''' raises FormClosing again.
    ''' </summary>
    Private Sub Form_Main_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        'Ask to save the current hex file loaded (if changed)
        If Not is_closing Then
            is_closing = True
            ' When MainClose reports False the form waits one second before the process ends;
            ' either way Environment.Exit ends it with code 0.
            If Not obj_Form_Common.ExecProcess(Form_Common.Wop.MainClose, True, Nothing) Then
                Threading.Thread.Sleep(1000)
            End If

            Environment.Exit(0)
        End If
    End Sub

    Private Sub SetupLicensedObjects()
        ' The about button shows the "sk" image for a file user license and the "em" image
        ' otherwise, both taken from the same image list.
        If (lic.IsFileUser = True) Then
            tsb_about.Image = obj_Form_Common.eek.Images.Item("sk")
        Else
            tsb_about.Image = obj_Form_Common.eek.Images.Item("em")
        End If
        car_panel.TipoSfondo = CustomCar.EnumTipoSfondo.Prato
        car_panel.PanelLinkText = "Basic Version"

        ' The hex load button depends on the license's firmware right, while the graph button is
        ' always enabled here.
        Me.btn_load_hex.Enabled = lic.ProgramFirmware
        Me.btn_flash_hex.Enabled = True
    End Sub

    ''' <summary>
    ''' The main panel and both toolbar buttons share a single enable flag given by the shared
    ''' object.
    ''' </summary>
    Private Sub ControlsStatus(ByVal ecu_connected_status As Boolean)
        pnl_main.Enabled = ecu_connected_status
        tsb_language.Enabled = ecu_connected_status
        tsb_about.Enabled = ecu_connected_status

    End Sub

    ''' <summary>
    ''' Only the online calibration button follows this flag; DlgEcuConnectResult sets it from the
    ''' upgrade info or clears it on any failure.
    ''' </summary>
    Private Sub ButtonsOnlineStatus(ByVal MMC_enabled As Boolean)
        Me.btn_calib_online.Enabled = MMC_enabled
    End Sub

#Region "Interface with Communication work"
    ''' <summary>
    ''' Handles TryConnect and CheckConnection results; any other operation falls through the Select
    ''' and changes nothing.
    ''' </summary>
    Private Sub DlgEcuConnectResult(ByVal res As Form_Common.CommonWorkerResult)
        Select Case res.operation
            Case Form_Common.CommonWorkerOperation.TryConnect
                If (res.result = True) Then
                    ' After a port opens, the value labels show a reading text until
                    ' CheckConnection brings in the real values.
                    tvalue_Txt(tsl_connection.Text, max_Lang.GetText_MainText("Connected to") & ": " & myLC02.ComPort())
                    tvalue_Txt(lbl_ecu_software_value.Text, max_Lang.GetText_MainText("String_Reading"))
                    tvalue_Txt(Me.lbl_calib_version_value.Text, max_Lang.GetText_MainText("String_Reading"))
                    tvalue_Txt(Me.lbl_group_value.Text, max_Lang.GetText_MainText("String_Reading"))
                    tvalue_Txt(Me.lbl_chassis_value.Text, max_Lang.GetText_MainText("String_Reading"))
                    tvalue_Txt(Me.lbl_config_pc_value.Text, max_Lang.GetText_MainText("String_Reading"))
                    ButtonsOnlineStatus(False)
                Else
                    ' A failed connect shows the old panel, resets every label, closes the port
                    ' and forgets the firmware and calibration state.
                    Me.pnl_info.Visible = True
                    Me.pnl_info_new.Visible = False
                    DlgEcuDisconnected()
                    ButtonsOnlineStatus(False)

                    myLC02.CloseComPort()
                    fw_version = ""
                    calib_enabled = False
                End If

            Case Form_Common.CommonWorkerOperation.CheckConnection
                'if ecu connection known then retrieve the fw_version and check chassis
                If (res.result = True) Then

                    ' Reads three characters starting at index 5 of the firmware string as a
                    ' number; "031" there gives 31 and the newer panel. The string must be at
                    ' least eight characters long, otherwise Substring throws.
                    Dim ver As Integer = CInt(Val(res.fw_version.Substring(5, 3)))
                    tvalue_Txt(tsl_connection.Text, max_Lang.GetText_MainText("Connected to") & ": " & myLC02.ComPort())

                    ' The full firmware string fills both the chassis label of the old panel and
                    ' the software number label of the new one.
                    tvalue_Txt(Me.lbl_chassis_value.Text, res.fw_version)
                    tvalue_Txt(Me.lbl_sw_number_value.Text, res.fw_version)

                    ' Versions from 30 up use the newer panel; lower versions use the old one,
                    ' which also shows the group.
                    If (ver >= 30) Then
                        pnl_info.Visible = False
                        Me.pnl_info_new.Visible = True
                    Else
                        pnl_info.Visible = True
                        Me.pnl_info_new.Visible = False

                        'Group/SubGroup
                        Me.lbl_group.Visible = True
                        Me.lbl_group_value.Visible = True

                        ' Without an update manager, or when no software matches both the firmware
                        ' and the calibration name, the group shows the not available text.
                        If my_ecu_update_manager Is Nothing Then
                            tvalue_Txt(Me.lbl_group_value.Text, max_Lang.GetText_MainText(TSK_MainText.String_NotAvailable))
                        Else
                            Dim si As EcuUpdateManager.SoftwareInfo = my_ecu_update_manager.FindSoftwareByNameAndCalib(res.fw_version, res.calibration_name)

                            If si IsNot Nothing Then
                                ' Passing True makes an empty group show the not available text
                                ' rather than a blank label.
                                tvalue_Txt(Me.lbl_group_value.Text, si.Group, True)
                            Else
                                tvalue_Txt(Me.lbl_group_value.Text, max_Lang.GetText_MainText(TSK_MainText.String_NotAvailable))
                            End If
                        End If
                    End If
                    'Edizioni
                    Me.lbl_ecu_software.Visible = True
                    Me.lbl_ecu_software_value.Visible = True
                    Me.lbl_calib_version.Visible = True
                    Me.lbl_calib_version_value.Visible = True

                    ' An empty config_pc means the unit gave no configuration data, so every value
                    ' label shows the not available text and online calibration stays off.
                    If (res.config_pc <> "") Then
                        'Config PC
                        If (ver >= 30) Then
                            ' On the new panel the calibration name fills the firmware label and
                            ' the calibration edition fills the configuration label.
                            tvalue_Txt(Me.lbl_firmware_value.Text, res.calibration_name, True)
                            tvalue_Txt(Me.lbl_config_pc_new_value.Text, res.welratix_param(Form_Common.WelratixParamNames.Edition_Calib), True)
                            ButtonsOnlineStatus(res.upgrade_info.CalibrationOnlineAllowed)
                            calib_enabled = res.upgrade_info.CalibrationOnlineAllowed
                        Else
                            ' On the old panel the software and calibration editions and the
                            ' calibration name go to their own labels.
                            tvalue_Txt(lbl_ecu_software_value.Text, res.welratix_param(Form_Common.WelratixParamNames.Edition_Soft), True)
                            tvalue_Txt(Me.lbl_calib_version_value.Text, res.welratix_param(Form_Common.WelratixParamNames.Edition_Calib), True)
                            tvalue_Txt(Me.lbl_config_pc_value.Text, res.calibration_name, True)
                            ButtonsOnlineStatus(res.upgrade_info.CalibrationOnlineAllowed)
                            calib_enabled = res.upgrade_info.CalibrationOnlineAllowed
                        End If
                    Else
                        tvalue_Txt(lbl_ecu_software_value.Text, max_Lang.GetText_MainText(TSK_MainText.String_NotAvailable))
                        tvalue_Txt(Me.lbl_calib_version_value.Text, max_Lang.GetText_MainText(TSK_MainText.String_NotAvailable))
                        tvalue_Txt(Me.lbl_config_pc_value.Text, max_Lang.GetText_MainText(TSK_MainText.String_NotAvailable))
                        tvalue_Txt(Me.lbl_firmware_value.Text, max_Lang.GetText_MainText(TSK_MainText.String_NotAvailable))
                        tvalue_Txt(Me.lbl_config_pc_new_value.Text, max_Lang.GetText_MainText(TSK_MainText.String_NotAvailable))
                        ButtonsOnlineStatus(False)
                    End If

                    ' The hex warning appears only when the firmware string differs from the one
                    ' last seen, so repeated checks of the same unit warn only once.
                    If fw_version <> res.fw_version Then
                        fw_version = res.fw_version
                        res.MsgBoxHexWarning()
                    End If

                Else
                    ' A failed check goes back to the old panel, resets the labels and closes the
                    ' port, but keeps fw_version, so reconnecting the same unit does not warn
                    ' again.
                    Me.pnl_info.Visible = True
                    Me.pnl_info_new.Visible = False

                    DlgEcuDisconnected()
                    ButtonsOnlineStatus(False)
                    myLC02.CloseComPort()
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Clears the connection text and sets every value label on both panels to the not available
    ''' text.
    ''' </summary>
    Private Sub DlgEcuDisconnected()
        tvalue_Txt(tsl_connection.Text, "")
        tvalue_Txt(lbl_ecu_software_value.Text, max_Lang.GetText_MainText(TSK_MainText.String_NotAvailable))
        tvalue_Txt(lbl_calib_version_value.Text, max_Lang.GetText_MainText(TSK_MainText.String_NotAvailable))
        tvalue_Txt(lbl_group_value.Text, max_Lang.GetText_MainText(TSK_MainText.String_NotAvailable))
        tvalue_Txt(lbl_chassis_value.Text, max_Lang.GetText_MainText(TSK_MainText.String_NotAvailable))
        tvalue_Txt(lbl_config_pc_value.Text, max_Lang.GetText_MainText(TSK_MainText.String_NotAvailable))
        tvalue_Txt(lbl_sw_number_value.Text, max_Lang.GetText_MainText(TSK_MainText.String_NotAvailable))
        tvalue_Txt(lbl_firmware_value.Text, max_Lang.GetText_MainText(TSK_MainText.String_NotAvailable))
        tvalue_Txt(lbl_config_pc_new_value.Text, max_Lang.GetText_MainText(TSK_MainText.String_NotAvailable))
    End Sub

    ''' <summary>
    ''' Properties passed ByRef are copied in and written back by Visual Basic, so a call with a
    ''' label's Text updates that label. With the flag set and an empty string, the not available
    ''' text is stored; otherwise the new text is stored when it differs.
    ''' </summary>
    Private Sub tvalue_Txt(ByRef txt As String, ByVal s_to_set As String, Optional ByVal dont_set_CommonNotSet As Boolean = False)
        Dim undefined As Boolean = (dont_set_CommonNotSet) And (s_to_set = "")

        If (undefined) Then
            txt = max_Lang.GetText_MainText(TSK_MainText.String_NotAvailable)
        ElseIf (txt <> s_to_set) Then
            txt = s_to_set
        End If
    End Sub

    Private Sub ToolStripStatus(ByVal color_mode As Form_Common.CommonColorMode, ByVal txt As String)
        ' Yellow and Red both give a red background; Hide keeps the previous color and only hides
        ' the label.
        Select Case color_mode
            Case Form_Common.CommonColorMode.Green
                tsl_status.BackColor = Color.Green
            Case Form_Common.CommonColorMode.Yellow, Form_Common.CommonColorMode.Red
                tsl_status.BackColor = Color.Red
        End Select
        If color_mode = Form_Common.CommonColorMode.Hide Then
            tsl_status.Visible = False
        Else
            tsl_status.Visible = True
        End If
        ' The text is set whatever the mode, hidden included.
        tsl_status.Text = txt
    End Sub

    Private Sub DlgDefaultText()

        ' Each caption ends in a line break, so its value sits on its own line as the class
        ' constant says.
        Me.lbl_ecu_software.Text = max_Lang.GetText_MainText(TSK_MainText.ECU_Software) & txt_BreakLine
        Me.lbl_calib_version.Text = max_Lang.GetText_MainText(TSK_MainText.CALIB_VERSION) & txt_BreakLine
        Me.lbl_group.Text = max_Lang.GetText_MainText(TSK_MainText.GROUP_SUBGROUP) & txt_BreakLine
        Me.lbl_chassis.Text = max_Lang.GetText_MainText(TSK_MainText.CHASSIS) & txt_BreakLine

        Me.lbl_config_pc.Text = max_Lang.GetText_MainText(Tsk_GUI_DashBoard.config_pc_calibration) & txt_BreakLine

        Dim max_width As Integer = 0

        ' The widest old panel caption sets where all of that panel's value labels start; captions
        ' 120, 95 and 140 wide put the values at 140.
        If max_width < Me.lbl_ecu_software.Width Then
            max_width = Me.lbl_ecu_software.Width
        End If
        If max_width < Me.lbl_calib_version.Width Then
            max_width = Me.lbl_calib_version.Width
        End If
        If max_width < Me.lbl_group.Width Then
            max_width = Me.lbl_group.Width
        End If
        If max_width < Me.lbl_chassis.Width Then
            max_width = Me.lbl_chassis.Width
        End If
        If max_width < Me.lbl_config_pc.Width Then
            max_width = Me.lbl_config_pc.Width
        End If

        Dim left_pos As Integer = max_width

        Me.lbl_ecu_software_value.Left = left_pos
        Me.lbl_calib_version_value.Left = left_pos
        Me.lbl_group_value.Left = left_pos
        Me.lbl_chassis_value.Left = left_pos
        Me.lbl_config_pc_value.Left = left_pos

        Me.lbl_sw_number.Text = max_Lang.GetText_MainText(TSK_MainText.SW_NUMBER) & txt_BreakLine
        Me.lbl_firmware.Text = max_Lang.GetText_MainText(TSK_MainText.FIRMWARE) & txt_BreakLine
        Me.lbl_config_pc_new.Text = max_Lang.GetText_MainText(TSK_MainText.config_pc_title) & txt_BreakLine

        ' The new panel is measured on its own, so its value column can start at a different
        ' position from the old panel's.
        max_width = 0

        If max_width < Me.lbl_sw_number.Width Then
            max_width = Me.lbl_sw_number.Width
        End If
        If max_width < Me.lbl_firmware.Width Then
            max_width = Me.lbl_firmware.Width
        End If

        If max_width < Me.lbl_config_pc_new.Width Then
            max_width = Me.lbl_config_pc_new.Width
        End If

        left_pos = max_width

        Me.lbl_sw_number_value.Left = left_pos
        Me.lbl_firmware_value.Left = left_pos
        Me.lbl_config_pc_new_value.Left = left_pos

        ' The old panel is the default until a connection check chooses the newer one.
        Me.pnl_info_new.Visible = False

        Me.btn_load_hex.Text = max_Lang.GetText_MainText(TSK_MainText.RUNNING_CAR)
        Me.btn_flash_hex.Text = max_Lang.GetText_MainText(TSK_MainText.flash_from_hex_file)
        Me.btn_calib_online.Text = max_Lang.GetText_MainText(TSK_MainText.flash_calib_online)

        ' Resetting the labels and the online button after the texts leaves the form in its
        ' disconnected look.
        DlgEcuDisconnected()
        ButtonsOnlineStatus(False)

        ' The sound plays only when the current language is the developer language and the license
        ' is a super license.
        If (max_Lang.CurrentLanguageTag = max_Lang.DeveloperLanguageTag AndAlso lic.IsSuper()) Then
            My.Computer.Audio.Play(My.Resources.dnr, AudioPlayMode.Background)
        End If

    End Sub
#End Region

#Region "Interface with Flasher"
    ''' <summary>
    ''' The car panel and the main panel share the same drag handlers, so a file can be dropped on
    ''' either.
    ''' </summary>
    Private Sub DragDrop_SetAcceptedFiles()
        AddHandler car_panel.DragEnter, AddressOf Flasher_DragEnter
        AddHandler pnl_main.DragEnter, AddressOf Flasher_DragEnter

        AddHandler car_panel.DragDrop, AddressOf Flasher_DragDrop
        AddHandler pnl_main.DragDrop, AddressOf Flasher_DragDrop
    End Sub

    Private Sub Flasher_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        ' Only file drops show the copy cursor; any other data is refused.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub Flasher_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim FileList() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())
        ' Each dropped file is handled in turn; the lowercase extension makes "A.HEX" count as
        ' ".hex", and other extensions are ignored.
        For Each pathLoadHex As String In FileList
            Dim Extension As String = Path.GetExtension(pathLoadHex).ToLower
            Select Case Extension
                Case ".hex"
                    obj_Form_Common.ExecProgramHexFile(pathLoadHex)
            End Select
        Next
    End Sub

    ''' <summary>
    ''' With an update manager the list based WELRATIX load runs; without one the plain hex load
    ''' runs.
    ''' </summary>
    Private Sub DlgLoadHex(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_load_hex.Click
        If my_ecu_update_manager IsNot Nothing Then
            obj_Form_Common.Flasher_LoadHexListWELRATIX_Interface()
        Else
            obj_Form_Common.Flasher_LoadHex_Interface()
        End If
    End Sub
#End Region

#Region "Interface with load graph"
    ''' <summary>
    ''' The flash hex button opens the load graph interface of the shared object.
    ''' </summary>
    Private Sub DlgLoadGraph(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_flash_hex.Click
        obj_Form_Common.LoadGraph_Interface()
    End Sub
#End Region

#Region "Interface with calib ecu"
    ''' <summary>
    ''' Starts the CalibEcu process; the button is enabled only when the last check allowed online
    ''' calibration.
    ''' </summary>
    Private Sub DlgCalibEcu(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_calib_online.Click
        obj_Form_Common.ExecProcess(Form_Common.Wop.CalibEcu, False, Nothing)
    End Sub
#End Region

#Region "Interface with Form_About"
    ''' <summary>
    ''' The about box is shown with this form as its parent.
    ''' </summary>
    Private Sub DlgAbout(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_about.Click
        obj_Form_Common.ShowAbout(Me)
    End Sub
#End Region

End Class

''' <summary>Keys of the language table for the texts of the WELRATIX main window.</summary>
Friend Module TSK_MainText
    ''' <summary>
    ''' Each value is the key passed to max_Lang.GetText_MainText, so renaming a value changes which
    ''' table entry is read.
    ''' </summary>
    Public Const String_NotAvailable As String = "String_NotAvailable"
    Public Const ECU_Software As String = "ECU_Software"
    Public Const CALIB_VERSION As String = "CALIB_VERSION"
    Public Const GROUP_SUBGROUP As String = "GROUP_SUBGROUP"
    Public Const CHASSIS As String = "CHASSIS"
    Public Const SW_NUMBER As String = "SW_NUMBER"
    Public Const FIRMWARE As String = "FIRMWARE"
    Public Const config_pc_title As String = "config_pc_title"
    Public Const RUNNING_CAR As String = "RUNNING_CAR"
    Public Const flash_from_hex_file As String = "flash_from_hex_file"
    Public Const flash_calib_online As String = "flash_calib_online"
End Module

''' <summary>
''' Holds the key for the old panel's configuration caption, which DlgDefaultText looks up through
''' GetText_MainText like the other keys.
''' </summary>
Friend Module Tsk_GUI_DashBoard
    Public Const config_pc_calibration As String = "config_pc_calibration"
End Module
