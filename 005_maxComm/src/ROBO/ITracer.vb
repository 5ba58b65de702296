' Declares a tracer contract: Show, Hide, Close and BringToFront, plus AddMessage overloads taking
' bytes, an optional leading string and an optional length.
Namespace ROBO
    Public Interface ITracer
        Sub Show()
        Sub Hide()
        Sub Close()
        Sub BringToFront()

        Sub AddMessage(ByVal b As Byte())
        Sub AddMessage(ByVal b As Byte(), len As Integer)
        Sub AddMessage(ByVal s As String, ByVal b As Byte())
        Sub AddMessage(ByVal s As String, ByVal b As Byte(), len As Integer)
        Sub AddMessage(ByVal s As String)

    End Interface
End Namespace
