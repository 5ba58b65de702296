' Wraps one row of a diagnostics definition table, whose columns are indexed by CTRL_ID, and turns
' its text fields into typed values such as offsets, size, sign, mode, and row and column counts
' parsed from LEN. A converter from a tag_ConverterList is attached by name through TakeConverter.
' The default-value and vector-map columns are split into arrays sized NumRighe times NumColonne.
' VectorMap_GetError and VectorMap_GetPos translate between a vector-map position and a
' power-of-two code, which tag_CONTROLLO_DIAG_List uses when it builds logbook messages.
Imports System.Resources
Imports CommonLibVB
Imports max_Comm.SysVarDiag

Public Class tag_CONTROLLO_DIAG
    Inherits tag_CONTROLLO_BASE

    Public Enum CTRL_ID
        ID
        NOME
        OFFSET
        TIPO
        SEGNO
        OPERATORE
        MODO
        CONVERTER
        AZIONE
        LEN
        DEFAULT_VALUE
        VECTOR_MAP
        CURRENT_STATUS_OFFSET
        LOG_BOOK_OFFSET
    End Enum

    Private PUSH_INDEX() As Integer = {}
    ''' <summary>
    ''' Labels in the same order as CTRL_ID, so each enum value indexes its own label; AZIONE is
    ''' labelled "NOME AZIONE" and DEFAULT_VALUE "DEFAULT".
    ''' </summary>
    Private CTRL_NAME() As String = {"ID", "NOME", "OFFSET", "TIPO", _
                                     "SEGNO", "OPERATORE", "MODO", "CONVERTER", "NOME AZIONE", "LEN", _
                                     "DEFAULT", "VECTOR_MAP", "CURRENT_STATUS_OFFSET", "LOG_BOOK_OFFSET"}

    Public Sub New()
        ' An upper bound of CTRL_NAME.Length - 1 gives 14 slots, one per CTRL_ID value; the arrays
        ' are handed to the base class before clear_all is called.
        MyBase.value = New String(CTRL_NAME.Length - 1) {}
        MyBase.CTRL_NAME = CTRL_NAME
        MyBase.PUSH_INDEX = PUSH_INDEX
        clear_all()
    End Sub

#Region "CONVERTER"
    Private m_UseInternalConverter As Boolean = False
    Public Converter As tag_Converter = Nothing

    Public ReadOnly Property UseInternalConverter() As Boolean
        Get
            Return m_UseInternalConverter
        End Get
    End Property

    ''' <summary>
    ''' The lookup uses the untrimmed CONVERTER text. When no converter matches, only the flag is
    ''' cleared and the Converter field keeps whatever it held before.
    ''' </summary>
    Public Sub TakeConverter(ByRef cvList As tag_ConverterList)
        Dim pos As Integer = cvList.SearchIndex(ConverterNomeID)
        If pos = -1 Then
            m_UseInternalConverter = False
            Exit Sub
        End If
        Converter = cvList.Items(pos)
        m_UseInternalConverter = True
    End Sub
#End Region

    Public ReadOnly Property ConverterNomeID() As String
        Get
            Return text(CTRL_ID.CONVERTER)
        End Get
    End Property

    Public ReadOnly Property NomeID() As String
        Get
            Return text(CTRL_ID.NOME).Trim()
        End Get
    End Property

    ''' <summary>
    ''' A blank or non-numeric OFFSET makes the Integer conversion throw, and the getter then
    ''' returns -1. Check HasOffset to tell a real offset from that fallback.
    ''' </summary>
    Public ReadOnly Property Offset() As Short
        Get
            Dim ret As Integer
            Try
                ret = CType(text(CTRL_ID.OFFSET), Integer)
            Catch ex As Exception
                ret = -1
            End Try
            Return CType(ret, Short)
        End Get
    End Property

    Public ReadOnly Property HasOffset() As Boolean
        Get
            ' "-" and blank both mean the row has no standard offset.
            If text(CTRL_ID.OFFSET).Trim = "-" Then
                Return False
            ElseIf text(CTRL_ID.OFFSET).Trim = "" Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    Public ReadOnly Property CurrentStatusOffset() As Short
        Get
            Dim ret As Integer
            Try
                ret = CType(text(CTRL_ID.CURRENT_STATUS_OFFSET), Integer)
            Catch ex As Exception
                ret = -1
            End Try
            Return CType(ret, Short)
        End Get
    End Property

    Public ReadOnly Property HasCurrentStatusOffset() As Boolean
        Get
            ' For this column the "no value" marker is "?" rather than "-". BuildDiagMessages and
            ' CountErrorsWithCurrentStatus use this to decide whether a second, current-status
            ' message exists.
            If text(CTRL_ID.CURRENT_STATUS_OFFSET).Trim = "?" Then
                Return False
            ElseIf text(CTRL_ID.CURRENT_STATUS_OFFSET).Trim = "" Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    Public ReadOnly Property LogBookOffset() As Short
        Get
            Dim ret As Integer
            Try
                ret = CType(text(CTRL_ID.LOG_BOOK_OFFSET), Integer)
            Catch ex As Exception
                ret = -1
            End Try
            Return CType(ret, Short)
        End Get
    End Property

    Public ReadOnly Property HasLogBookOffset() As Boolean
        Get
            ' The logbook column uses "#" as its "no value" marker, and this flag gates
            ' BuildLogBookMessages.
            If text(CTRL_ID.LOG_BOOK_OFFSET).Trim = "#" Then
                Return False
            ElseIf text(CTRL_ID.LOG_BOOK_OFFSET).Trim = "" Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    Public ReadOnly Property ModoId() As Integer
        Get
            ' Val stops at the first non-numeric character and returns 0 for blank text, so an
            ' empty MODO counts as mode 0.
            Return CType(Val(text(CTRL_ID.MODO).Trim()), Integer)
        End Get
    End Property

    Public ReadOnly Property ModoText() As String
        Get
            ' CByte throws on non-numeric text or values outside 0 to 255, unlike ModoId.
            Dim mID As Byte = CByte(text(CTRL_ID.MODO).Trim())
            Return SysVarDiag.FindText(mID)
        End Get
    End Property

    Public ReadOnly Property TipoLength() As Byte
        Get
            ' The TIPO column holds the element size, which becomes max_Message.Size.
            Dim tipo As Byte = CByte(text(CTRL_ID.TIPO).Trim())
            Return tipo
        End Get
    End Property

    Public ReadOnly Property Signed() As Boolean
        Get
            ' String-to-Boolean conversion accepts "True" and "False" and also numeric text, where
            ' any nonzero value counts as True.
            Return CType(text(CTRL_ID.SEGNO).Trim, Boolean)
        End Get
    End Property

    Public ReadOnly Property NomeAzione() As String
        Get
            Return text(CTRL_ID.AZIONE).Trim()
        End Get
    End Property

    '***** Len -> Vettore
    Public ReadOnly Property Len() As String
        Get
            Return text(CTRL_ID.LEN).Trim()
        End Get
    End Property

    ''' <summary>
    ''' LEN is "rows" or "rowsXcols" in either case. For example, "4x3" becomes "4X3", giving 4 rows
    ''' and 3 columns, while "5" gives 5 rows and 1 column. Blank text gives 0 rows.
    ''' </summary>
    Public ReadOnly Property NumRighe() As Integer
        Get
            Dim lenText As String = Len.ToUpper()
            If lenText.Contains("X") = True Then
                Return CType(Val(lenText.Split("X"c)(0)), Integer)
            Else
                Return CType(Val(lenText), Integer)
            End If
        End Get
    End Property

    Public ReadOnly Property NumColonne() As Integer
        Get
            Dim lenText As String = Len.ToUpper()
            If lenText.Contains("X") = True Then
                Return CType(Val(lenText.Split("X"c)(1)), Integer)
            Else
                Return 1
            End If
        End Get
    End Property

    Public ReadOnly Property DefaultValue() As String
        Get
            Return text(CTRL_ID.DEFAULT_VALUE).Trim()
        End Get
    End Property

    Public Function DefualtValue_ToStringArray() As String()
        ' With 0 rows the bound is -1, which yields an empty array.
        Dim elements(NumRighe * NumColonne - 1) As String
        Dim delimeters() As Char = {" "c}
        ' Values are separated by spaces and runs of spaces are skipped. Missing values are filled
        ' with 0 and extra values are ignored, so "1 2" with LEN "2x2" gives 1, 2, 0, 0.
        Dim str As String() = DefaultValue.Split(delimeters, StringSplitOptions.RemoveEmptyEntries)
        Dim strLen As Integer = str.Length
        Try
            Dim pos As Integer = 0

            For ROW As Integer = 0 To NumRighe - 1
                For COL As Integer = 0 To NumColonne - 1
                    Dim tval As Double = 0.0
                    If pos < strLen Then
                        tval = Utils.String2Double(str(pos))
                    Else
                        tval = 0.0
                    End If
                    ' Each value is stored as CStr of a Double, so the text follows the current
                    ' culture's number format, and CDbl reads it back the same way below.
                    elements(pos) = CStr(tval)
                    pos += 1
                Next
            Next

            ' Verbal converters map each default through Compute; every other mode keeps the
            ' defaults as read.
            For n As Integer = 0 To NumRighe * NumColonne - 1
                If Converter.CurrentMode = ConverterMode.VERBAL Then
                    elements(n) = CStr(Converter.Compute(CDbl(elements(n))))
                End If
            Next
            Return elements
        Catch ex As Exception
            ' On any failure the user sees a message box and the caller gets Nothing instead of an
            ' array.
            MsgBox(NomeID + " : Errore nella lettura dei default value", MsgBoxStyle.Critical, "ERRORE")
            Return Nothing
        End Try
    End Function

    Public ReadOnly Property VectorMap() As String
        Get
            Return text(CTRL_ID.VECTOR_MAP).Trim()
        End Get
    End Property

    ''' <summary>
    ''' Same parsing as DefualtValue_ToStringArray, but no converter is applied. The entries are
    ''' positions that VectorMap_GetError and VectorMap_GetPos map to codes.
    ''' </summary>
    Public Function VectorMap_ToStringArray() As String()
        Dim elements(NumRighe * NumColonne - 1) As String
        Dim delimeters() As Char = {" "c}
        Dim str As String() = VectorMap.Split(delimeters, StringSplitOptions.RemoveEmptyEntries)
        Dim strLen As Integer = str.Length
        Try
            Dim pos As Integer = 0
            For ROW As Integer = 0 To NumRighe - 1
                For COL As Integer = 0 To NumColonne - 1
                    Dim tval As Double = 0.0
                    If pos < strLen Then
                        tval = Utils.String2Double(str(pos))
                    Else
                        tval = 0.0
                    End If
                    elements(pos) = CStr(tval)
                    pos += 1
                Next
            Next
            Return elements
        Catch ex As Exception
            MsgBox(NomeID + " : Errore nella lettura dei vectormap", MsgBoxStyle.Critical, "ERRORE")
            Return Nothing
        End Try
    End Function

    '****** SPCL2
    Public Function VectorMap_GetError(ByVal pos_errore As Integer) As Integer
        ' Maps a vector-map position to a code. Index 0 gives 0 and index i gives 2^(i-1). For
        ' example, with map "10 20 30 40", position 30 is at index 2 and gives code 2, while
        ' position 40 gives 4. A position that is not in the map gives -1.
        Dim indice_errore As Integer = -1
        '***(1) - estrazione del vettore degli errori
        Dim vettore_errori() As String = VectorMap_ToStringArray()
        '***(2) - ricerca del indice dove si trova l'errore
        For i As Integer = 0 To vettore_errori.Length - 1
            ' Only the first matching entry counts when a position appears twice.
            If CDbl(vettore_errori(i)) = pos_errore Then
                indice_errore = i
                Exit For
            End If
        Next
        '***(3) - calcolo della codifica del codice errore
        If indice_errore = -1 Then
            Return -1  '***** codice non codificato
        End If
        If indice_errore = 0 Then Return 0
        Return CType(Math.Pow(2.0, indice_errore - 1), Integer)  '**** codice con parametri
    End Function

    '****** SPCL2
    Public Function VectorMap_GetPos(ByVal codice_errore As Integer) As Integer
        '***(1) - ricerca del indice dove si trova l'errore
        Dim indice_errore As Integer = 0
        ' This is the inverse of VectorMap_GetError, using index = log2(code) + 1. For example,
        ' code 4 gives index 3, which is 40 in the map "10 20 30 40". Zero or negative codes give
        ' index 0, and a code that is not a power of two rounds to the nearest index.
        If codice_errore > 0 Then
            indice_errore = CType(Math.Log(codice_errore, 2) + 1, Integer)
        End If
        '***(2) - estrazione della posizione dal vettore degli errori
        Return CType(VectorMap_ToStringArray()(indice_errore), Integer)
    End Function

    ''' <summary>
    ''' Returns "" when no converter is attached or it is not in verbal mode; otherwise it returns
    ''' the verbal text id at pos.
    ''' </summary>
    Public Function ExtComboCurrentVerbalId(ByVal pos As Integer) As String
        If Converter Is Nothing Then Return ""
        If Converter.CurrentMode <> ConverterMode.VERBAL Then
            Return ""
        Else
            Return Converter.VerbalTextIds(pos)
        End If
    End Function

    Public Function Operatore() As Byte
        ' Conversion throws when the OPERATORE text is not an integer from 0 to 255.
        Return CType(text(CTRL_ID.OPERATORE).Trim(), Byte)
    End Function
End Class
