''' <summary>
''' Names ConfigManager_Ex gives to the panels, rows and windows of a configuration layout. A tab
''' panel is PANELNAME followed by its tab key, and the colour, gradient and user-level lookups
''' find that same panel as PANELNAME (TYPENAME, USERNAME) &amp; PANELLEFTNAME &amp; key.
''' </summary>
Public NotInheritable Class CS
    ''' <summary>
    ''' The value that tag_ActiveControl_List.Collect (cyleza) gets for the tab-panel prefix from
    ''' its hidden-string lookup cb.djw(47467), so that it finds the panels named here.
    ''' </summary>
    Public Const PANELNAME As String = "[47467]"
    Public Const PANELLEFTNAME As String = ""
    Public Const TYPENAME As String = PANELNAME
    Public Const USERNAME As String = PANELNAME
    Public Const PANEL_FIXED As String = maxObjG.PANNELLO_TOP_NAME
    ''' <summary>Component type of the layout rows that belong to a tab panel or the fixed panel.</summary>
    Public Const CONTROLNAME As String = maxObjG.PREFIX__CNAME
    ''' <summary>Panel id of the layout rows that belong to a floating window.</summary>
    Public Const CONTEST As String = maxObjG.PREFIX__WNDOW
    ''' <summary>Object id of the layout rows that hold a line instead of a control.</summary>
    Public Const TABLE_LAYOUT_LINE As String = "LINE"
    ''' <summary>Type name of the panels that the layout saves.</summary>
    Public Const CUSTOM_PANEL As String = "CustomPanel"
    ''' <summary>Key of the tab-bar item that adds a tab; it is never saved.</summary>
    Public Const BTN_MED_PLUS As String = "BTN_MED_PLUS"
End Class
