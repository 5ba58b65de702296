' Error codes: None is zero, and the rest count up from one.
Namespace CALRIMEX
    Public Enum ErrorCode
        None = 0
        Connect
        ReadParNimp
        ReadVar
    End Enum
End Namespace
