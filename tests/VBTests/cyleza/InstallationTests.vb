Imports System.IO
Imports cyleza
Imports max_Comm
Imports CommonLibVB

<Collection("own application domains")>
Public Class InstallationTests

    ''' <summary>
    ''' The first start on a clean machine (ProgramStartup's new-installation steps) with the integrated configuration,
    ''' in an application domain of its own, so that cyleza.Common builds its paths under a temporary home.
    ''' </summary>
    <Fact>
    Public Sub NewInstallation_PutsTheConfigurationWhereItsReadersOpenIt_AndASecondStartKeepsIt()
        ' One tree under the home folder, not folders named after DOC_TOOL's last part.
        Dim failure As String = InTemporaryHome(AddressOf Install, inspect:=Sub(home) Assert.Equal({"EasyVoyager Tool"}, Directory.GetDirectories(home).Select(Function(x) Path.GetFileName(x))))
        Assert.True(failure Is Nothing, failure)
    End Sub

    Private Shared Sub Install()
        cyleza.Common.max_User = New UserSettings(cyleza.Common.TEMP_FOLDER & "settings.xml")
        Dim up As New max_Updater_Plus(True)
        Assert.True(up.IsNewInstallation)
        Assert.True(up.CreateDocToolFolders())
        Assert.True(up.CopyIntegratedConfig())

        Dim lic As New LicenseManager(CryptEngine.Compress_Encrypt_Text_To_ByteArray("PC_CONFIG ST"), cyleza.Common.TEMP_FOLDER, cyleza.Common.max_User, "", "test", True)
        lic.Eval()
        Dim cm As New ConfigManager_Ex("1", cyleza.Common.LR_ISO__CONFIG_FOLDER_DAT, lic)
        Assert.True(cm.Search("STANDIN_001"))
        Assert.Equal({"STANDIN_001"}, cm.ConfigAvailable)
        Dim cnv As New cConverterReader(cyleza.Common.LR_ISO__CONFIG_FOLDER_CNV)
        cnv.Open()
        Assert.Equal({"CNV_MODE"}, cnv.ToStrings())
        ' The layout's up-down has its arrows on the right: with them on the left, Mono draws none of its text.
        cm.Convertitori = cnv.ToList()
        Dim gain As DataRow = cm._ds.Tables("LAYOUT").Select("NAME LIKE '%PAR_P_GAIN'")(0)
        Dim ud = ConfigManager_Ex.BuildControlInfo(gain, cm.ToControlloMaxList(), New CalibraEvent(Nothing, Nothing)).GObj
        Assert.Equal(LeftRightAlignment.Right, CType(ud, NumericUpDown).UpDownAlign)
        Dim menu As New ToolStripDropDownButton
        Dim lang As New UserLanguageXls(New ImageList, menu, cyleza.Common.LR_ISO__CONFIG_FOLDER_LANG, AddressOf NoTexts, cyleza.Common.max_User, "", False)
        Assert.True(lang.Open())
        Assert.Equal(7, menu.DropDownItems.Count)
        Assert.Equal("P_GAIN", lang.GetText_TableLabel("P_GAIN"))
        lang.Close()
        Assert.Equal("STANDIN_001", cyleza.Common.myHex.Check("STANDIN_000").UpgradeToFirmwareName)

        Dim again As New max_Updater_Plus(True)
        Assert.False(again.IsNewInstallation)
        Assert.False(again.IsIntegratedConfigMoreRecentThanLastUsed)
    End Sub

    Private Shared Sub NoTexts()
    End Sub

End Class
