Imports System.IO
Imports System.Text
Imports cyleza
Imports max_Comm
Imports CommonLibVB

''' <summary>
''' Tests of cyleza's parameter handling built from hand-made configuration entries. Par makes an
''' entry and UpDown makes the control that shows it. Each test then drives one class (updater,
''' muxers, write event, name reader, firmware checker, config manager, depender, designer) and
''' checks the controls, bytes or text that class leaves behind.
''' </summary>
Public Class CylezaTests

    ''' <summary>A parameter of the configuration table, shown by a control of type ctrl.</summary>
    Private Shared Function Par(nome As String, ctrl As IdControl, offset As Integer, Optional tipo As Integer = 1,
                                Optional len As String = "1", Optional def As String = "", Optional max As String = "100") As tag_CONTROLLO_MAX
        Dim c As New tag_CONTROLLO_MAX(False)
        c.add(tag_CONTROLLO_MAX.CTRL_ID.NOME.ToString, nome)
        c.add(tag_CONTROLLO_MAX.CTRL_ID.COMPONENTE.ToString, SysVarCtrl.FindText(CShort(ctrl)))
        c.add(tag_CONTROLLO_MAX.CTRL_ID.OFFSET.ToString, CStr(offset))
        c.add(tag_CONTROLLO_MAX.CTRL_ID.TIPO.ToString, CStr(tipo))
        c.add(tag_CONTROLLO_MAX.CTRL_ID.LEN.ToString, len)
        c.add(tag_CONTROLLO_MAX.CTRL_ID.DEFAULT_VALUE.ToString, def)
        ' Every entry has a minimum of "0" and, unless max is given, a maximum of "100". That
        ' maximum is the limit the first test expects an out-of-range value to be held at.
        c.add(tag_CONTROLLO_MAX.CTRL_ID.MIN_STD.ToString, "0")
        c.add(tag_CONTROLLO_MAX.CTRL_ID.MAX_STD.ToString, max)
        Return c
    End Function

    ''' <summary>The control the layout builds for a parameter: named after it, within its limits.</summary>
    Private Shared Function UpDown(p As tag_CONTROLLO_MAX, Optional visible As Boolean = True) As NumericUpDown
        ' The control's Name must equal the entry's NomeComponente, because the code under test
        ' finds it by that name. Its Maximum is taken from the entry's BoundsMax, so the control
        ' and the entry share one upper limit.
        Return New NumericUpDown With {.Name = p.ObjG.NomeComponente, .Maximum = CDec(p.BoundsMax), .Visible = visible}
    End Function

    Private Shared Function NewAggiornatore(cm As tag_CONTROLLO_MAX_List) As tag_Aggiornatore
        ' Only the parameter list and an empty diagnostic list are passed. The other five
        ' arguments are Nothing, which is enough for ElaboraMessaggio and the muxers as these
        ' tests call them.
        Return New tag_Aggiornatore(cm, New tag_CONTROLLO_DIAG_List, Nothing, Nothing, Nothing, Nothing, Nothing)
    End Function

    <Fact>
    Public Sub Aggiornatore_AppliesTheEcuValueToItsControlWithinTheLimits()
        Dim cm As New tag_CONTROLLO_MAX_List
        Dim p = Par("GAIN", IdControl.UPDOWN, 10)
        cm.Add(p)
        Dim ud = UpDown(p)
        ' The message stands for one read value: list index 0, one byte, full mask and no format.
        ' It is tied to the entry's object and to the up-down it should update.
        Dim m As New max_Message With {.ListIndex = 0, .Len = 1, .Size = 1, .Mask = UInteger.MaxValue, .Formato = "", .o = p.ObjG, .Control = ud}
        m.Vread.Add("42")
        Dim agg = NewAggiornatore(cm)

        ' ElaboraMessaggio returns the values it read, here the single "42", and puts 42 into the
        ' control.
        Assert.Equal({"42"}, agg.ElaboraMessaggio(m))
        Assert.Equal(42D, ud.Value)
        ' The same message is sent again with 250, which is above the entry's maximum of 100. The
        ' control is expected to end at 100 rather than at the value as read.
        m.Vread(0) = "250"
        agg.ElaboraMessaggio(m)
        Assert.Equal(100D, ud.Value)
    End Sub

    <Fact>
    Public Sub Muxers_ShowOneControlPerSharedRegisterAndGiveHiddenOnesTheirDefault()
        Dim cm As New tag_CONTROLLO_MAX_List
        ' A and B share offset 20 and C is alone at offset 21. Their defaults 1, 7 and 3 tell the
        ' controls apart afterwards.
        cm.Add(Par("A", IdControl.UPDOWN, 20, def:="1"))
        cm.Add(Par("B", IdControl.UPDOWN, 20, def:="7"))
        cm.Add(Par("C", IdControl.UPDOWN, 21, def:="3"))
        Dim actives As New tag_ActiveControl_List(cm, Nothing)
        For Each p In cm.Items
            ' Only B's control is built hidden, because visible is false when the name is "B".
            actives.Items.Add(New tag_ActiveControl(cm, UpDown(p, p.NomeID <> "B"), p.ObjG, p.NomeID, ActiveModeEnum.StandardPar))
        Next
        Dim mux As New tag_Muxers(cm, actives, NewAggiornatore(cm))

        mux.BuildMuxedList()
        ' After BuildMuxedList the test expects one item per register, C then A. B, which is
        ' hidden and shares A's offset, is not among them.
        Assert.Equal({"C", "A"}, mux.GetUniqueItems().Select(Function(x) x.NomeId))
        mux.LoadDefaultValueInHiddenMultiplexedParam()
        ' Only the hidden B takes its default of 7. The visible A and C stay at 0 even though
        ' their defaults are 1 and 3.
        Assert.Equal({0D, 7D, 0D}, actives.Items.Select(Function(a) CType(a.CurrentControl, NumericUpDown).Value))
    End Sub

    <Fact>
    Public Sub CalibraEvent_QueuesTheBytesOfTheEditedValue()
        Dim cm As New tag_CONTROLLO_MAX_List
        ' Type 2 with a maximum of 300 lets the control hold 258, a value that needs two bytes.
        Dim p = Par("SPD", IdControl.UPDOWN, 16, tipo:=2, max:="300")
        cm.Add(p)
        Dim ud = UpDown(p)
        ud.Value = 258
        Dim ev As New CalibraEvent(cm, New tag_CONTROLLO_DIAG_List)
        Dim mux As New tag_MuxPar(New tag_ActiveControl(cm, ud, p.ObjG, "SPD", ActiveModeEnum.StandardPar), p.Offset, p.Mask, 0)

        ' This first call comes before EnableWriteMessage is set, and it must leave QWrite empty.
        ev.DoWriteCurrent(mux)
        Assert.Empty(ev.QWrite)
        ev.EnableWriteMessage = True
        ev.DoWriteCurrent(mux)
        Dim msg = Assert.Single(ev.QWrite)
        ' Offset and bytes are what max_MessageSender hands to Write_Parameter.
        Assert.Equal(16, msg.Offset)
        ' 258 = 1 * 256 + 2, so the queued bytes come low byte first: {2, 1}.
        Assert.Equal(New Byte() {2, 1}, msg.Vwrite.Items.ToArray())
    End Sub

    <Fact>
    Public Sub EcuInfoLogBook_ReadsTheFourByteTimeStamp()
        ' The expected 70000 equals &H70 + &H11 * 256 + &H01 * 65536, which is the four bytes from
        ' index 2 taken low byte first. The &H80 before them plays no part in the time.
        Assert.Equal(70000L, New EcuInfo.LogBook(0, New Byte() {0, &H80, &H70, &H11, &H1, 0}).GetTime())
    End Sub

    <Fact>
    Public Sub NomeCalibrazione_ReadsTheNameFromTheCalibrationBuffer()
        Dim cm As New tag_CONTROLLO_MAX_List
        ' The entry is looked up under a hidden name, which the lookup gives as its key in brackets.
        cm.Add(Par("[13361]", IdControl.TEXT, 4, len:="8"))
        ' Sixteen bytes are enough to hold the eight-byte name field that starts at offset 4.
        Dim buf(15) As Byte
        ' The trailing space fills the eight bytes. The expected "CAL_A12" shows the name is
        ' returned without it.
        Encoding.ASCII.GetBytes("CAL_A12 ").CopyTo(buf, 4)

        Assert.Equal("CAL_A12", New NomeCalibrazione(cm).Read_Calibration_Name(buf, "n/a"))
        Array.Clear(buf, 0, buf.Length)
        Encoding.ASCII.GetBytes("        ").CopyTo(buf, 4)
        ' A name made only of spaces gives back the fallback passed in, "n/a".
        Assert.Equal("n/a", New NomeCalibrazione(cm).Read_Calibration_Name(buf, "n/a"))
    End Sub

    <Fact>
    Public Sub HexWarning_PicksTheUpgradeLineOfTheFirmware()
        Dim nl = Environment.NewLine
        ' The text holds a header line "SRC -> DST", a note in parentheses and two upgrade lines.
        ' The "(offline only)" mark on the last line is what makes online calibration disallowed
        ' for QF02V0100.
        Dim chk As New HexWarningUpgradeInfoChecker("SRC -> DST" & nl & "(note)" & nl & "QM01V0203 -> QM01V0300" & nl & "QF02V0100 -> QF02V0200 x (offline only)" & nl)

        Dim up = chk.Check("QF02V0100")
        Assert.True(up.ShowWarningMessage)
        Assert.Equal("QF02V0200", up.UpgradeToFirmwareName)
        Assert.False(up.CalibrationOnlineAllowed)
        Assert.True(chk.Check("QM01V0203").CalibrationOnlineAllowed)
        ' "SRC", the header's source name, gives no warning, so the header line is not taken as an
        ' upgrade.
        Assert.False(chk.Check("SRC").ShowWarningMessage)
    End Sub

    <Fact>
    Public Sub ConfigManagerEx_LoadsTheWindowsPanelsAndLinesItSaved()
        Dim dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()) & Path.DirectorySeparatorChar
        ' The licence text grants the QM configuration family in Basic mode. It is evaluated
        ' before the config manager is built on it.
        Dim lic As New LicenseManager(CryptEngine.Compress_Encrypt_Text_To_ByteArray("PC_CONFIG QM" & vbCrLf & "USER_MODE Basic"), dir, New UserSettings("cyleza-tests"), "", "", False)
        lic.Eval()
        Dim cfg As New ConfigManager_Ex("1.0", dir, lic)
        Assert.True(cfg.Add("QM01V020304"))

        Dim bar As New MaxTabbedPanelHoriz With {.Size = New Size(400, 300)}
        Dim fixd As CustomPanel = cfg.LoadFixedPanel(bar)
        fixd.BackColor = Color.Navy
        fixd.BackColor2 = Color.Gold
        fixd.LineList.Add(New max_Line With {.ID = 1, .Name = "L1", .p0 = New Point(5, 6), .p1 = New Point(50, 6), .Width = 2, .ForeColor = Color.Red})
        Dim main As New Panel
        ' The tab panel's name is CS.PANELNAME followed by "T1". On reload, tab2 is given the same
        ' name, which is how the saved line finds its panel again.
        Dim tab As New CustomPanel With {.Name = CS.PANELNAME & "T1"}
        tab.LineList.Add(New max_Line With {.ID = 2, .Name = "L2", .p0 = New Point(1, 1), .p1 = New Point(1, 40), .Width = 1, .ForeColor = Color.Blue})
        main.Controls.Add(tab)
        Dim floats As New Form_FloatList(True)
        floats.Windows.Add(New Form_Float With {.Name = "W1", .Text = "Gauges", .StartPosition = FormStartPosition.Manual, .Location = New Point(100, 120), .Size = New Size(300, 200), .PanelBackColor = Color.Navy})
        cfg.SaveFixedPanel(fixd)
        cfg.SaveWindows(floats)
        ' Fixed panel, windows and layout are all saved into the same configuration. A second
        ' manager, back, then opens that configuration from the folder.
        cfg.SaveLayout(main, fixd, floats)

        Dim back As New ConfigManager_Ex("1.0", dir, lic)
        Assert.True(back.Open("QM01V020304"))
        Dim floats2 As New Form_FloatList(False)
        back.LoadWindows(floats2)
        Dim w = Assert.Single(floats2.Windows)
        Assert.Equal({"W1", "Gauges"}, {w.Name, w.Text})
        Assert.Equal(New Rectangle(100, 120, 300, 200), w.Bounds)
        Assert.Equal(Color.Navy.ToArgb, w.PanelBackColor.ToArgb)
        Dim fixd2 As CustomPanel = back.LoadFixedPanel(New MaxTabbedPanelHoriz With {.Size = New Size(400, 300)})
        Assert.Equal({Color.Navy.ToArgb, Color.Gold.ToArgb}, {fixd2.BackColor.ToArgb, fixd2.BackColor2.ToArgb})
        Dim main2 As New Panel
        Dim tab2 As New CustomPanel With {.Name = tab.Name}
        main2.Controls.Add(tab2)
        ' LoadLayout fills the line lists of both the fixed panel and the tab of the same name
        ' under main2.
        back.LoadLayout(New tag_CONTROLLO_MAX_List, main2, fixd2, floats2, Nothing)
        Dim l1 = Assert.Single(fixd2.LineList)
        Assert.Equal({"L1", "5,6", "50,6", "2"}, {l1.Name, l1.p0.X & "," & l1.p0.Y, l1.p1.X & "," & l1.p1.Y, CStr(l1.Width)})
        Assert.Equal("L2", Assert.Single(tab2.LineList).Name)
        ' A table with one column and one row holding "0,25", written with a comma.
        ' LayoutRowItemGetDouble is expected to read it as 0.25.
        Dim row As DataRow = New DataTable().Columns.Add(FieldsSectionLayout.EXTBAR_FLOODPERC.ToString).Table.Rows.Add("0,25")
        Assert.Equal(0.25, GraphicalControl.LayoutRowItemGetDouble(row, FieldsSectionLayout.EXTBAR_FLOODPERC))
    End Sub

    ''' <summary>A check box whose options hide a field when ticked and show it when not: the field follows it.</summary>
    <Fact>
    Public Sub Depender_TheFieldFollowsTheOptionOfTheCheckBox()
        Dim p = Par("GAIN", IdControl.UPDOWN, 10)
        Dim target = UpDown(p)
        Dim chk As New max_Ex.ExtCheckBoxPlus With {.Name = "MaxCtrl_CHECKBOX________PAR_ON"}
        chk.myDO.Enabled = True
        ' Two options are keyed by the box's state as text. "True" sets the target to Checked
        ' (hidden) and "False" sets it to Unchecked (shown).
        For Each hide As Boolean In {False, True}
            Dim o As New max_Ex.DepOption(CStr(hide))
            o.Controlli.Add(New max_Ex.DepOptionControllo(p.ObjG.NomeComponente, If(hide, max_Ex.CheckState.Checked, max_Ex.CheckState.Unchecked), max_Ex.CheckState.Null))
            chk.myDO.Items.Add(o)
        Next
        Dim fixd As New CustomPanel
        fixd.Controls.AddRange({chk, target})
        Dim host As New Form
        host.Controls.Add(fixd)
        ' The host form is shown because Windows Forms reports Visible as False for any control
        ' whose parent is not shown. Without this, the assertions below could not see the change.
        host.Show()
        Dim dep As New max_Depender(New tag_CONTROLLO_MAX_List, New Panel, fixd, New Form_FloatList(True), Nothing)
        chk.Checked = True
        ' LoadSingleDep is called again after each change of Checked; the target follows only when
        ' it is called.
        dep.LoadSingleDep(chk)
        Assert.False(target.Visible)
        chk.Checked = False
        dep.LoadSingleDep(chk)
        Assert.True(target.Visible)
        host.Close()
    End Sub

    ''' <summary>In configuration mode, two hidden check boxes whose options show each other: the cascade shows both and ends.</summary>
    <Fact>
    Public Sub Depender_OptionsThatTargetEachOtherEndTheirCascade()
        Dim host As New Form
        ' The UniqueControls set is built over an empty row collection. Both check boxes are added
        ' to it by hand, each with its own entry.
        Dim unique As New ConfigManager_Ex.UniqueControls(New DataTable().Rows, Nothing, Nothing)
        Dim chks As New List(Of max_Ex.ExtCheckBoxPlus)
        For Each nome In {"A", "B"}
            Dim p = Par(nome, IdControl.CHECK, 1)
            ' Both boxes start ticked and hidden, so each one's "True" option is the one that
            ' applies.
            Dim chk As New max_Ex.ExtCheckBoxPlus With {.Name = "MaxCtrl_CHECKBOX________PAR_" & nome, .Checked = True, .Visible = False}
            chk.myDO.Enabled = True
            host.Controls.Add(chk)
            unique.Items.Add(New ConfigManager_Ex.ControlInfo(chk, p))
            chks.Add(chk)
        Next
        For i = 0 To 1
            Dim o As New max_Ex.DepOption("True")
            ' Box i targets the other box, chks(1 - i), so A points at B and B points at A. The
            ' Unchecked state in each option shows the box it targets.
            o.Controlli.Add(New max_Ex.DepOptionControllo(chks(1 - i).Name, max_Ex.CheckState.Unchecked, max_Ex.CheckState.Null))
            chks(i).myDO.Items.Add(o)
        Next
        host.Show()
        ' Only the first box is passed in. The second becomes visible through the cascade, which
        ' must stop once both are shown.
        Call New max_Depender(New tag_CONTROLLO_MAX_List, unique).LoadSingleDepU(chks(0))
        Assert.True(chks(0).Visible AndAlso chks(1).Visible)
        host.Close()
    End Sub

    ''' <summary>The designer's nearest-object pick, given caption labels alone, selects nothing.</summary>
    <Fact>
    Public Sub SelectNearest_LeavesASelectionOfCaptionLabelsAlone()
        Dim panel As New CustomPanel
        Dim label As New Label With {.Name = Par("GAIN", IdControl.UPDOWN, 10).ObjG.NomeEtichetta}
        panel.Controls.Add(label)
        panel.SelectedObjs.Add(label)
        ' SelectNearest is reached by reflection on cyleza.FieldDesigner and called as a shared
        ' method (Nothing target). Its arguments are the panel, the point (0, 0) and -1.
        GetType(CustomPanel).Assembly.GetType("cyleza.FieldDesigner").GetMethod("SelectNearest").Invoke(Nothing, {panel, Point.Empty, -1})
        ' The selection is expected to still hold only the label it started with.
        Assert.Same(label, Assert.Single(panel.SelectedObjs))
    End Sub

End Class
