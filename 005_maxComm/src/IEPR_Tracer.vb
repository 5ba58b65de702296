''' <summary>
''' A tracer that can be shown, hidden, closed or raised and takes messages as bytes, text or both.
''' </summary>
Public Interface IEPR_Tracer
    Sub Show()
    Sub Hide()
    Sub Close()
    Sub BringToFront()
    Sub AddMessage(ByVal b() As Byte)
    Sub AddMessage(ByVal b() As Byte, ByVal len As Integer)
    Sub AddMessage(ByVal s As String, ByVal b() As Byte)
    Sub AddMessage(ByVal s As String, ByVal b() As Byte, ByVal len As Integer)
    Sub AddMessage(ByVal s As String)
End Interface
