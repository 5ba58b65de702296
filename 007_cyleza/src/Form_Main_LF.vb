' Builds the main window and hands its work to the shared Common.obj_Form_Common object. The
' constructor copies version-info strings, options, language subset and program data into shared
' Common state. The Load handler then registers this form's callbacks with the shared object and
' starts the MainOpen process. From then on, the shared object drives the UI through those
' callbacks: default texts, licence-dependent controls, enabling, status bar and connection
' results. The button and closing handlers send work back to the same object.
Imports max_Ex
Imports System.Web
Public Class Form_Main_LF

    ''' <summary>
    ''' Guards FormClosing so that MainClose starts once per close attempt.
    ''' </summary>
    Private Has_Closed As Boolean = False
    ''' <summary>
    ''' Set from the upgrade info of a successful CheckConnection that has a configuration, and
    ''' cleared when TryConnect fails.
    ''' </summary>
    Private Do_Update_Calib_online As Boolean = False

    ''' <summary>
    ''' Resource bytes received in the constructor; res_basic_Byte is handed to the common form in
    ''' the Load handler.
    ''' </summary>
    Private res_basic_Byte() As Byte
    Private res_standard_Byte() As Byte
    ''' <summary>
    ''' Firmware version last reported by CheckConnection. It starts empty, so the first successful
    ''' check differs from it and shows the hex warning. A failed TryConnect empties it again, so
    ''' the next connection warns once more.
    ''' </summary>
    Private fw_hex_current As String = ""
    ''' <summary>
    ''' Passed to the common form as LicenseToolCodePrefix in the constructor.
    ''' </summary>
    Private LICENSE_TOOL_CODE_PREFIX As String = "lf"

    ''' <summary>
    ''' Runs before Load, so the shared values set here are already in place when Load starts the
    ''' MainOpen process.
    ''' </summary>
    Sub New(ByVal info As FileVersionInfo, _
            ByVal res_basic As Byte(), _
            ByVal res_standard As Byte(), _
            ByVal cyleza_options As CyleZaOptions, _
            ByVal lang_subset As String, _
            ByVal prog_data As Byte())

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata
        '  InitializeComponent().

        max_Comm.Common.FormTextAndProgramStrings(Me, info.ProductName, info.FileVersion, info.Comments)
        Common.obj_Form_Common.ProgramSelector = info.FileDescription
        Common.obj_Form_Common.ProgramCopyright = info.LegalCopyright
        Common.obj_Form_Common.LicenseToolCodePrefix = LICENSE_TOOL_CODE_PREFIX
        Common.obj_Form_Common.Mode = Form_Common.ProgramMode.Standard
        res_basic_Byte = res_basic
        res_standard_Byte = res_standard

        Common.my_cyleza_options = cyleza_options
        Common.my_lang_subset = lang_subset
        Common.my_prog_data = prog_data
    End Sub

    Private Sub LoadForm_cyleza(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' ------------------------------------------------
        Dim tmp_SM As Double = Me.Panel_Dati_Main.Width / 650 ' in quanto di base l'applicazione è pensata con uno schermo con dpi = 96
        ' The panel size is divided by a fixed design size to get a scale ratio per axis; for
        ' example, a panel 975 pixels wide gives 975 / 650 = 1.5.
        Common.ApproxDpiRatioX = tmp_SM
        Common.ApproxDpiRatioY = Me.Panel_Dati_Main.Height / 343
        ' ------------------------------------------------
        With Common.obj_Form_Common
            ' The splash form is passed in twice, as the form and through its product-name label,
            ' so the common form can show and update both.
            Dim SplashScreen As New Form_SplashScreen_LF
            .SetResBasic(res_basic_Byte)
            .SetLicFolder(Common.LICENSE_FOLDER_LF)
            .SetFormAbout(New Form_About_LF(Common.obj_Form_Common.ProgramSelector, Common.obj_Form_Common.Is_LR_ISO_Comp))
            .SetFormSplash(SplashScreen)
            .SetLabelSplash(SplashScreen.Label_ProductName)
            .SetToolButtonLang(Me.ToolStripDropDownButton_Lang)
            ' Every callback is registered before ExecProcess(MainOpen) below, which is the first
            ' process this form starts.
            .SetDelegateControlsStatus(AddressOf Me.SetControlsStatus)
            .SetDelegateButtonsOnlineStatus(AddressOf Me.SetButtonsOnlineStatus)
            .SetDelegateToolStripStatus(AddressOf Me.SetToolStripStatus)
            .SetDelegateEcuConnectResult(AddressOf Me.SetEcuConnectResult)
            .SetDelegateEcuDisconnected(AddressOf Me.SetEcuDisconnected)
            .SetDelegateDefaultText(AddressOf Me.SetDefaultText)
            .SetDelegateSetupLicensedObjects(AddressOf Me.SetupLicensedObjects)
            .Owner = Me
        End With

        Common.obj_Form_Common.ExecProcess(Form_Common.Wop.MainOpen, True, Nothing)

    End Sub

    Private Sub Main_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        If Not Has_Closed Then
            Debug.Print("Chiusura CyleZa")

            ' Set before MainClose runs, so MainClose does not run again while it is running. If it
            ' returns False this close is cancelled and the flag is cleared, so a later close runs
            ' it again.
            Has_Closed = True

            Dim iRes As Boolean = Common.obj_Form_Common.ExecProcess(Form_Common.Wop.MainClose, True, Nothing)

            If Not iRes Then
                e.Cancel = True
                Has_Closed = False
            End If
        End If

    End Sub

    Private Sub SetupLicensedObjects()

        ' Tipologia di licenza

        If Not Common.lic.IsFileUser Then
            ' The toolbar icon comes from the common form's image list and depends only on whether
            ' the licence is a file user.
            Me.ToolStripDropDownButton_Donator.Image = Common.obj_Form_Common.eek.Images("3violet.ico")
        Else
            Me.ToolStripDropDownButton_Donator.Image = Common.obj_Form_Common.eek.Images("crown.ico")
        End If
        Me.CustomCar1.TipoSfondo = CustomCar.EnumTipoSfondo.Prato
        Me.CustomCar1.PanelLinkText = "www.plus-max.net"

        ' LoadHex is enabled only in Standard user mode, while LoadGraph is always enabled.
        Me.Button_Info_Main_Flasher_LoadHex.Enabled = Common.lic.ModoUtente = max_Comm.LicenseManager.UserMode.Standard
        Me.Button_Info_Main_Graph_LoadGraph.Enabled = True

    End Sub

    ''' <summary>
    ''' Called by the common form through its delegate to lock or unlock the data panel and both
    ''' toolbar drop-downs together.
    ''' </summary>
    Private Sub SetControlsStatus(ByVal bStatus As Boolean)

        Panel_Dati_Main.Enabled = bStatus
        Me.ToolStripDropDownButton_Lang.Enabled = bStatus
        Me.ToolStripDropDownButton_Donator.Enabled = bStatus

    End Sub

    Private Sub SetButtonsOnlineStatus(ByVal bStatus As Boolean)
        ' Only the Read ECU button depends on the online state.
        Me.Button_Info_Main_ReadEcu.Enabled = bStatus
    End Sub

    Private Sub SetEcuDisconnected()

        ' Clears the status text and puts the same localized text into all three info labels.
        SetItemDefaultText(Me.ToolStripStatusLabel_Main_000.Text, "")
        SetItemDefaultText(Me.Label_Info_Main_Calibration.Text, Common.max_Lang.GetText_MainText(17717))
        SetItemDefaultText(Me.Label_Info_Main_Versions.Text, Common.max_Lang.GetText_MainText(17717))
        SetItemDefaultText(Me.Label_Info_Main_Consult.Text, Common.max_Lang.GetText_MainText(17717))

    End Sub

    Private Sub SetEcuConnectResult(ByVal tmp_result As Form_Common.CommonWorkerResult)

        ' Only TryConnect and CheckConnection are handled; any other operation falls through the
        ' Select and changes nothing.
        Select Case tmp_result.operation
            Case Form_Common.CommonWorkerOperation.TryConnect
                If tmp_result.result Then

                    SetItemDefaultText(Me.ToolStripStatusLabel_Main_000.Text, Common.max_Lang.GetText_MainText(17697) & ": " & Common.myLC02.ComPort())
                    SetItemDefaultText(Me.Label_Info_Main_Calibration.Text, Common.max_Lang.GetText_MainText(17746))
                    SetItemDefaultText(Me.Label_Info_Main_Versions.Text, Common.max_Lang.GetText_MainText(17746))
                    SetItemDefaultText(Me.Label_Info_Main_Consult.Text, Common.max_Lang.GetText_MainText(17746))

                    ' After a successful TryConnect, Read ECU stays disabled. Only a later
                    ' CheckConnection that reports calibration online allowed can enable it.
                    SetButtonsOnlineStatus(False)

                Else

                    SetEcuDisconnected()
                    SetButtonsOnlineStatus(False)

                    ' On failure the COM port is closed. The remembered firmware and online flag
                    ' are also reset, so a new connection starts clean.
                    Common.myLC02.CloseComPort()

                    fw_hex_current = ""
                    Me.Do_Update_Calib_online = False

                End If

            Case Form_Common.CommonWorkerOperation.CheckConnection
                If tmp_result.result Then

                    SetItemDefaultText(Me.ToolStripStatusLabel_Main_000.Text, Common.max_Lang.GetText_MainText(17697) & ": " & Common.myLC02.ComPort())
                    SetItemDefaultText(Me.Label_Info_Main_Versions.Text, tmp_result.fw_version)

                    ' An empty config_pc shows a fixed localized text in both labels and keeps
                    ' Read ECU off. Otherwise the names are shown with use_default True, so an
                    ' empty calibration name becomes the fallback text.
                    If tmp_result.config_pc <> "" Then
                        SetItemDefaultText(Me.Label_Info_Main_Calibration.Text, tmp_result.config_pc, True)
                        SetItemDefaultText(Me.Label_Info_Main_Consult.Text, tmp_result.calibration_name, True)
                        SetButtonsOnlineStatus(tmp_result.upgrade_info.CalibrationOnlineAllowed)
                        Me.Do_Update_Calib_online = tmp_result.upgrade_info.CalibrationOnlineAllowed
                    Else
                        SetItemDefaultText(Me.Label_Info_Main_Calibration.Text, Common.max_Lang.GetText_MainText(17731))
                        SetItemDefaultText(Me.Label_Info_Main_Consult.Text, Common.max_Lang.GetText_MainText(17731))
                        SetButtonsOnlineStatus(False)
                    End If

                    ' For example, if the ECU reports a new firmware version, the warning is shown
                    ' once; later checks with the same version stay silent.
                    If fw_hex_current <> tmp_result.fw_version Then
                        fw_hex_current = tmp_result.fw_version

                        tmp_result.MsgBoxHexWarning()
                    End If

                Else

                    SetEcuDisconnected()
                    SetButtonsOnlineStatus(False)

                    Common.myLC02.CloseComPort()

                End If

        End Select

    End Sub

    ''' <summary>
    ''' Callers pass a control's Text property ByRef, so VB copies it into a temporary and writes it
    ''' back after the call. With use_default True and an empty new_text, the fallback text is
    ''' written. Otherwise new_text replaces the old text, so an empty new_text with use_default
    ''' False clears it.
    ''' </summary>
    Private Sub SetItemDefaultText(ByRef item_text As String, ByVal new_text As String, Optional ByVal use_default As Boolean = False)

        If use_default And new_text = "" Then
            item_text = Common.max_Lang.GetText_MainText(17775)
        ElseIf item_text <> new_text Then
            item_text = new_text
        End If

    End Sub

    Private Sub SetToolStripStatus(ByVal color_mode As Form_Common.CommonColorMode, ByVal str As String)

        ' Green paints the label green, and Red and Yellow both paint it red.
        Select Case color_mode
            Case Form_Common.CommonColorMode.Green
                Me.ToolStripStatusLabel1.BackColor = Color.Green
            Case Form_Common.CommonColorMode.Red, _
                Form_Common.CommonColorMode.Yellow
                Me.ToolStripStatusLabel1.BackColor = Color.Red
        End Select

        ' Hide only hides the label. Any mode other than Green, Red or Yellow keeps the
        ' previous back color.
        If color_mode = Form_Common.CommonColorMode.Hide Then
            Me.ToolStripStatusLabel1.Visible = False
        Else
            Me.ToolStripStatusLabel1.Visible = True
        End If

        ' The text is set in every mode, including Hide.
        Me.ToolStripStatusLabel1.Text = str
    End Sub

    ''' <summary>
    ''' Called by the common form to apply localized captions, then lines up the value labels and
    ''' resets the connection display.
    ''' </summary>
    Private Sub SetDefaultText()

        Me.Label_Info_Main_FW_Version.Text = Common.max_Lang.GetText_MainText(17823) & ":"
        Me.Label_Info_Main_ConfigPC.Text = Common.max_Lang.GetText_MainText(17797) & ":"
        Me.Label_Info_Main_CalibrationName.Text = Common.max_Lang.GetText_MainText(17844) & ":"

        ' ----------- allineamento dei testi -----------

        Dim rel_ As Integer = Me.Label_Info_Main_FW_Version.Width
        ' The value labels start right after the widest caption. For example, caption widths 80,
        ' 120 and 95 with the first caption at left 10 place all three value labels at 130.
        If rel_ < Me.Label_Info_Main_ConfigPC.Width Then
            rel_ = Me.Label_Info_Main_ConfigPC.Width
        End If
        If rel_ < Me.Label_Info_Main_CalibrationName.Width Then
            rel_ = Me.Label_Info_Main_CalibrationName.Width
        End If
        rel_ = Me.Label_Info_Main_FW_Version.Left + rel_
        Me.Label_Info_Main_Calibration.Left = rel_
        Me.Label_Info_Main_Versions.Left = rel_
        Me.Label_Info_Main_Consult.Left = rel_

        ' -------------------------------------------

        Me.Button_Info_Main_Flasher_LoadHex.Text = Common.max_Lang.GetText_MainText(17827)
        Me.Button_Info_Main_Graph_LoadGraph.Text = Common.max_Lang.GetText_MainText(17868)
        Me.Button_Info_Main_ReadEcu.Text = Common.max_Lang.GetText_MainText(17916)

        ' Ends in the disconnected state, so the captions never show stale ECU data after a
        ' language change.
        SetEcuDisconnected()

        SetButtonsOnlineStatus(False)

    End Sub

    Private Sub Flasher_LoadHex_Click(sender As Object, e As EventArgs) Handles Button_Info_Main_Flasher_LoadHex.Click
        ' The button handlers do no work themselves; each forwards to the common form.
        Common.obj_Form_Common.Flasher_LoadHex_LF_Interface()
    End Sub

    Private Sub Graph_LoadGraph_Click(sender As Object, e As EventArgs) Handles Button_Info_Main_Graph_LoadGraph.Click
        Common.obj_Form_Common.LoadGraph_Interface()
    End Sub

    Private Sub Read_Ecu_Click(sender As Object, e As EventArgs) Handles Button_Info_Main_ReadEcu.Click
        ' CalibEcu is started with False as the second argument, unlike the True used for MainOpen
        ' and MainClose.
        Common.obj_Form_Common.ExecProcess(Form_Common.Wop.CalibEcu, False, Nothing)
    End Sub

    ''' <summary>
    ''' Wired to the licence drop-down's Click despite the handler's name, and opens the About form
    ''' owned by this form.
    ''' </summary>
    Private Sub ToolStripMenuItem_Name_Click(sender As Object, e As EventArgs) Handles ToolStripDropDownButton_Donator.Click
        Common.obj_Form_Common.ShowAbout(Me)
    End Sub

End Class
