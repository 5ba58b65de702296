Imports System.IO

Namespace CALRIMEX
Public Class Form_Plot
    ' The sheet that Form_Plot writes its curves to.
    Private Const GRAPH_FILENAME_FW As String = "FW"
    ''' <summary>
    ''' Set only by the live-data constructor. The file constructor leaves it False and never calls
    ''' GetFolder.
    ''' </summary>
    Private file_wb_ok As Boolean = False

    ' Ritorna True se sono riuscito a scriver un file temporaneo
    Private Function TestTempDir() As Boolean
        Dim res As Boolean = True

        Try
            ' Writing test.txt overwrites any file of that name in the temp folder. Any exception
            ' makes the graphs fall back to the current directory.
            File.WriteAllText(Path.GetTempPath() & "test.txt", "test")
        Catch ex As Exception
            res = False
        End Try
        Return res
    End Function

    ' Ritorna la cartella per salvare i grafici (temporanea o corrente, dipende dal valore di file_wb_ok
    ' che indica se abbiamo dei diritti di scrittura nella cartella temporanea).
    Private Function GetFolder() As String
        Dim folder As String

        If file_wb_ok Then
            ' GetTempPath ends with a separator, so this gives a "WBs\" subfolder of the temp
            ' folder.
            folder = Path.GetTempPath & "WBs\"
        Else
            folder = ".\"
        End If


        Return folder
    End Function

    ' Costruttore del grafico principale. Sotto i parametri che devono essere visualizzati.
    Public Sub New(ByVal fw_info As FirmwareInfo)

        ' This call is required by the designer.
        InitializeComponent()

        ' Try to understand if I have the permissions to write in the
        ' temporary folder
        file_wb_ok = TestTempDir()

        ' Creo anche la cartella $TMP\WBs
        Dim tmp_dir As String = GetFolder()
        If Not Directory.Exists(tmp_dir) Then
            ' A failure here is swallowed, so SetupObjects may receive a folder that does not
            ' exist.
            Try
                Directory.CreateDirectory(tmp_dir)
            Catch ex As Exception
                ' Should not happen
            End Try
        End If

        ZedGraphParams1.HideDeleteButtons()
        SetupFromFirmwareInfo(fw_info, tmp_dir)

    End Sub

    Private Sub SetupFromFirmwareInfo(ByVal fw_info As FirmwareInfo, ByVal folder As String)
        ' Delta and adaptive variables use -150..+150 for the first range and -50..+50 for the
        ' second. The other variables start at 0.
        ZedGraphParams1.GraphVars.Add(New CommonLibVB.ZedGraphVar(0, fw_info.NameVarLambda, "", 0, 5, 0, 5, Color.Aqua, 2), False)
        ZedGraphParams1.GraphVars.Add(New CommonLibVB.ZedGraphVar(0, fw_info.NameVarPosStepper, "", 0, 255, 0, 255, Color.Azure, 2), False)
        ZedGraphParams1.GraphVars.Add(New CommonLibVB.ZedGraphVar(0, fw_info.NameVarRpm, "", 0, 8000, 0, 8000, Color.Beige, 2), False)
        ZedGraphParams1.GraphVars.Add(New CommonLibVB.ZedGraphVar(0, fw_info.NameVarTps, "", 0, 5, 0, 5, Color.Blue, 2), False)
        ZedGraphParams1.GraphVars.Add(New CommonLibVB.ZedGraphVar(0, fw_info.NameVarWaterTemp, "", 0, 100, 0, 100, Color.GreenYellow, 2), False)
        ZedGraphParams1.GraphVars.Add(New CommonLibVB.ZedGraphVar(0, fw_info.NameVarDeltaMin, "", -150, +150, -50, +50, Color.Cornsilk, 2), False)
        ZedGraphParams1.GraphVars.Add(New CommonLibVB.ZedGraphVar(0, fw_info.NameVarAdpDef, "", -150, +150, -50, +50, Color.HotPink, 2), False)
        ZedGraphParams1.GraphVars.Add(New CommonLibVB.ZedGraphVar(0, fw_info.NameVarAdpOl, "", -150, +150, -50, +50, Color.OrangeRed, 2), False)
        ZedGraphParams1.SetupObjects(folder, GRAPH_FOLDER, fw_info.Title)
    End Sub

    ' Costruttore del grafico una-tantum  
    Public Sub New(ByVal file_name As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Only this constructor hides the recorder buttons. The live-data one keeps them.
        ZedGraphParams1.HideDeleteButtons()
        ZedGraphParams1.HideRecorderButtons()

        SetupFromFile(file_name)

    End Sub

    Private Sub SetupFromFile(ByVal file_name As String)
        Dim wb As Yogesh.ExcelXml.ExcelXmlWorkbook
        wb = Yogesh.ExcelXml.ExcelXmlWorkbook.Import(file_name)
        Dim wb_temp As Yogesh.ExcelXml.ExcelXmlWorkbook
        wb_temp = wb
        ' When Import returns Nothing, the form stays empty and file_list_ is left untouched.
        If wb_temp Is Nothing Then
            MsgBox("Empty file!", MsgBoxStyle.Information)
            Exit Sub
        End If
        Dim fw_sheet As Yogesh.ExcelXml.Worksheet
        fw_sheet = wb_temp(GRAPH_FILENAME_FW)

        Dim sheet_temp As Yogesh.ExcelXml.Worksheet
        sheet_temp = fw_sheet

        ' Each variable takes two columns, with x at 2*i and y at 2*i+1. Row 0 holds the name, row
        ' 1 an "N:" number, row 2 a unit label in the y column, and samples start at row 3.
        file_list_.Clear()

        ' Devo cominciare a leggere le informazioni dei grafici. Per prima
        ' cosa raccolgo le informazioni: ogni grafico visualizza due variabili

        ' Ora scatta la lettura vera e propria
        Dim row0 As Yogesh.ExcelXml.Row = sheet_temp(0)
        Dim row1 As Yogesh.ExcelXml.Row = sheet_temp(1)
        Dim row2 As Yogesh.ExcelXml.Row = sheet_temp(2)
        Dim row3 As Yogesh.ExcelXml.Row = sheet_temp(3)

        Dim idx As Integer = 0
        Dim last_col_idx As Integer = 0
        ' Counts filled cells in row 2 up to the first empty one. With none, last_col_idx is -1
        ' and nothing is loaded.
        While Not row2(idx).IsEmpty
            idx += 1
        End While

        last_col_idx = idx - 1

        ' Columns are scanned right to left, so deleting one does not shift the indexes still to
        ' be checked.
        If last_col_idx >= 0 Then

            ' Now starting from last_col_idx, I delete the columns without
            ' the dimension in unit (third row empty)
            For idx = last_col_idx To 0 Step -1
                If row3(idx).IsEmpty Then
                    sheet_temp.DeleteColumn(idx)
                End If
            Next

            Dim name As String = ""

            idx = 0
            While Not row0(idx).IsEmpty
                Dim var_info As VarInfo = New VarInfo
                name = row0(idx).Value

                var_info.Name = name

                name = row1(idx).Value
                ' Without the "N:" prefix, an empty string is passed to String2Double.
                If name.StartsWith("N:") Then
                    name = name.Remove(0, 2)
                Else
                    name = ""
                End If
                var_info.Num = CommonLibVB.Utils.String2Double(name)

                name = row2(idx + 1).Value
                If name.StartsWith("[m.u.") Then
                    name = name.Remove(0, 5)
                    name = name.TrimEnd(")")
                Else
                    name = ""
                End If
                var_info.Units = name
                file_list_.Add(var_info)

                ' Skip the y column of this pair. The loop ends at the first pair with an empty
                ' name.
                idx += 2
            End While

            ' Ora uso come length il valore massimo. 
            Dim current_length As Double = 0D

            For i As Integer = 0 To file_list_.Count - 1
                Dim j As Integer = 3

                ' Reads down until the x cell is empty. The y cell of each row is read even if it
                ' is empty.
                While Not sheet_temp(i * 2, j).IsEmpty
                    Dim value_x As Double = CommonLibVB.Utils.String2Double(sheet_temp(i * 2, j).Value)
                    Dim value_y As Double = CommonLibVB.Utils.String2Double(sheet_temp(i * 2 + 1, j).Value)
                    file_list_.Item(i).Data_x.Add(value_x)
                    file_list_.Item(i).Data_y.Add(value_y)

                    If current_length < value_x Then
                        current_length = value_x
                    End If
                    j += 1
                End While
            Next

            SetLimits()

            ' Ora aggiungo le variabili anche nella lista

            For i As Integer = 0 To file_list_.Count - 1
                Dim v_info As VarInfo = file_list_.Item(i)
                Dim y_min As Double = v_info.min_value()

                ' The margin is 10% plus a fixed 0.1, so a flat line still gets a range. A y_min
                ' of 20 becomes 17.9, a y_max of 80 becomes 88.1, and 0 becomes -0.1 and 0.1.
                y_min = y_min - (Math.Abs(y_min) * TEN_PERCENT + TEN_PERCENT)

                Dim y_max As Double = v_info.max_value()

                y_max = y_max + (Math.Abs(y_max) * TEN_PERCENT + TEN_PERCENT)

                ZedGraphParams1.GraphVars.Add(New CommonLibVB.ZedGraphVar(0, v_info.Name, "", Decimal.MinValue, Decimal.MaxValue, y_min, y_max), True)

            Next

            ' All variables are added before SetupObjects, and data is pushed only afterwards.
            ZedGraphParams1.SetupObjects("", GRAPH_FOLDER, "")

            ' Last step: load data in graph
            For i As Integer = 0 To file_list_.Count - 1
                Dim v_info As VarInfo = file_list_.Item(i)
                Dim points As New ZedGraph.PointPairList()
                ' Data_x and Data_y are filled together, so both arrays have the same length.
                points.Add(v_info.Data_x.ToArray, v_info.Data_y.ToArray)
                ZedGraphParams1.UpdateObject(0, v_info.Name, points)
            Next

        End If

    End Sub

    Private file_list_ As New List(Of VarInfo)

    Private Sub SetLimits()

    End Sub

    ' This value is the constant used to increase the vertical length of the graph.
    Private Const TEN_PERCENT As Double = 0.1

    ''' <summary>
    ''' One variable read from file: its name, the number from the "N:" cell, its units and its x/y
    ''' samples.
    ''' </summary>
    Private Class VarInfo
        Public Name As String

        Public Units As String

        Public Num As Double

        Public Data_x As New List(Of Double)
        Public Data_y As New List(Of Double)

        ''' <summary>
        ''' With no samples this returns Double.MaxValue, and max_value returns Double.MinValue.
        ''' </summary>
        Public Function min_value() As Double
            Dim value As Double = Double.MaxValue
            For Each j As Double In Data_y
                If j < value Then
                    value = j
                End If
            Next

            Return value

        End Function

        Public Function max_value() As Double
            Dim value As Double = Double.MinValue

            For Each j As Double In Data_y
                If j > value Then
                    value = j
                End If
            Next

            Return value

        End Function

    End Class

    Private Sub DisplayGraph()

    End Sub

    Private should_close_ As Boolean = False

    Private Sub Form_Plot_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A user close only hides the form, so it keeps its curves. Only CloseExt sets
        ' should_close_ and really closes it.
        If Not should_close_ AndAlso e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        Else
            ' Should leave
        End If
    End Sub

    Public Sub CloseExt()
        should_close_ = True
        Close()
    End Sub

    Public Sub UpdateGraphVar(ByVal name As String, v As Double)
        ' CStr formats with the current culture's decimal separator.
        ZedGraphParams1.UpdateObject(0, name, CStr(v), True)
    End Sub

    Private Sub Form_Plot_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub
End Class
End Namespace
