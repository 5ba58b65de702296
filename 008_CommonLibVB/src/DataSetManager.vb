Namespace CommonLibVB

    ''' <summary>
    ''' Reads and writes a DataSet as XML with its schema, either plain or packed with CryptEngine.
    ''' </summary>
    Public Class DataSetManager

        ''' <summary>
        ''' Fills ds from a plain or packed file. Throws when the file cannot be read or parsed.
        ''' </summary>
        Public Shared Sub Read(ByRef ds As DataSet, ByVal path As String)
            Read(ds, IO.File.ReadAllBytes(path))
        End Sub

        Friend Shared Sub Read(ByVal ds As DataSet, ByVal b As Byte())
            Dim plain As Byte() = CryptEngine.Unpack(b)
            Using ms As New IO.MemoryStream(If(plain, b))
                ds.ReadXml(ms)
            End Using
        End Sub

        ''' <summary>
        ''' Writes ds with its schema; packed unless saveDecrypted.
        ''' </summary>
        Public Shared Sub Write(ByVal ds As DataSet, ByVal path As String, ByVal saveDecrypted As Boolean)
            Dim b As Byte()
            Using ms As New IO.MemoryStream()
                ds.WriteXml(ms, XmlWriteMode.WriteSchema)
                b = ms.ToArray()
            End Using
            IO.File.WriteAllBytes(path, If(saveDecrypted, b, CryptEngine.Pack(b)))
        End Sub

    End Class

End Namespace
