''' <summary>
''' Text and Id are parallel arrays, so entries at the same index belong together. This makes
''' "-" map to 1 and "+" map to 0.
''' </summary>
Public Module SysVarSign
    Public Text() As String = {
                               "-",
                               "+"}

    Public Id() As Byte = {
                           1, '-
                           0} '+

    ''' <summary>
    ''' Matching is exact and case-sensitive. For a text not in the table, IndexOf gives -1 and
    ''' reading Id(-1) throws IndexOutOfRangeException.
    ''' </summary>
    Public Function FindId(ByVal s As String) As Byte
        Dim indice As Integer

        indice = Array.IndexOf(Text, s)

        Return Id(indice)
    End Function
End Module

''' <summary>
''' Text and Id are parallel arrays here too, and each id equals its own index, e.g. "Xcp" is 3.
''' </summary>
Public Module SysVarOper
    Public Text() As String = {
                               "Man",
                               "Range1",
                               "Range2",
                               "Xcp",
                               "UsrCtrl"}

    Public Id() As Byte = {
                           0,
                           1,
                           2,
                           3,
                           4}

    ''' <summary>
    ''' For a text not in the list, IndexOf gives -1 and the Id lookup throws.
    ''' </summary>
    Public Function FindId(ByVal utente_text As String) As Byte
        Dim indice As Integer

        indice = Array.IndexOf(Text, utente_text)

        Return Id(indice)
    End Function

    ''' <summary>
    ''' For an id outside 0 to 4, IndexOf returns -1 and Text(-1) throws.
    ''' </summary>
    Public Function FindText(ByVal utente_id As Byte) As String
        Dim indice As Integer

        indice = Array.IndexOf(Id, utente_id)

        Return Text(indice)
    End Function
End Module

''' <summary>
''' "Parameter" maps to 1 and "Read only" maps to 0. These are the same values IdFromBool gives
''' for True and False.
''' </summary>
Public Module SysVarMode
    Public Text() As String = {
                               "Parameter",
                               "Read only"}

    Public Id() As Byte = {
                           1,
                           0}

    Public Function FindId(ByVal mode_text As String) As Byte
        Dim indice As Integer

        indice = Array.IndexOf(Text, mode_text)

        Return Id(indice)
    End Function

    Public Function FindText(ByVal mode_id As Byte) As String
        Dim indice As Integer

        indice = Array.IndexOf(Id, mode_id)

        Return Text(indice)
    End Function

    Public Function IdFromBool(ByVal is_parametro As Boolean) As Byte
        If is_parametro Then
            Return 1
        Else
            Return 0
        End If
    End Function
End Module

''' <summary>
''' Len holds the size in bytes of the type name at the same index, e.g. FindLen("Int") returns
''' 2 and FindLen("Long") returns 4.
''' </summary>
Public Module SysVarType
    Public Text() As String = {
                               "Byte",
                               "Int",
                               "Long"}

    Public Len() As Byte = {
                            1,
                            2,
                            4}

    ''' <summary>
    ''' An unknown type name throws, because IndexOf gives -1.
    ''' </summary>
    Public Function FindLen(ByVal type As String) As Byte
        Dim indice As Integer

        indice = Array.IndexOf(Text, type)

        Return Len(indice)
    End Function
End Module

''' <summary>
''' Ids equal their index here, so FindText(1) returns "CheckSum" and FindId("Temporany")
''' returns 2.
''' </summary>
Public Module SysVarDiag
    Public Text() As String = {
                               "Stored",
                               "CheckSum",
                               "Temporany"}

    Public Id() As Byte = {
                           0,
                           1,
                           2}

    Public Function FindId(ByVal s As String) As Byte
        Dim indice As Integer

        indice = Array.IndexOf(Text, s)

        Return Id(indice)
    End Function

    Public Function FindText(ByVal v As Byte) As String
        Dim indice As Integer

        indice = Array.IndexOf(Id, v)

        Return Text(indice)
    End Function
End Module

Public Module SysVarCtrl
    ''' <summary>
    ''' Editable rows use ids 0 to 9 and fixed rows use ids 100 to 110. The list is not sorted
    ''' by id, so IndexOf returns the position in this list, not the id. For example, BlueLines
    ''' has id 9 but sits at index 2.
    ''' </summary>
    Private row_array() As CtrlRow = {
        New CtrlRow(Tag_import_export.Sheet, 0, True),
        New CtrlRow(Tag_import_export.Execution, 1, True),
        New CtrlRow(Tag_import_export.BlueLines, 9, True),
        New CtrlRow(Tag_import_export.BlackLines, 2, True),
        New CtrlRow(Tag_import_export.BarraVert, 3, True),
        New CtrlRow(Tag_import_export.ActivePar, 4, True),
        New CtrlRow(Tag_import_export.ExcludedPar, 5, True),
        New CtrlRow(Tag_import_export.ModifiedPar, 6, True),
        New CtrlRow(Tag_import_export.ActiveVar, 7, True),
        New CtrlRow(Tag_import_export.ExcludedVar, 8, True),
        New CtrlRow(Tag_import_export.Pagina, 100, False),
        New CtrlRow(Tag_import_export.Gruppo, 101, False),
        New CtrlRow(Tag_import_export.Sottogruppo, 102, False),
        New CtrlRow(Tag_import_export.Label, 103, False),
        New CtrlRow(Tag_import_export.Format, 108, False),
        New CtrlRow(Tag_import_export.Tabella, 110, False),
        New CtrlRow(Tag_import_export.Type, 104, False),
        New CtrlRow(Tag_import_export.Sign, 106, False),
        New CtrlRow(Tag_import_export.Factor, 107, False),
        New CtrlRow(Tag_import_export.Unit, 109, False),
        New CtrlRow(Tag_import_export.CurAddrDef, 105, False)}

    ''' <summary>
    ''' Ritorna la stringa associata all'id
    ''' </summary>
    ''' <param name="Id">id cercato</param>
    ''' <returns>stringa associata all'ID o "" in caso di errore</returns>
    Public Function FindText(ByVal Id As Short) As String
        Dim i As Integer
        For i = 0 To row_array.Length - 1
            ' If two rows shared an id, the first in list order would win. The same holds for
            ' the other lookups below.
            If Id = row_array(i).IdValue Then
                Return row_array(i).TextValue
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Ritorna l'id associato alla stringa
    ''' </summary>
    ''' <param name="Text">stringa cercata</param>
    ''' <returns>id associata alla stringa. -1 in caso di errore</returns>
    Public Function FindId(ByVal Text As String) As Short
        Dim i As Integer
        For i = 0 To row_array.Length - 1
            If Text = row_array(i).TextValue Then
                Return row_array(i).IdValue
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Ritorna l'indice associato all'Id
    ''' </summary>
    ''' <param name="Id">Id da cercare</param>
    ''' <returns>indice associata all'id. -1 in caso di errore</returns>
    Public Function IndexOf(ByVal Id As Short) As Short
        Dim i As Integer
        For i = 0 To row_array.Length - 1
            If Id = row_array(i).IdValue Then
                Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Ritorna l'indice associato al testo
    ''' </summary>
    ''' <param name="Text">Testo da cercare</param>
    ''' <returns>indice associato al testo. -1 in caso di errore</returns>
    Public Function IndexOf(ByVal Text As String) As Short
        Dim i As Integer
        For i = 0 To row_array.Length - 1
            If Text = row_array(i).TextValue Then
                Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Ritorna se il controllo è editabile
    ''' </summary>
    ''' <param name="Id">Id</param>
    ''' <returns>1 se editabile, 0 se non editabile, -1 se non esiste la variabile </returns>
    Public Function IsEditable(ByVal Id As Short) As Short
        ' The position from IndexOf indexes row_array directly.
        Dim i As Integer = IndexOf(Id)
        Select Case i
            Case -1
                Return -1
            Case Else
                If row_array(i).EditableValue Then
                    Return 1
                Else
                    Return 0
                End If
        End Select
    End Function

    ''' <summary>
    ''' Ritorna se il controllo è editabile
    ''' </summary>
    ''' <param name="Text">Testo</param>
    ''' <returns>1 se editabile, 0 se non editabile, -1 se non esiste la variabile </returns>
    Public Function IsEditable(ByVal Text As String) As Short
        Dim i As Integer = IndexOf(Text)
        Select Case i
            Case -1
                Return -1
            Case Else
                If row_array(i).EditableValue Then
                    Return 1
                Else
                    Return 0
                End If
        End Select
    End Function

    ''' <summary>
    ''' Only the rows with ids 0 to 9 are editable. So this gives 1 for those tags, 0 for the
    ''' fixed ones and -1 for an unknown one.
    ''' </summary>
    Public Function IsParametro(ByVal Id As Short) As Short
        Return IsEditable(Id)
    End Function

    Public Function IsParametro(ByVal Text As String) As Short
        Return IsEditable(Text)
    End Function

    ''' <summary>
    ''' Ritorna la lista dei testi delle etichette che hanno 
    ''' il flag editable uguale al parametro
    ''' </summary>
    ''' <param name="Editable">se vero ritorna la lista delle variabili editabili, altrimenti 
    ''' ritorna la lista delle variabili non editabili</param>
    ''' <returns>lista dei testi delle etichette</returns>
    Public Function TextList(ByVal Editable As Boolean) As String()
        ' The array starts with one slot, and the first ReDim Preserve reuses it. So whenever
        ' at least one row matches, the length equals the number of matches, kept in row_array
        ' order.
        Dim l() As String = New String(0) {}
        Dim n As Integer = 0

        For i As Integer = 0 To row_array.Length - 1
            If row_array(i).EditableValue = Editable Then
                ReDim Preserve l(n)
                l(n) = row_array(i).TextValue
                n += 1
            End If
        Next

        Return l
    End Function

    ''' <summary>
    ''' Ritorna la lista degli id delle etichette che hanno 
    ''' il flag editable uguale al parametro
    ''' </summary>
    ''' <param name="Editable">se vero ritorna la lista delle variabili editabili, altrimenti 
    ''' ritorna la lista delle variabili non editabili</param>
    ''' <returns>lista degli id delle etichette</returns>
    Public Function IdList(ByVal Editable As Boolean) As Byte()
        ' Ids are Short, but none in the table exceeds 110, so each one fits a Byte element.
        Dim l() As Byte = New Byte(0) {}
        Dim n As Integer = 0

        For i As Integer = 0 To row_array.Length - 1
            If row_array(i).EditableValue = Editable Then
                ReDim Preserve l(n)
                l(n) = row_array(i).IdValue
                n += 1
            End If
        Next

        Return l
    End Function

    ''' <summary>
    ''' Etichetta XML che può essere nell'interfaccia
    ''' </summary>
    Private Class CtrlRow
        Public Text As String
        Public Id As Short
        Public Editable As Boolean

        Public Sub New(ByVal text As String, ByVal id As Short, ByVal editable As Boolean)
            Me.Text = text
            Me.Id = id
            Me.Editable = editable
        End Sub

        Public ReadOnly Property TextValue() As String
            Get
                Return Text
            End Get
        End Property

        Public ReadOnly Property IdValue() As Short
            Get
                Return Id
            End Get
        End Property

        Public ReadOnly Property EditableValue() As Boolean
            Get
                Return Editable
            End Get
        End Property

        ''' <summary>
        ''' Returns the same flag as EditableValue.
        ''' </summary>
        Public ReadOnly Property IsEdit As Boolean
            Get
                Return Editable
            End Get
        End Property

    End Class
End Module
