''' <summary>
''' Groups diagnostic errors under a name, where each cErrore pairs a numeric code with its message.
''' The group also records which diagnostic offset type applies and whether a current-status offset
''' is present.
''' </summary>
Public Class cDiagnosiGruppo

    Public NomeId As String
    Public Errori As List(Of cErrore)

    Public Class cErrore

        Public Codice As Integer
        Public Messaggio As String

        Sub New(cod As Integer, msg As String)
            Codice = cod
            Messaggio = msg
        End Sub

    End Class

    Public CurrentDiagOffsetType As tag_CONTROLLO_DIAG_List.DiagOffsetType = tag_CONTROLLO_DIAG_List.DiagOffsetType.Standard

    Public HasCurrentStatusOffset As Boolean = False

    Sub New(nome_id As String)
        NomeId = nome_id
        Errori = New List(Of cErrore)
    End Sub


End Class
