''' <summary>
''' Turns a category name and a button string into a short numeric code by scanning a fixed table in
''' order, returning the first entry that qualifies or -1. Each entry holds a name, a code and two
''' flags. Only the flag set through the four-argument constructor affects the lookup.
''' </summary>
Public Module BlueVarCtrl

    ''' <summary>
    ''' Two entries share ACCENSIONE and two share POSIZIONE. In the second ACCENSIONE entry the
    ''' True passed as the fourth argument becomes the string "True", so CBool sets its search flag;
    ''' it is the only entry with that flag set.
    ''' </summary>
    Private list() As item = {New item("ACCENSIONE", 6, True), New item("ACCENSIONE", 7, True, True),
                             New item("POSIZIONE", 5, True),
                             New item("COMMUTA_USCITE", 8, True),
                             New item("MISURE_VELOCITA", 3, True),
                             New item("MISURE_FORZA", 2, True),
                             New item("MISURE_PRESSIONE", 1, True),
                             New item("MISURE_SENSORI", 0, True),
                             New item("CMD-DIGITALI", 9, True),
                             New item("DA_TERMINALE", 100, False),
                             New item("POSIZIONE", 101, False),
                             New item("CARICA_MANUALE", 102, False),
                             New item("CHIEDI_STATO", 110, False)}

    ''' <summary>
    ''' With "chiedi_stato", only entries with the search flag can be returned: ("ACCENSIONE",
    ''' "chiedi_stato") skips 6 and gives 7, and ("POSIZIONE", "chiedi_stato") gives -1. Any other
    ''' button returns the first name match with the flag clear, so ("POSIZIONE", "x") gives 5
    ''' before 101 is reached.
    ''' </summary>
    Public Function Find(CATEGORIA As String, INCDEC_BUTTON As String) As Short

        For i = 0 To list.Length - 1

            If CATEGORIA = list(i).cat_name AndAlso INCDEC_BUTTON = "chiedi_stato" Then

                If list(i).always_search Then Return list(i).cat_value

            ElseIf CATEGORIA = list(i).cat_name AndAlso Not list(i).always_search Then

                Return list(i).cat_value

            End If


        Next

        ' Also reached for an unknown category, and for a known one asked with "chiedi_stato" when
        ' none of its entries has the search flag.
        Return -1

    End Function


    Private Class item

        Private _name As String
        Private _cat As Short
        Private _always As Boolean
        Private _search As Boolean

        Public Sub New(n As String, c As Short, a As Boolean)

            _name = n
            _cat = c
            _always = a
            _search = False

        End Sub

        Public Sub New(n As String, c As Short, a As Boolean, s As String)

            _name = n
            _cat = c
            _always = a
            _search = CBool(s)

        End Sub

        ReadOnly Property cat_name() As String

            Get
                Return _name
            End Get

        End Property

        ReadOnly Property cat_value() As Int16

            Get
                Return _cat
            End Get

        End Property

        ReadOnly Property always_read() As Boolean

            Get
                Return _always
            End Get

        End Property

        ReadOnly Property always_search() As Boolean

            Get
                Return _search
            End Get

        End Property

    End Class

End Module
