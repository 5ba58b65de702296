' The same members as IEPR_Tracer, declared in LC01: show, hide, close and raise, plus five
' AddMessage overloads.
Namespace LC01
Public Interface ITracer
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
End Namespace
