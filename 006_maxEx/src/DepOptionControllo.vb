''' <summary>
''' One control's rule: its name and two CheckState flags for hiding and disabling. It is serialized
''' as those three values, each followed by DEP_OPTION_CONTROLLO_DELIMITER.
''' </summary>
Public Class DepOptionControllo

    Private Const DEP_OPTION_CONTROLLO_DELIMITER As String = "ÿÿ~ÿÿ~ÿÿ"
    Dim DEP_OPTION_CONTROLLO_SPLITTER() As String = {DEP_OPTION_CONTROLLO_DELIMITER}

    Public NomeControllo As String
    Public Nascondi As CheckState
    Public Disabilita As CheckState


    Sub New()
        NomeControllo = ""
        Nascondi = CheckState.Null
        Disabilita = CheckState.Null
    End Sub

    Sub New(nome_controllo As String, b_nascondi As CheckState, b_disabilita As CheckState)
        NomeControllo = nome_controllo
        Nascondi = b_nascondi
        Disabilita = b_disabilita
    End Sub

    ''' <summary>
    ''' The strings are converted to CheckState implicitly, so they must hold the numeric value. A
    ''' non-numeric string throws InvalidCastException.
    ''' </summary>
    Sub New(nome_controllo As String, s_nascondi As String, s_disabilita As String)
        NomeControllo = nome_controllo
        Nascondi = s_nascondi
        Disabilita = s_disabilita
    End Sub

    ''' <summary>
    ''' Only the name is required, and empty text throws at str_arr(0). A missing or unconvertible
    ''' second or third field falls back to Null.
    ''' </summary>
    Sub FromText(text As String)
        'Effettuo lo split'
        Dim str_arr = text.Split(DEP_OPTION_CONTROLLO_SPLITTER, StringSplitOptions.RemoveEmptyEntries)
        'Save'
        NomeControllo = str_arr(0)
        Try
            Nascondi = str_arr(1)
        Catch ex As Exception
            Nascondi = CheckState.Null
        End Try

        Try
            Disabilita = str_arr(2)
        Catch ex As Exception
            Disabilita = CheckState.Null
        End Try
    End Sub

    Function ToText() As String
        ' The & operator writes the enum flags as their numeric values, which FromText and the
        ' implicit conversion read back.
        Return "" + NomeControllo + DEP_OPTION_CONTROLLO_DELIMITER & Nascondi & DEP_OPTION_CONTROLLO_DELIMITER & Disabilita & DEP_OPTION_CONTROLLO_DELIMITER
    End Function

End Class
