' Holds one dictionary record as two parallel string arrays, field names and field values, which
' can be addressed by name or by position. The base class stores, clears, reads and serialises the
' values. The derived class fills the name array from its CTRL_ID enum, so each member's numeric
' value is also its array position, and it adds typed readers over selected fields. The helper
' classes keep lists of variable and parameter ids, either per combo option value or per check
' state, parsed from a delimited string. The name and value arrays must be set before any add,
' text or clear call; the derived constructor does this.
Option Explicit On
Imports CommonLib
Imports CommonLibStrutture
Imports CommonLibVB

''' <summary>
''' Base record whose subclasses must fill CTRL_NAME, value and PUSH_INDEX. Every lookup maps a name
''' to a position in CTRL_NAME and uses that same position in value.
''' </summary>
Public Class tag_CONTROLLO_BASE
    ''' <summary>
    ''' Field names, matched exactly after the incoming name is upper-cased, so entries must already
    ''' be upper case to be found.
    ''' </summary>
    Public CTRL_NAME() As String
    ''' <summary>
    ''' Positions whose field accumulates text on repeated add calls instead of being overwritten.
    ''' </summary>
    Public PUSH_INDEX() As Integer
    ''' <summary>
    ''' Field values, indexed in step with CTRL_NAME; it needs at least as many slots as CTRL_NAME
    ''' has names.
    ''' </summary>
    Public value() As String


    ''' <summary>
    ''' Counts value slots, not names; the two are equal once the derived constructor has sized
    ''' value from the name list.
    ''' </summary>
    ReadOnly Property num_fields As Integer
        Get
            Return value.Length
        End Get
    End Property

    ''' <summary>
    ''' Stores valore under the field named tipo. A name that is not found is ignored with no error.
    ''' </summary>
    Sub add(ByVal tipo As String, ByVal valore As String)
        '
        'non è unico...può essere messo più volte (ripetizione di parole)
        Dim pos As Integer
        Dim seguito As Boolean

        ' Turns a null value into an empty string, so the Replace call below does not fail.
        If valore = Nothing Then
            valore = ""
        End If

        pos = search_field(tipo)
        If pos >= 0 Then
            ' Only fields listed in PUSH_INDEX that already hold text get appended to; an empty
            ' push field is simply set.
            seguito = IsPushIndex(pos)
            If seguito And value(pos) <> "" Then
                ' Carriage returns become delimitatoreID before trimming. For example, adding "a"
                ' and then "b" to a push field gives "a", delimitatoreID, "b".
                value(pos) += delimitatoreID & Trim(valore.Replace(Chr(13), delimitatoreID))
            Else
                ' On a normal field a second add replaces the earlier text completely.
                value(pos) = Trim(valore.Replace(Chr(13), delimitatoreID))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Empties one named field; an unknown name does nothing.
    ''' </summary>
    Sub clear(ByVal tipo As String)
        '
        Dim pos As Integer

        pos = search_field(tipo)
        If pos >= 0 Then
            value(pos) = ""
        End If
    End Sub

    ''' <summary>
    ''' Loops over the name count, so it relies on value being at least that long.
    ''' </summary>
    Sub clear_all()
        Dim pos As Integer

        For pos = 0 To CTRL_NAME.Length - 1
            value(pos) = ""
        Next
    End Sub

    ''' <summary>
    ''' Lookup by name. An unknown name gives "", the same result as a field that exists but is
    ''' empty.
    ''' </summary>
    Function text(ByVal tipo As String) As String
        Dim tst As String
        Dim pos As Integer

        pos = search_field(tipo)
        If pos >= 0 Then
            tst = value(pos)
        Else
            tst = ""
        End If
        Return tst
    End Function
    ''' <summary>
    ''' Lookup by position, used by the derived class with CTRL_ID members. Negative or too-large
    ''' positions give "" instead of raising an error.
    ''' </summary>
    Function text(ByVal pos As Integer) As String
        Dim tst As String

        If (pos < 0) Then
            tst = ""
        Else
            If (pos < CTRL_NAME.Length) Then
                tst = value(pos)
            Else
                tst = ""
            End If
        End If
        Return tst
    End Function

    ''' <summary>
    ''' Serialises the field names in the same layout as [string], so the two lines line up column
    ''' by column.
    ''' </summary>
    ReadOnly Property header() As String
        Get
            Return get_items(CTRL_NAME)
        End Get
    End Property

    ''' <summary>
    ''' Serialises the current values in name order, each one followed by a separator.
    ''' </summary>
    ReadOnly Property [string]() As String
        Get
            Return get_items(value)
        End Get
    End Property

    ''' <summary>
    ''' Appends delimitatoreStringa after every item, including the last, and then adds
    ''' delimitatoreFine. For {"A","B"} the result is A, sep, B, sep, end. An empty array gives just
    ''' the end marker.
    ''' </summary>
    Private Function get_items(ByRef itms() As String) As String
        Dim tst As String
        Dim tst1 As String

        tst = ""
        For Each tst1 In itms
            tst = tst & tst1
            tst = tst & delimitatoreStringa
        Next
        tst = tst & delimitatoreFine
        Return tst
    End Function

    Private Function search_field(ByVal cod As String) As Integer
        Dim pos As Integer
        ' Upper-casing lets callers pass any casing, but it only works because the stored names
        ' are upper case.
        cod = cod.ToUpper
        pos = Array.IndexOf(CTRL_NAME, cod)
        Return pos
    End Function
    ''' <summary>
    ''' True when pos appears anywhere in PUSH_INDEX.
    ''' </summary>
    Private Function IsPushIndex(pos As Integer) As Boolean
        Dim res As Boolean
        res = (Array.IndexOf(PUSH_INDEX, pos) >= 0)
        Return res
    End Function

End Class


''' <summary>
''' Classe derivata ed estesa per Blue: definizione campi dizionario Blue. -->
''' File AdBlueGrid_dizionarioStrutture.xlsx
''' </summary>
''' <remarks></remarks>
Public Class tag_CONTROLLO_BLUE
    Inherits tag_CONTROLLO_BASE
    ''' <summary>
    ''' inizio vettori di stringhe (glielo devo fare andare a capo)
    ''' </summary>
    ''' <remarks>deve esserci anche LATs_Breakpoints</remarks>
    Private LST_PUSH_INDEX() As Integer = {CTRL_ID.GRAFICA_DEF_VAL}
    ''' <summary>
    ''' Combo options searched by Valore in SetComboItemVars and SetComboItemPars. Items must be
    ''' added to this list before those calls.
    ''' </summary>
    Public myBlueComboItemList As New List(Of BlueComboItem)

    ''' <summary>
    ''' Visible id lists for the unchecked and checked states of a check-type field.
    ''' </summary>
    Public myBlueCheckItems As New BlueCheckItems
    ''' <summary>
    ''' Finds the first combo option whose Valore equals valore and replaces its visible variable
    ''' ids with those parsed from id_var.
    ''' </summary>
    Public Sub SetComboItemVars(valore As Integer, id_var As String)
        For Each combo_item In myBlueComboItemList
            If (combo_item.Valore = valore) Then
                combo_item.VisibleVars(id_var)
                Return
            End If
        Next
        ' Reached only when no option matches. A missing option is treated as an error, not
        ' ignored.
        Throw New Exception("SetComboItemVars: combo_item non trovato")
    End Sub
    Public Sub SetComboItemPars(valore As Integer, id_par As String)
        For Each combo_item In myBlueComboItemList
            If (combo_item.Valore = valore) Then
                combo_item.VisiblePars(id_par)
                Return
            End If
        Next
        Throw New Exception("SetComboItemPars: combo_item non trovato")
    End Sub

    ''' <summary>
    ''' The field initialiser for LST_PUSH_INDEX has already run here, so the copy into PUSH_INDEX
    ''' below sees GRAFICA_DEF_VAL.
    ''' </summary>
    Public Sub New()
        'elenco di codici (255 valori-max) -->passaggio da CODICI a CODICI_inv 
        Dim ctrl_names() As String = System.Enum.GetNames(GetType(CTRL_ID))
        ' Enum.GetNames returns the names in value order, and CTRL_ID has default values starting
        ' at 0. That makes each member's value equal to its slot index in both arrays.
        ReDim value(ctrl_names.Length - 1)
        CTRL_NAME = ctrl_names
        ' Only GRAFICA_DEF_VAL accumulates repeated add calls; every other field is overwritten.
        PUSH_INDEX = LST_PUSH_INDEX

        ' Fills every slot with "" so readers never see a null value before the first add.
        clear_all()
        myBlueComboItemList.Clear()

    End Sub

    ''' <summary>
    ''' The category checks compare the trimmed GRAFICA_CATEGORIA text exactly and with case
    ''' sensitivity, so "par_check" would not match.
    ''' </summary>
    Public ReadOnly Property IsParCheck As Boolean
        Get
            Return (GraficaCategoria = "PAR_CHECK")
        End Get
    End Property

    Public ReadOnly Property IsParCombo As Boolean
        Get
            Return (GraficaCategoria = "PAR_COMBO")
        End Get
    End Property
    Public ReadOnly Property IsParTable As Boolean
        Get
            Return (GraficaCategoria = "PAR_TABLE")
        End Get
    End Property

    Public ReadOnly Property IsDiagErrore As Boolean
        Get
            Return (GraficaCategoria = "DIAGNOSTICA_ERR")
        End Get
    End Property

    Public ReadOnly Property IsDiagAzione As Boolean
        Get
            Return (GraficaCategoria = "DIAGNOSTICA_ACT")
        End Get
    End Property

    Public ReadOnly Property IsDiagReset As Boolean
        Get
            Return (GraficaCategoria = "DIAGNOSTICA_RST")
        End Get
    End Property

    ''' <summary>
    ''' Returns -1 when the field is blank. Otherwise Val reads the leading number and the result is
    ''' rounded to Integer, so "7x" gives 7 and "abc" gives 0.
    ''' </summary>
    Public ReadOnly Property IdDiagAzione As Integer
        Get
            Dim stmp As String
            Dim res As Integer
            '
            stmp = text(CTRL_ID.GRAFICA_ID_AZIONE).Trim
            If stmp = "" Then
                res = -1
            Else
                res = Val(stmp)
            End If
            Return res

        End Get
    End Property

    ''' <summary>
    ''' Unlike the other id readers, a blank field gives 0 instead of -1.
    ''' </summary>
    Public ReadOnly Property EditNumByte As Integer
        Get
            Dim stmp As String
            Dim res As Integer
            '
            stmp = text(CTRL_ID.GRAFICA_NUM_BYTES).Trim
            If stmp = "" Then
                res = 0
            Else
                res = Val(stmp)
            End If
            Return res

        End Get
    End Property

    ''' <summary>
    ''' The table id readers below follow the same rule: blank gives -1, otherwise the leading
    ''' number parsed by Val.
    ''' </summary>
    Public ReadOnly Property IdTablePallino As Integer
        Get
            Dim stmp As String
            Dim res As Integer
            '
            stmp = text(CTRL_ID.GRAFICA_ID_VAR_FUNECU).Trim
            If stmp = "" Then
                res = -1
            Else
                res = Val(stmp)
            End If
            Return res

        End Get
    End Property

    Public ReadOnly Property IdTableColHeader As Integer
        Get
            Dim stmp As String
            Dim res As Integer
            '
            stmp = text(CTRL_ID.GRAFICA_PRIMA_RIGA_ID_VET_BREAKPS).Trim
            If stmp = "" Then
                res = -1
            Else
                res = Val(stmp)
            End If
            Return res

        End Get
    End Property

    Public ReadOnly Property IdTableRowHeader As Integer
        Get
            Dim stmp As String
            Dim res As Integer
            '
            stmp = text(CTRL_ID.GRAFICA_PRIMA_COLONNA_ID_VET_BREAKPS).Trim
            If stmp = "" Then
                res = -1
            Else
                res = Val(stmp)
            End If
            Return res

        End Get
    End Property

    Public ReadOnly Property IdTableColVar As Integer
        Get
            Dim stmp As String
            Dim res As Integer
            '
            stmp = text(CTRL_ID.GRAFICA_PRIMA_RIGA_ID_VAR).Trim
            If stmp = "" Then
                res = -1
            Else
                res = Val(stmp)
            End If
            Return res

        End Get
    End Property

    Public ReadOnly Property IdTableRowVar As Integer
        Get
            Dim stmp As String
            Dim res As Integer
            '
            stmp = text(CTRL_ID.GRAFICA_PRIMA_COLONNA_ID_VAR).Trim
            If stmp = "" Then
                res = -1
            Else
                res = Val(stmp)
            End If
            Return res

        End Get
    End Property

    Public ReadOnly Property IdGui As Integer
        Get
            Dim stmp As String
            Dim res As Integer
            '
            stmp = text(CTRL_ID.ID_GUI).Trim
            If stmp = "" Then
                res = -1
            Else
                res = Val(stmp)
            End If
            Return res

        End Get
    End Property

    ''' <summary>
    ''' Trimmed text only; no numeric conversion is done.
    ''' </summary>
    Public ReadOnly Property Identificatore As String
        Get
            Dim stmp As String
            '
            stmp = text(CTRL_ID.IDENTIFICATORE).Trim
            Return stmp
        End Get
    End Property

    ''' <summary>
    ''' Trimmed category text tested by the Is properties above.
    ''' </summary>
    Public ReadOnly Property GraficaCategoria As String
        Get
            Dim stmp As String
            '
            stmp = text(CTRL_ID.GRAFICA_CATEGORIA).Trim
            Return stmp
        End Get
    End Property

    ''' <summary>
    ''' Member order fixes both the field names and their positions. Inserting or reordering members
    ''' shifts every index, including GRAFICA_DEF_VAL in the push list. Names must stay upper case
    ''' for name lookup to work.
    ''' </summary>
    Enum CTRL_ID
        ID_GUI

        '' ID -->EcuXmlVarName
        IDENTIFICATORE

        '' UNITA"
        UNITA

        ''TIPO = "DataType"
        TIPO

        ''LSB = "Step"
        LSB

        ''DEFAULT_VALUE = "CalValue"     ''deve esserci anche LATs_Breakpoints
        DEFAULT_VALUE

        ''FIXDEF
        FIXDEF

        '' MIN = "Min"
        MIN

        ''MAX = "Max"
        MAX

        ''MASCHERA = "BitMask"
        MASCHERA

        ''OPERATORE = "Operator"
        OPERATORE

        ''CONVERSIONE_TIPO_CONV = "Conv_Type"
        CONVERSIONE_TIPO_CONV

        ''CONVERSIONE_A = "Conv_Par_A"
        CONVERSIONE_A

        ''CONVERSIONE_B = "Conv_Par_B"
        CONVERSIONE_B

        ''CONVERSIONE_C = "Conv_Par_C"
        CONVERSIONE_C

        ''CONVERSIONE_D = "Conv_Par_D"
        CONVERSIONE_D

        ''CONVERSIONE_E = "Conv_Par_E"
        CONVERSIONE_E

        ''GRAFICA_CATEGORIA
        GRAFICA_CATEGORIA

        ''GRAFICA_INCDEC_BUTTON
        GRAFICA_INCDEC_BUTTON

        ''GRAFICA_INC_VALORE
        GRAFICA_INC_VALORE

        ''GRAFICA_SCALA"
        GRAFICA_SCALA

        ''GRAFICA_NUM_RIGHE
        GRAFICA_NUM_RIGHE

        ''GRAFICA_NUM_COLONNE
        GRAFICA_NUM_COLONNE

        ''GRAFICA_FORMATO 
        GRAFICA_FORMATO

        ''deve esserci anche LATs_Breakpoints GRAFICA_DEF_VAL 
        GRAFICA_DEF_VAL

        ''GRAFICA_NUM_BYTES 
        GRAFICA_NUM_BYTES

        ''GRAFICA_ID_AZIONE 
        GRAFICA_ID_AZIONE

        ''GRAFICA_ID_VAR_FUNECU 
        GRAFICA_ID_VAR_FUNECU

        ''GRAFICA_PRIMA_COLONNA_ID_VET_BREAKPS 
        GRAFICA_PRIMA_COLONNA_ID_VET_BREAKPS

        ''GRAFICA_PRIMA_COLONNA_ID_VAR
        GRAFICA_PRIMA_COLONNA_ID_VAR

        ''GRAFICA_PRIMA_RIGA_ID_VET_BREAKPS
        GRAFICA_PRIMA_RIGA_ID_VET_BREAKPS

        ''GRAFICA_PRIMA_RIGA_ID_VAR
        GRAFICA_PRIMA_RIGA_ID_VAR

        ''ETICHETTA_ITALIANO
        ETICHETTA_ITALIANO
        ''ETICHETTA_ENGLISH
        ETICHETTA_ENGLISH
        ''ETICHETTA_UNGARIAN
        ETICHETTA_UNGARIAN
        ''ETICHETTA_GERMAN
        ETICHETTA_GERMAN
        ''ETICHETTA_DUTCH
        ETICHETTA_DUTCH
        ''ETICHETTA_FRENCH
        ETICHETTA_FRENCH
        ''ETICHETTA_SPANISH
        ETICHETTA_SPANISH
        ''ETICHETTA_RUSSIAN
        ETICHETTA_RUSSIAN
        ''ETICHETTA_CHINESE
        ETICHETTA_CHINESE
        ''ETICHETTA_TURKISH
        ETICHETTA_TURKISH
        ''ETICHETTA_PORTUGUESE
        ETICHETTA_PORTUGUESE
        ''ETICHETTA_POLISH
        ETICHETTA_POLISH
        ''ETICHETTA_CZECH
        ETICHETTA_CZECH
        ''ETICHETTA_SERBIAN
        ETICHETTA_SERBIAN

        ''COMMENTO_ITALIANO
        COMMENTO_ITALIANO
        ''COMMENTO_english
        COMMENTO_ENGLISH
        ''COMMENTO_ungarian
        COMMENTO_UNGARIAN
        ''COMMENTO_german
        COMMENTO_GERMAN
        ''COMMENTO_dutch
        COMMENTO_DUTCH
        ''COMMENTO_french
        COMMENTO_FRENCH
        ''COMMENTO_spanish
        COMMENTO_SPANISH
        ''COMMENTO_russian
        COMMENTO_RUSSIAN
        ''COMMENTO_chinese
        COMMENTO_CHINESE
        ''COMMENTO_turkish
        COMMENTO_TURKISH
        ''COMMENTO_portuguese
        COMMENTO_PORTUGUESE
        ''COMMENTO_polish
        COMMENTO_POLISH
        ''COMMENTO_czech
        COMMENTO_CZECH
        ''COMMENTO_serbian
        COMMENTO_SERBIAN

        ''COMBO_TEMP_ITALIANO
        COMBO_TEMP_ITALIANO
        ''COMBO_TEMP_English
        COMBO_TEMP_ENGLISH
        ''COMBO_TEMP_ungarian
        COMBO_TEMP_UNGARIAN
        ''COMBO_TEMP_german
        COMBO_TEMP_GERMAN
        ''COMBO_TEMP_dutch
        COMBO_TEMP_DUTCH
        ''COMBO_TEMP_french
        COMBO_TEMP_FRENCH
        ''COMBO_TEMP_spanish
        COMBO_TEMP_SPANISH
        ''COMBO_TEMP_Russian
        COMBO_TEMP_RUSSIAN
        ''COMBO_TEMP_Chinese
        COMBO_TEMP_CHINESE
        ''COMBO_TEMP_Turkish
        COMBO_TEMP_TURKISH
        ''COMBO_TEMP_Portuguese
        COMBO_TEMP_PORTUGUESE
        ''COMBO_TEMP_polish
        COMBO_TEMP_POLISH
        ''COMBO_TEMP_czech
        COMBO_TEMP_CZECH
        ''COMBO_TEMP_serbian
        COMBO_TEMP_SERBIAN

        ''ERRORE_TEMP_italiano
        ERRORE_TEMP_ITALIANO
        ''ERRORE_TEMP_english
        ERRORE_TEMP_ENGLISH
        ''ERRORE_TEMP_ungarian
        ERRORE_TEMP_UNGARIAN
        ''ERRORE_TEMP_german
        ERRORE_TEMP_GERMAN
        ''ERRORE_TEMP_dutch
        ERRORE_TEMP_DUTCH
        ''ERRORE_TEMP_french
        ERRORE_TEMP_FRENCH
        ''ERRORE_TEMP_spanish
        ERRORE_TEMP_SPANISH
        ''ERRORE_TEMP_russian
        ERRORE_TEMP_RUSSIAN
        ''ERRORE_TEMP_chinese
        ERRORE_TEMP_CHINESE
        ''ERRORE_TEMP_turkish
        ERRORE_TEMP_TURKISH
        ''ERRORE_TEMP_portuguese
        ERRORE_TEMP_PORTUGUESE
        ''ERRORE_TEMP_polish
        ERRORE_TEMP_POLISH
        ''ERRORE_TEMP_czech
        ERRORE_TEMP_CZECH
        ''ERRORE_TEMP_serbian
        ERRORE_TEMP_SERBIAN

        ''AZIONE_TEMP_italiano
        AZIONE_TEMP_ITALIANO
        ''AZIONE_TEMP_english
        AZIONE_TEMP_ENGLISH
        ''AZIONE_TEMP_ungarian
        AZIONE_TEMP_UNGARIAN
        ''AZIONE_TEMP_german
        AZIONE_TEMP_GERMAN
        ''AZIONE_TEMP_dutch
        AZIONE_TEMP_DUTCH
        ''AZIONE_TEMP_french
        AZIONE_TEMP_FRENCH
        ''AZIONE_TEMP_spanish
        AZIONE_TEMP_SPANISH
        ''AZIONE_TEMP_russian
        AZIONE_TEMP_RUSSIAN
        ''AZIONE_TEMP_chinese
        AZIONE_TEMP_CHINESE
        ''AZIONE_TEMP_turkish
        AZIONE_TEMP_TURKISH
        ''AZIONE_TEMP_portuguese
        AZIONE_TEMP_PORTUGUESE
        ''AZIONE_TEMP_polish
        AZIONE_TEMP_POLISH
        ''AZIONE_TEMP_czech
        AZIONE_TEMP_CZECH
        ''AZIONE_TEMP_serbian
        AZIONE_TEMP_SERBIAN

    End Enum
End Class


''' <summary>
''' Keeps visible variable and parameter ids for a check control, one list per check state.
''' </summary>
Public Class BlueCheckItems
    Public IdVarsVisibili(1) As List(Of Integer)    '0 --> UNCHECKED; 1 --> CHECKED
    Public IdParsVisibili(1) As List(Of Integer)
    ''' <summary>
    ''' Creates both state lists for each array so VisibleVars and VisiblePars can clear them
    ''' without a null check.
    ''' </summary>
    Public Sub New()
        IdVarsVisibili(0) = New List(Of Integer)
        IdVarsVisibili(1) = New List(Of Integer)
        IdParsVisibili(0) = New List(Of Integer)
        IdParsVisibili(1) = New List(Of Integer)
    End Sub
    ''' <summary>
    ''' Replaces the variable id list for one state; the other state's list is left untouched.
    ''' </summary>
    Public Sub VisibleVars(checked As Boolean, id_var As String)
        Dim lsTmp() As String
        Dim pos As Integer = 0

        ' The state selects slot 1 when checked and slot 0 otherwise.
        lsTmp = XmlSplit(id_var)
        If (checked) Then
            pos = 1
        End If

        IdVarsVisibili(pos).Clear()
        For Each kVar In lsTmp
            Dim IdVar As Integer
            ' Implicit conversion from string to Integer; a piece that is not numeric raises a
            ' conversion error partway through, after the list has already been cleared.
            IdVar = kVar
            IdVarsVisibili(pos).Add(IdVar)
        Next
    End Sub
    ''' <summary>
    ''' Same steps as VisibleVars, applied to the parameter id lists.
    ''' </summary>
    Public Sub VisiblePars(checked As Boolean, id_par As String)
        Dim lsTmp() As String
        Dim pos As Integer = 0

        lsTmp = XmlSplit(id_par)
        If (checked) Then
            pos = 1
        End If

        IdParsVisibili(pos).Clear()
        For Each kVar In lsTmp
            Dim IdVar As Integer
            IdVar = kVar
            IdParsVisibili(pos).Add(IdVar)
        Next
    End Sub
End Class
''' <summary>
''' One combo option: its numeric value, its text id and the variable and parameter ids it makes
''' visible.
''' </summary>
Public Class BlueComboItem
    Public Valore As Integer
    Public TestoId As String

    Public IdVarsVisibili As New List(Of Integer)
    Public IdParsVisibili As New List(Of Integer)

    Public Sub New(_valore As Integer, _testoid As String)
        Valore = _valore
        TestoId = _testoid
    End Sub

    ''' <summary>
    ''' Replaces all visible variable ids with those parsed from id_var, so calling it again
    ''' discards the earlier set.
    ''' </summary>
    Public Sub VisibleVars(id_var As String)
        Dim lsTmp() As String

        lsTmp = XmlSplit(id_var)

        IdVarsVisibili.Clear()
        For Each kVar In lsTmp
            Dim IdVar As Integer
            ' Each piece is converted implicitly to Integer; non-numeric text raises an error
            ' after the list has been cleared.
            IdVar = kVar
            IdVarsVisibili.Add(IdVar)
        Next
    End Sub

    ''' <summary>
    ''' Same replacement as VisibleVars, for parameter ids.
    ''' </summary>
    Public Sub VisiblePars(id_par As String)
        Dim lsTmp() As String

        lsTmp = XmlSplit(id_par)

        IdParsVisibili.Clear()
        For Each kVar In lsTmp
            Dim IdVar As Integer
            IdVar = kVar
            IdParsVisibili.Add(IdVar)
        Next
    End Sub

End Class
