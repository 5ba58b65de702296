' Keeps converter definitions as rows of one DataSet table that DataSetManager reads from and
' writes to an ini file, with tag_Converter objects built from rows and written back into them.
' Open must run first, because the constructor's DataSet has no table. Open loads the file or
' starts empty, and makes sure every tag_Converter field exists as a column. Lookups go through
' find_row_bykey on the first field, and the two import methods reuse a matching converter or add
' one under a fresh numbered name. Every Add, and by default every Delete, saves the whole table.
Imports CommonLibVB
Imports System.IO


Public Class cConverterReader

    Private TableName As String = "Table"
    Private ConfigName As String = "Table"
    Private FolderPath As String = ""
    ''' <summary>
    ''' True after a successful read or when no file exists yet; False after a failed read.
    ''' </summary>
    Private loaded As Boolean
    Private ds As DataSet

    Private save_decrypted As Boolean = False


    Public Sub New(ByVal config_folder_cnv As String)

        Me.FolderPath = config_folder_cnv

        Me.loaded = False

        ds = New DataSet

    End Sub

    Property SaveDecryptedConfig() As Boolean

        Get
            Return Me.save_decrypted
        End Get
        Set(value As Boolean)
            Me.save_decrypted = value
        End Set

    End Property


    ReadOnly Property NomeFile() As String
        Get
            ' FolderPath is joined without a separator, so it must end with one: "cfg\" gives
            ' "cfg\Table.ini".
            Return Me.FolderPath & Me.ConfigName & ".ini"
        End Get
    End Property

    Function Exists() As Boolean

        Return File.Exists(NomeFile)

    End Function

    ReadOnly Property Nome() As String
        Get
            Return Me.ConfigName
        End Get
    End Property

    Sub Open()

        ds = New DataSet

        If Me.Exists Then

            Try

                DataSetManager.Read(ds, NomeFile)
                Me.loaded = True

            Catch ex As Exception
                Me.loaded = False
            End Try

        Else


            ' With no file the table starts empty but counts as loaded, so the first Add creates
            ' the file.
            Me.loaded = True

        End If

        ' A missing or empty table is replaced by a fresh one whose columns are all the
        ' tag_Converter field names, typed as String.
        If Not verifyColumns_whenLoading() Then

            Me.add_columns_to_newConfig()

        End If

    End Sub

    Function Search(name As String) As Boolean

        Dim r As DataRow = Nothing

        If Not find_row_bykey(name, r) Then

            Return False

        End If

        Return True

    End Function

    Function Search(name As String, ByRef c As tag_Converter) As Boolean

        Dim r As DataRow = Nothing

        If find_row_bykey(name, r) Then

            ' c must already be an instance; Build fills it from the found row.
            c.Build(r)

        Else

            Return False

        End If

        Return True

    End Function

    Function ImportBlueVerbal(items As List(Of BlueComboItem), Optional ByVal conv_suffix As String = "Blue_Conv_Verbal_") As String

        ' A stored verbal converter is reused when it has as many entries as items and each of its
        ' (value, text id) pairs appears somewhere in items, in any order. An empty items list
        ' matches the first verbal converter with no entries.
        For Each r As DataRow In Me.ds.Tables(TableName).Rows

            Dim c = New tag_Converter(r)

            If Not c.CurrentMode = ConverterMode.VERBAL Then Continue For
            If Not items.Count = c.VerbalX.Length Then Continue For

            ' same number of items

            Dim same_items = True

            ' cheking that each item in the list is in the verbal and has the right id in text

            For i = 0 To c.VerbalX.Length - 1

                Dim ok = False

                For j = 0 To items.Count - 1

                    If c.VerbalX(i) = items(j).Valore AndAlso c.VerbalTextIds(i) = items(j).TestoId Then

                        ok = True

                        Exit For

                    End If

                Next

                If Not ok Then

                    same_items = False

                    Exit For

                End If

            Next

            ' this verbal is ok

            If same_items Then

                Return c.Name

            End If

        Next

        ' verbal do not exists, create a new verbal

        Dim conv_prefix = conv_suffix

        ' Names are tried as the prefix plus a two-digit counter, e.g. Blue_Conv_Verbal_00, then
        ' _01, and the first name not in the table is taken; past 99 the counter grows to three
        ' digits.
        Dim idx = 0

        Dim n = ""

        Dim ok1 = False

        While Not ok1

            n = conv_prefix & idx.ToString("00")

            If Not Search(n) Then

                ok1 = True

                Exit While

            End If

            idx += 1

        End While

        Dim c1 = New tag_Converter(n)

        c1.CurrentMode = ConverterMode.VERBAL

        Dim len = items.Count

        ' ReDim to len - 1 gives arrays of exactly items.Count elements, or empty ones for an
        ' empty list.
        ReDim c1.VerbalX(len - 1)
        ReDim c1.VerbalTextIds(len - 1)

        For i = 0 To len - 1

            c1.VerbalX(i) = items(i).Valore
            c1.VerbalTextIds(i) = items(i).TestoId

        Next

        Me.Add(c1)

        Return n

    End Function

    ''' <summary>
    ''' coeff needs at least five elements. Index 4 is only checked: a positive value shows a
    ''' message box, but the import goes on.
    ''' </summary>
    Function ImportBlueRatFunc(coeff() As Double) As String

        If coeff(4) > 0 Then

            MsgBox("Sbagliato 4 > 0")


        End If

        ' The six stored coefficients put zeros at positions 0 and 3 around coeff(0) to coeff(3):
        ' {a, b, c, d, e} becomes {0, a, b, 0, c, d}.
        Dim c2(5) As Double

        c2(0) = 0
        c2(1) = coeff(0)
        c2(2) = coeff(1)
        c2(3) = 0
        c2(4) = coeff(2)
        c2(5) = coeff(3)

        ' ottiene la lista dei convertitori

        Dim t = Me.ds.Tables(TableName)

        For Each r As DataRow In t.Rows

            Dim c1 = New tag_Converter(r)

            If Not c1.CurrentMode = ConverterMode.RATIONAL_FUNC Then Continue For

            ' A rational converter is reused only when its coefficient array has the same length
            ' and every element compares equal.
            If find_result_list_converter(c1.RatCoeff, c2) Then

                Return c1.Name

            End If

        Next

        ' nessun convertitore con questi coeff presente, crearne una

        ' cerca il primo convertitore non usato

        Dim prefix = "Blue_Conv_Rat_"

        Dim idx = 0

        Dim n = ""

        Dim ok1 = False

        While Not ok1

            n = prefix & idx.ToString("00")

            If Not Search(n) Then

                ok1 = True

                Exit While

            End If

            idx += 1

        End While

        Dim c = New tag_Converter(n)

        c.CurrentMode = ConverterMode.RATIONAL_FUNC

        c.RatCoeff = c2

        Me.Add(c)

        Return n

    End Function

    ''' <summary>
    ''' Each Add rewrites the whole file through Save, so every new converter costs a full file
    ''' write.
    ''' </summary>
    Sub Add(ByRef c As tag_Converter)

        Dim r As DataRow = Me.ds.Tables(TableName).NewRow

        c.ToDataRow(r)

        Me.ds.Tables(TableName).Rows.Add(r)

        Me.Save()

    End Sub

    Sub Modify(name As String, ByRef c As tag_Converter)

        ' Delete skips its own save, so the file is written once, by Add, with the old row already
        ' gone.
        Delete(name, False)
        Add(c)

    End Sub

    Sub Delete(ByRef name As String, Optional save_file As Boolean = True)

        Dim r As DataRow = Nothing

        ' A missing name is ignored, but the file is still saved when save_file is True.
        If find_row_bykey(name, r) Then

            Me.ds.Tables(TableName).Rows.Remove(r)

        End If

        If save_file Then Me.Save()

    End Sub

    Sub Save()

        ' After a failed read the table in memory is not the stored one, so the file is left as it is.
        If Not Me.loaded Then Return

        ' Sorting the view by the first field, the key used for lookups, fixes the order of rows
        ' in the written file.
        Me.ds.Tables(TableName).DefaultView.Sort = tag_Converter.Fields_Names(0)

        ' questo serve per ordinare i dati

        Dim temp_ds = New DataSet

        ' Clone copies only the schema; rows are imported in view order, so only the file is
        ' sorted and the in-memory table keeps its own order.
        temp_ds.Tables.Add(Me.ds.Tables(TableName).Clone)

        For Each r As DataRow In Me.ds.Tables(TableName).DefaultView.ToTable.Rows

            temp_ds.Tables(TableName).ImportRow(r)

        Next

        DataSetManager.Write(temp_ds, NomeFile, save_decrypted)

    End Sub

    Function ToList() As tag_ConverterList

        Dim l As New tag_ConverterList

        For Each r As DataRow In Me.ds.Tables(TableName).Rows

            l.Add(New tag_Converter(r))

        Next

        Return l

    End Function

    Function ToStrings() As String()

        Dim l As New tag_ConverterList

        With l

            .Clear()

            For Each r As DataRow In Me.ds.Tables(TableName).Rows

                Dim c As New tag_Converter(r)

                l.Add(c)

            Next

        End With

        ' For an empty table this declares s(-1), a zero-length array.
        Dim s((l.Count - 1)) As String

        For i = 0 To l.Count - 1

            s(i) = l.Items(i).Name

        Next

        Return s

    End Function


#Region "Private Functions"

    Private Function find_row_bykey(b As String, ByRef r As DataRow) As Boolean

        Dim col_keys(0) As DataColumn

        ' Set the first column as primary key

        col_keys(0) = Me.ds.Tables(TableName).Columns(tag_Converter.Fields_Names(0))

        ' The first field is made the primary key on each lookup so Rows.Find can search it.
        ' DataTable rejects that assignment if the column holds duplicate or null values.
        Me.ds.Tables(TableName).PrimaryKey = col_keys

        r = Me.ds.Tables(TableName).Rows.Find(b)

        If r Is Nothing Then

            Return False

        Else

            Return True

        End If

    End Function

    Private Function verifyColumns_whenLoading() As Boolean

        Dim col_cnt = 0

        Try

            ' With no table present, Tables(TableName) is Nothing and this access throws, which
            ' leads Open to build a fresh table.
            col_cnt = Me.ds.Tables(TableName).Columns.Count

        Catch ex As Exception

            Return False

        End Try

        ' an empty table is rebuilt with all the columns

        If Me.ds.Tables(TableName).Rows.Count = 0 Then

            Me.ds.Tables.Remove(Me.ds.Tables(TableName))

            Return False

        Else

            ' verify if all fields name are present
            Dim t = New tag_Converter

            For i = 0 To tag_Converter.Fields_Names.Length - 1

                Dim a = tag_Converter.Fields_Names(i)

                Try

                    ' Row 0 exists because the empty case was handled above. Reading a missing
                    ' column throws, and the catch adds it as a String column, null in existing
                    ' rows.
                    Dim val = Me.ds.Tables(TableName).Rows(0)(a)

                Catch ex As Exception

                    ' field not present 

                    Me.ds.Tables(TableName).Columns.Add(a, GetType(String))

                End Try
            Next

            Return True

        End If

    End Function

    Private Sub add_columns_to_newConfig()

        Me.ds.Tables.Add(TableName)

        Dim t = New tag_Converter

        For i = 0 To tag_Converter.Fields_Names.Length - 1

            Dim a = tag_Converter.Fields_Names(i)

            Me.ds.Tables(TableName).Columns.Add(a, GetType(String))

        Next

    End Sub

    Private Function find_result_list_converter(ByRef u() As Double, ByRef v() As Double) As Boolean

        Dim u_cnt As Integer = u.Length
        Dim v_cnt As Integer = v.Length

        If Not u_cnt = v_cnt Then Return False

        For i = 0 To u.Length - 1

            ' Any result other than 0 counts as different and ends the scan at the first unequal
            ' element.
            If Not CommonLibVB.Utils.DoubleCompare(u(i), v(i)) = 0 Then Return False

        Next

        Return True

    End Function

#End Region

End Class
