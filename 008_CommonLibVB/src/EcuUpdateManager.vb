' The ucf2 archive, the software catalogue a product program hands over: a DataSet as
' DataSetManager writes it (packed with CryptEngine, or plain XML with its schema) with tables
'   Archive   one row: Rev (Integer), the catalogue release
'   Software  one row per software: Group, SoftwareName (the firmware name), CalibName, FileName
'             (".s19" for Motorola S19, else Intel HEX), EcuPN ("" fits every ECU), Revision
'             (Integer, higher is newer), ResetEEflag (1 resets the EEPROM), NameCalibOffset and
'             NameCalibLength (Integer, where the ECU holds its calibration name) and Binary
'             (the file; Base64 in the XML). A plain XML without schema is read as well.
Namespace CommonLibVB

    Public Class EcuUpdateManager

        Public Class SoftwareInfo
            Public Group As String
            Public SoftwareName As String
            Public CalibName As String
            Public FileName As String
            Public EcuPN As String
            Public Revision As Integer
            Public ResetEEflag As Integer
            Public NameCalibOffset As Integer
            Public NameCalibLength As Integer
            Public Binary As Byte()
        End Class

        Public Class SoftwareInfoCollection
            Inherits List(Of SoftwareInfo)
        End Class

        Private ReadOnly m_list As New SoftwareInfoCollection
        Private ReadOnly m_rev As Integer

        ''' <summary>
        ''' Reads the catalogue; throws when ucf2Data is not a catalogue.
        ''' </summary>
        Public Sub New(ByVal ucf2Data As Byte())
            Dim ds As New DataSet()
            DataSetManager.Read(ds, ucf2Data)
            If ds.Tables.Contains("Archive") AndAlso ds.Tables("Archive").Rows.Count > 0 Then m_rev = Convert.ToInt32(Field(ds.Tables("Archive").Rows(0), "Rev"))
            For Each r As DataRow In ds.Tables("Software").Rows
                m_list.Add(New SoftwareInfo With {
                    .Group = Convert.ToString(Field(r, "Group")),
                    .SoftwareName = Convert.ToString(Field(r, "SoftwareName")),
                    .CalibName = Convert.ToString(Field(r, "CalibName")),
                    .FileName = Convert.ToString(Field(r, "FileName")),
                    .EcuPN = Convert.ToString(Field(r, "EcuPN")),
                    .Revision = Convert.ToInt32(Field(r, "Revision")),
                    .ResetEEflag = Convert.ToInt32(Field(r, "ResetEEflag")),
                    .NameCalibOffset = Convert.ToInt32(Field(r, "NameCalibOffset")),
                    .NameCalibLength = Convert.ToInt32(Field(r, "NameCalibLength")),
                    .Binary = If(TryCast(Field(r, "Binary"), Byte()), Convert.FromBase64String(Convert.ToString(Field(r, "Binary"))))})
            Next
        End Sub

        ''' <summary>
        ''' The value of a column, Nothing when the column is missing or empty.
        ''' </summary>
        Private Shared Function Field(ByVal r As DataRow, ByVal name As String) As Object
            If Not r.Table.Columns.Contains(name) OrElse IsDBNull(r(name)) Then Return Nothing
            Return r(name)
        End Function

        Public ReadOnly Property ArchiveRev As Integer
            Get
                Return m_rev
            End Get
        End Property

        Public Function GetGroupNames() As List(Of String)
            Return m_list.Select(Function(s) s.Group).Distinct().ToList()
        End Function

        ''' <summary>
        ''' The newest software of the group for that ECU part number, or Nothing.
        ''' </summary>
        Public Function FindLastSoftwareRev(ByVal group As String, ByVal ecuPN As String) As SoftwareInfo
            Return m_list.Where(Function(s) SameName(s.Group, group) AndAlso (s.EcuPN.Trim() = "" OrElse SameName(s.EcuPN, ecuPN))) _
                         .OrderByDescending(Function(s) s.Revision).FirstOrDefault()
        End Function

        ''' <summary>
        ''' The newest software of the same group and ECU part number as the one with firmware fw
        ''' and calibration cal, when it has a higher revision; else Nothing.
        ''' </summary>
        Public Function FindNewVersion(ByVal fw As String, ByVal cal As String) As SoftwareInfo
            Dim cur As SoftwareInfo = FindSoftwareByNameAndCalib(fw, cal)
            If cur Is Nothing Then Return Nothing
            Return m_list.Where(Function(s) SameName(s.Group, cur.Group) AndAlso SameName(s.EcuPN, cur.EcuPN) AndAlso s.Revision > cur.Revision) _
                         .OrderByDescending(Function(s) s.Revision).FirstOrDefault()
        End Function

        Public Function FindSoftwareByName(ByVal fw As String) As SoftwareInfoCollection
            Dim res As New SoftwareInfoCollection
            res.AddRange(m_list.Where(Function(s) SameName(s.SoftwareName, fw)))
            Return res
        End Function

        Public Function FindSoftwareByNameAndCalib(ByVal fw As String, ByVal cal As String) As SoftwareInfo
            Return m_list.FirstOrDefault(Function(s) SameName(s.SoftwareName, fw) AndAlso SameName(s.CalibName, cal))
        End Function

    End Class

End Namespace
