''' <summary>
''' Describes one ECU message: where it sits and how it is encoded (offset, size, mask, format,
''' scale), its diagnostic details, the control and maxObjG it belongs to, the values read as
''' strings and the values to write. Add_Write_Values clears Vwrite, then adds each string using
''' this message's Size and the given converter.
''' </summary>
Public Class max_Message
    Public ListIndex As Integer
    Public Offset As Integer
    Public Size As Integer
    Public Signed As Boolean
    Public Len As Integer
    Public Mask As UInt32
    Public Formato As String
    Public Scala As Double
    Public IsDiagnosi As Boolean = False
    Public CodiceErrore As Integer = 0
    '
    Public CurrentDiagOffsetType As tag_CONTROLLO_DIAG_List.DiagOffsetType =
        tag_CONTROLLO_DIAG_List.DiagOffsetType.Standard

    Public o As maxObjG = Nothing
    Public Control As Object = Nothing
    Public Vread As New List(Of String)
    Public Vwrite As New tag_EcuVal

    Public Sub Add_Write_Values(ByRef values() As String,
                                ByRef conv As tag_Converter)
        Me.Vwrite.Clear()
        If conv Is Nothing Then
            For Each s As String In values
                Me.Vwrite.Add(s, Me.Size, Nothing)
            Next
        Else
            For Each s As String In values
                Me.Vwrite.Add(s, Me.Size, conv)
            Next
        End If
    End Sub

End Class
