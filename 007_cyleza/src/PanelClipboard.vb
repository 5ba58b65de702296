' Cuts and pastes selected controls and lines within a single designer panel. CutSelection records
' the panel name, selected controls and selected lines, and clears every selection. PasteSelection
' works only on the same panel: it shifts the items so their top-left corner lands on the given
' point and re-selects them. It then forgets the source, so each cut can be pasted only once.
Imports CommonLibVB

Module PanelClipboard
    Private paste_source As String

    Private paste_lines As New List(Of max_Line)
    Private paste_objs As New List(Of System.Windows.Forms.Control)

    Private paste_zero As New System.Drawing.Point(0, 0)

    Public Sub CutSelection(ByRef panel As CustomPanel)
        paste_source = panel.Name
        paste_objs.Clear()

        For Each obj As Control In panel.SelectedObjs
            paste_objs.Add(obj)
        Next
        panel.SelectedObjs.Clear()

        paste_lines.Clear()
        For Each line As max_Line In panel.LineList
            If line.Selected Then
                paste_lines.Add(line)
                line.Selected = False
            End If
        Next

        ' The designer handle position at cut time; after paste it is used to select the nearest
        ' item.
        paste_zero = FieldDesigner.MoveHandleLocation()

        FieldDesigner.ClearDesignSelection()

        panel.Invalidate()
    End Sub

    ''' <summary>
    ''' Offset example: items whose smallest corner is (40,30), pasted at (100,100), move by
    ''' (60,70). Controls still on the panel are not re-added and do not count toward that corner.
    ''' </summary>
    Public Sub PasteSelection(ByRef panel As CustomPanel, ByVal newp0 As System.Drawing.Point)
        If paste_source = "" Then Exit Sub
        If paste_source <> panel.Name Then Exit Sub

        Dim minx As Integer = Integer.MaxValue
        Dim miny As Integer = Integer.MaxValue

        For Each obj As Control In paste_objs
            If Not Utils.ControlExists(panel, obj.Name) Then
                If obj.Location.X < minx Then minx = obj.Location.X
                If obj.Location.Y < miny Then miny = obj.Location.Y
            End If
        Next

        For i As Integer = 0 To paste_lines.Count - 1
            Dim p As Drawing.Point = paste_lines(i).p0
            If p.X < minx Then minx = p.X
            If p.Y < miny Then miny = p.Y
            p = paste_lines(i).p1
            If p.X < minx Then minx = p.X
            If p.Y < miny Then miny = p.Y
        Next

        Dim delta As Drawing.Point = newp0 - New Drawing.Size(minx, miny)

        panel.SelectedObjs.Clear()
        For Each obj As Control In paste_objs

            If Not Utils.ControlExists(panel, obj.Name) Then
                panel.Controls.Add(obj)
                panel.SelectedObjs.Add(obj)
                obj.BringToFront()

                obj.Location += CType(delta, Drawing.Size)
            End If
        Next

        For Each line As max_Line In panel.LineList
            line.Selected = False
        Next
        ' As with the controls, a line still on the panel is moved and not added again.
        For Each line As max_Line In paste_lines
            line.Selected = True
            If Not panel.LineList.Contains(line) Then panel.LineList.Add(line)
        Next
        panel.MoveSelectedLines(delta)

        panel.Invalidate()

        paste_lines.Clear()

        paste_source = ""

        FieldDesigner.SelectNearest(panel, paste_zero, -1)
    End Sub

End Module
