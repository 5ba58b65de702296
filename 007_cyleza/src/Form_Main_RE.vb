' Main window of the program, which lets a shared form object (Common.obj_Form_Common) run the
' work and only reflects the results on screen. The constructor copies version info, resources,
' options and language data into shared Common fields. On Load, the form registers its callbacks
' with the shared object and starts the MainOpen process. The shared object then calls those
' callbacks to update labels, buttons, icons and the status strip on connect, connection checks
' and disconnect. Dropped files go to license loading or firmware programming, and closing runs
' MainClose, which can cancel the close.
Imports max_Comm
Imports max_Ex
Imports System.IO

Public Class Form_Main_RE

    ''' <summary>
    ''' Re-entry guard for FormClosing; it is True only while MainClose is running or after it has
    ''' succeeded.
    ''' </summary>
    Private prog_close As Boolean = False
    ''' <summary>
    ''' Holds whether online calibration was allowed at the last successful connection check. A
    ''' failed connect attempt resets it to False.
    ''' </summary>
    Private last_calibration_match As Boolean = False
    ''' <summary>
    ''' Firmware version seen at the last successful check, so the hex warning appears once per
    ''' distinct version. A failed connect attempt clears it, which makes the warning show again at
    ''' the next successful check.
    ''' </summary>
    Private last_FW_version As String = ""
    Private crypt_code As String = "LICENSE_CODE_PREFIX"
    ''' <summary>
    ''' True while Label6 shows the "not supported" state, which turns that label into a clickable
    ''' link (see Label6_Click).
    ''' </summary>
    Private my_freeze_field As Boolean = False

    ''' <summary>
    ''' res_basic is handed to the shared object on Load. res_standard is passed only to the
    ''' short-code unlock dialog.
    ''' </summary>
    Private res_basic() As Byte
    Private res_standard() As Byte

    Public Sub New(ByVal info As FileVersionInfo, ByVal res_basic() As Byte, ByVal res_standard() As Byte, ByVal cyleza_options As CyleZaOptions, ByVal lang_subset As String, ByVal ucf2_data As Byte())

        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()

        ' Aggiungere le init successive alla chiamata InitializeComponent().
        max_Comm.Common.FormTextAndProgramStrings(Me, info.ProductName, info.FileVersion, info.Comments)

        ' These shared settings are written in the constructor, so they are already set when Load
        ' configures the shared object and runs MainOpen.
        Common.obj_Form_Common.ProgramSelector = info.FileDescription
        Common.obj_Form_Common.ProgramCopyright = info.LegalCopyright
        Common.obj_Form_Common.LicenseToolCodePrefix = crypt_code
        Common.obj_Form_Common.Mode = Form_Common.ProgramMode.Standard
        Common.obj_Form_Common.Is_LR_ISO_Comp = False

        'devo impostare subito le risorse per avviare subito il flasher specifico
        Me.res_basic = res_basic
        Me.res_standard = res_standard

        Common.my_cyleza_options = cyleza_options

        Common.my_lang_subset = lang_subset

        Common.my_ucf2_data = ucf2_data

    End Sub

    Private Sub Form_Main_RE_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Scale factors are the current panel size divided by a 650x343 reference size. For
        ' example, a 975 px wide panel gives a ratio X of 1.5.
        Common.ApproxDpiRatioX = Me.Panel_Kia.Width / 650
        Common.ApproxDpiRatioY = Me.Panel_Kia.Height / 343

        FormDragInit()

        Dim my_splash_screen As Form_SplashScreen_RE = New Form_SplashScreen_RE
        Common.obj_Form_Common.SetResBasic(res_basic)

        Common.obj_Form_Common.SetLicFolder(Common.LICENSE_FOLDER_RE)
        Common.obj_Form_Common.SetFormAbout(New Form_About_RE(Common.obj_Form_Common.ProgramSelector, Common.obj_Form_Common.Is_LR_ISO_Comp))
        Common.obj_Form_Common.SetFormSplash(my_splash_screen)
        Common.obj_Form_Common.SetLabelSplash(my_splash_screen.lblWarning)
        Common.obj_Form_Common.SetToolButtonLang(BottoneLingua)
        ' Each callback is registered before MainOpen is started below, so the shared object can
        ' reach this form's controls whenever it reports status.
        Common.obj_Form_Common.SetDelegateControlsStatus(AddressOf Me.DelegateMethodToDisableControls)
        Common.obj_Form_Common.SetDelegateButtonsOnlineStatus(AddressOf Me.DelegateMethodSetOnlineButtons)
        Common.obj_Form_Common.SetDelegateToolStripStatus(AddressOf Me.DelegateMethodToSetToolStripStatus)
        Common.obj_Form_Common.SetDelegateEcuConnectResult(AddressOf Me.DelegateMethodEcuConnectResult)
        Common.obj_Form_Common.SetDelegateEcuDisconnected(AddressOf Me.DelegateMethodEcuDisconnected)
        Common.obj_Form_Common.SetDelegateDefaultText(AddressOf Me.DelegateMethodSetDefaultText)
        Common.obj_Form_Common.SetDelegateSetupLicensedObjects(AddressOf Me.DelegateMethodSetupLicObject)

        'apertura main form
        Common.obj_Form_Common.Owner = Me
        Common.obj_Form_Common.ExecProcess(Form_Common.Wop.MainOpen, True, Nothing)

        ' The archive revision label appears only if an update manager exists once MainOpen has
        ' returned. Otherwise it stays in its designer state.
        If Common.my_ecu_update_manager IsNot Nothing Then
            Me.lblProgramVer.Text = "rel. " & Common.my_ecu_update_manager.ArchiveRev
            Me.lblProgramVer.Visible = True
        End If

    End Sub

    Private Sub Form_Main_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing

        ' prog_close is set before MainClose runs, so that process does not run again while it is
        ' running. If it returns False the close is cancelled and the flag is cleared, so a later
        ' close request runs MainClose again.
        If prog_close = False Then
            prog_close = True
            If Common.obj_Form_Common.ExecProcess(Form_Common.Wop.MainClose, True, Nothing) = False Then
                e.Cancel = True
                prog_close = False
            End If
        End If

    End Sub

    Private Sub DelegateAutocompare(ByVal res As CommonLibVB.AutoCompare.Results)

    End Sub

    ''' <summary>
    ''' Reflects the license state. With a user license file, only Save and Delete are enabled and
    ''' the unlock item is hidden. Without one, only Load is enabled and the unlock item is shown.
    ''' </summary>
    Private Sub DelegateMethodSetupLicObject()

        Dim b_have_user_file As Boolean = Common.lic.IsFileUser

        If b_have_user_file = True Then
            ToolLabelConfig.Image = Common.obj_Form_Common.eek.Images.Item("License")
            menuitem_License_Load.Enabled = False
            menuitem_License_Delete.Enabled = True
            menuitem_License_Save.Enabled = True
            AboutToolStripMenuItem1.Visible = False
        Else
            ToolLabelConfig.Image = Common.obj_Form_Common.eek.Images.Item("page-unlocked")
            menuitem_License_Load.Enabled = True
            menuitem_License_Delete.Enabled = False
            menuitem_License_Save.Enabled = False
            AboutToolStripMenuItem1.Visible = True
        End If

        CustomCar1.TipoSfondo = CustomCar.EnumTipoSfondo.Prato
        CustomCar1.PanelLinkText = "Logo"

        ' Button5 (hex list / flashing) is enabled only in Standard user mode, while Button6
        ' (maps) is always enabled.
        Me.Button5.Enabled = (Common.lic.ModoUtente = LicenseManager.UserMode.Standard)
        Me.Button6.Enabled = True

    End Sub

    ''' <summary>
    ''' Enables or disables the main panel, the language and help buttons and the config label
    ''' together, as asked by the shared object.
    ''' </summary>
    Private Sub DelegateMethodToDisableControls(ByVal b_enabled As Boolean)

        Me.Panel_Kia.Enabled = b_enabled
        Me.BottoneLingua.Enabled = b_enabled
        Me.BottoneHelp.Enabled = b_enabled

        Me.ToolLabelConfig.Enabled = b_enabled

    End Sub

    Private Sub DelegateMethodSetOnlineButtons(ByVal b_enabled As Boolean)

        Me.Button4.Enabled = b_enabled

    End Sub

    ''' <summary>
    ''' Resets the status text and all four value labels to "not connected", and drops the clickable
    ''' state of Label6.
    ''' </summary>
    Private Sub DelegateMethodEcuDisconnected()

        AddTextAvoidDup(Me.ToolLabelStatus.Text, "", False)

        AddTextAvoidDup(Me.Label1.Text, max_Lang.GetText_MainText("Non Collegato"), False)
        AddTextAvoidDup(Me.Label8.Text, max_Lang.GetText_MainText("Non Collegato"), False)
        AddTextAvoidDup(Me.Label5.Text, max_Lang.GetText_MainText("Non Collegato"), False)
        AddTextAvoidDup(Me.Label6.Text, max_Lang.GetText_MainText("Non Collegato"), False)

        Me.Label6.Cursor = Cursors.Default

        my_freeze_field = False

        Me.Button5.Enabled = True

    End Sub

    ''' <summary>
    ''' Handles two operations. TryConnect fills the labels with "waiting" on success, or closes the
    ''' COM port and clears the cached firmware and calibration state on failure. CheckConnection
    ''' fills in the model, firmware, calibration and group, and enables the online button only when
    ''' the upgrade info allows online calibration.
    ''' </summary>
    Private Sub DelegateMethodEcuConnectResult(ByVal result As Form_Common.CommonWorkerResult)


        Select Case result.operation
            Case Form_Common.CommonWorkerOperation.TryConnect
                If result.result = True Then
                    AddTextAvoidDup(Me.ToolLabelStatus.Text, max_Lang.GetText_MainText("Dispositivo collegato su") & " " & "porta COM" & Common.myLC02.ComPort, False)
                    AddTextAvoidDup(Me.Label1.Text, max_Lang.GetText_MainText("In attesa"), False)
                    AddTextAvoidDup(Me.Label8.Text, max_Lang.GetText_MainText("In attesa"), False)
                    AddTextAvoidDup(Me.Label5.Text, max_Lang.GetText_MainText("In attesa"), False)
                    AddTextAvoidDup(Me.Label6.Text, max_Lang.GetText_MainText("In attesa"), False)

                    Me.Label6.Cursor = Cursors.Default
                    my_freeze_field = False

                    ' After a fresh connect the online button stays off until a CheckConnection
                    ' result reports that online calibration is allowed.
                    DelegateMethodSetOnlineButtons(False)

                    Me.Button5.Enabled = (Common.lic.ModoUtente = LicenseManager.UserMode.Standard)
                Else
                    DelegateMethodEcuDisconnected()
                    DelegateMethodSetOnlineButtons(False)

                    Common.myLC02.CloseComPort()
                    last_FW_version = ""
                    last_calibration_match = False
                End If

            Case Form_Common.CommonWorkerOperation.CheckConnection
                If result.result = True Then
                    AddTextAvoidDup(Me.ToolLabelStatus.Text, max_Lang.GetText_MainText("Dispositivo collegato su") & " " & "porta COM" & Common.myLC02.ComPort, False)
                    AddTextAvoidDup(Me.Label8.Text, result.fw_version, False)


                    ' A blank config_pc means no configuration was read. The model then shows "No
                    ' Config" and online calibration stays disabled.
                    If result.config_pc <> "" Then
                        AddTextAvoidDup(Me.Label1.Text, result.config_pc, True)
                        AddTextAvoidDup(Me.Label5.Text, result.calibration_name, True)

                        DelegateMethodSetOnlineButtons(result.upgrade_info.CalibrationOnlineAllowed)
                        last_calibration_match = result.upgrade_info.CalibrationOnlineAllowed
                    Else
                        AddTextAvoidDup(Me.Label1.Text, max_Lang.GetText_MainText("No Config"), False)
                        AddTextAvoidDup(Me.Label5.Text, result.calibration_name, True)
                        DelegateMethodSetOnlineButtons(False)
                    End If

                    ' The group is found by firmware version plus calibration name. If there is no
                    ' update manager, ecu stays Nothing and the software is treated as
                    ' unsupported.
                    Dim ecu As CommonLibVB.EcuUpdateManager.SoftwareInfo = Nothing
                    If Common.my_ecu_update_manager IsNot Nothing Then
                        ecu = Common.my_ecu_update_manager.FindSoftwareByNameAndCalib(result.fw_version, result.calibration_name)
                    End If

                    If ecu IsNot Nothing Then
                        AddTextAvoidDup(Me.Label6.Text, ecu.Group, False)
                        Me.Label6.Cursor = Cursors.Default

                        my_freeze_field = False
                    Else

                        AddTextAvoidDup(Me.Label6.Text, max_Lang.GetText_MainText("Non Supportata"), False)
                        Me.Label6.Cursor = Cursors.Hand

                        my_freeze_field = True

                    End If

                    ' This comparison is what limits MsgBoxHexWarning to the first check after the
                    ' firmware version changes. For example, repeated checks that all report the
                    ' same version show the warning only once.
                    If last_FW_version <> result.fw_version Then
                        last_FW_version = result.fw_version
                        result.MsgBoxHexWarning()
                    End If

                Else
                    ' Unlike a failed TryConnect, a failed check keeps last_FW_version. If the
                    ' same firmware reconnects, no warning is shown.
                    DelegateMethodEcuDisconnected()
                    DelegateMethodSetOnlineButtons(False)

                    Common.myLC02.CloseComPort()
                End If
        End Select


    End Sub

    ''' <summary>
    ''' Replaces main_t with add_t unless they are already equal. With if_not_blank_only True and an
    ''' empty add_t, it writes the translated "Sconosciuto" instead. Because callers pass control
    ''' Text properties ByRef, VB copies each property in and writes the value back after the call
    ''' returns.
    ''' </summary>
    Private Sub AddTextAvoidDup(ByRef main_t As String, ByVal add_t As String, Optional ByVal if_not_blank_only As Boolean = False)

        If if_not_blank_only = True And add_t = "" Then
            main_t = max_Lang.GetText_MainText("Sconosciuto")
            Exit Sub
        End If

        If main_t = add_t Then
            Exit Sub
        End If

        main_t = add_t

    End Sub

    Private Sub DelegateMethodToSetToolStripStatus(ByVal mode As Form_Common.CommonColorMode, ByVal str_tt As String)

        ' Yellow is shown in the same red as Red. Hide and any other mode leave the previous back
        ' color unchanged, but the text is always replaced.
        Select Case mode
            Case Form_Common.CommonColorMode.Green
                Me.ToolStripStatusLabelColorMode.BackColor = Color.Green
            Case Form_Common.CommonColorMode.Red, Form_Common.CommonColorMode.Yellow
                Me.ToolStripStatusLabelColorMode.BackColor = Color.Red
        End Select

        If mode = Form_Common.CommonColorMode.Hide Then
            Me.ToolStripStatusLabelColorMode.Visible = False

        Else
            Me.ToolStripStatusLabelColorMode.Visible = True
        End If

        Me.ToolStripStatusLabelColorMode.Text = str_tt

    End Sub

    ''' <summary>
    ''' Reapplies the translated captions and then realigns the value labels, so it must run again
    ''' after a language change to keep the layout in step.
    ''' </summary>
    Private Sub DelegateMethodSetDefaultText()

        Me.AboutToolStripMenuItem1.Text = max_Lang.GetText_MainText("Sblocca funzioni")
        Me.menuitem_License_Load.Text = max_Lang.GetText_MainText("Carica")
        Me.menuitem_License_Save.Text = max_Lang.GetText_MainText("Salva")
        Me.menuitem_License_Delete.Text = max_Lang.GetText_MainText(" Cancella")

        Label2.Text = max_Lang.GetText_MainText("Nome Modello") & ":"
        Label3.Text = max_Lang.GetText_MainText("Versione Software") & ":"
        Label4.Text = max_Lang.GetText_MainText("Nome calibrazione") & ":"
        Label7.Text = max_Lang.GetText_MainText("Allestimento") & ":"

        ' The value column starts at the widest caption plus Label2's left edge. For example,
        ' widths 80, 110, 95 and 70 with Label2.Left at 12 give 122 for all four value labels.
        Dim offset_txt As Integer = Me.Label2.Width

        If offset_txt < Me.Label3.Width Then offset_txt = Me.Label3.Width
        If offset_txt < Me.Label4.Width Then offset_txt = Me.Label4.Width
        If offset_txt < Me.Label7.Width Then offset_txt = Me.Label7.Width

        offset_txt += Me.Label2.Left

        Me.Label1.Left = offset_txt
        Me.Label8.Left = offset_txt
        Me.Label5.Left = offset_txt
        Me.Label6.Left = offset_txt

        Me.Button5.Text = max_Lang.GetText_MainText("Calibrazione")
        Me.Button6.Text = max_Lang.GetText_MainText("Mappe")
        Me.Button4.Text = max_Lang.GetText_MainText("Showroom")

        ' Resets the values and disables the online button, so the screen starts in the
        ' disconnected state after new text is applied.
        DelegateMethodEcuDisconnected()
        DelegateMethodSetOnlineButtons(False)

    End Sub

    Private Sub FormDragInit()

        ' The car control and the main panel share the same drag handlers, so a drop on either one
        ' is treated the same way.
        AddHandler CustomCar1.DragEnter, AddressOf UniformDragEnter
        AddHandler Panel_Kia.DragEnter, AddressOf UniformDragEnter
        AddHandler CustomCar1.DragDrop, AddressOf UniformDragDrop
        AddHandler Panel_Kia.DragDrop, AddressOf UniformDragDrop

    End Sub

    Private Sub UniformDragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)

        ' Only file drops are accepted, and any other data shows the "no drop" cursor.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If

    End Sub

    Private Sub UniformDragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)

        ' Files are handled one by one in drop order. The extension check ignores case, so
        ' "MAP.HEX" becomes ".hex", and unknown extensions are skipped.
        Dim files() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())

        For Each file As String In files

            Dim ext As String = Path.GetExtension(file).ToLower()

            Select Case ext

                Case ".xml"

                    Common.obj_Form_Common.LIC_load_license_from_file(file)

                Case ".hex"

                    ' And and AndAlso share precedence and evaluate left to right. The
                    ' confirmation box therefore opens only when the license allows firmware
                    ' programming and the user mode is Standard. Cancel, the default button, skips
                    ' the file.
                    If Common.lic.ProgramFirmware = True _
                        And Common.lic.ModoUtente = LicenseManager.UserMode.Standard _
                        AndAlso MsgBox("" _
                                       & Common.max_Lang.GetText_MainText("Programmare il file") & ": " & Path.GetFileName(file) & " " & " " _
                                       & Common.max_Lang.GetText_MainText("Vuoi procedere ?"), MsgBoxStyle.OkCancel Or MsgBoxStyle.DefaultButton2, max_Comm.Common.PROGRAM_NAME) = MsgBoxResult.Ok Then

                        Common.obj_Form_Common.ExecProgramHexFile(file)
                    End If

                Case ".s19"

                    ' Same rule as for hex files, but the file goes to the S19 programming
                    ' routine.
                    If Common.lic.ProgramFirmware = True _
                        And Common.lic.ModoUtente = LicenseManager.UserMode.Standard _
                        AndAlso MsgBox("" _
                                       & Common.max_Lang.GetText_MainText("Programmare il file") & ": " & Path.GetFileName(file) & " " & " " _
                                       & Common.max_Lang.GetText_MainText("Vuoi procedere ?"), MsgBoxStyle.OkCancel Or MsgBoxStyle.DefaultButton2, max_Comm.Common.PROGRAM_NAME) = MsgBoxResult.Ok Then

                        Common.obj_Form_Common.ExecProgramS19RENAULTFile(file)
                    End If


            End Select



        Next

    End Sub

    ''' <summary>
    ''' Button5 opens the hex list interface, Button6 opens the graph/maps interface, and Button4
    ''' runs the CalibEcu process with the second argument False, unlike MainOpen.
    ''' </summary>
    Private Sub ButtonMount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click

        Common.obj_Form_Common.Flasher_LoadHexListRSA_Interface()

    End Sub

    Private Sub ButtonEraseFlash_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click

        Common.obj_Form_Common.LoadGraph_Interface()

    End Sub

    Private Sub ButtonCalib_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

        Common.obj_Form_Common.ExecProcess(Form_Common.Wop.CalibEcu, False, Nothing)

    End Sub

    Private Sub ButtonFeatUnlock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem1.Click
        ' res_standard is used only here, by the short-code unlock dialog.
        Common.obj_Form_Common.LIC_short_code_unlock_dialog(res_standard)
    End Sub

    Private Sub menuitem_License_Load_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuitem_License_Load.Click

        Common.obj_Form_Common.LIC_load_license_dialog()

    End Sub

    Private Sub menuitem_License_Save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuitem_License_Save.Click

        Common.obj_Form_Common.LIC_save_current_license()

    End Sub

    Private Sub menuitem_License_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuitem_License_Delete.Click

        Common.obj_Form_Common.LIC_delete_current_license()

    End Sub

    Private Sub BottoneHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BottoneHelp.Click

        Common.obj_Form_Common.ShowAbout(Me)

    End Sub

    Private Sub Label6_Click(sender As Object, e As EventArgs) Handles Label6.Click
        ' The link opens only while my_freeze_field marks the software as not supported. Any error
        ' from starting the process is caught, so a failed launch does not reach the user.
        If my_freeze_field = True Then
            Try
                System.Diagnostics.Process.Start("https://www.product-site.example/forum/")
            Catch ex As Exception
                'nulla
            End Try
        End If
    End Sub

End Class
