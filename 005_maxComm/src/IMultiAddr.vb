''' <summary>
''' A base address plus variables with offsets, which can be turned into a byte array.
''' </summary>
Public Interface IMultiAddr
    Property BaseAddr As Long
    Property Vars As MultiAddrVarCollection
    Function ToByteArray() As Byte()
End Interface

Public Interface IMultiAddrVar
    Property Offset As Integer
End Interface
