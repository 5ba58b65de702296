Imports <xmlns="urn:schemas-microsoft-com:office:spreadsheet">
Imports <xmlns:ss="urn:schemas-microsoft-com:office:spreadsheet">
Imports ZedGraph

Namespace CommonLibVB
    ''' <summary>
    ''' A plot of the variables in GraphVars against time, each on its own Y axis, with a list to
    ''' show or hide each one. Live samples are recorded while "Rec" is on; stopping saves the
    ''' recording in the temporary folder, and "Save" writes it where the user chooses. The file is
    ''' an Excel XML workbook with one sheet "FW": two columns per variable, row 0 the name, row 1
    ''' "N:" and the number of samples, row 2 the units, samples (seconds, value) from row 3.
    ''' </summary>
    Public Class ZedGraphParams
        Inherits UserControl

        ''' <summary>
        ''' Fill this before SetupObjects. Index i here matches ListVars item i and YAxisList index
        ''' i.
        ''' </summary>
        Public ReadOnly Property GraphVars As New GraphVars
        Private WithEvents Graph As ZedGraphControl
        Private WithEvents ListVars As CheckedListBox
        Private WithEvents BtnClear As Button
        Private WithEvents ChkRec As CheckBox
        Private WithEvents BtnSave As Button
        ''' <summary>
        ''' Sample times are seconds since the last restart, which happens at SetupObjects, at Clear
        ''' and at the start of a recording.
        ''' </summary>
        Private ReadOnly Clock As Stopwatch = Stopwatch.StartNew()
        Private _tempFolder As String = ""
        Private _graphFolder As String = ""
        Private _title As String = ""

        Public Sub New()
            InitializeComponent()
        End Sub

        Private Sub InitializeComponent()
            Graph = New ZedGraphControl With {.Dock = DockStyle.Fill}
            ListVars = New CheckedListBox With {.Dock = DockStyle.Fill, .CheckOnClick = True, .IntegralHeight = False}
            BtnClear = New Button With {.Text = "Clear", .AutoSize = True}
            ChkRec = New CheckBox With {.Text = "Rec", .Appearance = Appearance.Button, .Checked = True, .AutoSize = True}
            BtnSave = New Button With {.Text = "Save", .AutoSize = True}
            Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .AutoSize = True}
            buttons.Controls.AddRange({BtnClear, ChkRec, BtnSave})
            Dim side As New Panel With {.Dock = DockStyle.Right, .Width = 170}
            side.Controls.AddRange({ListVars, buttons})
            Controls.AddRange({Graph, side})
            Size = New Size(624, 441)
        End Sub

        Public Sub HideDeleteButtons()
            BtnClear.Visible = False
        End Sub

        Public Sub HideRecorderButtons()
            ChkRec.Visible = False
            BtnSave.Visible = False
        End Sub

        ''' <summary>Builds one curve and one Y axis per variable; call once all are added.</summary>
        Public Sub SetupObjects(tempFolder As String, graphFolder As String, title As String)
            ' The folders are read later: the temporary one when recording stops, and the graph
            ' one as the start folder of Save.
            _tempFolder = tempFolder
            _graphFolder = graphFolder
            _title = title
            Dim pane As GraphPane = Graph.GraphPane
            pane.Title.Text = title
            pane.Title.IsVisible = title <> ""
            pane.XAxis.Title.Text = "t [s]"
            Dim colors As New ColorSymbolRotator
            For i As Integer = 0 To GraphVars.Count - 1
                Dim v As ZedGraphVar = GraphVars(i)
                ' A variable built without a color has Color.Empty and takes the next color of the
                ' rotator.
                If v.Color.IsEmpty Then v.Color = colors.NextColor
                ' The pane starts with one Y axis, which the first variable reuses. Each later
                ' variable adds its own axis, so axis i belongs to variable i.
                If i > 0 Then pane.AddYAxis("")
                Dim axis As YAxis = pane.YAxisList(i)
                ' Example: Name "Speed" with Unit "rpm" gives "Speed [rpm]"; an empty unit gives
                ' just the name.
                axis.Title.Text = v.Name & If(v.Unit = "", "", " [" & v.Unit & "]")
                axis.Title.FontSpec.FontColor = v.Color
                axis.Scale.FontSpec.FontColor = v.Color
                axis.Scale.Min = v.YMin
                axis.Scale.Max = v.YMax
                v.Curve = pane.AddCurve(v.Name, v.Points, v.Color, SymbolType.None)
                v.Curve.Line.Width = v.LineWidth
                ' Binds the curve to its own axis so that each variable keeps a separate scale.
                v.Curve.YAxisIndex = i
                ListVars.Items.Add(v.Name, v.Visible)
                ' Applies the initial visibility to the curve, the legend entry and the axis,
                ' matching the list check.
                ShowVar(i, v.Visible)
            Next
            ' Samples recorded from now on start near 0 s.
            Clock.Restart()
            Redraw()
        End Sub

        ''' <summary>Replaces the whole curve of a variable.</summary>
        Public Sub UpdateObject(id As Integer, name As String, points As PointPairList)
            ' Variables are matched by both Id and Name, and only once SetupObjects has given them
            ' a curve; any other call is ignored.
            Dim v As ZedGraphVar = FindVar(id, name)
            If v Is Nothing Then Return
            ' The variable and its curve both get the new list, so later live samples are appended
            ' to it.
            v.Points = points
            v.Curve.Points = points
            Redraw()
        End Sub

        ''' <summary>Appends a live sample, kept within the variable's range, while recording.</summary>
        Public Sub UpdateObject(id As Integer, name As String, value As String, redrawNow As Boolean)
            Dim v As ZedGraphVar = FindVar(id, name)
            ' Nothing is recorded while Rec is off.
            If v Is Nothing OrElse Not ChkRec.Checked Then Return
            ' The text is parsed by String2Double and then clamped. Example: with MinValue 0 and
            ' MaxValue 100, "123,5" gives 123.5 and then 100. Unparsable text gives 0, which is
            ' raised to MinValue if that is higher.
            Dim y As Double = Math.Min(Math.Max(Utils.String2Double(value), CDbl(v.MinValue)), CDbl(v.MaxValue))
            v.Points.Add(Clock.Elapsed.TotalSeconds, y)
            ' Passing False lets a caller add many samples and redraw only once.
            If redrawNow Then Redraw()
        End Sub

        Private Function FindVar(id As Integer, name As String) As ZedGraphVar
            Return GraphVars.FirstOrDefault(Function(v) v.Id = id AndAlso v.Name = name AndAlso v.Curve IsNot Nothing)
        End Function

        Private Sub Redraw()
            ' Rescales the axes for the new data before the control repaints.
            Graph.AxisChange()
            Graph.Invalidate()
        End Sub

        Private Sub ShowVar(index As Integer, visible As Boolean)
            GraphVars(index).Visible = visible
            GraphVars(index).Curve.IsVisible = visible
            GraphVars(index).Curve.Label.IsVisible = visible
            Graph.GraphPane.YAxisList(index).IsVisible = visible
        End Sub

        Private Sub ListVars_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles ListVars.ItemCheck
            ' ItemCheck fires before the check changes, so the new state comes from e.NewValue.
            ShowVar(e.Index, e.NewValue = CheckState.Checked)
            Redraw()
        End Sub

        Private Sub BtnClear_Click(sender As Object, e As EventArgs) Handles BtnClear.Click
            ' Empties every variable's samples, and the clock restarts so the next sample is near
            ' 0 s.
            For Each v As ZedGraphVar In GraphVars
                v.Points.Clear()
            Next
            Clock.Restart()
            Redraw()
        End Sub

        ''' <summary>Starting clears the old recording; stopping keeps a copy in the temporary folder.</summary>
        Private Sub ChkRec_CheckedChanged(sender As Object, e As EventArgs) Handles ChkRec.CheckedChanged
            ' Turning Rec on clears the old samples, so the new recording starts at 0 s.
            If ChkRec.Checked Then
                BtnClear_Click(sender, e)
            ElseIf _tempFolder <> "" AndAlso IO.Directory.Exists(_tempFolder) Then
                WriteWorkbook(IO.Path.Combine(_tempFolder, "graph_" & Now.ToString("yyyyMMdd_HHmmss") & ".xml"))
            End If
        End Sub

        Private Sub BtnSave_Click(sender As Object, e As EventArgs) Handles BtnSave.Click
            ' The suggested name is the title, or "graph" when there is none, plus the date to the
            ' minute.
            Using d As New SaveFileDialog With {.Filter = "XML (*.xml)|*.xml", .InitialDirectory = _graphFolder,
                .FileName = If(_title = "", "graph", _title) & Now.ToString(" yyyy-MM-dd HH-mm") & ".xml"}
                If d.ShowDialog() = DialogResult.OK Then WriteWorkbook(d.FileName)
            End Using
        End Sub

        Private Sub WriteWorkbook(path As String)
            ' Rows 0 to 2 are the headers, and sample rows are added as needed.
            Dim rows As New List(Of XElement) From {<Row/>, <Row/>, <Row/>}
            For i As Integer = 0 To GraphVars.Count - 1
                Dim v As ZedGraphVar = GraphVars(i)
                rows(0).Add(Cell(2 * i, v.Name))
                rows(1).Add(Cell(2 * i, "N:" & v.Points.Count))
                ' Each variable takes two columns: 2i for time and 2i+1 for value.
                rows(2).Add(Cell(2 * i, "[s]"), Cell(2 * i + 1, "[m.u.] " & v.Unit))
                For j As Integer = 0 To v.Points.Count - 1
                    ' Adds a row when a sample needs one that does not exist yet. Example:
                    ' variable 0 with 2 samples leaves 5 rows, and variable 1 with 4 samples adds
                    ' rows 5 and 6 at j = 2 and 3. The explicit ss:Index keeps cells in their
                    ' columns even in rows where earlier variables have none.
                    If rows.Count = j + 3 Then rows.Add(<Row/>)
                    rows(j + 3).Add(Cell(2 * i, v.Points(j).X), Cell(2 * i + 1, v.Points(j).Y))
                Next
            Next
            ' The imported default namespace puts Workbook, Worksheet, Table and the Row literals
            ' in the spreadsheet namespace, the same URI that ss maps to.
            Dim doc As XDocument = <?xml version="1.0"?>
                                   <Workbook>
                                       <Worksheet ss:Name="FW">
                                           <Table><%= rows %></Table>
                                       </Worksheet>
                                   </Workbook>
            doc.Save(path)
        End Sub

        ''' <summary>A cell at a 0-based column; ss:Index counts from 1.</summary>
        Private Shared Function Cell(column As Integer, value As Object) As XElement
            Dim ss As XNamespace = GetXmlNamespace(ss)
            ' Strings are typed String and anything else Number, so the "N:" counts are text and
            ' the sample values are numbers.
            Return New XElement(ss + "Cell", New XAttribute(ss + "Index", column + 1),
                                New XElement(ss + "Data", New XAttribute(ss + "Type", If(TypeOf value Is String, "String", "Number")), value))
        End Function
    End Class

    ''' <summary>A variable of ZedGraphParams: MinValue..MaxValue bound its samples, YMin..YMax its axis.</summary>
    Public Class ZedGraphVar
        Friend Id As Integer
        Friend Name As String
        Friend Unit As String
        Friend MinValue As Decimal
        Friend MaxValue As Decimal
        Friend YMin As Double
        Friend YMax As Double
        Friend Color As Color
        Friend LineWidth As Integer
        Friend Visible As Boolean
        Friend Points As New PointPairList
        ''' <summary>
        ''' Nothing until SetupObjects sets it, and FindVar skips variables without it.
        ''' </summary>
        Friend Curve As LineItem

        ''' <summary>
        ''' Visible is not set here. GraphVars.Add with a flag sets it, while a plain Add leaves it
        ''' False, so the variable starts hidden.
        ''' </summary>
        Public Sub New(id As Integer, name As String, unit As String, minValue As Decimal, maxValue As Decimal, yMin As Double, yMax As Double,
                       Optional color As Color = Nothing, Optional lineWidth As Integer = 1)
            Me.Id = id
            Me.Name = name
            Me.Unit = unit
            Me.MinValue = minValue
            Me.MaxValue = maxValue
            Me.YMin = yMin
            Me.YMax = yMax
            Me.Color = color
            Me.LineWidth = lineWidth
        End Sub
    End Class

    ''' <summary>The variables of a ZedGraphParams; visible tells whether a variable is shown at first.</summary>
    Public Class GraphVars
        Inherits List(Of ZedGraphVar)

        ''' <summary>
        ''' Sets the initial visibility, which SetupObjects reads for the list check and the curve.
        ''' </summary>
        Public Overloads Sub Add(v As ZedGraphVar, visible As Boolean)
            v.Visible = visible
            Add(v)
        End Sub
    End Class
End Namespace
