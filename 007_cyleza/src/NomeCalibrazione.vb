' Reads and writes a calibration name whose position (Offset) and size (Len) come from an entry
' looked up by key in cm_list. The name can go through the exchanger, or be decoded from or
' encoded into a raw calibration byte buffer. When the entry is missing, each method returns a
' fallback: the caller's text, False, "" or 0. The constructor that is chosen decides which field
' is Nothing. The exchanger methods need an exchanger, and every method needs cm_list, given in
' the constructor or through myCM.
Option Explicit On

Imports max_Comm

Public Class NomeCalibrazione

    Private exchanger As LC02_exchanger
    Private cm_list As tag_CONTROLLO_MAX_List

    Public Sub New(ByRef exchanger As LC02_exchanger, ByRef cm_list As tag_CONTROLLO_MAX_List)
        Me.exchanger = exchanger
        Me.cm_list = cm_list
    End Sub

    Public Sub New(ByRef exchanger As LC02_exchanger)
        Me.exchanger = exchanger
        Me.cm_list = Nothing
    End Sub

    Public Sub New(ByRef cm_list As tag_CONTROLLO_MAX_List)
        Me.exchanger = Nothing
        Me.cm_list = cm_list
    End Sub

    Public Property myCM() As tag_CONTROLLO_MAX_List
        Get
            Return cm_list
        End Get
        Set(ByVal Value As tag_CONTROLLO_MAX_List)
            cm_list = Value
        End Set
    End Property

    ''' <summary>
    ''' Asks the exchanger for the name at the entry's offset and length; a missing entry or an
    ''' empty reply both give not_available_txt.
    ''' </summary>
    Public Function Read_Calibration_Name(ByVal not_available_txt As String) As String
        Dim CalName As String
        Dim cm As tag_CONTROLLO_MAX = myCM.SearchItem(cb.djw(13319))

        If cm Is Nothing Then
            'Calibration_name non trovato 
            Return not_available_txt
        End If

        CalName = Me.exchanger.Get_Calibration_Name(cm.Offset, CByte(cm.Len))
        If CalName = "" Then
            Return not_available_txt
        End If

        Return CalName
    End Function

    ''' <summary>
    ''' Builds the name from calib_byte, one character per byte, taking Len bytes from Offset
    ''' (Offset 10, Len 4 reads bytes 10 to 13). The buffer must reach at least Offset + Len.
    ''' </summary>
    Public Function Read_Calibration_Name(ByRef calib_byte() As Byte, ByVal not_available_txt As String) As String
        Dim CalName As String
        Dim cm As tag_CONTROLLO_MAX = myCM.SearchItem(cb.djw(13361))
        Dim i As Double


        If cm Is Nothing Then
            'Calibration_name non trovato 
            Return not_available_txt
        End If

        CalName = ""
        For i = 0 To cm.Len - 1
            CalName &= Chr(calib_byte(cm.Offset + i))
        Next

        'Se arrivo qua calname è stato letto nel blocco calibrazioni
        'Dato che calib_byte è di formato eterogeneo e un'eventuale shift 
        'di pochi bytes potrebbe corrompere la leggibilità della calibrazione
        CalName = CalName.Trim

        ' A name made only of spaces is empty after Trim, so it also gives not_available_txt.
        If CalName = "" Then
            Return not_available_txt
        End If

        Return CalName
    End Function

    Public Function Write_Calibration_Name(ByVal nome As String) As Boolean
        Dim cm As tag_CONTROLLO_MAX = cm_list.SearchItem(cb.djw(13347))

        If cm Is Nothing Then
            'Calibration_name non trovato 
            Return False
        End If

        ' The exchanger's result is returned as the success flag.
        Return Me.exchanger.Set_Calibration_Name(cm.Offset, CByte(cm.Len), nome)

    End Function

    Public Function Calibration_Name_To_Bin_Buffer(ByVal nome As String, ByRef bin_buffer() As Byte) As Boolean
        Dim cm As tag_CONTROLLO_MAX = cm_list.SearchItem(cb.djw(13389))
        Dim encoding_buff() As Byte

        If cm Is Nothing Then
            'Calibration_name non trovato 
            Return False
        End If

        ' Every byte of the encoding is copied into bin_buffer from Offset onward, overwriting the
        ' name's slot. bin_buffer must be long enough for Offset plus the encoded length.
        encoding_buff = max_Comm.LC02_exchanger.Calibration_Name_To_Bytes(nome, CByte(cm.Len))
        Dim buff_len As Integer = encoding_buff.Length - 1

        For i As Integer = 0 To buff_len
            bin_buffer(cm.Offset + i) = encoding_buff(i)
        Next

        Return True
    End Function

    Public Function Get_Calibration_Name_Deafult() As String
        Dim cm As tag_CONTROLLO_MAX = cm_list.SearchItem(cb.djw(13439))

        If cm Is Nothing Then
            'Calibration_name non trovato 
            Return ""
        End If

        ' The entry's DefaultValue is returned unchanged; "" only means the entry was not found or
        ' its default is empty.
        Return cm.DefaultValue
    End Function

    Public Function Get_Calibration_Name_Max_Len() As Integer
        Dim cm As tag_CONTROLLO_MAX = cm_list.SearchItem(cb.djw(13417))

        If cm Is Nothing Then
            'Calibration_name non trovato 
            Return 0
        End If


        ' Len is the byte length the read and write methods use for the name; the result is 0 when
        ' the entry is missing.
        Return CInt(cm.Len)
    End Function

End Class
