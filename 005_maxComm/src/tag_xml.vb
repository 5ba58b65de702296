' Reads an XML file into lists of position and table records that lay out an interface.
' ImportFromXml loads the file with external resolution turned off and makes two passes. The first
' pass reads interface elements for free-standing bar positions and the bar size. The second reads
' table elements, and each table's nested positions are tagged with that table's id. Both kinds of
' position go into one shared list, told apart by IsParametro. Each table also gets a text from a
' caller-supplied converter. The record classes keep their fields as text, and their properties
' turn that text back into numbers, giving -1 for empty fields.
Imports System.Xml

Public Class tag_BLUE_interfaccia

    ''' <summary>
    ''' Both lists are the caller's own objects, passed in through the constructor; this class only
    ''' clears them, in ClearAnything.
    ''' </summary>
    Private lista_parametri As tag_CONTROLLO_BLUE_List
    Private lista_variabili As tag_CONTROLLO_BLUE_List

    ''' <summary>
    ''' Lista delle posizioni del documento BLUE
    ''' </summary>
    Private Posizioni As New List(Of tag_BLUE_pos)

    ''' <summary>
    ''' Lista delle tabelle del documento BLUE
    ''' </summary>
    Private Tabelle As New List(Of tag_BLUE_tab)

    ''' <summary>
    ''' Numero di righe delle barre
    ''' </summary>
    Public Barra_H_Rows As Integer = 0

    ''' <summary>
    ''' Numero di colonne delle barre
    ''' </summary>
    Public Barra_W_Cols As Integer = 0

    ''' <summary>
    ''' Set only after Load succeeds, so a failed import leaves the path from the previous
    ''' successful import.
    ''' </summary>
    Private file_zip As String = ""

    Public ReadOnly Property Pos As List(Of tag_BLUE_pos)
        Get
            Return Posizioni
        End Get
    End Property

    Public ReadOnly Property Tab As List(Of tag_BLUE_tab)
        Get
            Return Tabelle
        End Get
    End Property

    ''' <summary>
    ''' Default property that returns the size of the first table whose IdTab matches, as
    ''' Size(columns, rows). A table found with empty bar fields gives -1 for both, not the
    ''' fallback.
    ''' </summary>
    Default Public ReadOnly Property TabCellsSize(ByVal id_tab As Integer) As Size
        Get
            For Each t As tag_BLUE_tab In Tabelle
                If t.IdTab = id_tab Then
                    Dim h As Integer = t.H_Rows
                    Dim w As Integer = t.W_Cols
                    Return New Size(w, h)
                End If
            Next
            ' Fallback when no table matches; for example, asking for id 7 with no table 7 gives
            ' Size(100, 25).
            Return New Size(100, 25)
        End Get
    End Property

    ''' <summary>
    ''' Keeps references to the caller's lists, so clears and additions are seen on both sides.
    ''' </summary>
    Public Sub New(ByRef lista_par As tag_CONTROLLO_BLUE_List, ByRef lista_var As tag_CONTROLLO_BLUE_List)
        lista_parametri = lista_par
        lista_variabili = lista_var
    End Sub

    ''' <summary>
    ''' Also empties the caller's lists; Barra_H_Rows, Barra_W_Cols and file_zip keep their values.
    ''' </summary>
    Public Sub ClearAnything()
        lista_parametri.Clear()
        lista_variabili.Clear()
        Posizioni.Clear()
        Tabelle.Clear()
    End Sub

    ''' <summary>
    ''' Receives a fully parsed table and returns the text stored on it; ImportFromXml treats an
    ''' empty return as failure.
    ''' </summary>
    Public Delegate Function import_converter_texts(ByVal c As tag_BLUE_tab) As String

    ''' <summary>
    ''' Importa 
    ''' </summary>
    ''' <param name="nome_file">nome del file da aprire</param>

    Public Function ImportFromXml(ByVal nome_file As String, ByVal import_func As import_converter_texts) As Boolean
        Dim xml As New XmlDocument
        ' With no resolver, Load does not fetch external DTDs or entities referenced by the file.
        xml.XmlResolver = Nothing
        ' A missing file or malformed XML returns False before anything is parsed, so the lists
        ' stay as they were.
        Try
            xml.Load(nome_file)
            Me.file_zip = nome_file
        Catch ex As Exception
            Return False
        End Try

        ' GetElementsByTagName matches interface elements at any depth; child elements other than
        ' Pos and BlueBar are ignored.
        For Each nn As XmlNode In xml.GetElementsByTagName(Tag_import_export.Interfaccia)
            For Each n1 As XmlNode In nn.ChildNodes
                Select Case n1.Name
                    Case Tag_import_export.Pos
                        Dim pos As New tag_BLUE_pos
                        For Each np As XmlNode In n1.ChildNodes
                            Select Case np.Name
                                Case Tag_import_export.IdGui
                                    pos.add(Tag_import_export.IdGui, np.InnerText)
                                Case Tag_import_export.X
                                    pos.add(Tag_import_export.PosX, np.InnerText)
                                Case Tag_import_export.Y
                                    pos.add(Tag_import_export.PosY, np.InnerText)
                            End Select
                        Next

                        ' Marks this as a bar position and a variable position (IsParametro
                        ' False), which sets it apart from the table positions added in the second
                        ' pass.
                        pos.SetBarra()
                        pos.IsParametro = False
                        Posizioni.Add(pos)
                    Case Tag_import_export.BlueBar
                        For Each np As XmlNode In n1.ChildNodes
                            Select Case np.Name
                                Case Tag_import_export.BlueBarHRows
                                    ' Val gives 0 for non-numeric text, so bad input yields 0
                                    ' rather than an error; a later BlueBar overwrites an earlier
                                    ' one.
                                    Me.Barra_H_Rows = Val(np.InnerText)
                                Case Tag_import_export.BlueBarWCols
                                    Me.Barra_W_Cols = Val(np.InnerText)
                            End Select
                        Next
                End Select

            Next
        Next

        ' Second pass: each Tab child becomes one tag_BLUE_tab, and its nested Pos elements become
        ' parameter positions.
        For Each nn As XmlNode In xml.GetElementsByTagName(Tag_import_export.Table)
            For Each n1 As XmlNode In nn.ChildNodes
                Select Case n1.Name
                    Case Tag_import_export.Tab
                        Dim tab As New tag_BLUE_tab()
                        For Each n2 As XmlNode In n1.ChildNodes
                            Select Case n2.Name
                                Case Tag_import_export.TabIdTab
                                    tab.add(Tag_import_export.TabIdTab, n2.InnerText)
                                Case Tag_import_export.TabNome
                                    tab.add(Tag_import_export.TabNome, n2.InnerText)
                                Case Tag_import_export.TabEtichette
                                    For Each n3 As XmlNode In n2.ChildNodes
                                        ' The key is the label prefix joined to the child
                                        ' element's name, so the element names pick which label
                                        ' field receives the text.
                                        tab.add(Tag_import_export.TabEtichetta & n3.Name, n3.InnerText)
                                    Next
                                Case Tag_import_export.BlueBar
                                    For Each n3 As XmlNode In n2.ChildNodes
                                        Select Case n3.Name
                                            Case Tag_import_export.BlueBarHRows
                                                tab.add(Tag_import_export.TabBarHRows, n3.InnerText)
                                            Case Tag_import_export.BlueBarWCols
                                                tab.add(Tag_import_export.TabBarWCols, n3.InnerText)
                                        End Select
                                    Next
                                Case Tag_import_export.Pos
                                    Dim pos As New tag_BLUE_pos()
                                    For Each np As XmlNode In n2.ChildNodes
                                        Select Case np.Name
                                            Case Tag_import_export.IdGui
                                                pos.add(Tag_import_export.IdGui, np.InnerText)
                                            Case Tag_import_export.X
                                                pos.add(Tag_import_export.PosX, np.InnerText)
                                            Case Tag_import_export.Y
                                                pos.add(Tag_import_export.PosY, np.InnerText)
                                        End Select
                                    Next
                                    ' tab.IdTab is read at this point, so a table's id element
                                    ' must come before its positions in the file for them to
                                    ' receive the right id.
                                    pos.SetTabIndex(tab.IdTab)
                                    pos.IsParametro = True
                                    Posizioni.Add(pos)
                            End Select
                        Next
                        'trovo i parametri che possono essere presenti nel foglio
                        Dim errore As String = import_func(tab)
                        ' An empty converter result throws instead of returning False; positions
                        ' and tables added before this point stay in the lists.
                        If errore = "" Then Throw New Exception("import_converter_texts ha generato un'eccezione.")
                        tab.add(Tag_import_export.TabForm, errore)

                        Tabelle.Add(tab)
                End Select
            Next
        Next
        ' Returns True even when the file has no interface or table elements.
        Return True
    End Function

End Class

''' <summary>
''' Contiene le variabili di una PositionId del BLUE
''' </summary>
Public Class tag_BLUE_pos
    Inherits tag_CONTROLLO_BASE

    ''' <summary>
    ''' Id status delle posizioni del documento BLUE
    ''' </summary>
    Public Enum CTRL_ID
        ID_GUI
        X
        Y
        TAB
        IS_PAR
    End Enum

    Private indici() As Integer = {}

    Sub New()
        ' Field names come from the enum, so the value array gets one slot per member, and the
        ' enum order sets each field's index.
        Dim name_array() As String = [Enum].GetNames(GetType(CTRL_ID))

        ReDim value(name_array.Length - 1)
        Me.CTRL_NAME = name_array
        Me.PUSH_INDEX = indici

        Me.clear_all()
    End Sub

    Public Sub SetBarra()
        Me.add(Tag_import_export.BarraVert, Tag_import_execution_TAB.TAB_DATA.TAB_BLUE)
    End Sub

    Public Sub SetTabIndex(ByVal index As Integer)
        Me.add(Tag_import_export.TabTabIndex, CStr(index))
    End Sub

    ''' <summary>
    ''' Empty gives -1; otherwise Val reads the leading number, for example " 12abc" gives 12.
    ''' </summary>
    Public ReadOnly Property IdGui As Integer
        Get
            Dim s As String = text(CTRL_ID.ID_GUI).Trim
            If s = "" Then Return -1
            Return Val(s)
        End Get
    End Property

    ''' <summary>
    ''' An empty coordinate becomes 0 through Val, so a position missing X or Y lands at that axis's
    ''' origin.
    ''' </summary>
    Public ReadOnly Property Location As Point
        Get
            Dim x As String = text(CTRL_ID.X).Trim
            Dim y As String = text(CTRL_ID.Y).Trim
            Return New Point(Val(x), Val(y))
        End Get
    End Property

    Public ReadOnly Property TabIndex As Integer
        Get
            Dim s As String = text(CTRL_ID.TAB).Trim
            If s = "" Then Return -1
            Return Val(s)
        End Get
    End Property

    Public ReadOnly Property IsBarra As Boolean
        Get
            ' True only when the TAB field's trimmed text equals the BarraVert tag text.
            If text(CTRL_ID.TAB).Trim = Tag_import_export.BarraVert Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Stored as tag text: setting True writes ActivePar and False writes ExcludedPar; the getter
    ''' is True only for ActivePar.
    ''' </summary>
    Public Property IsParametro As Boolean
        Get
            If text(CTRL_ID.IS_PAR).Trim = Tag_import_export.ActivePar Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(value As Boolean)
            If value Then
                add(Tag_import_export.IsParametro, Tag_import_export.ActivePar)
            Else
                add(Tag_import_export.IsParametro, Tag_import_export.ExcludedPar)
            End If
        End Set
    End Property
End Class

Public Class tag_BLUE_tab
    Inherits tag_CONTROLLO_BASE

    ''' <summary>
    ''' Id status delle tabelle del documento BLUE
    ''' </summary>
    Public Enum CTRL_ID
        ''' <summary>
        ''' The member order sets each field's index; the 18 members size the value array in the
        ''' constructor.
        ''' </summary>
        ID_TAB
        NOME
        OPERATORE

        ETICHETTA_ITALIANO
        ETICHETTA_ENGLISH
        ETICHETTA_UNGARIAN
        ETICHETTA_GERMAN
        ETICHETTA_DUTCH
        ETICHETTA_FRENCH
        ETICHETTA_SPANISH
        ETICHETTA_RUSSIAN
        ETICHETTA_CHINESE
        ETICHETTA_TURKISH
        ETICHETTA_PORTUGUESE
        ETICHETTA_POLISH
        ETICHETTA_CZECH

        H_ROWS
        W_COLS
    End Enum

    Private indici() As Integer = {}

    Sub New()
        Dim name_array() As String = [Enum].GetNames(GetType(CTRL_ID))

        ReDim value(name_array.Length - 1)
        Me.CTRL_NAME = name_array
        Me.PUSH_INDEX = indici

        Me.clear_all()
    End Sub

    Public ReadOnly Property IdTab As Integer
        Get
            Dim s As String = text(CTRL_ID.ID_TAB).Trim
            If s = "" Then Return -1
            Return Val(s)
        End Get
    End Property

    Public ReadOnly Property Nome As String
        Get
            Return text(CTRL_ID.NOME).Trim
        End Get
    End Property

    ''' <summary>
    ''' True only when the operator field equals the Man tag; an empty operator counts as not basic.
    ''' </summary>
    Public ReadOnly Property IsBasic As Boolean
        Get
            Return text(CTRL_ID.OPERATORE).Trim = Tag_import_export.Man
        End Get
    End Property

    ''' <summary>
    ''' 0 for a basic operator and 3 for any other value, including an empty one.
    ''' </summary>
    Public ReadOnly Property Utente As Integer
        Get

            If Me.IsBasic Then
                Return 0
            Else
                Return 3
            End If
        End Get
    End Property

    ''' <summary>
    ''' Empty gives -1, which TabCellsSize passes through unchanged as the height.
    ''' </summary>
    Public ReadOnly Property H_Rows As Integer
        Get
            Dim s As String = text(CTRL_ID.H_ROWS).Trim
            If s = "" Then Return -1
            Return Val(s)
        End Get
    End Property

    Public ReadOnly Property W_Cols As Integer
        Get
            Dim s As String = text(CTRL_ID.W_COLS).Trim
            If s = "" Then Return -1
            Return Val(s)
        End Get
    End Property

End Class
