''' <summary>
''' Field names that the configuration editor stores a grid row under. Each is the name of a
''' tag_CONTROLLO_MAX (CONTROLLO_MAX) or tag_CONTROLLO_DIAG (CONTROLLO_DIAG) field, which add()
''' looks up by name; a name those classes do not hold is not stored.
''' </summary>
Partial Public Class UserLanguageXls

    Public NotInheritable Class CONTROLLO_MAX
        Public Const NOME_ID As String = "NOME"
        Public Const NOME_COMPONENTE As String = "COMPONENTE"
        Public Const NOTE As String = "NOTE"
        Public Const CTRL_ADDR As String = "OFFSET"
        Public Const CTRL_SIGN As String = "SEGNO"
        Public Const OPERATORE As String = "OPERATORE"
        Public Const CTRL_BIT_ADDR As String = "CTRL_BIT_ADDR"
        Public Const FLOAT_MIN As String = "MIN_STD"
        Public Const FLOAT_MAX As String = "MAX_STD"
        Public Const LISTA_UNITS As String = "UNITA"
        Public Const CIFRE_DECIMALI As String = "CIFRE_DECIMALI"
        Public Const FLOAT_TH1 As String = "FLOAT_TH1"
        Public Const INT_MIN As String = "INT_MIN"
        Public Const INT_MAX As String = "INT_MAX"
        Public Const MODELLO_PULSANTE As String = "MODELLO_PULSANTE"
        Public Const MODELLO_INDICATORE As String = "MODELLO_INDICATORE"
        Public Const LISTA_INDICATORI As String = "LISTA_INDICATORI"
        Public Const GRAFICO_MIN As String = "GRAFICO_MIN"
        Public Const GRAFICO_MAX As String = "GRAFICO_MAX"
        Public Const GRAFICO_N_PTS As String = "GRAFICO_N_PTS"
        Public Const TH1_VALUE As String = "TH1_VALUE"
        Public Const LISTA_MESSAGGI As String = "LISTA_MESSAGGI"
        Public Const MESSAGGIO As String = "MESSAGGIO"
        Public Const HELP_MSG As String = "HELP_MSG"
        Public Const FORMULA As String = "FORMULA"
    End Class

    Public NotInheritable Class CONTROLLO_DIAG
        Public Const DIAG_ID As String = "ID"
        Public Const DESCRIPTION As String = "DESCRIPTION"
        Public Const DEFAULT_VALUE As String = "DEFAULT"
        Public Const MILLE_SEPARATOR As String = "MILLE_SEPARATOR"
        Public Const CTRL_ADDR As String = "OFFSET"
        Public Const CTRL_SIGN As String = "SEGNO"
        Public Const OPERATORE As String = "OPERATORE"
        Public Const DIAG_ERROR As String = "MODO"
        Public Const MODULE_NUMBER As String = "MODULE_NUMBER"
        Public Const NUM_VARS_FOR_MODULE As String = "NUM_VARS_FOR_MODULE"
        Public Const MODULE_INDEX As String = "MODULE_INDEX"
        Public Const MESSAGE_INDEX As String = "MESSAGE_INDEX"
        Public Const HELP_MSG As String = "HELP_MSG"
    End Class

    ''' <summary>Text of the read-mode cell of a parameter row (SysVarMode id 1).</summary>
    Public ReadOnly Property NO As String
        Get
            Return SysVarMode.FindText(1)
        End Get
    End Property

    Public Const ERRORE_NOME_COLONNE As String = "Errore nome colonne"
    ''' <summary>Extension of the exported language file, lower case.</summary>
    Public Const xls_exp_ext As String = ".xls"
End Class
