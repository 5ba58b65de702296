''' <summary>
''' One row of the TABLE section of a configuration: a parameter or variable of the ECU, with each
''' field stored as text at the index given by CTRL_ID (the column names). The typed properties
''' parse that text.
''' </summary>
Public Class tag_CONTROLLO_MAX
    Inherits tag_CONTROLLO_BASE

    ''' <summary>
    ''' These values index the text fields, and their names are the column names.
    ''' </summary>
    Public Enum CTRL_ID
        NOME
        COMPONENTE
        OFFSET
        TIPO
        SEGNO
        MASK
        FORMATO
        SCALA
        UNITA
        INCREMENTO
        LEN
        MIN_STD
        MAX_STD
        MIN_POWER
        MAX_POWER
        DEFAULT_VALUE
        CONVERTER
        OPERATORE
        AUTOLOG_GROUPS
        CALLBACKS
        TABLE_ROW_VAR
        TABLE_COL_VAR
        TABLE_ROWS_HEADER
        TABLE_COLS_HEADER
        TABLE_DOTCOLOR_VAR
        NOTE
        ''' <summary>Units of a table's column and row axes, as the configuration editor shows them.</summary>
        X_UNIT
        Y_UNIT
    End Enum

    Private ReadOnly m_HasPowerLimits As Boolean

    ''' <summary>
    ''' With power limits the MIN_POWER/MAX_POWER fields bound the values, else MIN_STD/MAX_STD.
    ''' </summary>
    Public Sub New(ByVal has_power_limits As Boolean)
        m_HasPowerLimits = has_power_limits
        MyBase.CTRL_NAME = [Enum].GetNames(GetType(CTRL_ID))
        MyBase.value = New String(MyBase.CTRL_NAME.Length - 1) {}
        MyBase.PUSH_INDEX = {}
        clear_all()
    End Sub

    Public ReadOnly Property NomeID() As String
        Get
            Return text(CTRL_ID.NOME).Trim()
        End Get
    End Property

    Public ReadOnly Property ObjG() As maxObjG
        Get
            Return New maxObjG(NomeID, text(CTRL_ID.COMPONENTE).Trim())
        End Get
    End Property

    ''' <summary>
    ''' Text that is not a number gives 0.
    ''' </summary>
    Public ReadOnly Property Offset() As Integer
        Get
            Return CInt(Val(text(CTRL_ID.OFFSET)))
        End Get
    End Property

    ''' <summary>
    ''' A "-" or a blank means there is no offset.
    ''' </summary>
    Public ReadOnly Property HasOffset() As Boolean
        Get
            Dim s As String = text(CTRL_ID.OFFSET).Trim
            Return s <> "-" AndAlso s <> ""
        End Get
    End Property

    ''' <summary>
    ''' Bytes of one element: 1, 2 or 4.
    ''' </summary>
    Public ReadOnly Property TipoLength() As Byte
        Get
            Return CByte(Val(text(CTRL_ID.TIPO)))
        End Get
    End Property

    Public ReadOnly Property Signed() As Boolean
        Get
            Dim s As String = text(CTRL_ID.SEGNO).Trim.ToUpper
            Return s = "1" OrElse s = "TRUE"
        End Get
    End Property

    ''' <summary>
    ''' Bits of the byte that the value sets; all ones when the field is blank. "&amp;H" gives hex.
    ''' </summary>
    Public ReadOnly Property Mask() As UInt32
        Get
            Dim s As String = text(CTRL_ID.MASK).Trim
            If s = "" Then Return UInt32.MaxValue
            Return CUInt(Val(s))
        End Get
    End Property

    ''' <summary>
    ''' A .NET format such as ":0.00", used as "{0" &amp; Formato &amp; "}".
    ''' </summary>
    Public ReadOnly Property Formato() As String
        Get
            Return text(CTRL_ID.FORMATO).Trim
        End Get
    End Property

    Public ReadOnly Property HasScala() As Boolean
        Get
            Return text(CTRL_ID.SCALA).Trim <> ""
        End Get
    End Property

    Public ReadOnly Property Scala() As Double
        Get
            If Not HasScala Then Return 1
            Return Val(text(CTRL_ID.SCALA))
        End Get
    End Property

    Public ReadOnly Property Unit() As String
        Get
            Return text(CTRL_ID.UNITA).Trim
        End Get
    End Property

    Public ReadOnly Property Incremento() As Double
        Get
            If text(CTRL_ID.INCREMENTO).Trim = "" Then Return 1
            Return Val(text(CTRL_ID.INCREMENTO))
        End Get
    End Property

    ''' <summary>
    ''' The LEN field is "rows x columns", with the x in either case; a plain "5" is 5 rows.
    ''' </summary>
    Public ReadOnly Property NumRighe() As Integer
        Get
            Dim lenText As String = text(CTRL_ID.LEN).Trim.ToUpper()
            If lenText = "" Then Return 1
            Return CInt(Val(lenText.Split("X"c)(0)))
        End Get
    End Property

    Public ReadOnly Property NumColonne() As Integer
        Get
            Dim lenText As String = text(CTRL_ID.LEN).Trim.ToUpper()
            If Not lenText.Contains("X") Then Return 1
            Return CInt(Val(lenText.Split("X"c)(1)))
        End Get
    End Property

    Public ReadOnly Property TableSize() As Integer
        Get
            Return NumRighe * NumColonne
        End Get
    End Property

    ''' <summary>
    ''' Size in bytes of all the elements.
    ''' </summary>
    Public ReadOnly Property Len() As Integer
        Get
            Return TableSize * TipoLength
        End Get
    End Property

    ''' <summary>
    ''' The plot groups a variable is logged with, a comma-separated list.
    ''' </summary>
    Public ReadOnly Property AutoLogGroups() As String()
        Get
            Return text(CTRL_ID.AUTOLOG_GROUPS).Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
        End Get
    End Property

    Public ReadOnly Property CallbackNames() As String()
        Get
            Return text(CTRL_ID.CALLBACKS).Split(New Char() {","c, " "c}, StringSplitOptions.RemoveEmptyEntries)
        End Get
    End Property

    Public ReadOnly Property HasCallbacks() As Boolean
        Get
            Return CallbackNames.Length > 0
        End Get
    End Property

    Public ReadOnly Property DefaultValue() As String
        Get
            Return text(CTRL_ID.DEFAULT_VALUE).Trim
        End Get
    End Property

    Public Property Operatore() As Byte
        Get
            Return CByte(Val(text(CTRL_ID.OPERATORE)))
        End Get
        Set(ByVal v As Byte)
            value(CTRL_ID.OPERATORE) = CStr(v)
        End Set
    End Property

#Region "Limits"
    ' Each limit field holds one value, or one per element separated by spaces.
    Public ReadOnly Property StringMin_Standard() As String
        Get
            Return text(CTRL_ID.MIN_STD).Trim
        End Get
    End Property

    Public ReadOnly Property StringMax_Standard() As String
        Get
            Return text(CTRL_ID.MAX_STD).Trim
        End Get
    End Property

    Public ReadOnly Property StringMin_Power() As String
        Get
            Return text(CTRL_ID.MIN_POWER).Trim
        End Get
    End Property

    Public ReadOnly Property StringMax_Power() As String
        Get
            Return text(CTRL_ID.MAX_POWER).Trim
        End Get
    End Property

    Private Shared Function ToDoubles(ByVal s As String) As Double()
        Return s.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(x) Val(x)).ToArray()
    End Function

    Public Function TableMax() As Double()
        Return ToDoubles(If(m_HasPowerLimits, StringMax_Power, StringMax_Standard))
    End Function

    Public Function TableMin() As Double()
        Return ToDoubles(If(m_HasPowerLimits, StringMin_Power, StringMin_Standard))
    End Function

    Public ReadOnly Property IsMultiMax() As Boolean
        Get
            Return TableMax().Length > 1
        End Get
    End Property

    Public ReadOnly Property IsMultiMin() As Boolean
        Get
            Return TableMin().Length > 1
        End Get
    End Property

    Public Function BoundsMax() As Double
        Return FindMax(TableMax())
    End Function

    Public Function BoundsMin() As Double
        Return FindMin(TableMin())
    End Function

    ''' <summary>
    ''' The highest of the limits; 0 for none.
    ''' </summary>
    Public Shared Function FindMax(ByVal values As Double()) As Decimal
        If values.Length = 0 Then Return 0
        Return CDec(values.Max())
    End Function

    Public Shared Function FindMin(ByVal values As Double()) As Decimal
        If values.Length = 0 Then Return 0
        Return CDec(values.Min())
    End Function
#End Region

#Region "CONVERTER"
    Public Converter As tag_Converter = Nothing

    Public ReadOnly Property ConverterNomeID() As String
        Get
            Return text(CTRL_ID.CONVERTER).Trim
        End Get
    End Property

    ''' <summary>
    ''' When the name is not found, any Converter already assigned stays in place.
    ''' </summary>
    Public Sub TakeConverter(ByRef cvList As tag_ConverterList)
        Dim pos As Integer = cvList.SearchIndex(ConverterNomeID)
        If pos = -1 Then Exit Sub
        Converter = cvList.Items(pos)
    End Sub

    ''' <summary>
    ''' Text id of the verbal item at pos; "" without a verbal converter.
    ''' </summary>
    Public Function ExtComboCurrentVerbalId(ByVal pos As Integer) As String
        If Converter Is Nothing OrElse Converter.CurrentMode <> ConverterMode.VERBAL Then Return ""
        Return Converter.VerbalTextIds(pos)
    End Function
#End Region

#Region "TABLE"
    ' A table names the variables that select its row and column, the parameters holding its row
    ' and column headers and the variable that colours its dot. TakeTableExtInfo resolves them.
    Public Table_RowVar As tag_CONTROLLO_MAX
    Public Table_ColVar As tag_CONTROLLO_MAX
    Public Table_RowsHeader As tag_CONTROLLO_MAX
    Public Table_ColsHeader As tag_CONTROLLO_MAX
    Public Table_DotColorVar As tag_CONTROLLO_MAX

    Public ReadOnly Property Table_RowVarNomeID() As String
        Get
            Return text(CTRL_ID.TABLE_ROW_VAR).Trim
        End Get
    End Property

    Public ReadOnly Property Table_ColVarNomeID() As String
        Get
            Return text(CTRL_ID.TABLE_COL_VAR).Trim
        End Get
    End Property

    Public ReadOnly Property Table_RowsHeaderNomeID() As String
        Get
            Return text(CTRL_ID.TABLE_ROWS_HEADER).Trim
        End Get
    End Property

    Public ReadOnly Property Table_ColsHeaderNomeID() As String
        Get
            Return text(CTRL_ID.TABLE_COLS_HEADER).Trim
        End Get
    End Property

    Public ReadOnly Property Table_DotColorVarNomeID() As String
        Get
            Return text(CTRL_ID.TABLE_DOTCOLOR_VAR).Trim
        End Get
    End Property

    ''' <summary>
    ''' Names not in the list leave the link Nothing.
    ''' </summary>
    Public Sub TakeTableExtInfo(ByVal list As tag_CONTROLLO_MAX_List)
        Table_RowVar = list.SearchItem(Table_RowVarNomeID)
        Table_ColVar = list.SearchItem(Table_ColVarNomeID)
        Table_RowsHeader = list.SearchItem(Table_RowsHeaderNomeID)
        Table_ColsHeader = list.SearchItem(Table_ColsHeaderNomeID)
        Table_DotColorVar = list.SearchItem(Table_DotColorVarNomeID)
    End Sub
#End Region

End Class
