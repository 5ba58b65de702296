Namespace ROBO.Var
    Public Module GlobalFlag
        ''' <summary>
        ''' Const values are inlined at compile time; rebuild every assembly reading it after
        ''' changing.
        ''' </summary>
        Public Const LE As Boolean = False ' true für LittleEndian

    End Module

End Namespace
