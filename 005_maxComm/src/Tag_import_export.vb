''' <summary>
''' Names of the BLUE layout file (XML elements and the texts of the Excel import rows) and of the
''' tag_BLUE_pos / tag_BLUE_tab slots they are stored in: a slot name, upper-cased, is a CTRL_ID
''' name of those classes (IdGui is ID_GUI, PosX is X, TabTabIndex and BarraVert are TAB, ...).
''' </summary>
Public NotInheritable Class Tag_import_export
    Public Const ActivePar As String = "ActivePar"
    Public Const ActiveVar As String = "ActiveVar"
    Public Const BarraVert As String = "TAB"
    Public Const BlackLines As String = "BlackLines"
    Public Const BlueBar As String = "BlueBar"
    Public Const BlueBarHRows As String = "BlueBarHRows"
    Public Const BlueBarWCols As String = "BlueBarWCols"
    Public Const BlueLines As String = "BlueLines"
    Public Const CurAddrDef As String = "CurAddrDef"
    Public Const ExcludedPar As String = "ExcludedPar"
    Public Const ExcludedVar As String = "ExcludedVar"
    Public Const Execution As String = "Execution"
    Public Const Factor As String = "Factor"
    Public Const Format As String = "Format"
    Public Const Gruppo As String = "Gruppo"
    Public Const IdGui As String = "ID_GUI"
    Public Const Interfaccia As String = "Interfaccia"
    Public Const IsParametro As String = "IS_PAR"
    Public Const Label As String = "Label"
    Public Const Man As String = "Man"
    Public Const ModifiedPar As String = "ModifiedPar"
    Public Const Pagina As String = "Pagina"
    Public Const Pos As String = "Pos"
    Public Const PosX As String = "X"
    Public Const PosY As String = "Y"
    Public Const Sheet As String = "Sheet"
    Public Const Sign As String = "Sign"
    Public Const Sottogruppo As String = "Sottogruppo"
    Public Const Tab As String = "Tab"
    Public Const TabBarHRows As String = "H_ROWS"
    Public Const TabBarWCols As String = "W_COLS"
    Public Const Tabella As String = "Tabella"
    Public Const TabEtichetta As String = "ETICHETTA_"
    Public Const TabEtichette As String = "Etichette"
    Public Const TabForm As String = "OPERATORE"
    Public Const TabIdTab As String = "ID_TAB"
    Public Const Table As String = "Table"
    Public Const TabNome As String = "NOME"
    Public Const TabTabIndex As String = "TAB"
    Public Const Type As String = "Type"
    Public Const Unit As String = "Unit"
    Public Const X As String = "X"
    Public Const Y As String = "Y"
End Class

Public NotInheritable Class Tag_import_execution_TAB
    Public NotInheritable Class TAB_DATA
        ''' <summary>
        ''' Table slot value of a position on the vertical bar, read back by tag_BLUE_pos.IsBarra.
        ''' </summary>
        Public Const TAB_BLUE As String = Tag_import_export.BarraVert
    End Class
End Class
