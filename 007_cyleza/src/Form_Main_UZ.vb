' Main window of the program. At load it gives the shared obj_Form_Common object its controls,
' resource bytes and a set of UI callbacks, then starts the MainOpen process. From then on
' obj_Form_Common drives the display by calling back into ControlsStatus, SetEcuConnectStatus,
' SetEcuOffline, DefaultText and the other handlers. Connection results arrive as
' CommonWorkerResult values; they fill four value labels and the status strip and decide whether
' the online calibration button is enabled. Button clicks and dropped .hex files are passed on to
' obj_Form_Common, and closing the form ends the whole process.
Imports System.Runtime.InteropServices
Imports System.Threading
Imports max_Comm
Imports System.IO
Imports CommonLib
Imports max_Ex

Public Class Form_Main_UZ
    Declare Auto Function OpenIcon Lib "user32.dll" (ByVal hwnd As IntPtr) As Long
    Declare Auto Function SetForegroundWindow Lib "user32.dll" (ByVal hwnd As IntPtr) As Long
    Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
        MyBase.OnHandleCreated(e)
        ' Finds every running process with the same name, this one included. An upper bound above
        ' zero means at least two instances are running, so each of their main windows is restored
        ' and brought forward.
        Dim p() As Process = Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)
        If p.GetUpperBound(0) > 0 Then
            For i As Integer = 0 To p.GetUpperBound(0)
                Dim hWnd As IntPtr = p(i).MainWindowHandle
                If hWnd <> IntPtr.Zero Then
                    OpenIcon(hWnd)
                    SetForegroundWindow(hWnd)
                End If
            Next
            ' Close is queued with BeginInvoke rather than called here, so it runs after handle
            ' creation has finished. It goes through FormClosing, which runs MainClose and then
            ' exits the process.
            Me.BeginInvoke(New MethodInvoker(AddressOf Me.Close))
        End If
    End Sub

    ''' <summary>
    ''' Resource bytes received by the constructor; the basic set is handed to obj_Form_Common
    ''' during Form_Load.
    ''' </summary>
    Dim bytes_res_basic As Byte()
    Dim bytes_res_standard As Byte()

    ''' <summary>
    ''' Guard so the closing sequence runs only once, even if FormClosing is raised again while the
    ''' process is exiting.
    ''' </summary>
    Dim closeProgram As Boolean = False

    ''' <summary>
    ''' Copy of the online-calibration permission from the last successful connection check; a
    ''' failed TryConnect clears it.
    ''' </summary>
    Dim cs_button_online_status As Boolean = False

    ''' <summary>
    ''' Firmware version from the last CheckConnection that reported one. It is compared with each
    ''' new result, so the hex warning appears only when the version changes.
    ''' </summary>
    Dim FW_Version_Saved As String = ""

    Dim str_Dlr_Label As String = String.Empty

    Public Sub New(ByVal info As FileVersionInfo, ByVal res_basic As Byte(), ByVal res_standard As Byte(),
                   ByVal cyleza_options As CyleZaOptions, ByVal lang_subset As String)

        InitializeComponent()
        ' The product name, version and comments from the FileVersionInfo fill the form text and
        ' program strings before obj_Form_Common is configured.
        Call FormTextAndProgramStrings(Me, info.ProductName, info.FileVersion, info.Comments)

        obj_Form_Common.ProgramSelector = info.FileDescription
        obj_Form_Common.ProgramCopyright = info.LegalCopyright
        obj_Form_Common.LicenseToolCodePrefix = str_Dlr_Label

        '2023.03.12
        obj_Form_Common.Mode = Form_Common.ProgramMode.Standard

        bytes_res_basic = res_basic
        bytes_res_standard = res_standard

        my_cyleza_options = cyleza_options
        my_lang_subset = lang_subset
    End Sub

    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Scale factors are taken from the panel's runtime size. For example, a pnlMain 999 pixels
        ' wide gives ApproxDpiRatioX = 999 / 666 = 1.5.
        ApproxDpiRatioX = pnlMain.Width / 666
        ApproxDpiRatioY = pnlMain.Height / 502

        Call CreateEventHandleMouseDragCar()

        Dim splash As New Form_SplashScreen_UZ
        obj_Form_Common.SetResBasic(bytes_res_basic)

        obj_Form_Common.SetLicFolder(LICENSE_FOLDER_UZ)
        obj_Form_Common.SetFormAbout(New Form_About_LF(obj_Form_Common.ProgramSelector, obj_Form_Common.Is_LR_ISO_Comp))

        obj_Form_Common.SetFormSplash(splash)
        obj_Form_Common.SetLabelSplash(splash.Label1)
        obj_Form_Common.SetToolButtonLang(tsddbLanguage)

        ' Every delegate and the Owner must be set before ExecProcess(MainOpen) below, because the
        ' open process reports back through these callbacks.
        obj_Form_Common.SetDelegateControlsStatus(AddressOf ControlsStatus)
        obj_Form_Common.SetDelegateButtonsOnlineStatus(AddressOf SetButtonsOnlineCalibStatus)

        obj_Form_Common.SetDelegateToolStripStatus(AddressOf SetToolStripStatus)
        obj_Form_Common.SetDelegateEcuConnectResult(AddressOf SetEcuConnectStatus)
        obj_Form_Common.SetDelegateEcuDisconnected(AddressOf SetEcuOffline)

        obj_Form_Common.SetDelegateDefaultText(AddressOf DefaultText)

        obj_Form_Common.SetDelegateSetupLicensedObjects(AddressOf SetupLicensedObjects)

        obj_Form_Common.Owner = Me

        Call obj_Form_Common.ExecProcess(Form_Common.Wop.MainOpen, True, Nothing)
    End Sub

    Private Sub FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If closeProgram = False Then
            closeProgram = True

            ' If MainClose reports failure, the thread waits one second before the process is
            ' terminated. Environment.Exit then ends the application whatever the result was.
            If obj_Form_Common.ExecProcess(Form_Common.Wop.MainClose, True, Nothing) = False Then
                System.Threading.Thread.Sleep(1000)
            End If

            System.Environment.Exit(0)
        End If
    End Sub

    Private Sub SetupLicensedObjects()
        ' The About button icon depends on lic.IsFileUser, and the Flasher button is enabled only
        ' when the license allows programming firmware.
        If lic.IsFileUser = True Then
            tsddbAbout.Image = obj_Form_Common.eek.Images("picAbout.png")
        Else
            tsddbAbout.Image = obj_Form_Common.eek.Images("picAbout_license_main.png")
        End If

        CustomCar1.TipoSfondo = CustomCar.EnumTipoSfondo.Prato
        CustomCar1.PanelLinkText = "To rem DARK MODE go to Treads Module - DARK MODE"
        btnFlasher.Enabled = lic.ProgramFirmware
        btnGraph.Enabled = True
    End Sub

    ''' <summary>
    ''' Enables or disables the main panel and both toolbar buttons together, so the user cannot
    ''' start a second action while obj_Form_Common is busy.
    ''' </summary>
    Private Sub ControlsStatus(ByVal status As Boolean)
        pnlMain.Enabled = status
        tsddbLanguage.Enabled = status
        tsddbAbout.Enabled = status
    End Sub

    Private Sub SetButtonsOnlineCalibStatus(ByVal status As Boolean)
        btnCalibOnline.Enabled = status
    End Sub

    ''' <summary>
    ''' Clears the status strip text and sets all four value labels to the main_81 text, leaving the
    ''' display in its offline state.
    ''' </summary>
    Private Sub SetEcuOffline()
        With tsslStatus
            SetMonitor(.Text, "")
        End With
        With lblFirmwareValue
            SetMonitor(.Text, max_Lang.GetText_MainText("main_81"))
        End With
        With lblConfigValue
            SetMonitor(.Text, max_Lang.GetText_MainText("main_81"))
        End With
        With lblCalibrationValue
            SetMonitor(.Text, max_Lang.GetText_MainText("main_81"))
        End With
        With lblOnlineValue
            SetMonitor(.Text, max_Lang.GetText_MainText("main_81"))
        End With
    End Sub

    Private Sub SetEcuConnectStatus(ByVal result As Form_Common.CommonWorkerResult)
        Select Case result.operation
            ' A successful TryConnect shows the COM port and the online text, but the calibration
            ' button stays disabled until a CheckConnection result supplies the permission.
            Case Form_Common.CommonWorkerOperation.TryConnect
                If result.result = True Then
                    With tsslStatus
                        SetMonitor(.Text, max_Lang.GetText_MainText("main_60") & ": " & myLC02.ComPort)    'Connection
                    End With
                    With lblFirmwareValue
                        SetMonitor(.Text, max_Lang.GetText_MainText("main_61"))                            'Online
                    End With
                    With lblConfigValue
                        SetMonitor(.Text, max_Lang.GetText_MainText("main_xx"))
                    End With
                    With lblCalibrationValue
                        SetMonitor(.Text, max_Lang.GetText_MainText("main_xx"))
                    End With
                    With lblOnlineValue
                        SetMonitor(.Text, max_Lang.GetText_MainText("main_xx"))
                    End With
                    SetButtonsOnlineCalibStatus(False)
                Else
                    ' On a failed connect the port is closed and FW_Version_Saved is reset. As a
                    ' result, the next successful check always shows the hex warning again.
                    SetEcuOffline()
                    SetButtonsOnlineCalibStatus(False)
                    myLC02.CloseComPort()
                    FW_Version_Saved = ""
                    cs_button_online_status = False
                End If
            ' A successful check fills the calibration label with fw_version. Config and
            ' calibration names are shown only when config_pc is not empty; otherwise both labels
            ' get the main_108 text and the button is disabled.
            Case Form_Common.CommonWorkerOperation.CheckConnection
                If result.result = True Then
                    With tsslStatus
                        SetMonitor(.Text, max_Lang.GetText_MainText("main_60") & ": " & myLC02.ComPort)    'Connection
                    End With
                    With lblFirmwareValue
                        SetMonitor(.Text, max_Lang.GetText_MainText("main_61"))                            'Online
                    End With
                    With lblCalibrationValue
                        SetMonitor(.Text, result.fw_version)
                    End With
                    If result.config_pc <> "" Then
                        With lblConfigValue
                            SetMonitor(.Text, result.config_pc)
                        End With
                        If result.calibration_name <> "" Then
                            With lblOnlineValue
                                SetMonitor(.Text, result.calibration_name)
                            End With
                        Else
                            With lblOnlineValue
                                SetMonitor(.Text, max_Lang.GetText_MainText("main_64"))          'Non disponibile
                            End With
                        End If
                        SetButtonsOnlineCalibStatus(result.upgrade_info.CalibrationOnlineAllowed)
                        cs_button_online_status = result.upgrade_info.CalibrationOnlineAllowed
                    Else
                        With lblConfigValue
                            SetMonitor(.Text, max_Lang.GetText_MainText("main_108"))
                        End With
                        With lblOnlineValue
                            SetMonitor(.Text, max_Lang.GetText_MainText("main_108"))
                        End With
                        SetButtonsOnlineCalibStatus(False)
                    End If
                    ' Worked case: FW_Version_Saved is empty and the check reports "1.2", so the
                    ' warning shows and "1.2" is saved. A later check that reports "1.2" again
                    ' shows nothing.
                    If FW_Version_Saved <> result.fw_version Then
                        FW_Version_Saved = result.fw_version

                        result.MsgBoxHexWarning()
                    End If
                Else
                    ' A failed check closes the port but keeps FW_Version_Saved, unlike a failed
                    ' TryConnect.
                    SetEcuOffline()
                    SetButtonsOnlineCalibStatus(False)
                    myLC02.CloseComPort()
                End If
            ' Results from any other worker operation leave the display unchanged.
            Case Else
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Form properties such as .Text are passed here ByRef. VB copies the property value in and
    ''' writes the parameter back to the property after the call.
    ''' </summary>
    Private Sub SetMonitor(ByRef textin As String, _
                           ByVal text_res As String, _
                           Optional ByVal force As Boolean = False)
        ' With force True and an empty text_res, the main_59 text is written instead of the empty
        ' string. Otherwise the value is copied only when it differs.
        If force = True And text_res = "" Then
            textin = max_Lang.GetText_MainText("main_59")     'Nessuno
        Else
            If textin <> text_res Then
                textin = text_res
            End If
        End If
    End Sub

    Private Sub SetToolStripStatus(ByVal status As Form_Common.CommonColorMode, ByVal Text_ As String)
        ' Green sets green, and Red and Yellow set red. Any other mode keeps the previous
        ' color.
        Select Case status
            Case Form_Common.CommonColorMode.Green
                tsslMode.BackColor = Color.Green
            Case Form_Common.CommonColorMode.Red, Form_Common.CommonColorMode.Yellow
                tsslMode.BackColor = Color.Red
        End Select
        Select Case status
            ' The Hide mode hides the label; every other mode makes it visible. The text is set in
            ' every case.
            Case Form_Common.CommonColorMode.Hide
                tsslMode.Visible = False
            Case Else
                tsslMode.Visible = True
        End Select

        tsslMode.Text = Text_
    End Sub

    Private Sub DefaultText()
        lblFirmwareCaption.Text = max_Lang.GetText_MainText("main_51") & ":"
        lblConfigCaption.Text = max_Lang.GetText_MainText("main_52") & ":"
        lblCalibrationCaption.Text = max_Lang.GetText_MainText("main_53") & ":"
        lblOnlineCaption.Text = max_Lang.GetText_MainText("main_54") & ":"
        ' The value labels are lined up after the widest caption. For example, with the firmware
        ' caption at Left 10 and caption widths of 80, 95, 70 and 60, every value label moves to
        ' Left 105.
        Dim max_size As Integer = lblFirmwareCaption.Width
        If max_size < lblConfigCaption.Width Then max_size = lblConfigCaption.Width
        If max_size < lblCalibrationCaption.Width Then max_size = lblCalibrationCaption.Width
        If max_size < lblOnlineCaption.Width Then max_size = lblOnlineCaption.Width
        Dim X_Axes As Integer = lblFirmwareCaption.Left + max_size
        lblFirmwareValue.Left = X_Axes
        lblConfigValue.Left = X_Axes
        lblCalibrationValue.Left = X_Axes
        lblOnlineValue.Left = X_Axes

        btnFlasher.Text = max_Lang.GetText_MainText("main_55")
        btnGraph.Text = max_Lang.GetText_MainText("main_56")
        btnUpdateConfig.Text = max_Lang.GetText_MainText("main_58")
        btnCalibOnline.Text = max_Lang.GetText_MainText("main_6")  'Get Calibration Online
        ' After a language change the display returns to the offline state, so connection details
        ' must be refreshed by a new connection result.
        SetEcuOffline()
        SetButtonsOnlineCalibStatus(False)
    End Sub

    '----------------------------------------------------------------------------------------------------------
    '   GESTISCO DRAG AND DROP PER FIRMWARE GRAPH
    '----------------------------------------------------------------------------------------------------------
    Private Sub CreateEventHandleMouseDragCar()
        ' The car control and the main panel share the same handlers, so a file dropped on either
        ' is treated the same way.
        AddHandler CustomCar1.DragEnter, AddressOf DragEnter
        AddHandler pnlMain.DragEnter, AddressOf DragEnter
        AddHandler CustomCar1.DragDrop, AddressOf DragDrop
        AddHandler pnlMain.DragDrop, AddressOf DragDrop
    End Sub

    Private Sub DragEnter(ByVal sender As Object, _
                          ByVal e As System.Windows.Forms.DragEventArgs)

        ' Se gli elementi rilasciati sul controllo sono file, li visualizzo, altrimenti rifiuto il dragdrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) = True Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If

    End Sub

    Private Sub DragDrop(ByVal sender As Object, _
                         ByVal e As System.Windows.Forms.DragEventArgs)

        ' Ottengo il nome dei file trascinati e iniziallizzo l'array di stringhe
        Dim File As String
        ' Each dropped path is handled on its own. The extension is lowercased, so ".HEX" also
        ' matches; files without an extension or with another extension are ignored.
        Dim Files() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())

        For Each file_program As String In Files
            File = file_program

            Select Case Path.GetExtension(File).ToLower()
                Case ".hex"
                    ' Each .hex file is programmed in drop order, but only when the license allows
                    ' programming firmware.
                    If lic.ProgramFirmware = True Then
                        obj_Form_Common.ExecProgramHexFile(File)
                    End If
            End Select
        Next
    End Sub
    '----------------------------------------------------------------------------------------------------------
    '   MENU EVENTI
    '----------------------------------------------------------------------------------------------------------
    Private Sub btnFlasher_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) Handles btnFlasher.Click
        obj_Form_Common.Flasher_LoadHex_Interface()
    End Sub

    Private Sub btnGraph_Click(sender As Object, e As EventArgs) Handles btnGraph.Click
        obj_Form_Common.LoadGraph_Interface()
    End Sub

    Private Sub btnUpdateConfig_Click(sender As Object, e As EventArgs) Handles btnUpdateConfig.Click
        obj_Form_Common.ExecProcess(Form_Common.Wop.UpdateConfigFiles, True, Nothing)
    End Sub

    Private Sub btnCalibOnline_Click(sender As Object, e As EventArgs) Handles btnCalibOnline.Click
        ' Unlike the other operations started from this form, CalibEcu is run with the second
        ' ExecProcess argument set to False.
        obj_Form_Common.ExecProcess(Form_Common.Wop.CalibEcu, False, Nothing)
    End Sub

    Private Sub tsddbAbout_Click(sender As Object, e As EventArgs) Handles tsddbAbout.Click
        obj_Form_Common.ShowAbout(Me)
    End Sub
End Class
