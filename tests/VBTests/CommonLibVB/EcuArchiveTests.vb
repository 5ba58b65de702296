Imports System.IO
Imports CommonLibVB

Public Class EcuArchiveTests

    <Fact>
    Public Sub EcuUpdaterWritesAnArchiveThatItReadsBack()
        ' GetTempFileName creates an empty file. Adding ".ecu" gives a path that does not exist
        ' yet, and Open is still expected to succeed on it.
        Dim path As String = IO.Path.GetTempFileName() & ".ecu"
        Dim u As New EcuUpdater()
        Assert.True(u.Open(path))
        ' After one call on a new archive, the revision read back is 1.
        u.Basic_Update_Rev()
        Using grid As New DataGridView()
            ' The grid's columns come from the calibration section's field names. The same grid
            ' then carries a firmware row, whose cells the import takes by position.
            For Each f As String In u.SubSectionNames(EcuUpdater.Section.SectionCalibration)
                grid.Columns.Add(f, f)
            Next
            ' &H640 is 1600, which comes back as FW_Revision. 3745 comes back as FirmwareNumber.
            grid.Rows.Add("QM123456G23", "", 3745, &H640, &H40, "2024-01-02 03:04:05;UTC", 123UI, "AAEC")
            u.ImportDataGridRows(grid.Rows, EcuUpdater.Section.SectionFirmware)
            grid.Rows.Clear()
            grid.Rows.Add("CAL_A.dat", "QM123456G23", 0, "", "ATM22", "", 7UI, "AQID")
            u.ImportDataGridRows(grid.Rows, EcuUpdater.Section.SectionCalibration)
        End Using

        Dim r As New EcuUpdater()
        ' A second EcuUpdater opens the same file, so every check below reads what was written to
        ' disk and nothing held in memory by u.
        Assert.True(r.Open(path))
        Assert.Equal(1, r.Basic_Rev)
        ' The firmware is looked up with a lowercase name and still matches the uppercase entry
        ' stored by the import.
        Dim fw As DataRow = r.SearchFirmware("", "qm123456g23")
        Assert.Equal("1600", fw(EcuUpdater.SectionFirmware.FW_Revision.ToString()))
        Assert.Equal(16, CInt(fw(EcuUpdater.SectionFirmware.NomeCalibLen.ToString())))
        Assert.Equal("3745", fw(EcuUpdater.SectionFirmware.FirmwareNumber.ToString()))
        Assert.Null(r.SearchFirmware("", "QM999999G23"))
        ' The calibration is stored from the file name "CAL_A.dat" but found by "CAL_A" together
        ' with its firmware. The same calibration name under another firmware finds nothing.
        Assert.NotNull(r.SearchCalibration(New EcuUpdater.BoardInfo With {.Firmware = "QM123456G23", .Calibration = "CAL_A"}))
        Assert.Null(r.SearchCalibration(New EcuUpdater.BoardInfo With {.Firmware = "QM000000G23", .Calibration = "CAL_A"}))

        ' Three arbitrary bytes are not a readable archive, so Open returns False instead of
        ' throwing.
        File.WriteAllBytes(path, New Byte() {1, 2, 3})
        Assert.False(r.Open(path))
    End Sub

    <Fact>
    Public Sub EcuUpdateManagerFindsSoftwareByNameAndNewerVersion()
        Dim ds As New DataSet()
        ' The DataSet is built by hand with an Archive table holding Rev and a Software table. It
        ' is written with DataSetManager, and EcuUpdateManager reads it back from the raw bytes.
        ds.Tables.Add("Archive").Columns.Add("Rev", GetType(Integer))
        ds.Tables("Archive").Rows.Add(7)
        Dim t As DataTable = ds.Tables.Add("Software")
        For Each c As String In {"Group", "SoftwareName", "CalibName", "FileName", "EcuPN"}
            t.Columns.Add(c)
        Next
        For Each c As String In {"Revision", "ResetEEflag", "NameCalibOffset", "NameCalibLength"}
            t.Columns.Add(c, GetType(Integer))
        Next
        t.Columns.Add("Binary", GetType(Byte()))
        ' Rows.Add takes its values in column order: the five text columns, then Revision,
        ' ResetEEflag, NameCalibOffset, NameCalibLength, then Binary.
        t.Rows.Add("G1", "QM100000G23", "CAL1", "a.hex", "PN1", 1, 0, 1600, 64, New Byte() {1})
        t.Rows.Add("G1", "QM100001G23", "CAL2", "b.hex", "PN1", 2, 1, 1600, 64, New Byte() {2})
        t.Rows.Add("G2", "QM200000G23", "CAL3", "c.s19", "PN2", 5, 0, 0, 16, New Byte() {3})
        Dim path As String = IO.Path.GetTempFileName()
        DataSetManager.Write(ds, path, False)

        Dim m As New EcuUpdateManager(File.ReadAllBytes(path))
        Assert.Equal(7, m.ArchiveRev)
        Assert.Equal({"G1", "G2"}, m.GetGroupNames())
        Dim found As EcuUpdateManager.SoftwareInfoCollection = m.FindSoftwareByName("QM100000G23")
        Assert.Equal(1, found.Count)
        Assert.Equal(1600, found(0).NameCalibOffset)
        ' The newer version is the other G1/PN1 row, with Revision 2 against 1. Its Binary is
        ' returned as well.
        Dim newer As EcuUpdateManager.SoftwareInfo = m.FindNewVersion("QM100000G23", "CAL1")
        Assert.Equal("QM100001G23", newer.SoftwareName)
        Assert.Equal(New Byte() {2}, newer.Binary)
        ' QM100001G23 already has the highest G1 revision, so no newer version exists and the
        ' result is Nothing.
        Assert.Null(m.FindNewVersion("QM100001G23", "CAL2"))
        Assert.Equal("c.s19", m.FindLastSoftwareRev("G2", "PN2").FileName)
    End Sub

End Class
