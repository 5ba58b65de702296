Public Class Form_ConfigReport

    ''' <summary>
    ''' Открывает отчет, сравнивающий два файла конфигурации
    ''' </summary>
    ''' <param name="t1">Текст первого файла</param>
    ''' <param name="t2">Текст второго файла</param>
    ''' <param name="rev">Ревизия файла t1</param>
    Public Sub New(t1 As String, t2 As String, rev As Integer)

        ' Этот вызов является обязательным.
        InitializeComponent()

        ' Добавьте все инициализирующие действия после вызова InitializeComponent().
        Text = "Configuration report"
        ProcessConfigReport(t1, t2, rev)

    End Sub

    ''' <summary>
    ''' Добавляет строку таблицы
    ''' </summary>
    ''' <param name="str1">Обрабатываемая строка файла 1</param>
    ''' <param name="str2">Обрабатываемая строка файла 2</param>
    Private Sub AddLine(str1 As String, str2 As String)
        Dim s1, s2 As String
        Dim c1, c2 As Integer
        Dim d() As String = {"; "}
        Dim g As New DataGridViewRow
        g.CreateCells(DataGridViewConfigReport)
        Dim l1() As String = str1.Split(d, StringSplitOptions.RemoveEmptyEntries)
        Dim l2() As String = str2.Split(d, StringSplitOptions.RemoveEmptyEntries)
        Dim i As Integer = 0
        ' Only an entry with exactly three fields, as max_Updater_Plus.GetConfigReportString writes
        ' them ("NAME; size; MD5"), is shown, e.g. "A; 5; 2" becomes "A at pos. 5 channel 2";
        ' anything else leaves the cell empty.
        If l1.Length = 3 Then
            s1 = l1(2)
            c1 = CInt(l1(1))
            g.Cells(0).Value = String.Format("{0}", l1(0)) + String.Format(" at pos. {0}", c1) + String.Format(" channel {0}", s1)
            i += 1
        Else
            g.Cells(0).Value = ""
            s1 = ""
        End If
        If l2.Length = 3 Then
            s2 = l2(2)
            c2 = CInt(l2(1))
            g.Cells(1).Value = String.Format("{0}", l2(0)) + String.Format(" at pos. {0}", c2) + String.Format(" channel {0}", s2)
            i += 1
        Else
            g.Cells(1).Value = ""
            s2 = ""
        End If
        ' Colour is set only when both sides parsed; channels are compared as text.
        If i = 2 Then
            If s1 = s2 Then
                g.Cells(0).Style.BackColor = Color.GreenYellow
                g.Cells(1).Style.BackColor = Color.GreenYellow
            Else
                g.Cells(0).Style.BackColor = Color.Yellow
                g.Cells(1).Style.BackColor = Color.Yellow
            End If
        End If

        DataGridViewConfigReport.Rows.Add(g)
    End Sub

    ''' <summary>
    ''' Обрабатывает два текста конфигурации
    ''' </summary>
    ''' <param name="t1">Текст первого файла</param>
    ''' <param name="t2">Текст второго файла</param>
    ''' <param name="rev">Ревизия файла t1</param>
    Private Sub ProcessConfigReport(t1 As String, t2 As String, rev As Integer)

        'Fill column 1 and column 2 header
        DataGridViewConfigReport.Columns(0).HeaderText = CStr(rev) + " rev. (file 1)"
        DataGridViewConfigReport.Columns(1).HeaderText = CStr(rev) + " rev. (file 2)"

        Dim d() As String = {vbCrLf}

        ' Each text must hold at least two non-empty lines (the report writer puts the converter
        ' and language files first); these first two lines become the top two rows.
        AddLine(t1.Split(d, StringSplitOptions.RemoveEmptyEntries)(0), t2.Split(d, StringSplitOptions.RemoveEmptyEntries)(0))
        AddLine(t1.Split(d, StringSplitOptions.RemoveEmptyEntries)(1), t2.Split(d, StringSplitOptions.RemoveEmptyEntries)(1))

        Dim gl1 As New List(Of String)
        Dim gl2 As New List(Of String)
        gl1.AddRange(t1.Split(d, StringSplitOptions.RemoveEmptyEntries))
        gl2.AddRange(t2.Split(d, StringSplitOptions.RemoveEmptyEntries))

        'удаляем transform заголовки
        gl1.RemoveRange(0, 2)
        gl2.RemoveRange(0, 2)
        gl1.Sort(StringComparer.Ordinal)
        gl2.Sort(StringComparer.Ordinal)

        Dim cnt As Integer = gl1.Count
        If cnt < gl2.Count Then cnt = gl2.Count

        Dim p1 As Integer = 0
        Dim p2 As Integer = 0
        Dim k As Integer = 0
        Dim s1 As String = ""
        Dim s2 As String = ""
        ' Both lists are sorted by character code, the order that < compares in, so this walks
        ' them as a merge: equal keys make one row, otherwise
        ' the smaller key gets a row alone and only its side moves on, until both are walked.
        Do While p1 < gl1.Count Or p2 < gl2.Count

            Try
                ' The key is the first 11 characters; an exhausted list or a shorter entry gives
                ' "~(missing)". An exhausted list's side is never taken.
                s1 = gl1(p1).Substring(0, 11)
            Catch ex As Exception
                s1 = "~(missing)"
            End Try
            Try
                s2 = gl2(p2).Substring(0, 11)
            Catch ex As Exception
                s2 = "~(missing)"
            End Try

            If s1 = s2 And p1 < gl1.Count And p2 < gl2.Count Then
                AddLine(gl1(p1), gl2(p2))
                p1 += 1
                p2 += 1
            Else
                If p2 = gl2.Count Or (p1 < gl1.Count And s1 < s2) Then
                    AddLine(gl1(p1), "")
                    p1 += 1
                Else
                    AddLine("", gl2(p2))
                    p2 += 1
                End If
            End If

            k += 1
        Loop

    End Sub

    Private Sub DataGridViewConfigReport_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridViewConfigReport.SelectionChanged
        ' Clearing the selection keeps the highlight from hiding the row colours.
        DataGridViewConfigReport.ClearSelection()
    End Sub
End Class
