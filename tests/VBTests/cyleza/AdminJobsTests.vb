Imports System.IO
Imports System.Reflection
Imports cyleza
Imports max_Comm
Imports CommonLibVB

''' <summary>
''' The developer and administrator jobs of Form_Main on the shipped configuration, installed by the
''' program's own new-installation path in an application domain of its own (as InstallationTests
''' does), with the state that ProgramStartup builds. The licence is the Basic one; its user mode is
''' set behind the check, to Admin emulating the developer mode that Form_Main selects for it.
''' </summary>
<Collection("serial ports")>
Public Class AdminJobsTests

    Private Shared Sub InInstalledProgram(test As String, Optional port As String = "")
        Dim failure As String = InTemporaryHome(AddressOf Run, New Dictionary(Of String, Object) From {{"test", test}, {"port", port}})
        Assert.True(failure Is Nothing, failure)
    End Sub

    Private Shared Sub Run()
        ' An exception in a window's event ends the test instead of waiting in Mono's exception dialog;
        ' Mono's own GDI+ now and then fails to paint a double-buffered control, which is not the test's.
        AddHandler Application.ThreadException, Sub(s, e)
                                                    If Not e.Exception.StackTrace.Contains("System.Drawing.GDIPlus.CheckStatus") Then AppDomain.CurrentDomain.SetData("error", e.Exception.ToString())
                                                End Sub
        cyleza.Common.max_User = New UserSettings(cyleza.Common.TEMP_FOLDER & "settings.xml")
        cyleza.Common.lic = New LicenseManager(CryptEngine.Compress_Encrypt_Text_To_ByteArray("PC_CONFIG ST"), cyleza.Common.TEMP_FOLDER, cyleza.Common.max_User, "", "test", True)
        cyleza.Common.lic.Eval()
        GetType(LicenseManager).GetField("m_LicString_UserMode", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(cyleza.Common.lic, "Admin")
        cyleza.Common.lic.ModoUtenteEmulato = LicenseManager.UserMode.Chupacabras
        cyleza.Common.ConverterReader = New cConverterReader(cyleza.Common.LR_ISO__CONFIG_FOLDER_CNV)
        cyleza.Common.ConfigManager = New ConfigManager_Ex("1", cyleza.Common.LR_ISO__CONFIG_FOLDER_DAT, cyleza.Common.lic)
        Dim up As New max_Updater_Plus(True)
        up.CreateDocToolFolders()
        up.CopyIntegratedConfig()
        cyleza.Common.max_Lang = New UserLanguageXls(New ImageList, New ToolStripDropDownButton, cyleza.Common.LR_ISO__CONFIG_FOLDER_LANG, AddressOf NoTexts, cyleza.Common.max_User, "", True)
        cyleza.Common.max_Lang.Open()
        cyleza.Common.Populate_Conv_List()
        Assert.True(cyleza.Common.ConfigManager.Open("STANDIN_001"))
        GetType(AdminJobsTests).GetMethod(CStr(AppDomain.CurrentDomain.GetData("test")), BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing)
    End Sub

    Private Shared Sub NoTexts()
    End Sub

    Private Shared Function Grid(f As Form, name As String) As DataGridView
        Return CType(f.Controls.Find(name, True)(0), DataGridView)
    End Function

    Private Shared Sub PumpUntil(done As Func(Of Boolean))
        Dim limit As Date = Date.Now.AddSeconds(10)
        While Not done() AndAlso Date.Now < limit
            Application.DoEvents()
        End While
    End Sub

    ''' <summary>With power limits, the shipped parameter keeps its default inside its range.</summary>
    <Fact>
    Public Sub DeveloperMode_ShippedParameterGetsARangeThatHoldsItsDefault()
        InInstalledProgram(NameOf(ParameterRange))
    End Sub

    Private Shared Sub ParameterRange()
        Assert.True(cyleza.Common.lic.HasPowerLimits)
        cyleza.Common.Populate_Ecu_Lists()
        Dim p As tag_CONTROLLO_MAX = cyleza.Common.cmList.Items.First(Function(c) c.NomeID = "P_GAIN")
        Assert.Equal({0R, 100R}, {p.BoundsMin, p.BoundsMax})
        Assert.Equal("10", p.DefaultValue)
    End Sub

    ''' <summary>
    ''' Closing the online calibration window, connected to the ECU stand-in (stubs/ecu), hides it
    ''' once the window's scheduler has run the close.
    ''' </summary>
    <Fact>
    Public Sub OnlineCalibration_ClosingHidesTheWindow()
        Dim port As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Using ecu As Process = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ecu.exe") & """ --link " & port) With {
                .UseShellExecute = False, .RedirectStandardOutput = True})
            ecu.StandardOutput.ReadLine()
            Try
                InInstalledProgram(NameOf(CloseOnlineCalibration), port)
            Finally
                ecu.Kill()
                ecu.WaitForExit()
                File.Delete(port)
            End Try
        End Using
    End Sub

    Private Shared Sub CloseOnlineCalibration()
        Dim main As Form_Common = cyleza.Common.obj_Form_Common
        main.SetDelegateControlsStatus(Sub(b) Return)
        main.SetDelegateButtonsOnlineStatus(Sub(b) Return)
        main.SetDelegateToolStripStatus(Sub(m, t) Return)
        Assert.True(cyleza.Common.myLC02.Connect(CStr(AppDomain.CurrentDomain.GetData("port"))))
        cyleza.Common.Populate_Ecu_Lists()
        Dim f As New Form_Calibra_Horiz(True, cyleza.Common.myLC02.Get_Calibration_8k())
        Dim owner As New Form
        owner.Show()
        f.Show(owner)
        f.Close()
        PumpUntil(Function() Not f.Visible)
        Assert.False(f.Visible)
        Assert.True(f.Enabled)
    End Sub

    ''' <summary>DTC words handed in on the communication thread change the grid on the window's thread.</summary>
    <Fact>
    Public Sub EnumDiag_CodesFromTheCommunicationThreadAreDrawnOnTheWindowThread()
        InInstalledProgram(NameOf(DtcFromCommunicationThread))
    End Sub

    Private Shared Sub DtcFromCommunicationThread()
        Dim f As New EnumDiagForm(Nothing, cyleza.Common.ConfigManager)
        f.Show()
        Dim dgv As DataGridView = Grid(f, "dgvDiag")
        Dim threads As New List(Of Integer)
        AddHandler dgv.CellValueChanged, Sub() threads.Add(Threading.Thread.CurrentThread.ManagedThreadId)
        Dim comm As New Threading.Thread(Sub() f.RefreshDataGridView(New Byte() {1, 0, 0, 0, 0, 0, 0, 0}))
        comm.Start()
        PumpUntil(Function() Not comm.IsAlive)
        Assert.NotEmpty(threads)
        Assert.All(threads, Sub(id) Assert.Equal(Threading.Thread.CurrentThread.ManagedThreadId, id))
        Assert.Equal({True, False, False}, dgv.Rows.Cast(Of DataGridViewRow).Skip(1).Select(Function(r) r.Visible))
        f.Close()
    End Sub

    ''' <summary>
    ''' Edit current configuration: the editor lists the configuration's rows, and lists them
    ''' again when the layout designer closes. The designer, also a new configuration's one without
    ''' a fixed panel, takes its line and label modes.
    ''' </summary>
    <Fact>
    Public Sub ConfigEditor_ListsTheRowsAndListsThemAgainAfterTheLayoutDesigner()
        InInstalledProgram(NameOf(EditCurrentConfig))
    End Sub

    Private Shared Sub EditCurrentConfig()
        Dim f As Form_Advanced = cyleza.Common.obj_Form_Advanced
        f.Show()
        Dim dgv As DataGridView = Grid(f, "DataGridControllo")
        Dim rows = Function() dgv.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) String.Join(" ", r.Cells.Cast(Of DataGridViewCell).Take(7).Select(Function(c) c.Value))).ToArray()
        Dim expected As String() = {"P_ENABLE P_ENABLE  1 Byte + Man", "P_GAIN P_GAIN % 0 Byte + Man", "P_MODE P_MODE  2 Byte + Man", "V_RPM V_RPM rpm 0 Int + Man", "V_TEMP V_TEMP °C 2 Byte + Man"}
        Assert.Equal(expected, rows())
        Dim closer As New Timer With {.Interval = 200}
        AddHandler closer.Tick, Sub()
                                    For Each w As Form In Application.OpenForms
                                        If TypeOf w Is Form_Design_Base Then
                                            closer.Stop()
                                            For Each mode As String In {"chk_cursor", "chbk_add_label"}
                                                CType(w.Controls.Find(mode, True)(0), CheckBox).Checked = True
                                            Next
                                            w.Close() : Exit For
                                        End If
                                    Next
                                End Sub
        closer.Start()
        CType(f.MainMenuStrip.Items("menuProg"), ToolStripMenuItem).DropDownItems("menuProgEdit").PerformClick()
        Assert.Equal(expected, rows())
        Assert.True(cyleza.Common.ConfigManager.Add("STANDIN_002") AndAlso Not cyleza.Common.ConfigManager.SetupHasHorizontalBar)
        closer.Start()    ' a new configuration's designer, without the horizontal bar, has no fixed panel
        CType(f.MainMenuStrip.Items("menuProg"), ToolStripMenuItem).DropDownItems("menuProgEdit").PerformClick()
        Assert.True(closer.Enabled = False)
        f.Close()
    End Sub

    ''' <summary>Report: the last installed report against the current one, as the report writer makes both.</summary>
    <Fact>
    Public Sub ConfigReport_ComparesTheReportWriterTextsWithANewConfiguration()
        InInstalledProgram(NameOf(ConfigDiff))
    End Sub

    Private Shared Sub ConfigDiff()
        Assert.True(cyleza.Common.ConfigManager.Add("STANDIN_002"))
        cyleza.Common.ConfigManager.WriteDataSet()
        Assert.True(cyleza.Common.ConfigManager.Add("ÉTALON_0001"))
        cyleza.Common.ConfigManager.WriteDataSet()
        Dim f As New Form_ConfigReport(cyleza.Common.max_User.Load_LastConfigReport(True), max_Updater_Plus.GetConfigReportString(True), 1)
        Dim cells = Grid(f, "DataGridViewConfigReport").Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value).Split(" "c)(0) & "|" & CStr(r.Cells(1).Value).Split(" "c)(0) & "|" & r.Cells(0).Style.BackColor.Name)
        Assert.Equal({"_CONFIG_0190|_CONFIG_0190|GreenYellow", "_LANG_ITA_NEW|_LANG_ITA_NEW|GreenYellow", "STANDIN_001|STANDIN_001|GreenYellow", "|STANDIN_002|0", "|ÉTALON_0001|0"}, cells)
    End Sub

    ''' <summary>
    ''' Configuration list: what New, Copy, Rename and Delete do through ConfigManager is what
    ''' the list shows, and Properties keeps the rate.
    ''' </summary>
    <Fact>
    Public Sub ConfigList_ShowsNewCopiedRenamedAndDeletedConfigurations()
        InInstalledProgram(NameOf(ConfigList))
    End Sub

    Private Shared Function Listed() As String()
        Dim f As New Form_ConfigList(True)
        f.Show()
        Dim items As ListView.ListViewItemCollection = CType(f.Controls.Find("ListView1", True)(0), ListView).Items
        PumpUntil(Function() items.Cast(Of ListViewItem).All(Function(i) i.SubItems(1).Text <> ""))
        Dim names As String() = items.Cast(Of ListViewItem).Select(Function(i) i.Text & " " & i.SubItems(1).Text).ToArray()
        f.Close()
        Return names
    End Function

    Private Shared Sub ConfigList()
        Dim cm As ConfigManager_Ex = cyleza.Common.ConfigManager
        Assert.True(cm.Add("STANDIN_002"))
        cm.WriteDataSet()
        Assert.True(cm.Open("STANDIN_001") AndAlso cm.CopyTo("STANDIN_003"))
        cm.WriteDataSet()
        Assert.Equal({"STANDIN_001 115200", "STANDIN_002 115200", "STANDIN_003 115200"}, Listed())
        Assert.True(cm.Open("STANDIN_003") AndAlso cm.MoveTo("STANDIN_004"))
        cm.WriteDataSet()
        Assert.True(cm.Open("STANDIN_002") AndAlso cm.Delete())
        Assert.Equal({"STANDIN_001 115200", "STANDIN_004 115200"}, Listed())

        Assert.True(cm.Open("STANDIN_004"))
        Dim prop As New Form_ConfigProp()
        prop.Show()
        CType(prop.Controls.Find("Button_OK", True)(0), Button).PerformClick()
        Assert.True(cm.Open("STANDIN_004"))
        Assert.Equal("115200", cm.SetupBps)
    End Sub

End Class
