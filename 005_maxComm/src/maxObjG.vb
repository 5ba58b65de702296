' Models the identity of a UI control that is encoded in its name: an 8-character prefix, the
' component type as a 16-character underscore-filled field, a 4- or 5-character suffix giving the
' mode, and then the ID. One constructor parses such a name through ParseName, and the others
' build the object from an ID and a type, where the TipoComponente setter derives the mode by
' asking SysVarCtrl.IsParametro. NomeOggetto and the other name properties rebuild a name from the
' stored fields. The mode drives the suffix text, description and colour, and the two class lists
' decide whether stretching and dependencies are allowed. ResetValues is the common invalid state
' that IsValid rejects.
Imports CommonLibVB.Utils

Public Class maxObjG
    ''' <summary>
    ''' Each of these prefixes is 8 characters long, and ParseName measures the 16-character type
    ''' field from the end of the prefix.
    ''' </summary>
    Public Const PREFIX__CNAME As String = "MaxCtrl_"
    Public Const PREFIX__LABEL As String = "MaxLbel_" 'Dimension 16 byte
    Public Const PREFIX__PALBL As String = "MaxPlbl_" 'Dimension 16 byte
    Public Const PREFIX__PANEL As String = "MaxPnel_" 'Dimension 16 byte
    Public Const PREFIX__ICONA As String = "MaxIcon_"
    Public Const PREFIX__WNDOW As String = "MaxWndw_"
    '
    '
    Public Const PANNELLO_TOP_NAME As String = "MaxPnel_pannello_top"
    '
    Public Const SUFFIX_LBL As String = "LBL_"
    Public Const SUFFIX_PAR As String = "PAR_"
    Public Const SUFFIX_VAR As String = "VAR_"
    ''' <summary>
    ''' Matches the literal 16 that ParseName and the name builders use for the type field.
    ''' </summary>
    Public Const CONTROL_NAME_LEN As Integer = 16
    '
    Private Shared stretchableClasses() As String =
        {"BitmapButton",
        "CheckableBitmapButton",
        "BitmapOverlayButton",
        "BitmapOverlayRangeIndicator",
        "OverlayRangeIndicator",
        "TripleBitmapButton",
        "TripleImageButton",
        "UpDownButton",
        "UpDownButtonV",
        "BitPatternInteractor",
        "BitPatternLabel",
        "CustomOptionButton"}
    Private Shared dependencyClasses() As String =
        {"CheckboxClass",
        "DropdownClass"}

    ''' <summary>
    ''' Errore marks an object that could not be parsed or classified. IsTable, IsComboBox and
    ''' IsCheckBox test the raw value 1, which is Parametro.
    ''' </summary>
    Enum ModeList
        Variabile = 0
        Parametro = 1
        PanelLabel = 2
        Errore = -1
    End Enum
    Private nomeIdValue As String
    Private tipoComponenteValue As String
    Private isEtichettaValue As Boolean = False
    Private isPanelLabelValue As Boolean = False
    Private modeValue As ModeList = ModeList.Errore
    Public Sub New()
        ResetValues()
    End Sub
    ''' <summary>
    ''' The prefixes are tested in this order, and any other prefix, including the panel, icon and
    ''' window ones, resets the object so that IsValid is False.
    ''' </summary>
    Public Sub New(ByVal nome_oggetto As String)
        If nome_oggetto.StartsWith(PREFIX__CNAME) Then
            isEtichettaValue = False
            isPanelLabelValue = False
            ParseName(nome_oggetto, PREFIX__CNAME)
            Return
        End If
        If nome_oggetto.StartsWith(PREFIX__LABEL) Then
            isEtichettaValue = True
            isPanelLabelValue = False
            ParseName(nome_oggetto, PREFIX__LABEL)
            Return
        End If
        ' The empty Then branch falls through to the panel-label parse below, and every other name
        ' is reset.
        If nome_oggetto.StartsWith((PREFIX__PALBL)) Then
        Else
            ResetValues()
            Return
        End If
        isEtichettaValue = False
        isPanelLabelValue = True
        ParseName(nome_oggetto, PREFIX__PALBL)
    End Sub
    ''' <summary>
    ''' In both branches the TipoComponente setter decides the mode. For a panel label it is handed
    ''' "panel_label", which is not "Label", so IsParametro classifies it. Otherwise the type text
    ''' is looked up from a numeric code, and CShort throws on text that is not numeric.
    ''' </summary>
    Public Sub New(ByVal nome_id As String, ByVal tipo_componente_from_file As String, ByVal is_etichetta As Boolean, Optional is_panel_label As Boolean = False)
        If is_panel_label Then
            'this is special because it was the first to be implemented
            'and it is not looking for grphyc components...
            Me.NomeID = nome_id
            Me.TipoComponente = "panel_label"
            Me.IsEtichetta = False
            Me.IsPanelLabel = True
            Return
        Else
            Me.NomeID = nome_id
            ' If the setter falls into ResetValues, the NomeID assigned just above is cleared,
            ' while IsEtichetta and IsPanelLabel, which are set afterwards, keep their values.
            Me.TipoComponente = SysVarCtrl.FindText(CShort(tipo_componente_from_file))
            Me.IsEtichetta = is_etichetta
            Me.IsPanelLabel = False
        End If
    End Sub
    Public Sub New(ByVal nome_id As String, ByVal tipo_componente As String)
        'this constructor should be used when adding new messages
        'from contorl buttons
        Me.NomeID = nome_id
        ' The same setter applies here, so a type that IsParametro rejects wipes the ID and leaves
        ' the object invalid.
        Me.TipoComponente = tipo_componente
        Me.IsEtichetta = False
        Me.IsPanelLabel = False
    End Sub
    Public Property NomeID() As String
        Get
            Return Me.nomeIdValue
        End Get
        Set(ByVal Value As String)
            Me.nomeIdValue = Value
        End Set
    End Property
    Public Property TipoComponente() As String
        Get
            Return Me.tipoComponenteValue
        End Get
        Set(ByVal Value As String)
            ' The stored value has MAX_PANEL_LABEL_CLASS replaced by "Label", but the mode test
            ' below uses the unreplaced Value.
            Me.tipoComponenteValue = Value.Replace("MAX_PANEL_LABEL_CLASS", "Label")
            Select Case Value
                Case "Label"
                    Me.modeValue = ModeList.PanelLabel
                Case Else
                    Select Case SysVarCtrl.IsParametro(Value)
                        Case 0
                            Me.modeValue = ModeList.Variabile
                        Case 1
                            Me.modeValue = ModeList.Parametro
                        Case Else
                            ' Clears every field, including the type just stored, so IsValid
                            ' becomes False.
                            Me.ResetValues()
                    End Select
            End Select
        End Set
    End Property
    Public ReadOnly Property TipoComponenteId As IdControl
        Get
            Return SysVarCtrl.FindId(Me.TipoComponente)
        End Get
    End Property
    Public Property IsEtichetta() As Boolean
        Get
            Return Me.isEtichettaValue
        End Get
        Set(ByVal Value As Boolean)
            Me.isEtichettaValue = Value
        End Set
    End Property
    Public Property IsPanelLabel() As Boolean
        Get
            Return Me.isPanelLabelValue
        End Get
        Set(ByVal Value As Boolean)
            Me.isPanelLabelValue = Value
        End Set
    End Property
    ''' <summary>
    ''' An object is valid only when it has a non-empty ID, a non-empty type and a mode other than
    ''' Errore.
    ''' </summary>
    Public ReadOnly Property IsValid() As Boolean
        Get
            If Me.nomeIdValue = "" Then Return False
            If Me.tipoComponenteValue = "" Then Return False
            If Me.modeValue = ModeList.Errore Then Return False
            Return True
        End Get
    End Property
    Public ReadOnly Property NomeOggetto() As String
        Get
            ' The panel-label flag is checked before the label flag, so when both are set the
            ' panel-label name wins.
            Select Case Me.IsPanelLabel
                Case Is = True
                    Return Me.NomePanelLabel
                Case Else
                    Select Case Me.IsEtichetta
                        Case Is = True
                            Return Me.NomeEtichetta
                        Case Else
                            Return Me.NomeComponente
                    End Select
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Produces the layout that ParseName reads back. The type goes through AddTrailingChar to form
    ''' the 16-character field, and Parametro objects get PAR_ while every other valid mode gets
    ''' VAR_.
    ''' </summary>
    Public ReadOnly Property NomeComponente() As String
        Get
            If Not Me.IsValid Then Return ""
            Dim str1 As String = PREFIX__CNAME & AddTrailingChar(tipoComponenteValue, "_"c, 16)
            Select Case Me.IsParametro
                Case Is = True
                    str1 += SUFFIX_PAR
                Case Else
                    str1 += SUFFIX_VAR
            End Select
            Return (str1 & nomeIdValue)
        End Get
    End Property
    Public ReadOnly Property NomeEtichetta() As String
        Get
            If Not Me.IsValid Then Return ""
            Dim str1 As String = PREFIX__LABEL & AddTrailingChar(tipoComponenteValue, "_"c, 16)
            ' Parameter labels use the 4-character LBL_ and all other labels use the 5-character
            ' LBLX_, which ParseName tells apart by looking ahead.
            Select Case Me.IsParametro
                Case Is = True
                    str1 += SUFFIX_LBL
                Case Else
                    str1 += ("LBLX_")
            End Select

            Return (str1 & nomeIdValue)
        End Get
    End Property
    Public ReadOnly Property NomePanelLabel() As String
        Get
            If Not Me.IsValid Then Return ""
            ' Always uses the _GRP_ suffix, whatever the mode is.
            Dim tmp_str As String =
                PREFIX__PALBL & AddTrailingChar(Me.tipoComponenteValue, "_"c, 16) & "_GRP_"
            Return (tmp_str & Me.nomeIdValue)
        End Get
    End Property
    Public ReadOnly Property Mode() As ModeList
        Get
            Return Me.modeValue
        End Get
    End Property
    Public ReadOnly Property GetSuffix() As String
        Get
            Const tmp_str As String = ""
            Dim path_str As String
            Select Case Me.modeValue
                Case ModeList.PanelLabel
                    path_str = "_GRP_"
                Case ModeList.Parametro
                    path_str = SUFFIX_PAR
                Case ModeList.Variabile
                    path_str = SUFFIX_VAR
                Case Else
                    path_str = tmp_str
            End Select
            ' Only trailing underscores are removed: "PAR_" becomes "PAR", "_GRP_" becomes "_GRP",
            ' and Errore gives "".
            Return path_str.TrimEnd("_"c)
        End Get
    End Property
    Public ReadOnly Property GetSuffixDescription() As String
        Get
            Const tmp_str As String = ""
            Dim path_str As String
            Select Case Me.modeValue
                Case ModeList.PanelLabel
                    path_str = "Tipologia messaggio di testo"
                Case ModeList.Parametro
                    path_str = "Tipologia Messaggio parametro"
                Case ModeList.Variabile
                    path_str = "Tipologia Messaggio variabile"
                Case Else
                    path_str = tmp_str
            End Select
            Return path_str
        End Get
    End Property
    Public ReadOnly Property GetSuffixColor() As Color
        Get
            Select Case Me.modeValue
                Case ModeList.PanelLabel
                    Return Color.Blue
                Case ModeList.Parametro
                    Return Color.Red
                Case ModeList.Variabile
                    Return Color.Green
                Case Else
                    Return Color.Black
            End Select

        End Get
    End Property
    Public ReadOnly Property IsParametro() As Boolean
        Get
            Return Me.modeValue = ModeList.Parametro
        End Get
    End Property
    Public ReadOnly Property IsVariabile() As Boolean
        Get
            Return Me.modeValue = ModeList.Variabile
        End Get
    End Property
    Public ReadOnly Property IsTable() As Boolean
        Get
            ' These checks are true only for Parametro objects whose type matches the given name
            ' exactly.
            Select Case Me.modeValue
                Case 1
                    If Me.tipoComponenteValue <> "TABLE" Then Return False
                    Return True
                Case Else
                    Return False
            End Select
        End Get
    End Property
    Public ReadOnly Property IsComboBox() As Boolean
        Get
            Select Case Me.modeValue
                Case 1
                    If Me.tipoComponenteValue <> "CHOICE2" Then Return False
                    Return True
                Case Else
                    Return False
            End Select
        End Get
    End Property
    Public ReadOnly Property IsCheckBox() As Boolean
        Get
            Select Case Me.modeValue
                Case 1
                    If Me.tipoComponenteValue <> "CHECKBOX" Then Return False
                    Return True
                Case Else
                    Return False
            End Select
        End Get
    End Property
    Public ReadOnly Property IsStretchAllowed() As Boolean
        Get
            ' Linear scan that returns True on the first exact match, and False for an empty type.
            Dim j As Integer = (maxObjG.stretchableClasses.Length - 1)
            For i As Integer = 0 To j
                Select Case Me.tipoComponenteValue
                    Case maxObjG.stretchableClasses(i)
                        Return True
                End Select
            Next i
            Return False
        End Get
    End Property
    Public ReadOnly Property CanHaveDep() As Boolean
        Get
            Dim j As Integer = (maxObjG.dependencyClasses.Length - 1)
            For i As Integer = 0 To j
                Select Case Me.tipoComponenteValue
                    Case maxObjG.dependencyClasses(i)
                        Return True
                End Select
            Next i
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Worked example: for "MaxCtrl_CHECKBOX________PAR_speed", the 16 characters after the
    ''' 8-character prefix give "CHECKBOX", the next 4 characters "PAR_" give Parametro, and
    ''' removing the first 28 characters leaves the ID "speed". A name too short for these
    ''' substrings throws and ends in ResetValues.
    ''' </summary>
    Private Sub ParseName(ByVal nome As String, ByVal prefisso As String)
        Try
            Dim str1 As String = nome.Substring(prefisso.Length, 16)
            ' The field is assigned directly, bypassing the setter, so here the mode comes from
            ' the suffix rather than from IsParametro. Trim also strips any underscores at the
            ' start or end of the type name itself.
            Me.tipoComponenteValue = str1.Trim("_"c)
            Dim suffixLen As Integer = SUFFIX_PAR.Length
            Dim resto As String = nome.Substring(prefisso.Length + 16)
            ' The suffix length defaults to 4 (PAR_, VAR_, LBL_) and becomes 5 only for the two
            ' 5-character suffixes.
            If resto.StartsWith("_GRP_") OrElse resto.StartsWith("LBLX_") Then suffixLen = 5
            Dim str2 As String = nome.Substring((prefisso.Length + 16), suffixLen)
            Select Case str2
                ' Both parameter controls and their LBL_ labels map to Parametro, and LBLX_ labels
                ' map to Variabile.
                Case SUFFIX_PAR, SUFFIX_LBL
                    Me.modeValue = ModeList.Parametro
                Case SUFFIX_VAR, "LBLX_"
                    Me.modeValue = ModeList.Variabile
                Case "_GRP_"
                    Me.modeValue = ModeList.PanelLabel
                Case Else
                    Me.modeValue = ModeList.Errore
            End Select
            ' The ID is everything after prefix length + 16 + the suffix length. It may be empty, which
            ' IsValid rejects.
            Me.nomeIdValue = nome.Remove(0, (prefisso.Length + 16 + suffixLen))
        Catch ex As Exception
            Me.ResetValues()
        End Try
    End Sub

    ''' <summary>
    ''' Sets the state that IsValid rejects and that the name properties turn into "".
    ''' </summary>
    Private Sub ResetValues()
        Me.nomeIdValue = ""
        Me.tipoComponenteValue = ""
        Me.modeValue = ModeList.Errore
        Me.isEtichettaValue = False
        Me.isPanelLabelValue = False
    End Sub
End Class
