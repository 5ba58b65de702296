''' <summary>
''' Carries the details of a failed parameter write: the block and offset sent, the Eco block and
''' offset, an error code and a timeout flag. ToString renders them as four lines, with no newline
''' after the last.
''' </summary>
Public Class EventParam_WriteParameter_Error
    Public ErrorCode As Integer = 0
    Public SentBlock As Integer = 0
    Public SentOffset As Integer = 0
    Public EcoBlock As Integer = 0
    Public EcoOffset As Integer = 0
    Public IsTimeout As Boolean = False

    Public Overrides Function ToString() As String
        Dim out As String = ""
        out += ("SentAddress:" & SentBlock & ":" & SentOffset & vbNewLine)
        out += ("EcoAddress :" & EcoBlock & ":" & EcoOffset & vbNewLine)
        out += ("ErrorCode  :" & ErrorCode & vbNewLine)
        out += ("IsTimeout  :" & IsTimeout)
        Return out
    End Function
End Class
