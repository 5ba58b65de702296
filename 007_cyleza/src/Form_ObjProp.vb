' Changes made in the DesignerPreview property grid are copied onto whatever is being designed:
' the control in Common.DesignCurrentControl or the form in Common.DesignCurrentForm. The
' PropertyValueChanged handler first branches on the grid descriptor's class name. For custom
' properties it then branches on PropMode and on the current control's type name. Chart, combo
' box, check box and grid handlers route certain property names to nested objects and pass the
' rest to UpdateProperty, which sets the same-named property by reflection. PropMode and the
' matching Common target must be set before the user edits values.
Imports System.ComponentModel

Public Class Form_ObjProp
    Enum PropModeList
        Control
        Form
    End Enum
    ''' <summary>
    ''' Режим, управление контролами или формой
    ''' </summary>
    Public Property PropMode As PropModeList = PropModeList.Control
    ''' <summary>
    ''' TopMost keeps this window in front of other windows while the designed object is edited.
    ''' </summary>
    Private Sub Form_ObjProp_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = "Настройки "
        TopMost = True
    End Sub

    ''' <summary>
    ''' Looks up a public property whose name equals the grid item's name and assigns the grid value
    ''' to it. Any exception is swallowed, so a missing property or an incompatible value leaves the
    ''' control unchanged without notice.
    ''' </summary>
    Private Sub UpdateProperty(CP As PropertyGridEx.CustomProperty)
        Try
            Common.DesignCurrentControl.GetType().GetProperty(CP.Name).SetValue(Common.DesignCurrentControl, CP.Value, Nothing)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same reflection assignment as UpdateProperty, but aimed at the designed form; failures are
    ''' ignored in the same way.
    ''' </summary>
    Private Sub UpdateFormProperty(CP As PropertyGridEx.CustomProperty)
        Try
            Common.DesignCurrentForm.GetType().GetProperty(CP.Name).SetValue(Common.DesignCurrentForm, CP.Value, Nothing)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub UpdateChartProperty(CP As PropertyGridEx.CustomProperty)

        Dim BE As ZedGraph.ZedGraphControl
        ' DirectCast throws unless the current control is a ZedGraphControl.
        BE = DirectCast(Common.DesignCurrentControl, ZedGraph.ZedGraphControl)

        With BE.GraphPane
            Dim XF As Font = .XAxis.Title.FontSpec.GetFont(.CalcScaleFactor)
            Dim YF As Font = .YAxis.Title.FontSpec.GetFont(.CalcScaleFactor)
            Dim XC As Color = .XAxis.Title.FontSpec.FontColor
            Dim YC As Color = .YAxis.Title.FontSpec.FontColor
            Dim xScale As ZedGraph.Scale = .XAxis.Scale
            ' Needs at least one curve, and the first curve must be a LineItem, or the cast fails
            ' before any case runs.
            Dim lnItem As ZedGraph.LineItem = DirectCast(.CurveList.Item(0), ZedGraph.LineItem)

            Select Case CP.Name

                Case "FrameVisible"
                    ' Builds a 45-degree gradient from the chosen color to the old fill color. The
                    ' chosen start color is saved in SecondaryValueGradientColor so the
                    ' "ChartCollorTo" case can rebuild the gradient.
                    .Chart.Fill = New ZedGraph.Fill(CType(CP.Value, Color), .Chart.Fill.Color, 45.0F)
                    .Chart.Fill.SecondaryValueGradientColor = CP.Value

                Case "ChartCollorTo"
                    ' Takes the saved start color back. For example, red set through
                    ' "FrameVisible" and then blue chosen here gives a red-to-blue fill.
                    Dim c1 As Color = .Chart.Fill.SecondaryValueGradientColor
                    .Chart.Fill = New ZedGraph.Fill(c1, CType(CP.Value, Color), 45.0F)
                    .Chart.Fill.SecondaryValueGradientColor = c1

                Case "ScaleXTitleFont"
                    .XAxis.Title.FontSpec.Family = CP.Value.FontFamily.Name
                    .XAxis.Title.FontSpec.IsBold = CP.Value.Bold
                    .XAxis.Title.FontSpec.IsItalic = CP.Value.Italic
                    .XAxis.Title.FontSpec.IsUnderline = CP.Value.Underline
                    .XAxis.Title.FontSpec.Size = CP.Value.Size

                Case "ScaleYTitleFont"
                    .YAxis.Title.FontSpec.Family = CP.Value.FontFamily.Name
                    .YAxis.Title.FontSpec.IsBold = CP.Value.Bold
                    .YAxis.Title.FontSpec.IsItalic = CP.Value.Italic
                    .YAxis.Title.FontSpec.IsUnderline = CP.Value.Underline
                    .YAxis.Title.FontSpec.Size = CP.Value.Size

                Case "ScaleXTitleColor"
                    .XAxis.Title.FontSpec.FontColor = CP.Value

                Case "ScaleYTitleColor"
                    .YAxis.Title.FontSpec.FontColor = CP.Value

                Case "PointsOfScale"
                    ' The X axis always runs from 0 to the entered value.
                    xScale.Min = 0
                    xScale.Max = CP.Value

                Case "lnColor"
                    lnItem.Color = CP.Value
                    ' Refills the point symbols with the new line color so markers match the line.
                    lnItem.Symbol.Fill = New ZedGraph.Fill(lnItem.Color)

                Case "ShowSymbol"
                    lnItem.Symbol.Type = CP.Value

                ' These two names bypass the chart objects and are set on the control itself by
                ' reflection.
                Case "LineWidth", "SymbolSize"
                    UpdateProperty(CP)
            End Select

            ' Runs for every case: AxisChange recomputes the axis scales and Invalidate repaints
            ' the chart.
            BE.AxisChange()
            BE.Invalidate()
        End With
    End Sub

    Private Sub UpdateComboProperty(CP As PropertyGridEx.CustomProperty)
        Dim BE As max_Ex.ExtComboBox
        BE = DirectCast(Common.DesignCurrentControl, max_Ex.ExtComboBox)

        Select Case CP.Name

            ' "ShowDigitalObject" maps to myDO.Enabled rather than to a property of the combo box.
            Case "ShowDigitalObject"
                BE.myDO.Enabled = CP.Value

            Case "DigitalObjectPriority"
                BE.myDO.Priority = CP.Value

            Case Else
                UpdateProperty(CP)

        End Select

    End Sub

    Private Sub UpdateCheckBoxPlusProperty(CP As PropertyGridEx.CustomProperty)
        Dim BE As max_Ex.ExtCheckBoxPlus
        BE = DirectCast(Common.DesignCurrentControl, max_Ex.ExtCheckBoxPlus)

        Select Case CP.Name

            ' Same mapping as for the combo box, applied to myDO of the check box.
            Case "ShowDigitalObject"
                BE.myDO.Enabled = CP.Value

            Case "DigitalObjectPriority"
                BE.myDO.Priority = CP.Value

            Case Else
                UpdateProperty(CP)

        End Select

    End Sub

    Private Sub UpdateCustomGridProperty(CP As PropertyGridEx.CustomProperty)

        Dim BE As max_Comm.CustomGrid
        BE = DirectCast(Common.DesignCurrentControl, max_Comm.CustomGrid)

        ' Row colors use names such as "RowDotColor3Color". Removing "RowDotColor" gives "3Color",
        ' and removing "Color" gives "3", so DotColor(3) is set. A remainder that is not numeric
        ' is ignored.
        If CP.Name.StartsWith("RowDotColor") Then
            'Определяем номер ряда графика
            Dim Rown As String = CP.Name.Replace("RowDotColor", "")
            Rown = Rown.Replace("Color", "")

            If IsNumeric(Rown) Then
                BE.DotColor(CInt(Rown)) = CP.Value
            End If
        Else

            UpdateProperty(CP)

        End If

    End Sub

    Private Sub DesignerPreview_PropertyValueChanged(ByVal o As Object, ByVal e As PropertyValueChangedEventArgs) _
    Handles DesignerPreview.PropertyValueChanged

        Dim resMsg As String = ""

        ' Branches on the simple class name of the descriptor, not on the type itself.
        Dim str As String = e.ChangedItem.PropertyDescriptor.GetType().Name
        Select Case str
            Case "CustomPropertyDescriptor"

                ' TryCast together with ?. yields Nothing when the descriptor is a different
                ' class, and the next check then skips the update.
                Dim prop As PropertyGridEx.CustomProperty = _
                DirectCast(TryCast(e.ChangedItem.PropertyDescriptor, PropertyGridEx.CustomProperty.CustomPropertyDescriptor)?.CustomProperty, _
                                          PropertyGridEx.CustomProperty)
                If prop IsNot Nothing AndAlso prop.Value IsNot Nothing Then

                    Select Case PropMode
                        Case PropModeList.Control

                            'Для KKSTeg определяем контрол
                            Select Case Common.DesignCurrentControl.GetType().Name
                                ' Matching is done on the control's simple type name; any other
                                ' name falls through to plain reflection.
                                Case "ExtZed"
                                    UpdateChartProperty(prop)

                                Case "ExtComboBox"
                                    UpdateComboProperty(prop)

                                Case "ExtCheckBoxPlus"
                                    UpdateCheckBoxPlusProperty(prop)

                                Case "CustomGrid"
                                    UpdateCustomGridProperty(prop)

                                Case Else
                                    UpdateProperty(prop)

                            End Select

                        Case PropModeList.Form
                            UpdateFormProperty(prop)

                    End Select

                End If

            Case "CategoryPropertyDescriptor"

                ' Category and collection changes are not applied anywhere; they only produce an
                ' information message.
                resMsg = "Наименование коллекции свойств:" & _
               e.ChangedItem.Label & _
               vbNewLine & "Новое значение:" & e.ChangedItem.Value.ToString

            Case "CollectionItemPropertyDescriptor"

                resMsg = "Наименование элемента коллекции свойств:" & _
               e.ChangedItem.Label & _
                vbNewLine & "Новое значение:" & e.ChangedItem.Value.ToString

            Case Else
                resMsg = "Неизвестный тип коллекции свойств:" & e.ChangedItem.PropertyDescriptor.GetType.Name & _
               vbNewLine & "Требуется разработка"

        End Select

        ' An empty message means a custom property was handled, so no box is shown.
        If resMsg <> "" Then
            MsgBox("Информация: " & resMsg, MsgBoxStyle.Information, "Изменение свойств")
        End If
    End Sub

End Class

''' <summary>Font family of the property window's texts.</summary>
Friend Module vbLatCyr
    Public Const Sys_Font As String = "Microsoft Sans Serif"
End Module
