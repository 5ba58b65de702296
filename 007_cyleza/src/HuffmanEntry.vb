''' <summary>
''' Holds a Huffman code and its bit length; Inflater's dynamic-block reader sets only Length.
''' </summary>
Friend Structure HuffmanEntry
    Public Code As Integer
    Public Length As Integer
End Structure
