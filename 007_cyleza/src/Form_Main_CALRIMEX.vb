' Main window of the program, wiring its controls to the shared common form object. The
' constructor copies version details, resources and options into shared Common state. Load
' registers this form's methods as callbacks on Common.obj_Form_Common and only then starts the
' MainOpen process. Those callbacks enable controls, colour the status strip, refresh language
' texts and react to connection results. The results fill the ID labels, gate the calibration
' button and start a one-shot timer that runs calibration once per connection; closing goes
' through MainClose, which may veto it.
Imports max_Comm
Imports CommonLibVB.AutoCompare
Public Class Form_Main_CALRIMEX
    Dim standard_resource_binary() As Byte
    ''' <summary>
    ''' Basic resource bytes are held from the constructor until Load passes them to the common form
    ''' through SetResBasic.
    ''' </summary>
    Dim basic_resource_binary() As Byte
    Private closingProgram As Boolean = False
    ''' <summary>
    ''' Cleared to an empty string when a connection result reports failure.
    ''' </summary>
    Dim bind_table_data_last_request As String = ""
    ''' <summary>
    ''' Passed to the common form as the license tool code prefix in the constructor.
    ''' </summary>
    Dim program_lic_code As String = "calriMex"
    ''' <summary>
    ''' Runs before Load. Every value here is written into shared Common fields or the common form
    ''' object, so the rest of the program sees them. UseLC01 is set to True, and this form uses
    ''' Common.myLC01 for the port name and to close the port.
    ''' </summary>
    Public Sub New(info As FileVersionInfo, res_basic As Byte(), res_standard As Byte(), cyleza_options As CyleZaOptions, lang_subset As String)
        ' This call is required by the designer.
        InitializeComponent()
        ' Product name, file version and comments from the version info are handed over to set the
        ' form text and program strings.
        max_Comm.Common.FormTextAndProgramStrings(Me, info.ProductName, info.FileVersion, info.Comments)
        Common.obj_Form_Common.ProgramSelector = info.FileDescription
        Common.obj_Form_Common.ProgramCopyright = info.LegalCopyright
        Common.obj_Form_Common.LicenseToolCodePrefix = program_lic_code
        Common.obj_Form_Common.Mode = Form_Common.ProgramMode.Standard
        basic_resource_binary = res_basic
        standard_resource_binary = res_standard
        Common.my_cyleza_options = cyleza_options
        Common.my_lang_subset = lang_subset
        Common.UseLC01 = True
    End Sub
    Private Sub Form_Main_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' DPI ratios
        Dim WidthFact As Double = Panel_Flasher.Width / 650.0 ' Design was made for 650 x 343
        Common.ApproxDpiRatioX = WidthFact
        Common.ApproxDpiRatioY = Panel_Flasher.Height / 343.0

        ' cyleza GUI
        ' Splash
        Dim splash_screen As New Form_SplashScreen_CALRIMEX
        ' All setters from here on run before MainOpen is started at the end of this handler. The
        ' common form therefore already has its resources, license folder, About form, splash form
        ' and callbacks when that process begins.
        Common.obj_Form_Common.SetResBasic(basic_resource_binary)
        Common.obj_Form_Common.SetLicFolder(Common.LICENSE_FOLDER_CALRIMEX)
        ' The About form is built now, using the ProgramSelector value stored by the constructor.
        Common.obj_Form_Common.SetFormAbout(New Form_About_CALRIMEX(Common.obj_Form_Common.ProgramSelector, Common.obj_Form_Common.Is_LR_ISO_Comp))
        Common.obj_Form_Common.SetFormSplash(splash_screen)

        Common.obj_Form_Common.SetLabelSplash(splash_screen.label_BuildNumber)
        Common.obj_Form_Common.SetToolButtonLang(ToolStripDropDownButton1)

        ' GUI delegates
        Common.obj_Form_Common.SetDelegateControlsStatus(AddressOf Me.InterfaceControlsDefault)
        ' Each delegate points at a method of this form. The common form calls it back to change
        ' controls, buttons, the status strip, connection state and texts.
        Common.obj_Form_Common.SetDelegateButtonsOnlineStatus(AddressOf GeneralButtonOnline)
        Common.obj_Form_Common.SetDelegateToolStripStatus(AddressOf Me.Gui_ToolStripStatus)
        Common.obj_Form_Common.SetDelegateEcuConnectResult(AddressOf Me.Gui_EcuConnectResult)
        Common.obj_Form_Common.SetDelegateEcuDisconnected(AddressOf Me.Gui_EcuDisconnected)
        Common.obj_Form_Common.SetDelegateDefaultText(AddressOf Me.GuiDefaultText)

        ' Licensing
        Common.obj_Form_Common.SetDelegateSetupLicensedObjects(AddressOf Me.LicensedInterface)

        ' Set owner for the common form
        Common.obj_Form_Common.Owner = Me

        ' Start the GUI first phase process
        Common.obj_Form_Common.ExecProcess(Form_Common.Wop.MainOpen, True, Nothing)
    End Sub
    ''' <summary>
    ''' MainClose runs with the same True argument that MainOpen uses in Load.
    ''' </summary>
    Private Sub Form_Main_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' The flag stops MainClose from running again while it is already running. If it returns
        ' False the close is cancelled and the flag is cleared, so a later close request runs it again.
        If Not closingProgram Then
            closingProgram = True
            If Not Common.obj_Form_Common.ExecProcess(Form_Common.Wop.MainClose, True, Nothing) Then
                e.Cancel = True
                closingProgram = False
            End If
        End If
    End Sub
    Private Sub Update_DatabaseCounters(crc_value As CommonLibVB.AutoCompare.Results)
    End Sub

#Region "GUI"
    ' GUI delegates
    ' License has been loaded
    Private Sub LicensedInterface()
        ' Set license features and limitations
        If Common.lic.IsFileUser Then
            ' With a file-based license the lock icon is shown, delete and save are enabled, and
            ' load is disabled. Otherwise the reverse applies, so load is never enabled together
            ' with delete or save.
            ToolStripDropDownButton2.Image = Common.obj_Form_Common.eek.Images("LOCK.png")
            LicenseLoadToolStripMenuItem.Enabled = False
            LicenseDeleteToolStripMenuItem.Enabled = True
            LicenseSaveToolStripMenuItem.Enabled = True
        Else
            ToolStripDropDownButton2.Image = Common.obj_Form_Common.eek.Images("UNLOCK.png")
            LicenseLoadToolStripMenuItem.Enabled = True
            LicenseDeleteToolStripMenuItem.Enabled = False
            LicenseSaveToolStripMenuItem.Enabled = False
        End If

        ' Once a license is loaded, the car control gets its background type and image path.
        ' Button2 is enabled, and its click opens the graph interface.
        CustomCar1.TipoSfondo = CustomCar.EnumTipoSfondo.Prato
        CustomCar1.PanelLinkText = "\cyleza_GUI\plunpak\GUI\CarCalrimex.png"
        Button2.Enabled = True
    End Sub
    ' Set the status of run-time control buttons
    Private Sub InterfaceControlsDefault(ByVal enable_flag As Boolean)
        ' The controls' default position is disabled
        Panel_Flasher.Enabled = enable_flag
        ' The flasher panel and the three tool strip buttons are all switched together by the one
        ' flag.
        ToolStripDropDownButton1.Enabled = enable_flag
        ToolStripDropDownButton_About.Enabled = enable_flag
        ToolStripDropDownButton2.Enabled = enable_flag
    End Sub
    ' Set when buttons are available for connected or disconnected ECU
    Private Sub GeneralButtonOnline(ByVal enable_flag As Boolean)
    End Sub
    ' Disconnect from the ECU
    Private Sub Gui_EcuDisconnected()
        ' Clear data fields
        PictureBox_Flasher.Image = Nothing

        ' Each label's text is copied to a local, updated through the ByRef parameter of
        ' CliCompare_SetText, then written back. The same three steps are used for every label in
        ' this form.
        Dim s As String = ToolStripStatusLabel1.Text
        ' is_empty_allowed defaults to False, so the status text becomes empty rather than the
        ' "not provided" text.
        CliCompare_SetText(s, "")
        ToolStripStatusLabel1.Text = s

        s = Label_Device_ID.Text
        ' All four value labels fall back to the unrecognized-ID text. This method is also reused
        ' by the failure path and by GuiDefaultText.
        CliCompare_SetText(s, Common.max_Lang.GetText_MainText("CALIBRATION_UNRECOGNIZED_ID"), False)
        Label_Device_ID.Text = s
        s = Label_devisofw_ID.Text
        CliCompare_SetText(s, Common.max_Lang.GetText_MainText("CALIBRATION_UNRECOGNIZED_ID"), False)
        Label_devisofw_ID.Text = s
        s = Label_pakecode_ID.Text
        CliCompare_SetText(s, Common.max_Lang.GetText_MainText("CALIBRATION_UNRECOGNIZED_ID"), False)
        Label_pakecode_ID.Text = s

        s = Label_softw_ID.Text
        CliCompare_SetText(s, Common.max_Lang.GetText_MainText("CALIBRATION_UNRECOGNIZED_ID"), False)
        Label_softw_ID.Text = s
    End Sub
    ' Update the GUI after the ECU was connected
    Private Sub Gui_EcuConnectResult(worker_data As Form_Common.CommonWorkerResult)
        ' Static, so the value survives between calls. It lets the automatic calibration timer
        ' start only once per connection and is cleared again only by a failed result.
        Static first_occurence As Boolean = False
        If worker_data.result Then
            ' A successful result is handled by operation type; any other operation returns with
            ' the GUI unchanged.
            Select Case worker_data.operation
                Case Form_Common.CommonWorkerOperation.TryConnect
                    Dim s As String = ToolStripStatusLabel1.Text
                    ' The status text is the connect-status string followed by " (ComPort=" and
                    ' the port name from Common.myLC01.
                    CliCompare_SetText(s, Common.max_Lang.GetText_MainText(CStr("CONNECTIVITY_CONNECT_STATUS")) + CStr(" (ComPort=") + Common.myLC01.ComPort())
                    ToolStripStatusLabel1.Text = s
                    s = Label_Device_ID.Text
                    ' After TryConnect only the "connected" placeholder is shown in each label.
                    ' Firmware details and the calibration button are filled in by the
                    ' CheckConnection branch.
                    CliCompare_SetText(s, Common.max_Lang.GetText_MainText("CALIBRATION_CONNECTION_CONNECTED"))
                    Label_Device_ID.Text = s
                    s = Label_devisofw_ID.Text
                    CliCompare_SetText(s, Common.max_Lang.GetText_MainText("CALIBRATION_CONNECTION_CONNECTED"))
                    Label_devisofw_ID.Text = s
                    s = Label_pakecode_ID.Text
                    CliCompare_SetText(s, Common.max_Lang.GetText_MainText("CALIBRATION_CONNECTION_CONNECTED"))
                    Label_pakecode_ID.Text = s

                    s = Label_softw_ID.Text
                    CliCompare_SetText(s, Common.max_Lang.GetText_MainText("CALIBRATION_CONNECTION_CONNECTED"))
                    Label_softw_ID.Text = s
                    Button_CalibEcu.Text = Common.max_Lang.GetText_MainText("CONNECTIVITY_CONNECT_BUTTON")

                    Button_CalibEcu.Enabled = False
                    Button_ReturnBasic.Visible = False
                    Button_ReturnBasic.Enabled = False

                Case Form_Common.CommonWorkerOperation.CheckConnection

                    Dim s As String = ToolStripStatusLabel1.Text
                    CliCompare_SetText(s, Common.max_Lang.GetText_MainText(CStr("CONNECTIVITY_CONNECT_STATUS")) + CStr(" (ComPort=") + Common.myLC01.ComPort())
                    ToolStripStatusLabel1.Text = s
                    s = Label_devisofw_ID.Text
                    CliCompare_SetText(s, worker_data.fw_version)
                    Label_devisofw_ID.Text = s
                    s = Label_pakecode_ID.Text
                    ' is_empty_allowed is True here, so an empty calibration name shows the "not
                    ' provided" text instead of a blank.
                    CliCompare_SetText(s, worker_data.calibration_name, True)
                    Label_pakecode_ID.Text = s
                    Dim tmp = worker_data.fw_version.Trim
                    ' FirmwareInfo is built from the trimmed version string and stored in Common.
                    ' Its VehicleName, Title, VehicleImage, ParamsFound and FirmwareUpdateTo drive
                    ' the rest of this branch, and the timer tick and the return button read it
                    ' too.
                    Common.my_fw_info = New CALRIMEX.FirmwareInfo(tmp)
                    If (Common.my_fw_info.VehicleName = "") Then
                        s = Label_softw_ID.Text
                        CliCompare_SetText(s, Common.max_Lang.GetText_MainText("CALIBRATION_VEHICLE_NOID"))
                        Label_softw_ID.Text = s
                    Else
                        s = Label_softw_ID.Text
                        CliCompare_SetText(s, Common.my_fw_info.VehicleName)
                        Label_softw_ID.Text = s
                    End If
                    Common.my_calibra_title = Common.my_fw_info.Title
                    Me.PictureBox_Flasher.Image = Common.my_fw_info.VehicleImage
                    ' An empty FirmwareUpdateTo selects the calibration branch. Any other value
                    ' shows the return button, which flashes to that value.
                    If Common.my_fw_info.FirmwareUpdateTo = "" Then ' programmable
                        ' The first result with ParamsFound starts a 2000 ms timer. For example,
                        ' if a second result arrives 1 s later, first_occurence blocks a restart
                        ' and Enabled is still True, so the button stays disabled. The first
                        ' result after the tick enables it.
                        If Common.my_fw_info.ParamsFound And (Not first_occurence) Then
                            CarTimer_Calibration.Interval = 2000
                            CarTimer_Calibration.Start()
                            first_occurence = True
                        End If
                        ' While the automatic start is pending, the manual button is kept
                        ' disabled.
                        If CarTimer_Calibration.Enabled Then
                            Button_CalibEcu.Text = Common.max_Lang.GetText_MainText("CONNECTIVITY_CONNECT_BUTTON")
                            Button_CalibEcu.Enabled = False
                        Else
                            If Common.my_fw_info.ParamsFound Then ' SANITY CHECK OK
                                Button_CalibEcu.Text = Common.max_Lang.GetText_MainText("CONNECTIVITY_CONNECT_BUTTON")
                                Button_CalibEcu.Enabled = True
                            Else
                                ' When the firmware has no parameters, a literal "Not Supported"
                                ' text is shown and the button stays disabled.
                                Button_CalibEcu.Text = "Not Supported"
                                Button_CalibEcu.Enabled = False
                            End If
                        End If
                        Button_ReturnBasic.Visible = False
                        Button_ReturnBasic.Enabled = False

                    Else ' auto update fw
                        Button_CalibEcu.Text = Common.max_Lang.GetText_MainText("CONNECTIVITY_CONNECT_BUTTON")
                        Button_CalibEcu.Enabled = False
                        Button_ReturnBasic.Visible = True
                        Button_ReturnBasic.Enabled = True
                    End If

                Case Else
                    Return
            End Select

        Else
            ' On failure the labels are cleared and the port is closed. Firmware info is replaced
            ' by an empty FirmwareInfo, and first_occurence is reset so the next connection can
            ' auto-start calibration again.
            Gui_EcuDisconnected()
            Button_CalibEcu.Text = Common.max_Lang.GetText_MainText("CONNECTIVITY_CONNECT_BUTTON")
            Button_CalibEcu.Enabled = False
            Common.myLC01.CloseComPort()
            bind_table_data_last_request = ""
            Common.my_fw_info = New CALRIMEX.FirmwareInfo()
            first_occurence = False
        End If
    End Sub
    Private Sub CarTimer_Calibration_Tick(sender As Object, e As EventArgs) Handles CarTimer_Calibration.Tick
        ' Stopping first makes the timer fire only once. ParamsFound is checked again because the
        ' failure path may have replaced the firmware info meanwhile, and the process gets True
        ' where the button click passes False.
        Me.CarTimer_Calibration.Stop()
        If Common.my_fw_info.ParamsFound Then
            Common.obj_Form_Common.ExecProcess(Form_Common.Wop.CalibEcuLC01, True, Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Set the "not provided" text if the new text is empty and is_empty_allowed was specified, otherwise copy the new text
    ''' </summary>
    Private Sub CliCompare_SetText(ByRef text_saved As String, text_new As String, Optional is_empty_allowed As Boolean = False)
        ' Example: ("", True) stores the "not provided" text, while ("", False) stores "".
        ' Non-empty text is always copied, so the comparison below gives the same result as a
        ' plain assignment.
        If is_empty_allowed And text_new = "" Then
            text_saved = Common.max_Lang.GetText_MainText("XLS_NOT_PROVIDED")
            Return
        End If
        If text_saved <> text_new Then text_saved = text_new
    End Sub
    ' Configure the status toolstrip
    Private Sub Gui_ToolStripStatus(ByVal color_mode As Form_Common.CommonColorMode, ByVal msg As String)
        ' Red and Yellow both show red. Hide leaves the colour unchanged and only affects
        ' visibility below.
        Select Case color_mode
            Case Form_Common.CommonColorMode.Green
                ToolStripStatusLabel_Right.BackColor = Color.Green
            Case Form_Common.CommonColorMode.Red, Form_Common.CommonColorMode.Yellow
                ToolStripStatusLabel_Right.BackColor = Color.Red
        End Select
        Select Case color_mode
            Case Form_Common.CommonColorMode.Hide
                ToolStripStatusLabel_Right.Visible = False
            Case Else
                ToolStripStatusLabel_Right.Visible = True
        End Select
        ' The message is written even when the label is hidden.
        ToolStripStatusLabel_Right.Text = msg
    End Sub
    ' Update the GUI strings 
    Private Sub GuiDefaultText()
        ' Language texts are reloaded first, because the caption widths read below depend on the
        ' new texts.
        LicenseLoadToolStripMenuItem.Text = Common.max_Lang.GetText_MainText("LICENSE_FILE_LOAD")
        LicenseSaveToolStripMenuItem.Text = Common.max_Lang.GetText_MainText("LICENSE_FILE_SAVE")
        LicenseDeleteToolStripMenuItem.Text = Common.max_Lang.GetText_MainText("LICENSE_FILE_DELETE")
        Label_hw_ID.Text = Common.max_Lang.GetText_MainText("CALIBRATION_DEVICEID_ID") + CStr("")
        Label_serial_ID.Text = Common.max_Lang.GetText_MainText("CALIBRATION_SOFTWID_ID") + CStr("")
        Label_gearcalib_ID.Text = Common.max_Lang.GetText_MainText("CALIBRATION_PAKECODEID_ID") + CStr("")
        Label_engcalib_ID.Text = Common.max_Lang.GetText_MainText("CALIBRATION_ENGCALIBID_ID") + CStr("")

        ' MAX LENGTH OF LABEL TEXT
        Dim maxlength As Integer = Label_hw_ID.Width
        ' The widest caption decides the second column. For example, widths 80, 95, 120 and 100
        ' give 120, so every value label moves to Label_hw_ID.Left + 120.
        If (maxlength < Label_serial_ID.Width) Then maxlength = Label_serial_ID.Width
        If (maxlength < Label_gearcalib_ID.Width) Then maxlength = Label_gearcalib_ID.Width
        If (maxlength < Label_engcalib_ID.Width) Then maxlength = Label_engcalib_ID.Width

        ' ALIGN THE SECOND COLUMN
        Dim newLeft As Integer = Label_hw_ID.Left + maxlength
        Label_Device_ID.Left = newLeft
        Label_devisofw_ID.Left = newLeft
        Label_pakecode_ID.Left = newLeft
        Label_softw_ID.Left = newLeft
        Button2.Text = Common.max_Lang.GetText_MainText("CONNECTIVITY_CONNECT_BUTTON")
        ' The value labels are reset to the unrecognized-ID text in the current language.
        Gui_EcuDisconnected()

        Button_CalibEcu.Text = Common.max_Lang.GetText_MainText("Not Supported")
        ' The button stays disabled until a CheckConnection result enables it.
        Button_CalibEcu.Enabled = False
    End Sub
    ' Go button
    Private Sub Button_CalibEcu_Click(sender As Object, e As EventArgs) Handles Button_CalibEcu.Click
        ' The manual start passes False, whereas the automatic tick passes True.
        Common.obj_Form_Common.ExecProcess(Form_Common.Wop.CalibEcuLC01, False, Nothing)
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Common.obj_Form_Common.LoadGraph_Interface_CALRIMEX()
    End Sub

    Private Sub Button_ReturnBasic_Click(sender As Object, e As EventArgs) Handles Button_ReturnBasic.Click
        ' FirmwareUpdateTo is non-empty here, since the button is only enabled in the auto-update
        ' branch. It is disabled after the click, and the next CheckConnection result in that
        ' branch enables it again.
        Common.obj_Form_Common.Flasher_CalrimexFlashLastSoftware_Interface(Common.my_fw_info.FirmwareUpdateTo)
        Me.Button_ReturnBasic.Enabled = False
    End Sub

    Private Sub LicenseLoadToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LicenseLoadToolStripMenuItem.Click
        Common.obj_Form_Common.LIC_load_license_dialog()
    End Sub
    Private Sub LicenseSaveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LicenseSaveToolStripMenuItem.Click
        Common.obj_Form_Common.LIC_save_current_license()
    End Sub
    Private Sub LicenseDeleteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LicenseDeleteToolStripMenuItem.Click
        Common.obj_Form_Common.LIC_delete_current_license()
    End Sub


    Private Sub ToolStripDropDownButton_About_Click(sender As Object, e As EventArgs) Handles ToolStripDropDownButton_About.Click
        ' This form is passed as the argument to ShowAbout.
        Common.obj_Form_Common.ShowAbout(Me)
    End Sub
#End Region

End Class
