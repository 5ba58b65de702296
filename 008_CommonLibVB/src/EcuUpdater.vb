' The .ecu archive of the ECU firmware image builder: a DataSet "EcuArchive" saved by DataSetManager
' (packed with CryptEngine) with three tables:
'   Basic               one row: Rev (Integer), raised by one on each save
'   SectionFirmware     File_Name (the firmware name, 11 characters), Image_Name, FW_Version,
'                       FW_Revision, Mcu_Type, Update_Date ("yyyy-MM-dd HH:mm:ss;UTC"), CRC32 (the
'                       Crc32_Max of the image, decimal), Image_Base_64 (the .ecufa file), all text;
'                       NomeCalibOffset (default 0) and NomeCalibLen (default 16), Integer: where
'                       the ECU holds its calibration name; FirmwareNumber (= FW_Version) and
'                       HardwareRevision (= Mcu_Type) are computed, not stored
'   SectionCalibration  the same eight text columns; File_Name is the .dat file name, Image_Name
'                       the firmware it belongs to ("" for any), Image_Base_64 the .dat file
Namespace CommonLibVB

    Public Class EcuUpdater

        Public Enum Section
            SectionFirmware
            SectionCalibration
        End Enum

        ''' <summary>
        ''' The first eight values are the grid column indexes of the editor.
        ''' </summary>
        Public Enum SectionFirmware
            File_Name
            Image_Name
            FW_Version
            FW_Revision
            Mcu_Type
            Update_Date
            CRC32
            Image_Base_64
            NomeCalibOffset
            NomeCalibLen
            FirmwareNumber
            HardwareRevision
        End Enum

        Public Enum SectionCalibration
            File_Name
            Image_Name
            FW_Version
            FW_Revision
            Mcu_Type
            Update_Date
            CRC32
            Image_Base_64
        End Enum

        ''' <summary>
        ''' What the ECU reports; Hardware, when set, must equal the firmware row's Mcu_Type.
        ''' </summary>
        Public Structure BoardInfo
            Public Hardware As String
            Public Firmware As String
            Public Calibration As String
        End Structure

        Public Class UpdateInfo
            Public Ready As Boolean
            Public DoUpload As Boolean
            Public Binario As Byte()
            Public Crc32 As UInt32
            Public NomeCalibOffset As Short
            Public NomeCalibLen As Byte
            Public ResetDiagOffset As Integer
            Public Firmware As String = ""
            Public Nome As String = ""
        End Class

        ''' <summary>
        ''' The firmware (fInfo) and calibration (cInfo) of one update.
        ''' </summary>
        Public Class Results
            Public fInfo As New UpdateInfo
            Public cInfo As New UpdateInfo
        End Class

        Private Const BASIC As String = "Basic"
        Private Const REV As String = "Rev"
        Private Shared ReadOnly GridFields As String() = [Enum].GetNames(GetType(SectionCalibration))

        Private m_ds As DataSet = NewArchive()
        Private m_path As String = ""

        Private Shared Function NewArchive() As DataSet
            Dim ds As New DataSet("EcuArchive")
            ds.Tables.Add(BASIC).Columns.Add(REV, GetType(Integer)).DefaultValue = 0
            For Each s As String In [Enum].GetNames(GetType(Section))
                Dim t As DataTable = ds.Tables.Add(s)
                For Each f As String In GridFields
                    t.Columns.Add(f, GetType(String)).DefaultValue = ""
                Next
            Next
            With ds.Tables(Section.SectionFirmware.ToString()).Columns
                .Add(SectionFirmware.NomeCalibOffset.ToString(), GetType(Integer)).DefaultValue = 0
                .Add(SectionFirmware.NomeCalibLen.ToString(), GetType(Integer)).DefaultValue = 16
                .Add(SectionFirmware.FirmwareNumber.ToString(), GetType(String), SectionFirmware.FW_Version.ToString())
                .Add(SectionFirmware.HardwareRevision.ToString(), GetType(String), SectionFirmware.Mcu_Type.ToString())
            End With
            Return ds
        End Function

        ''' <summary>
        ''' Loads the archive at path; a path that does not exist yet starts an empty archive
        ''' there. False when the file is corrupt.
        ''' </summary>
        Public Function Open(ByVal path As String) As Boolean
            Dim ds As DataSet = NewArchive()
            If IO.File.Exists(path) Then
                Try
                    Dim loaded As New DataSet()
                    DataSetManager.Read(loaded, path)
                    For Each t As DataTable In ds.Tables
                        If Not loaded.Tables.Contains(t.TableName) Then Return False
                        For Each r As DataRow In loaded.Tables(t.TableName).Rows
                            Dim nr As DataRow = t.NewRow()
                            For Each c As DataColumn In t.Columns
                                If c.Expression = "" AndAlso r.Table.Columns.Contains(c.ColumnName) AndAlso Not IsDBNull(r(c.ColumnName)) Then nr(c) = r(c.ColumnName)
                            Next
                            t.Rows.Add(nr)
                        Next
                    Next
                Catch ex As Exception
                    Return False
                End Try
            End If
            If ds.Tables(BASIC).Rows.Count = 0 Then ds.Tables(BASIC).Rows.Add(ds.Tables(BASIC).NewRow())
            m_ds = ds
            m_path = path
            Return True
        End Function

        Public ReadOnly Property Basic_Rev As Integer
            Get
                Return CInt(m_ds.Tables(BASIC).Rows(0)(REV))
            End Get
        End Property

        Public Sub Basic_Update_Rev()
            m_ds.Tables(BASIC).Rows(0)(REV) = Basic_Rev + 1
        End Sub

        Public Function TableRows(ByVal s As Section) As DataRowCollection
            Return m_ds.Tables(s.ToString()).Rows
        End Function

        ''' <summary>
        ''' The eight fields the editor shows, in grid column order.
        ''' </summary>
        Public Function SubSectionNames(ByVal s As Section) As String()
            Return CType(GridFields.Clone(), String())
        End Function

        ''' <summary>
        ''' Replaces the section with the grid rows and writes the archive. A firmware row keeps
        ''' the stored fields the grid does not show from the row of the same File_Name.
        ''' </summary>
        Public Sub ImportDataGridRows(ByVal rows As DataGridViewRowCollection, ByVal s As Section)
            Dim t As DataTable = m_ds.Tables(s.ToString())
            Dim old As List(Of DataRow) = t.Rows.Cast(Of DataRow)().ToList()
            Dim kept As New List(Of DataRow)
            For Each gr As DataGridViewRow In rows
                If gr.IsNewRow Then Continue For
                Dim nr As DataRow = t.NewRow()
                For i As Integer = 0 To GridFields.Length - 1
                    nr(GridFields(i)) = If(gr.Cells(i).Value, "").ToString()
                Next
                Dim prev As DataRow = old.FirstOrDefault(Function(r) SameName(r(0), CStr(nr(0))))
                If prev IsNot Nothing Then
                    For Each c As DataColumn In t.Columns
                        If c.Ordinal >= GridFields.Length AndAlso c.Expression = "" Then nr(c) = prev(c)
                    Next
                End If
                kept.Add(nr)
            Next
            t.Rows.Clear()
            kept.ForEach(Sub(r) t.Rows.Add(r))
            DataSetManager.Write(m_ds, m_path, False)
        End Sub

        ''' <summary>
        ''' True when name (upper case, no extension) is a firmware name.
        ''' </summary>
        Public Shared Function CheckFirmwareName(ByVal name As String) As Boolean
            Return LC02.Utils.IsFirmwareName(name)
        End Function

        ''' <summary>
        ''' The firmware row named firmware (and of that Mcu_Type when hardware is set), or Nothing.
        ''' </summary>
        Public Function SearchFirmware(ByVal hardware As String, ByVal firmware As String) As DataRow
            For Each r As DataRow In TableRows(Section.SectionFirmware)
                If SameName(r(SectionFirmware.File_Name.ToString()), firmware) AndAlso
                   (String.IsNullOrEmpty(hardware) OrElse SameName(r(SectionFirmware.Mcu_Type.ToString()), hardware)) Then Return r
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' The calibration row whose file name without extension is info.Calibration and that
        ''' belongs to info.Firmware or to any firmware, or Nothing.
        ''' </summary>
        Public Function SearchCalibration(ByVal info As BoardInfo) As DataRow
            For Each r As DataRow In TableRows(Section.SectionCalibration)
                Dim fw As String = Convert.ToString(r(SectionCalibration.Image_Name.ToString()))
                If SameName(IO.Path.GetFileNameWithoutExtension(Convert.ToString(r(SectionCalibration.File_Name.ToString()))), info.Calibration) AndAlso
                   (fw.Trim() = "" OrElse SameName(fw, info.Firmware)) Then Return r
            Next
            Return Nothing
        End Function

    End Class

End Namespace
