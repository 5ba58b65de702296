Imports System.Globalization
Imports System.IO
Imports cyleza
Imports max_Comm
Imports CommonLibVB
Imports ZedGraph

<Collection("own application domains")>
Public Class PlotTests

    ''' <summary>
    ''' A live recording of the shipped configuration's plotted variables, saved on stop through the plot's own dialog,
    ''' opens again as Form_Common's plot loader opens it, with the same curve points (times in the hundredths of a
    ''' second that the recording is logged with). In a domain of its own, as InstallationTests, for cyleza.Common's paths.
    ''' </summary>
    <Fact>
    Public Sub Plot_SavedRecordingOpensAgainWithTheSamePoints()
        Dim failure As String = InTemporaryHome(AddressOf RecordSaveAndOpen)
        Assert.True(failure Is Nothing, failure)
    End Sub

    Private Shared Sub RecordSaveAndOpen()
        cyleza.Common.max_User = New UserSettings(cyleza.Common.TEMP_FOLDER & "settings.xml")
        Dim up As New max_Updater_Plus(True)
        Assert.True(up.CreateDocToolFolders() AndAlso up.CopyIntegratedConfig())
        cyleza.Common.lic = New LicenseManager(CryptEngine.Compress_Encrypt_Text_To_ByteArray("PC_CONFIG ST"), cyleza.Common.TEMP_FOLDER, cyleza.Common.max_User, "", "test", True)
        cyleza.Common.lic.Eval()
        cyleza.Common.ConfigManager = New ConfigManager_Ex("1", cyleza.Common.LR_ISO__CONFIG_FOLDER_DAT, cyleza.Common.lic)
        Assert.True(cyleza.Common.ConfigManager.Search("STANDIN_001"))
        Dim cnv As New cConverterReader(cyleza.Common.LR_ISO__CONFIG_FOLDER_CNV)
        cnv.Open()
        cyleza.Common.ConfigManager.Convertitori = cnv.ToList()
        cyleza.Common.max_Lang = New UserLanguageXls(New ImageList, New ToolStripDropDownButton, cyleza.Common.LR_ISO__CONFIG_FOLDER_LANG, AddressOf NoTexts, cyleza.Common.max_User, "", False)
        Assert.True(cyleza.Common.max_Lang.Open())

        Dim plot As New Form_Plot(cyleza.Common.ConfigManager.ToControlloMaxList().GetVarsWithScala)
        plot.Show()
        For Each nomeId As String In {"V_RPM", "V_TEMP"}
            CType(plot.Controls.Find(nomeId, True).Single(), CheckBox).Checked = True
        Next
        plot.StartAcquisition()
        For i As Integer = 0 To 9
            Threading.Thread.Sleep(20)
            plot.UpdateCurve("V_RPM", 1500 + 10 * i)
            plot.UpdateCurve("V_TEMP", 80 - i)
        Next
        Dim recorded As String() = Points(plot)
        Assert.Equal(10, recorded(0).Split(" "c).Length)

        ' Stopping asks where to save: the dialog is accepted with the name it offers, in the graph folder.
        Dim accept As New Timer With {.Interval = 200}
        AddHandler accept.Tick, Sub()
                                    For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) Not TypeOf x Is Form_Plot AndAlso x.AcceptButton IsNot Nothing).ToList()
                                        f.AcceptButton.PerformClick()
                                    Next
                                End Sub
        accept.Start()
        plot.StartAcquisition()
        accept.Stop()

        Dim opened As New Form_Plot(Assert.Single(Directory.GetFiles(cyleza.Common.GRAPH_FOLDER, "*.xml")))
        opened.Show()
        Assert.Equal(recorded, Points(opened))
        opened.Chiudi()
        plot.Chiudi()
    End Sub

    ''' <summary>Each curve's points, "time:value" separated by spaces.</summary>
    Private Shared Function Points(f As Control) As String()
        Return Graph(f).GraphPane.CurveList.Select(Function(c) String.Join(" ", Enumerable.Range(0, c.Points.Count).Select(
            Function(i) c.Points(i).X.ToString("F2", CultureInfo.InvariantCulture) & ":" & c.Points(i).Y.ToString(CultureInfo.InvariantCulture)))).ToArray()
    End Function

    Private Shared Function Graph(c As Control) As ZedGraphControl
        If TypeOf c Is ZedGraphControl Then Return CType(c, ZedGraphControl)
        For Each k As Control In c.Controls
            Dim g As ZedGraphControl = Graph(k)
            If g IsNot Nothing Then Return g
        Next
        Return Nothing
    End Function

    Private Shared Sub NoTexts()
    End Sub

End Class
