Imports CommonLibVB
Imports max_Comm
Imports max_Comm.Common

Public Module Common

#Region "Constants"
    Public FORM_STARTUP_TOP As Integer = 10000

    Public Const FILE_DATE_FORMAT As String = " yyyy-MM-dd HHmm"

    Public LOG_FILE As String = DOC_TOOL & "cyleza\max.log"

    Public TEMP_FOLDER As String = DOC_TOOL & "cyleza\temp\"

    Public Const FILE_DAT_EXT As String = ".da2"

    ''' <summary>
    ''' Module fields are initialised in declaration order, so TEMP_FOLDER must stay above this line
    ''' or the path loses its folder prefix.
    ''' </summary>
    Public TIME_FILE_BASE As String = TEMP_FOLDER & "temp"
    Public TIME_FILE_EXT As String = ".bin"

    Public HEX_FOLDER As String = DOC_TOOL & "ACS_Project\data\"

    Public S19_FOLDER As String = DOC_TOOL & "ACS_Project\data\"

    Public CAL_FOLDER As String = DOC_TOOL & "ACS_Project\production\"

    Public GRAPH_FOLDER As String = DOC_TOOL & "cyleza\grafici\"

    Public UPDATER_FOLDER As String = DOC_TOOL & "cyleza\updater\"

    Public AUTO_COMPARE_FOLDER As String = DOC_TOOL & "cyleza\autocompare\"

    ' Configuration archives (max_Updater_Plus): the name of the uploaded list, the prefix of an archive's
    ' name (resource <prefix>NNNNNN, server NNNNNN.zip) for each kind of configuration, and their password.
    Public Const DOC_TOOL__CONFIG As String = "config"
    Public Const DOC_TOOL__CONFIG_PREFIX As String = "config_"
    Public Const DOC_TOOL__CONFIG_PREFIX_LR_ISO As String = "config_lriso_"
    Public Const DOC_TOOL__CONFIG_PREFIX_RSA As String = "config_rsa_"
    Public Const CONFIG_ZIP__PASSWORD As String = "cyleza-config"

    Public LICENSE_FOLDER_TALTANOR As String = DOC_TOOL & "cyleza\license\taltanor\"
    Public LICENSE_FOLDER_PELTENIX As String = DOC_TOOL & "cyleza\license\peltenix\"

    Public LICENSE_FOLDER_WELRATIX As String = DOC_TOOL & "cyleza\license\welratix\"

    Public LICENSE_FOLDER_LF As String = DOC_TOOL & "cyleza\license\taltanor\rsa\"
    Public LICENSE_FOLDER_RE As String = DOC_TOOL & "cyleza\license\jalberex\rsa\"
    Public LICENSE_FOLDER_VP As String = DOC_TOOL & "cyleza\license\vp\rsa\"
    Public LICENSE_FOLDER_JALLENIA As String = DOC_TOOL & "cyleza\license\jallenia\rsa\"
    Public LICENSE_FOLDER_ECUTEST As String = DOC_TOOL & "cyleza\license\ECUTest\rsa\"
    Public LICENSE_FOLDER_CALRIMEX As String = DOC_TOOL & "cyleza\license\calrimex\rsa\"
    Public LICENSE_FOLDER_UZ As String = DOC_TOOL & "cyleza\license\uz\rsa\"

    '* Cartella dove vengono cercati i file di configurazione RSA e LR ISO
    Public RSA__CONFIG_FOLDER As String = DOC_TOOL & "cyleza\config\"
    '* Sottocartella dove vengono cercati i file dat
    Public Const CONFIG_SUB_DAT As String = "dat\"
    ''' <summary>
    ''' These derived paths are built once at start-up. Reassigning RSA__CONFIG_FOLDER later does
    ''' not update them, and the same holds for the LR_ISO paths below.
    ''' </summary>
    Public RSA__CONFIG_FOLDER_DAT As String = RSA__CONFIG_FOLDER & CONFIG_SUB_DAT
    '* Sottocartella dove vengono cercati i file cnv
    Public Const CONFIG_SUB_CNV As String = "cnv\"
    Public RSA__CONFIG_FOLDER_CNV As String = RSA__CONFIG_FOLDER & CONFIG_SUB_CNV
    '* Sottocartella dove vengono cercati i file lang
    Public Const CONFIG_SUB_LANG As String = "lang\"
    Public RSA__CONFIG_FOLDER_LANG As String = RSA__CONFIG_FOLDER & CONFIG_SUB_LANG
    '* Nome dei file lang e cnv cercati
    Public CONFIG_NOME_CNV As String = "_config_0190.bin"
    Public CONFIG_NOME_LANG As String = "_lang_ita_new.xls"
    '* Percorso completo dei file lang e cnv
    Public RSA__CONFIG_FILE_CNV As String = RSA__CONFIG_FOLDER_CNV & CONFIG_NOME_CNV
    Public RSA__CONFIG_FILE_LANG As String = RSA__CONFIG_FOLDER_LANG & CONFIG_NOME_LANG

    '* Nome del file di configurazione report cercato
    Public CONFIG_NOME_REPORT As String = "_config_report.xml"
    '* Percorso completo del file di configurazione report
    Public RSA__CONFIG_FILE_REPORT As String = RSA__CONFIG_FOLDER & CONFIG_NOME_REPORT

    '* Cartella dove vengono cercati i file di configurazione LR ISO
    Public LR_ISO__CONFIG_FOLDER As String = DOC_TOOL & "cyleza\LR_ISO\"
    Public LR_ISO__CONFIG_FOLDER_DAT As String = LR_ISO__CONFIG_FOLDER & CONFIG_SUB_DAT
    Public LR_ISO__CONFIG_FOLDER_CNV As String = LR_ISO__CONFIG_FOLDER & CONFIG_SUB_CNV
    Public LR_ISO__CONFIG_FOLDER_LANG As String = LR_ISO__CONFIG_FOLDER & CONFIG_SUB_LANG
    '* Nome dei file lang e cnv cercati
    Public LR_ISO__CONFIG_NOME_CNV As String = "_config_0190.bin"
    Public LR_ISO__CONFIG_NOME_LANG As String = "_lang_ita_new.xls"
    '* Percorso completo dei file lang e cnv
    Public LR_ISO__CONFIG_FILE_CNV As String = LR_ISO__CONFIG_FOLDER_CNV & CONFIG_NOME_CNV
    Public LR_ISO__CONFIG_FILE_LANG As String = LR_ISO__CONFIG_FOLDER_LANG & CONFIG_NOME_LANG

    '* Percorso completo del file di configurazione report
    Public LR_ISO__CONFIG_FILE_REPORT As String = LR_ISO__CONFIG_FOLDER & CONFIG_NOME_REPORT

    ' Name shown in the calibration file filters, and the extension of calibration files.
    Public Const NAME_PROGRAM As String = "cyleza"
    Public Const CalibFiles_Extension As String = "cal"

    ' Filters for OpenFileDialogs.
    Public CAL_FILE_DIALOG_FILTER As String = NAME_PROGRAM & " (*.cal,*.cx3)|*.cal;*.cx3"
    Public BIN_FILE_DIALOG_FILTER As String = NAME_PROGRAM & " (*.bin)|*.bin|" & _
                                              "Binary (*.bin)|*.bin|" & _
                                              "All files (*.*)|*.*"
    Public XML_FILE_DIALOG_FILTER As String = "Xml documents (*.xml)|*.xml"
    Public HEX_FILE_DIALOG_FILTER As String = "Hex Intel Files (*.hex)|*.hex|" & _
                                              "All files (*.*)|*.*"
    Public S19_FILE_DIALOG_FILTER As String = "SREC Motorola Files (*.s19)|*.s19|" & _
                                              "Hex Intel Files (*.hex)|*.hex|" & _
                                              "All files (*.*)|*.*"

    Public LIC_FILE_DIALOG_FILTER As String = "Licenses (*.mlic)|*.mlic"

    Public SET_FILE_DIALOG_FILTER As String = "cyleza (*.cylezaSettings)|*.cylezaSettings|" & _
                                                "All files (*.*)|*.*"

    ''' <summary>
    ''' T_1_SEC = 100 makes one unit 10 ms, so T_02_SEC is 0.2 s and T_5_SEC is 5 s.
    ''' </summary>
    Public Const T_01_SEC As Integer = 10
    Public Const T_02_SEC As Integer = 20
    Public Const T_1_SEC As Integer = 100
    Public Const T_5_SEC As Integer = 500

#End Region

#Region "Enum"
    ''' <summary> Enum che contiene TUTTE le colonne di TUTTE le liste </summary>
    ''' <remarks> Contiene tutte le costanti che servono all'esterno per specificare le colonne </remarks>


    Public Enum TableColumn
        ''' <summary>
        ''' Members after NOMEID are numbered implicitly from 0, so inserting or removing one shifts
        ''' the value of every member after it.
        ''' </summary>
        NOMEID = 0
        TESTO
        UNIT

        '* Colonne della tabella livello base.
        '* Rimosse colonne FAMIGLIA e CHECKSUM_FLAG (li e' fatti vedere a partire dall' 04-04-2016)
        OFFSET
        TIPO
        SEGNO
        OPERATORE
        CONTROLLO
        CONTROLLO_PAR
        CONTROLLO_VAR
        LEN
        DEFAULT_VALUE
        FORMAT
        MIN
        MAX
        POWER_MIN
        POWER_MAX
        INC
        SCALA
        MASK

        '* colonna abbinata al tasto autolog, non al controllo
        AUTOLOG_GROUPS

        CONVERTER

        '* Colonne della tabella GRID.
        GRID_COLS_HEADER
        GRID_ROWS_HEADER
        GRID_COL_VAR
        GRID_ROW_VAR
        GRID_DOT_COLOR_VAR
        CALLBACK_FUNC
    End Enum


    ''' <summary> Enum che contiene TUTTE le colonne di TUTTE le liste </summary>
    ''' <remarks> Contiene tutte le costanti che servono all'esterno per specificare le colonne </remarks>
    Public Enum DiagColumn

        ''' <summary>
        ''' As with TableColumn, members are numbered implicitly and their order fixes their values.
        ''' </summary>
        NOMEID = 0

        OFFSET

        CURRENT_STATUS_OFFSET

        LOG_BOOK_OFFSET

        TIPO
        SEGNO
        OPERATORE
        MODO
        LEN
        DEFAULT_VALUE

        VECTOR_MAP

        CONVERTER

        AZIONE

    End Enum

#End Region

#Region "Variables"
    '* Opzioni globali del programma.
    Public my_cyleza_options As CyleZaOptions
    '* Sottocartella lingua corrente del programma.
    Public my_lang_subset As String = ""
    '* Dati per il comm_lib.
    Public my_prog_data() As Byte
    Public my_ucf2_data() As Byte
    '* Oggetto del programma.
    Public my_ecu_update_manager As EcuUpdateManager
    '* Titolo della Calibra.
    Public my_calibra_title As String = ""
    '* Informazioni sul firmware caricato (diag o app regio).
    Public my_fw_info As CALRIMEX.FirmwareInfo = New CALRIMEX.FirmwareInfo()

    '* Flag usato quando: 
    '   - partita la cailbra (su tutti i canali); 
    '   - al termine della cablibra principale del canale RSA; 
    '   - al termine della sequenza speciale Taltanor che prevede scambio di informazioni di calibrazione.    
    '* In questi caso il flag è a True: in tale forma im modo tale che:
    '   - al caricamento della calibra venga letto LR_ISO solo dal canale RSA e vengano copiate le informazione
    '     utili lettwe dagli altri canali.
    Public force_reload_current_config As Boolean = True

    ''' <summary> Indica se sono connesso all'hardware tramite: LC01 (oppure CL02) </summary>
    Public UseLC01 As Boolean = False
#End Region

#Region "Screen Proportions"

    '* DPI default e' 96. Le due seguenti variabili indicano il rapporto tra il DPI attuale e quello di default: 96
    Public ApproxDpiRatioX As Double = 1.0
    ''' <summary>
    ''' Ratio of the current DPI to 96. For example, 144 DPI gives 1.5, and 1.0 means no scaling.
    ''' </summary>
    Public ApproxDpiRatioY As Double = 1.0
#End Region

#Region "Variabili di Config"

    ''' <summary> Lista con gli header delle colonne della tabella che dovranno resttare tutto all destra.
    '''  <para> NB - La costante NOME_CONTROLLO e' definita in tag_Costanti e puo' cambiare a seconda delle 
    '''         definizioni fatte in INI del programma </para>
    ''' </summary>
    Public ConfigNameList As List(Of String)

    ''' <summary> Gestore del config per cyleza </summary>
    Public ConfigManager As ConfigManager_Ex

#End Region

#Region "Global Object"

    Public ConverterReader As cConverterReader
    Public myLC02 As LC02_exchanger = New LC02_exchanger(Nothing)
    Public myLC01 As LC01.Exchanger = New LC01.Exchanger(Nothing)
    Public max_User As UserSettings
    Public max_Lang As UserLanguageXls

    Public lic As LicenseManager

    Public copy_prop As max_CopyProp = New max_CopyProp

    Public myHex As HexWarningUpgradeInfoChecker = New HexWarningUpgradeInfoChecker(My.Resources.dof)

#End Region

#Region "Liste"
    '* Tabella convertitori.
    Public cvList As tag_ConverterList
    '* Tabella parametri controllo
    Public cmList As tag_CONTROLLO_MAX_List
    '* Tabella variabili diagnosi
    Public cdList As tag_CONTROLLO_DIAG_List
#End Region

    ''' <summary>
    ''' A caret must be created for a window before ShowCaret can display it.
    ''' </summary>
    Public Declare Function CreateCaret Lib "user32.dll" (ByVal hwnd As IntPtr, _
                                                        ByVal hbmp As IntPtr, _
                                                        ByVal width As Integer, _
                                                        ByVal height As Integer) As Boolean

    Public Declare Function ShowCaret Lib "user32.dll" (ByVal hwnd As IntPtr) As Boolean

    Public DraggingFromForm As Form_VarList = Nothing
    Public DesignCurrentForm As Form_Float = Nothing
    '* Puntatore al controllo attivo.
    Public DesignCurrentControl As Control = Nothing
    '* Puntatore alla label del controllo attivo.
    Public DesignCurrentControl_Label As Control = Nothing

    Public DesignCurrentBar As MaxTabbedPanelBase
    Public DesignCurrentMainPanel As Panel
    Public DesignCurrentFixdPanel As CustomPanel
    Public DesignCurrentFloatList As Form_FloatList

    Public obj_Form_Advanced As Form_Advanced = New Form_Advanced
    Public obj_Form_Diag As Form_Diagnosi_Editor = New Form_Diagnosi_Editor
    Public obj_Form_Report As Form_Report = New Form_Report()
    Public obj_Form_ObjProp As Form_ObjProp
    Public obj_Form_Dep As Form_Dep
    Public obj_Form_Common As Form_Common = New Form_Common()

    Private Const SNAP_STEP As Integer = 4

#Region "Common Functions"
    '* Verifica se si trova al primo avvio.
    Public Function FormLocationFirst(ByRef f As Form) As Boolean
        ' True while Top is above 9000, meaning the form still lies near the FORM_STARTUP_TOP
        ' placeholder of 10000 rather than at a position the user set.
        If (f.Top > (FORM_STARTUP_TOP - 1000)) Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Sub NewExchanger()
        ' Only the exchanger for the link chosen by UseLC01 is replaced, and never while its
        ' application is connected. The other exchanger is left as it is.
        If UseLC01 Then
            If myLC01.IsAppConnected Then Exit Sub
            myLC01 = New LC01.Exchanger(Nothing)
        Else
            If myLC02.IsAppConnected Then Exit Sub
            myLC02 = New LC02_exchanger(Nothing)
        End If
    End Sub

    Public Sub SetupMaxBar(ByRef b As MaxTabbedPanelBase)
        Dim col As Color = Color.FromArgb(65, 65, 65)

        b.ButtonWidth = 160
        b.ButtonHeight = 60

        b.ButtonsSpace = 2
        b.ButtonsBorderSize = 0
        b.ButtonsBorderColor = Color.FromArgb(0, 0, 0)
        b.ButtonsBackColor = Color.FromArgb(0, 36, 72)
        b.InternalBorderColor = col
        b.InternalBorderSize = 0
        b.ButtonsPanelBackColor = col
        b.ButtonsForeColor = Color.White

        b.ButtonsCheckedBackColor = Color.FromArgb(255, 140, 0)
        b.ButtonsMouseOverBackColor = Color.FromArgb(255, 140, 0)
        b.ButtonsMouseDownBackColor = Color.FromArgb(255, 140, 0)

        b.Visible = True
        b.Dock = DockStyle.Fill

        b.TitleBackColor = Color.White
        b.TitleBackColor2 = Color.White


        b.ButtonsFont = New Drawing.Font("Calibri", 11, FontStyle.Bold, GraphicsUnit.Point)
        b.ButtonsImageAlign = ContentAlignment.TopCenter
        b.ButtonsTextAlign = ContentAlignment.TopCenter

        b.ButtonsTextImageRelation = TextImageRelation.ImageAboveText

        b.TitlePanelVisible = False

        Exit Sub ' Non aggiungere altro.
    End Sub

    Public Sub ELogAdd(ByVal msg As String)
        '* Metto in append il messaggio al file.
        Dim s2 As String = ""
        ' The whole log is read, the file deleted and then rewritten on every call, so each call
        ' costs time in proportion to the log size. Entries are separated by CRLF and the last
        ' entry has no trailing newline.
        If System.IO.File.Exists(LOG_FILE) Then
            s2 = System.IO.File.ReadAllText(LOG_FILE) & vbCrLf
            System.IO.File.Delete(LOG_FILE)
        End If

        Dim dtf As String
        Dim dts As DateTime
        dts = DateTime.Now
        ' FILE_DATE_FORMAT starts with a space and stops at minutes, so entries written in the
        ' same minute carry the same stamp.
        dtf = dts.ToString(FILE_DATE_FORMAT)

        s2 = s2 & dtf & vbTab & vbTab & msg
        System.IO.File.WriteAllText(LOG_FILE, s2)
    End Sub

    Public Sub Populate_Conv_List()
        ConverterReader.Open()
        cvList = ConverterReader.ToList()
    End Sub

    Public Sub Populate_Ecu_Lists()
        ConfigManager.Convertitori = cvList
        cmList = ConfigManager.ToControlloMaxList()
        cdList = ConfigManager.ToControlloDiagList()
    End Sub

    Public Function Decripta_File(ByRef nome As String) As Boolean
        ' EndsWith is case-sensitive, so a name ending in ".CAL" is still sent to Decrypt.
        If Not nome.EndsWith(".cal") Then
            Dim cr As Crypto.Crypto = New Crypto.Crypto(TEMP_FOLDER)
            Dim errz As Integer = cr.Decrypt(nome)
            ' Decrypt results: negative means an invalid file, 0 means success, and any positive
            ' value is a decryption error. A message box is shown for each failure.
            Select Case errz
                Case Is < 0
                    MsgBox("File not valid", MsgBoxStyle.Critical, PROGRAM_NAME)
                    Decripta_File = False
                Case 0
                    ' nome is ByRef, so the caller's variable now ends in ".cal". Calling again
                    ' with it returns True without decrypting again.
                    nome = nome & ".cal"
                    Decripta_File = True
                Case Else
                    MsgBox("File Decryption Error !", MsgBoxStyle.Critical, PROGRAM_NAME)
                    Decripta_File = False
            End Select
        Else
            Decripta_File = True
        End If

    End Function

    Public Function AddRootTagToXmlFile(ByVal nome As String) As String
        ' A blank or whitespace-only name returns "". This is the same value returned on any read
        ' or write failure, so callers test for "".
        If (nome.Trim = "") Then Return ""

        ' Work is done on a copy at "<name>.temp" beside the original, so the source file is never
        ' modified.
        Dim s2 = nome & ".temp"
        Try
            FileCopy(nome, s2)
            Dim s1 As String
            s1 = IO.File.ReadAllText(s2)

            ' Wrapping in one <Root> element lets a file with several top-level elements load as a
            ' single XML document.
            s1 = "<Root>" & s1 & "</Root>"

            IO.File.WriteAllText(s2, s1)

            AddRootTagToXmlFile = s2
        Catch ex As Exception
            MessageBox.Show("Error reading the file: " & ex.Message)
            AddRootTagToXmlFile = ""
        End Try
    End Function

    '* Torna le coordinate {c}, del punto più vicino con coord/4/4+2.
    Public Function SnapCoord(ByVal c As Integer) As Integer
        ' Returns the middle of the 4-pixel cell that holds c, not the nearest grid point: 12, 13,
        ' 14 and 15 all give 14, and 16 gives 18. Integer division truncates toward zero, so -3
        ' gives 2. SNAP_STEP / 2 is a Double (2.0), so the sum is converted back to Integer.
        Return (c \ SNAP_STEP * SNAP_STEP + SNAP_STEP / 2)
    End Function

    Public Function SnapPoint(ByVal p As Point) As Point
        ' Uses the same cell-centre rule as SnapCoord on each axis. For example, (13, 7) becomes
        ' (14, 6). Point is a structure, so the caller's value is not changed.
        p.X = (p.X \ SNAP_STEP * SNAP_STEP + SNAP_STEP / 2)
        p.Y = (p.Y \ SNAP_STEP * SNAP_STEP + SNAP_STEP / 2)
        Return p
    End Function

    Public Sub AddControlPlusCorrectBounds(ByRef container As Control, ByRef obj As Control)
        If IsNothing(obj) Then Exit Sub

        '* Si esegue sempre il controllo sui perimetri prima di inserire qualsiasi 
        '* componente nel pannello.

        Dim r As New Rectangle(obj.Left, obj.Top, obj.Width, obj.Height)
        If (r <> New Rectangle(obj.Left, obj.Top, obj.Width, obj.Height)) Then
            obj.SetBounds(r.Left, r.Top, r.Width, r.Height)
        End If

        obj.BringToFront()

        ' The control is added after BringToFront, so it ends up on top among the container's
        ' controls.
        container.Controls.Add(obj)

        Dim m As maxObjG = New maxObjG(obj.Name)
        If m.IsTable And Not m.IsEtichetta Then
            ' Runs only for tables that are not labels. The container must sit exactly five
            ' parents below a MaxTabbedPanelBase; any other nesting makes DirectCast throw.
            DirectCast(obj, CustomGrid).SetSelectedBarKey(DirectCast(container.Parent.Parent.Parent.Parent.Parent, MaxTabbedPanelBase).SelectedKey)
        End If
    End Sub

#End Region

    ''' <summary> Funzione ricorsiva che torna tutti i controlli max che hanno un dato nome ID. Li cerca in fixed (se esiste) ,
    '''           main e tutte le finestre precedenti.</summary>
    Public Function TrovaControlliMax(ByRef panel_main As Panel, ByRef panel_fixed As Panel, ByRef float_list As Form_FloatList,
                                 ByVal nome_controllo As String) As List(Of Control)
        ' Search order is main panel, then fixed panel, then each floating window in list order.
        ' Matches at every depth are included, and the result is empty when nothing matches.
        ' panel_main and float_list must not be Nothing; only panel_fixed may be.
        Dim ctrls_out() As Control
        Dim result As New List(Of Control)

        '* Ricerco ricorsivamente i controlli 
        ctrls_out = panel_main.Controls.Find(nome_controllo, True)

        result.AddRange(ctrls_out)

        If (Not IsNothing(panel_fixed)) Then
            '* Ricerco ricorsivamente i controlli 
            ctrls_out = panel_fixed.Controls.Find(nome_controllo, True)

            result.AddRange(ctrls_out)
        End If

        For k As Integer = 0 To float_list.Windows.Count - 1
            '* Ricerco ricorsivamente i controlli 
            ctrls_out = float_list.Windows(k).objs.Controls.Find(nome_controllo, True)

            result.AddRange(ctrls_out)
        Next

        Return result
    End Function


End Module

#Region "class tag_ActiveControl"

Public Class tag_ActiveControl

    Private Dim_ObjG As maxObjG

    Private Dim_NomeId As String
    Private Dim_ActiveMode As ActiveModeEnum
    Private Dim_Operatore As Byte
    Private Dim_Travasato As Boolean = False
    '* Proprieta'
    Public CurrentControl As Control

    '* Costruttore
    Public Sub New(ByRef cm_list As tag_CONTROLLO_MAX_List, ByRef c As Control, o As maxObjG, nome_id As String,
                   active_mode As ActiveModeEnum)
        CurrentControl = c
        Me.Dim_ObjG = o
        Me.Dim_NomeId = nome_id
        Me.Dim_ActiveMode = active_mode

        ' If nome_id is not in cm_list, Operatore stays 0.
        Dim k As Integer = cm_list.SearchIndexWithOffset(nome_id)
        If (k <> -1) Then
            Dim rc As tag_CONTROLLO_MAX = cm_list.Items(k)

            Dim_Operatore = rc.Operatore
        End If

    End Sub

    Public Property Travasato As Boolean
        Get
            Return Dim_Travasato
        End Get
        Set(ByVal value As Boolean)
            Dim_Travasato = value
        End Set
    End Property


    ''' <summary> Proprieta' che definisce la variabile associata 
    '''    <para> Es.: LOAD_RX_CTLSTS.CLLTCHCTL.BIT5 </para></summary>
    Public ReadOnly Property NomeId As String
        Get
            Return Dim_NomeId
        End Get
    End Property

    Public ReadOnly Property Operatore As Byte
        Get
            Return Dim_Operatore
        End Get
    End Property

    Public ReadOnly Property ParentName As String
        Get
            ' Throws if CurrentControl has no parent.
            Return CurrentControl.Parent.Name
        End Get
    End Property

    Public ReadOnly Property ActiveMode As ActiveModeEnum
        Get
            Return Dim_ActiveMode
        End Get
    End Property

    Public ReadOnly Property ObjG As maxObjG
        Get
            Return Dim_ObjG
        End Get
    End Property

End Class

#End Region
