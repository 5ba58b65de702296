''' <summary>
''' Links caption labels to their field in the layout designer.
''' </summary>
Friend Module CaptionLabels
    ''' <summary>
    ''' Gives each caption label among the selected objects of the panel the label name of the field
    ''' selected with it, the name by which the designer finds a field's label and moves it along.
    ''' </summary>
    Public Sub LinkToSelectedField(ByVal panel As CustomPanel)
        Dim field As max_Comm.maxObjG = Nothing
        For Each c As Control In panel.SelectedObjs
            Dim g As New max_Comm.maxObjG(c.Name)
            If g.IsValid And Not g.IsEtichetta And Not g.IsPanelLabel Then field = g
        Next
        If field Is Nothing Then Return
        For Each c As Control In panel.SelectedObjs
            If c.Name.StartsWith(max_Comm.maxObjG.PREFIX__LABEL) Then c.Name = field.NomeEtichetta
        Next
    End Sub
End Module
