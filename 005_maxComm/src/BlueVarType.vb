''' <summary>
''' Gives the byte size and signedness of a named integer type from three parallel arrays indexed by
''' position in TypeNames.
''' </summary>
Public Module BlueVarType

    Private TypeNames() As String = {"FLAG8", "INT8", "UINT8", "INT16", "UINT16", "INT32", "UINT32"}
    Private TypeLength() As Byte = {1, 1, 1, 2, 2, 4, 4}
    Private SignedType() As Byte = {0, 1, 0, 1, 0, 1, 0}

    Public Function GetLen(nome As String) As Byte

        nome = nome.ToUpper

        ' Matching is exact after upper-casing, so "int16" gives 2; an unknown name gives -1 and
        ' the array read throws.
        Dim idx As Integer = Array.IndexOf(TypeNames, nome)

        GetLen = TypeLength(idx)

    End Function

    Public Function GetSign(nome As String) As Byte

        nome = nome.ToUpper

        Dim idx As Integer = Array.IndexOf(TypeNames, nome)

        GetSign = SignedType(idx)

    End Function

End Module
