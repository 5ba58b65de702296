' Manages one named configuration at a time, held as a DataSet whose tables are the sections
' listed in Section and stored as one .dat file per configuration in a shared folder. Open,
' Search, Add, CopyTo and MoveTo pick the current configuration by name after asking the
' LicenseManager whether that name is authorized. Every successful load also passes through
' _CheckStrutturaOutputFile, which recreates missing or empty sections so that later accessors can
' rely on each table being present. The Setup and FixedPanel indexers read and write the single
' row of their section and add columns when needed. The Setup* properties decode option tokens
' stored in Option1 and Option2, and GetEnumDiagFrameItems parses the EnumDiagFrameContent text
' into FrameItem records that carry byte offsets and bit masks.
Imports System.Drawing

Public Class ConfigManager_Base
    ''' <summary>
    ''' Shared by every instance. When True, _controllaWs only checks that a section exists and has
    ''' a row, and skips the column repair in _controllaIntestazione.
    ''' </summary>
    Public Shared _enable_quick_check As Boolean = True
    ''' <summary>
    ''' Shared, and overwritten by each constructor call, so the most recently built instance sets
    ''' it for all of them. Set_SetupProgramRelease copies it into the SETUP section.
    ''' </summary>
    Public Shared _program_release As String = "" ' release corrente di programma
    ''' <summary>
    ''' Shared across instances. _nomefile appends the config name straight onto it, so it must
    ''' already end with a path separator for the files to land inside the folder.
    ''' </summary>
    Public Shared _config_folder_dat As String = ""

    ''' <summary>
    ''' Holds one DataTable per Section name. SETUP and FIXEDPANEL use only their first row, while
    ''' TABLE and DIAG hold one row per control.
    ''' </summary>
    Public _ds As DataSet ' struttura dat del config
    ''' <summary>
    ''' Must be set before any file access because NomeFile is built from it. An empty value means
    ''' no config is selected.
    ''' </summary>
    Public _NomeConfig As String
    Public _IsOpen As Boolean

    Private _IsEditing As Boolean
    ''' <summary>
    ''' Handed to each item by ToControlloMaxList and ToControlloDiagList.
    ''' </summary>
    Private _Convertitori As tag_ConverterList
    Private _Lic As LicenseManager

    Public Const ENUM_DIAG_STR As String = "ENUM_DIAG"

    ''' <summary>
    ''' trasforma un colore nella sua rappresentazione stringa
    ''' </summary>
    ''' <param name="c"></param>
    ''' <returns></returns>
    Public Function Color2String(c As Color) As String
        ' Uses the standard Color type converter, so the result can be read back by the converter
        ' branch of String2Color.
        Return System.ComponentModel.TypeDescriptor.GetConverter(GetType(Color)).ConvertToString(c)
    End Function

    ''' <summary>
    ''' trasforma una stringa di un colore nel colore
    ''' </summary>
    ''' <param name="s"></param>
    ''' <returns></returns>
    Public Function String2Color(s As String) As Color
        Try
            ' A string containing a dot is split on ";" and read as three integer components (red,
            ' green, blue). Any other number of parts gives black.
            If s.Contains(".") Then
                Dim lista As String() = s.Split({";"c}, StringSplitOptions.RemoveEmptyEntries)
                If lista.Length <> 3 Then Return Color.Black
                ' CInt throws on a part that is not numeric, and the Catch below turns that into
                ' black.
                Return Color.FromArgb(CInt(lista(0)), CInt(lista(1)), CInt(lista(2)))
            Else
                ' Named and converter-formatted colours go through the same converter that
                ' Color2String uses.
                Dim res As Object = System.ComponentModel.TypeDescriptor.GetConverter(GetType(Color)).ConvertFromString(s)
                If res Is Nothing Then
                    ' Color is a structure, so Nothing here yields the default empty Color rather
                    ' than a null reference.
                    Return Nothing
                Else
                    Return CType(res, Color)
                End If
            End If
        Catch ex As Exception
            ' Any parse failure, including a Nothing input, falls back to black instead of
            ' propagating.
            Return Color.Black
        End Try
    End Function

    ''' <summary>
    ''' converitore tag<-->eng
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Convertitori() As tag_ConverterList
        Get
            Return _Convertitori
        End Get
        Set(ByVal value As tag_ConverterList)
            _Convertitori = value
        End Set
    End Property

    ''' <summary>
    ''' controller della licenza d'uso
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property CurrentLicense As LicenseManager
        Get
            Return _Lic
        End Get
    End Property

    ''' <summary>
    ''' costruttore della classe
    ''' </summary>
    ''' <param name="program_release"></param>
    Public Sub New(program_release As String, config_folder_dat As String, ByRef lic As LicenseManager)
        ' These are Shared fields, so this constructor also changes the release and folder seen by
        ' every other instance.
        _program_release = program_release
        _config_folder_dat = config_folder_dat
        ' Open, add, copy, move and the config list all ask this object whether a name is
        ' authorized.
        _Lic = lic
        ' Starts closed. Data is loaded only through Open, Search, Add, CopyTo or MoveTo.
        InitVars()
    End Sub

    ''' <summary>
    ''' Returns to the closed state. Search, Open (on a name mismatch) and Delete call it, and after
    ''' it the sections no longer exist, so the Setup accessors cannot be used until another config
    ''' is loaded.
    ''' </summary>
    Public Sub InitVars()
        _ds = New DataSet
        _NomeConfig = ""
        _IsOpen = False
        _IsEditing = False
    End Sub

    ''' <summary>
    ''' indica se il config è in fase di editing
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsEditing() As Boolean
        Get
            Return _IsEditing
        End Get
        Set(ByVal value As Boolean)
            _IsEditing = value
        End Set
    End Property

#Region "INFO FILES CONFIG"


    Private Function _fileExist() As Boolean
        ' Depends on _NomeConfig, so callers must assign the name before calling it.
        Return IO.File.Exists(NomeFile)
    End Function

    Private Function _nomefile(ByVal config_name As String) As String
        ' For example, a folder "C:\cfg\" and the name "AB12345_V01" give
        ' "C:\cfg\AB12345_V01.dat".
        Return _config_folder_dat & config_name & ".dat"
    End Function

    ''' <summary>
    ''' indica se è stato trovato il config in memoria
    ''' </summary>
    ''' <returns>vero/falso</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ConfigFound() As Boolean
        Get
            ' Stays True even when loading failed, because _open and Add set the name before they
            ' check the file. Use IsOpen to know whether data is loaded.
            Return _NomeConfig <> ""
        End Get
    End Property

    ''' <summary>
    ''' restituisce il nome del config attuale
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property NomeConfig() As String
        Get
            Return _NomeConfig
        End Get
    End Property

    ''' <summary>
    ''' restituisce il nome del file del config attuale
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property NomeFile() As String
        Get
            ' Built from _NomeConfig even when nothing is open.
            Return _nomefile(_NomeConfig)
        End Get
    End Property

    ''' <summary>
    ''' restituisce l'elenco dei config attualmente presenti
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ConfigAvailable() As List(Of String)
        Get
            ' Only the top level of the folder is scanned. Sorting the full paths also sorts the
            ' names, because they share the same folder prefix.
            Dim FileList() As String = IO.Directory.GetFiles(_config_folder_dat, "*.dat", System.IO.SearchOption.TopDirectoryOnly)
            Array.Sort(FileList)
            Dim config_list As New List(Of String)
            For Each fname As String In FileList
                Dim nome_config As String = IO.Path.GetFileNameWithoutExtension(fname)
                Select Case nome_config.Length
                    ' Only names of exactly 11 characters are listed, the length that Search and
                    ' CheckFirmwareAndConfigCompatibility cut into a 7-character root and a
                    ' 3-character suffix. Other .dat files are ignored.
                    Case 11
                        If _Lic.IsConfigAuthorized(nome_config) = True Then
                            config_list.Add(nome_config)
                        End If
                End Select
            Next
            ' Empty when the folder holds no authorized 11-character config. A missing folder
            ' makes GetFiles throw.
            Return config_list
        End Get
    End Property

    ''' <summary>
    ''' cerca il config che ha lo stesso firmware imposto
    ''' </summary>
    ''' <param name="nome_firmware">il firmware</param>
    ''' <returns>vero/falso</returns>
    ''' <remarks></remarks>
    Public Function Search(ByVal nome_firmware As String) As Boolean
        ' Closes any current config first, so a search that finds nothing leaves no config open.
        InitVars()
        Dim config_list() As String
        ' 1000 is only the starting capacity; the stack grows as needed.
        Dim config_stack As New Stack(1000)

        ' config 
        config_list = IO.Directory.GetFiles(_config_folder_dat, "*.dat", System.IO.SearchOption.TopDirectoryOnly)
        Array.Sort(config_list)
        '------------------------------------------------------------------------
        ' caso in cui il nome config è XXXXXXX_YYY / nome_firmware è ZZZZZZZ_EEE
        ' cerco config XXXXXXX_YYY che ha stesso firmware e stessa version (motore)
        '------------------------------------------------------------------------
        Dim fw_radix As String = nome_firmware.Substring(0, 7)
        ' The firmware name needs at least 11 characters or Substring throws. Character 7 is
        ' skipped, so "AB12345_V01" gives the root "AB12345" and the suffix "V01".
        Dim fw_ext As String = nome_firmware.Substring(8, 3)
        ' Files are visited in sorted order and each match is pushed. The top of the stack, which
        ' Open receives, is therefore the alphabetically last match.
        For Each fname As String In config_list
            Dim config_nome As String = IO.Path.GetFileNameWithoutExtension(fname)
            ' A config matches when it shares both the root and the suffix, whatever sits between
            ' them.
            If config_nome.StartsWith(fw_radix) And config_nome.EndsWith(fw_ext) Then
                ' controllo se non autorizzato
                If _Lic.IsConfigAuthorized(config_nome) = False Then Continue For
                ' dato trovato: è il primo e quindi lo metto in stack
                ' con quello più recente fuori
                config_stack.Push(fname)
            End If
        Next

        ' non esistono config per quella versione firmware
        If config_stack.Count = 0 Then
            ' config non aperto
            Return False
        Else
            ' se esiste almeno un config di quella versione di firmware apro l'ultimo
            Return Open(IO.Path.GetFileNameWithoutExtension(CStr(config_stack.Peek)))
        End If

    End Function

    ''' <summary>
    ''' controlla se la configurazione è compatibile con il firmware in scheda
    ''' </summary>
    ''' <param name="fw_name">nome firmware</param>
    ''' <param name="config_name">nome configurazione</param>
    ''' <returns>vero/falso</returns>
    ''' <remarks></remarks>
    Public Shared Function CheckFirmwareAndConfigCompatibility(ByVal fw_name As String, ByVal config_name As String) As ConfigCompatibilityStatus
        ' config_name needs at least 11 characters or Substring throws; fw_name can be of any
        ' length.
        Dim radix As String = config_name.Substring(0, 2)
        Dim fw_radix As String = config_name.Substring(0, 7)
        Dim fw_ext As String = config_name.Substring(8, 3)
        ' Example with config "AB12345_V01": firmware "AB12345_V01" gives FullyCompatible,
        ' "AB99999_V02" matches only the first two characters and gives
        ' SameBaseLineButDifferentConfig, and "CD12345_V01" gives NotCompatibleAtAll.
        If fw_name.StartsWith(fw_radix) And fw_name.EndsWith(fw_ext) Then Return ConfigCompatibilityStatus.FullyCompatible
        If fw_name.StartsWith(radix) Then Return ConfigCompatibilityStatus.SameBaseLineButDifferentConfig
        ' else
        Return ConfigCompatibilityStatus.NotCompatibleAtAll
    End Function

    ''' <summary>
    ''' restituisce il tipo di compatibilità dell'attuale config con il 
    ''' nome config passato come parametro
    ''' </summary>
    ''' <param name="nome_config">il nome del config da controllare</param>
    ''' <returns></returns>
    Public Function IsCompatibleWith(ByVal nome_config As String) As ConfigCompatibilityStatus
        ' solo se il config è aperto posso eseguire questa operazione
        If _IsOpen = False Then Return ConfigCompatibilityStatus.ConfigNotOpen
        ' restituisco la tipologia di compatibilità
        Return CheckFirmwareAndConfigCompatibility(nome_config, _NomeConfig)
    End Function

    ''' <summary>
    ''' Loads the file through _open, then requires the ConfigName stored inside it to equal the
    ''' requested name. A file copied or renamed under another name is therefore refused.
    ''' </summary>
    Public Function Open(ByVal nome_config As String) As Boolean
        ' When _open fails, the name stays assigned while IsOpen is False; InitVars is not called
        ' on this path.
        If _open(nome_config) = False Then Return False
        ' SetupConfigName reads the SETUP row that _open just loaded. On a mismatch InitVars drops
        ' the loaded data so it cannot be used.
        If nome_config <> SetupConfigName Then
            InitVars()
            Return False
        End If
        Return True
    End Function

    Private Function _open(ByVal nome_config As String) As Boolean
        Dim ret As Boolean
        ' Authorization is checked before any state changes, so an unauthorized name leaves the
        ' previous config loaded.
        If _Lic.IsConfigAuthorized(nome_config) = False Then Return False
        _ds = New DataSet
        ' Set first, because _fileExist and NomeFile build the path from it.
        _NomeConfig = nome_config
        _IsOpen = True
        If _fileExist() = False Then
            ' A missing file leaves an empty DataSet with IsOpen False, and no sections are
            ' created.
            _IsOpen = False
        Else
            Try
                ' leggo tutto il dataset dal file
                CommonLibVB.DataSetManager.Read(_ds, NomeFile)
            Catch ex As Exception
                ' A read error also marks the config closed, so the structure check below is
                ' skipped.
                _IsOpen = False
            End Try
        End If

        ' controllo integrità della struttura del file
        If _IsOpen Then _CheckStrutturaOutputFile()
        ' restituisco lo stato di apertura
        ret = _IsOpen
        ' On success the structure check has already rebuilt any missing or empty section, so the
        ' accessors can rely on every table.
        Return ret
    End Function

    ''' <summary>
    ''' inizializza il file per le configurazioni
    ''' </summary>
    ''' <param name="nome_config">nome della configurazione</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Add(ByVal nome_config As String) As Boolean
        Dim ret As Boolean
        '----------------------------------------------------------------
        If _Lic.IsConfigAuthorized(nome_config) = False Then Return False
        _ds = New DataSet
        ' The name must be set before _fileExist because the path comes from it. An existing file
        ' makes Add throw instead of returning False.
        _NomeConfig = nome_config
        If _fileExist() = False Then
            _IsOpen = False
        Else
            ' lancio eccezione
            Throw New System.Exception("ConfigManager_Base - Add(): config already present")
        End If
        ' The DataSet is empty here, so every section is rebuilt by MakeDefaultSection: SETUP and
        ' FIXEDPANEL with one default row, the others with columns only.
        _CheckStrutturaOutputFile()

        ' setup -----------------------------------------
        Me.Setup(FieldsSectionSetup.ConfigName) = nome_config
        ' The creation and modification dates keep the values captured in SectionSetup_Default.
        Me.Setup(FieldsSectionSetup.Bps) = "115200"
        Me.Setup(FieldsSectionSetup.Comment) = ""

        ' Opened in memory only; nothing is written to disk here.
        _IsOpen = True

        ' restituisco lo stato di apertura
        ret = _IsOpen
        Return ret

    End Function

    ''' <summary>
    ''' indica se il file è aperto o meno
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IsOpen() As Boolean
        Get
            Return _IsOpen
        End Get
    End Property

    ''' <summary>
    ''' sposta il config corrente su un nuovo config mantenendo il vecchio
    ''' </summary>
    ''' <param name="nome_nuova_config"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CopyTo(ByVal nome_nuova_config As String) As Boolean
        'return True if file copy operation has success
        If _Lic.IsConfigAuthorized(nome_nuova_config) = False Then Return False
        ' Only the new name is checked for authorization.
        Dim newFileName As String = _nomefile(nome_nuova_config)

        ' Refuses to replace an existing config, so the overwrite flag of File.Copy matters only
        ' if the file appears between this check and the copy.
        If IO.File.Exists(newFileName) Then
            Return False
        End If
        Try
            ' Copies the file as it is on disk. _open then replaces the in-memory data with the
            ' copy, so unsaved edits to the current config are dropped.
            IO.File.Copy(NomeFile, newFileName, True)

            'open newfile like config file
            If Not _open(nome_nuova_config) Then
                Return False
            End If

            ' Only the in-memory SETUP row is renamed. The copied file still holds the old
            ' ConfigName, which Open compares against, for as long as the file is not rewritten.
            Me.Setup(FieldsSectionSetup.ConfigName) = nome_nuova_config
        Catch ex As Exception
            ' If the failure comes after the copy, the new file stays on disk.
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' sposta il config corrente su un nuovo config cancellando il vecchio
    ''' </summary>
    ''' <param name="nome_nuova_config"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MoveTo(ByVal nome_nuova_config As String) As Boolean
        'return True if file copy operation has success
        If _Lic.IsConfigAuthorized(nome_nuova_config) = False Then Return False
        Dim newFileName As String = _nomefile(nome_nuova_config)

        If IO.File.Exists(newFileName) Then
            Return False
        End If
        Try
            ' Copy-then-delete rather than a rename, so the source is removed only after the copy
            ' succeeded.
            IO.File.Copy(NomeFile, newFileName, True)

            Try
                ' A failed delete is ignored, so both files can remain while the move still
                ' reports success.
                IO.File.Delete(NomeFile)
            Catch ex As Exception
            End Try

            'open newfile like config file
            If Not _open(nome_nuova_config) Then
                ' By this point the old file may already be gone, and the manager holds whatever
                ' state _open left.
                Return False
            End If

            ' As in CopyTo, only the in-memory ConfigName changes.
            Me.Setup(FieldsSectionSetup.ConfigName) = nome_nuova_config
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    Public Function Delete() As Boolean
        'return True if file delete operation has success

        Try
            ' File.Delete does not throw for a missing file, so Delete also succeeds for a config
            ' that was never saved.
            IO.File.Delete(NomeFile)
        Catch ex As Exception
            ' On failure the config stays selected and loaded.
            Return False
        End Try

        'set to zero the config
        InitVars()

        Return True
    End Function

#End Region

#Region "SETUP"

    Public ReadOnly Property SetupConfigName() As String
        Get
            ' Like every Setup* property, this needs a loaded SETUP section; a missing field reads
            ' as "".
            Return Setup(FieldsSectionSetup.ConfigName)
        End Get
    End Property
    Public ReadOnly Property SetupBps() As String
        Get
            Return Setup(FieldsSectionSetup.Bps)
        End Get
    End Property

    ''' <summary>
    ''' flag generico Option1
    ''' </summary>
    ''' <value>The *.</value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SetupOption1() As String
        Get
            Return Setup(FieldsSectionSetup.Option1)
        End Get
    End Property

    ''' <summary>
    ''' flag generico Option2
    ''' </summary>
    ''' <value>The *.</value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SetupOption2() As String
        Get
            Return Setup(FieldsSectionSetup.Option2)
        End Get
    End Property

    Public ReadOnly Property InjectorsTestActivated() As Boolean
        Get
            ' SetupNumInjectors is 0 when no injector token is present, so the test is off by
            ' default.
            Return SetupNumInjectors > 0
        End Get
    End Property

    ''' <summary>
    ''' indica se l'impianto è multisys o MonoSys
    ''' </summary>
    ''' <value>The *.</value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SetupIsMultiSysVar() As Boolean
        Get
            ' Option1 holds a list of tokens. Each one is trimmed, uppercased and compared for
            ' exact equality with the constant, so the order of tokens does not matter.
            Dim xml_lista As String() = CommonLibVB.Utils.XmlSplit(Setup(FieldsSectionSetup.Option1))
            For i As Integer = 0 To xml_lista.Length - 1
                Select Case xml_lista(i).Trim.ToUpper
                    Case CONFIG_SETUPOPTION1_ALLOW_MULTISYS
                        Return True
                End Select
            Next
            Return False
        End Get
    End Property
    Public ReadOnly Property SetupHasHorizontalBar() As Boolean
        Get
            ' Same exact-token test on Option1, for the horizontal bar token.
            Dim xml_lista As String() = CommonLibVB.Utils.XmlSplit(Setup(FieldsSectionSetup.Option1))
            For i As Integer = 0 To xml_lista.Length - 1
                Select Case xml_lista(i).Trim.ToUpper
                    Case CONFIG_SETUPOPTION1_HORIZBAR_ON
                        Return True
                End Select
            Next
            Return False
        End Get
    End Property
    Public ReadOnly Property SetupNumInjectors() As Integer
        Get
            ' The first Option2 token that starts with the injector prefix decides the count. Val
            ' reads the leading number of what follows and gives 0 if there is none, so the prefix
            ' followed by "4" gives 4.
            Dim xml_lista As String() = CommonLibVB.Utils.XmlSplit(Setup(FieldsSectionSetup.Option2))
            For Each item As String In xml_lista
                If item.Trim.ToUpper.StartsWith(CONFIG_SETUPOPTION2_NUM_INJECTORS) Then
                    ' Replace removes every occurrence of the prefix text, not only the leading
                    ' one.
                    Return CInt(Val(item.Trim.ToUpper.Replace(CONFIG_SETUPOPTION2_NUM_INJECTORS, "")))
                End If
            Next
            Return 0
        End Get
    End Property
    Public ReadOnly Property SetupCalibMgmDisable() As Boolean
        Get
            ' Exact-token test on Option2.
            Dim xml_lista As String() = CommonLibVB.Utils.XmlSplit(Setup(FieldsSectionSetup.Option2))
            For i As Integer = 0 To xml_lista.Length - 1
                Select Case xml_lista(i).Trim.ToUpper
                    Case CONFIG_SETUPOPTION2_CALIB_MG_OFF
                        Return True
                End Select
            Next
            Return False
        End Get
    End Property
    Public ReadOnly Property SetupHasTracDataMessage() As Boolean
        Get
            ' Exact-token test on Option1.
            Dim xml_lista As String() = CommonLibVB.Utils.XmlSplit(Setup(FieldsSectionSetup.Option1))
            For i As Integer = 0 To xml_lista.Length - 1
                Select Case xml_lista(i).Trim.ToUpper
                    Case CONFIG_SETUPOPTION1_TRAC_DATAMESSAGE_ON
                        Return True
                End Select
            Next
            Return False
        End Get
    End Property
    Public ReadOnly Property SetupFirstParamReadDisable() As Boolean
        Get
            ' Exact-token test on Option2.
            Dim xml_lista As String() = CommonLibVB.Utils.XmlSplit(Setup(FieldsSectionSetup.Option2))
            For i As Integer = 0 To xml_lista.Length - 1
                Select Case xml_lista(i).Trim.ToUpper
                    Case CONFIG_SETUPOPTION2_FIRST_PARAM_READ_OFF
                        Return True
                End Select
            Next
            Return False
        End Get
    End Property
    Public ReadOnly Property SetupFullParamInfo() As Boolean
        Get
            ' Exact-token test on Option2.
            Dim xml_lista As String() = CommonLibVB.Utils.XmlSplit(Setup(FieldsSectionSetup.Option2))
            For i As Integer = 0 To xml_lista.Length - 1
                Select Case xml_lista(i).Trim.ToUpper
                    Case CONFIG_SETUPOPTION2_FULL_PARAM_INFO
                        Return True
                End Select
            Next
            Return False
        End Get
    End Property
    Public ReadOnly Property SetupHasEnumDiag() As Boolean
        Get
            Dim xml_lista As String() = CommonLibVB.Utils.XmlSplit(Setup(FieldsSectionSetup.Option2))
            For i As Integer = 0 To xml_lista.Length - 1
                ' Unlike the other flags, this is a prefix test, so a token that starts with the
                ' constant and carries extra text, such as a freeze-frame setting, still turns the
                ' feature on.
                If xml_lista(i).Trim.ToUpper.StartsWith(CONFIG_SETUPOPTION2_ENUMDIAG_ON) Then
                    Return True
                End If
            Next
            Return False
        End Get
    End Property
    Public ReadOnly Property GetEnumDiagFreezeFrameNum() As Integer
        Get
            Dim xml_lista As String() = CommonLibVB.Utils.XmlSplit(Setup(FieldsSectionSetup.Option2))
            For Each xml_item As String In xml_lista
                If xml_item.Trim.ToUpper.StartsWith(ENUM_DIAG_FREEZE_FRAME_STR) Then
                    ' Val reads the leading digits that follow the prefix.
                    Dim fr As String = xml_item.Trim.ToUpper.Replace(ENUM_DIAG_FREEZE_FRAME_STR, "").Trim
                    If fr = "" Then
                        ' The prefix with no number means 4 freeze frames; with no such token at
                        ' all the result is 0.
                        Return 4
                    Else
                        Return CInt(Val(fr))
                    End If
                End If
            Next
            Return 0
        End Get
    End Property
    ''' <summary>
    ''' Offsets and bit positions build up from line to line through the ByRef counters passed to
    ''' FrameItem, so the order of the lines defines the frame layout.
    ''' </summary>
    Public Function GetEnumDiagFrameItems() As FrameItemCollection
        Dim items As New ConfigManager_Base.FrameItemCollection
        Dim cont As String = SetupEnumDiagFrameContent.Trim
        Dim p_current_offset As Integer = 0
        Dim p_current_bit As Integer = 0
        ' Splits on carriage return only. The line feed of a CRLF pair stays at the start of the
        ' next line and Trim removes it.
        For Each linea As String In cont.Split({ControlChars.Cr}, StringSplitOptions.RemoveEmptyEntries)
            linea = linea.Trim
            'togliamo eventuali commenti
            Dim index As Integer = linea.IndexOf(COMMENT_START)
            ' Everything from COMMENT_START onward is dropped, so a line holding only a comment is
            ' skipped.
            If index >= 0 Then linea = linea.Substring(0, index).Trim
            If linea = "" Then Continue For

            ' suddivisione della linea nei vari parametri
            Dim parts As String() = linea.Split({ControlChars.Tab, " "c}, StringSplitOptions.RemoveEmptyEntries)
            ' Each line needs a type and a name, with an optional unit as the third field; further
            ' fields are ignored.
            If parts.Length < 2 Then
                Throw New System.Exception("ConfigManager_Base.GetEnumDiagFrameItems: riga EDF senza parametri")
            End If

            ' aggiunta degli item
            ' il costruttore per item aggiorna anche gli offset e p_current_bit
            Dim item As New FrameItem(parts, p_current_offset, p_current_bit)
            ' Items keep file order, which CalcNumBytes relies on when it reads the last item.
            items.Add(item)

        Next

        ' Empty when the frame content is blank or holds only comments.
        Return items
    End Function

    Public ReadOnly Property SetupComment() As String
        Get
            Return Setup(FieldsSectionSetup.Comment)
        End Get
    End Property
    Public ReadOnly Property SetupCommentFirstLine() As String
        Get
            ' String.Split always returns at least one element, so index 0 is safe; a comment
            ' without CRLF is returned whole.
            Return Setup(FieldsSectionSetup.Comment).Split({vbNewLine}, StringSplitOptions.None)(0)
        End Get
    End Property
    Public ReadOnly Property SetupUtcDateCreation() As String
        Get
            Return Setup(FieldsSectionSetup.UtcDateCreation)
        End Get
    End Property
    Public ReadOnly Property SetupUtcDateModification() As String
        Get
            Return Setup(FieldsSectionSetup.UtcDateModification)
        End Get
    End Property
    Public ReadOnly Property SetupEnumDiagLista() As String
        Get
            Return Setup(FieldsSectionSetup.EnumDiagLista)
        End Get
    End Property

    Public ReadOnly Property SetupEnumDiagFrameContent() As String
        Get
            Return Setup(FieldsSectionSetup.EnumDiagFrameContent)
        End Get
    End Property


    ''' <summary>
    ''' The names become column names in the SETUP table, and their order matches the positions in
    ''' SectionSetup_Default.
    ''' </summary>
    Enum FieldsSectionSetup
        ConfigName
        UtcDateCreation
        UtcDateModification
        ProgramRelease
        Bps
        Comment
        Option1
        Option2
        EnumDiagLista
        EnumDiagFrameContent
    End Enum

    ''' <summary>
    ''' Evaluated once, when the class is first initialized. The two dates are from that moment, and
    ''' the release is taken before any constructor has assigned _program_release. It holds eight
    ''' values for ten fields; MakeDefaultSection fills the last two with "".
    ''' </summary>
    Public Shared SectionSetup_Default As String() = {"", Date.UtcNow.ToString(CONFIG_UTC_DATE_FORMAT), Date.UtcNow.ToString(CONFIG_UTC_DATE_FORMAT), _program_release, "115200", "", "", ""}

    ''' <summary>
    ''' The default property, so an instance can be indexed directly. Both directions work on row 0
    ''' of the SETUP table.
    ''' </summary>
    Default Public Property Setup(ByVal nome_param As FieldsSectionSetup) As String
        Get
            Dim ret As String
            Dim t As String = Section.SETUP.ToString
            ' The table and row lookups sit outside the Try, so a missing SETUP table or row
            ' throws instead of returning "".
            Dim r As System.Data.DataRow = _ds.Tables(t).Rows(0)
            Dim name As String = nome_param.ToString
            Try
                ' provo prima a leggere da campo
                ret = CStr(r.Item(name))
            Catch ex As Exception
                ' campo non esistente --> default --> ""
                ret = ""
            End Try
            ' A missing column and a DBNull cell (on which CStr throws) both read as "".
            Return ret
        End Get
        Set(ByVal value As String)
            Dim t As String = Section.SETUP.ToString
            Dim name As String = nome_param.ToString
            Try
                ' provo prima a assegnare a campo
                _ds.Tables(t).Rows(0).Item(name) = value
            Catch ex As Exception
                ' campo non esistente, se ne crea uno ed assegno valore
                _ds.Tables(t).Columns.Add(name, GetType(String))
                ' The missing field is added as a String column, so an older file gains a new
                ' field the first time that field is written.
                _ds.Tables(t).Rows(0).Item(name) = value
            End Try
        End Set
    End Property

    Public Sub Set_SetupProgramRelease()
        ' Stores the shared release, that is, the one given to the most recent constructor.
        Setup(FieldsSectionSetup.ProgramRelease) = _program_release
    End Sub

    Public Sub Set_SetupUtcDateCreation()
        ' Writes the date only when the field is blank, so an existing creation date is kept.
        If Setup(FieldsSectionSetup.UtcDateCreation).Trim = "" Then Setup(FieldsSectionSetup.UtcDateCreation) = Date.UtcNow.ToString(CONFIG_UTC_DATE_FORMAT)
    End Sub

    Public Sub Set_SetupUtcDateModification()
        ' Always replaced with the current UTC time in CONFIG_UTC_DATE_FORMAT.
        Setup(FieldsSectionSetup.UtcDateModification) = Date.UtcNow.ToString(CONFIG_UTC_DATE_FORMAT)
    End Sub

#End Region

#Region "SEZIONE FIXED_PANEL"
    Enum FieldsSectionFixedPanel
        HEIGHT
        BGCOLOR1
        BGCOLOR2
        GRADIENTE
    End Enum

    ''' <summary>
    ''' One default per FieldsSectionFixedPanel value, matched by position in MakeDefaultSection and
    ''' _controllaIntestazione.
    ''' </summary>
    Public Shared SectionFixedPanel_Default As String() = {CONFIG_NUM_HEIGHT, CONFIG_NUM_COLOR1, CONFIG_NUM_COLOR2, CONFIG_NUM_GRADIENT}

    ''' <summary>
    ''' Same read and write rules as Setup, applied to row 0 of the FIXEDPANEL section.
    ''' </summary>
    Public Property FixedPanel(ByVal nome_param As FieldsSectionFixedPanel) As String
        Get
            Dim ret As String
            Dim t As String = Section.FIXEDPANEL.ToString
            Dim r As System.Data.DataRow = _ds.Tables(t).Rows(0)
            Dim name As String = nome_param.ToString
            Try
                ' provo prima a leggere da campo
                ret = CStr(r.Item(name))
            Catch ex As Exception
                ' campo non esistente --> default --> ""
                ret = ""
            End Try
            Return ret
        End Get
        Set(ByVal value As String)
            Dim t As String = Section.FIXEDPANEL.ToString
            Dim name As String = nome_param.ToString
            Try
                ' provo prima a assegnare a campo
                _ds.Tables(t).Rows(0).Item(name) = value
            Catch ex As Exception
                ' campo non esistente, se ne crea uno ed assegno valore
                _ds.Tables(t).Columns.Add(name, GetType(String))
                _ds.Tables(t).Rows(0).Item(name) = value
            End Try
        End Set
    End Property

#End Region

#Region "SEZIONE TABLE"

    ''' <summary>
    ''' Turns each TABLE row into a tag_CONTROLLO_MAX, copying columns in CTRL_NAME order. That
    ''' column set depends on the license's HasPowerLimits.
    ''' </summary>
    Public Function ToControlloMaxList() As tag_CONTROLLO_MAX_List
        Dim s As String = Section.TABLE.ToString
        Dim ls As New tag_CONTROLLO_MAX_List
        For Each row As System.Data.DataRow In _ds.Tables(s).Rows
            Dim c As New tag_CONTROLLO_MAX(_Lic.HasPowerLimits)
            For i As Integer = 0 To c.CTRL_NAME.Length - 1
                Try
                    ' A missing column or a DBNull cell gives "".
                    c.value(i) = CStr(row.Item(c.CTRL_NAME(i)))
                Catch ex As Exception
                    ' valore non trovato, uso il valore di default
                    c.value(i) = ""
                End Try
            Next
            'aggiungo all'array locale
            ls.Add(c)
        Next
        'modifico i converters
        For i As Integer = 0 To ls.Count - 1
            ' Run as a second pass so that each item receives the complete list, not only the rows
            ' read so far.
            ls.Items(i).TakeTableExtInfo(ls)
            ls.Items(i).TakeConverter(Convertitori)
        Next
        'ordino
        ls.Sort()
        ' Sorted by tag_CONTROLLO_MAX_List.Sort, so the order can differ from the row order in the
        ' file.
        Return ls
    End Function

    ''' <summary>
    ''' Sets the name column as primary key on every call so that Rows.Find can be used. Find
    ''' returns Nothing when no row matches, and setting the key throws if a name is duplicated or
    ''' null.
    ''' </summary>
    Public Function SearchTableRow(ByVal nome As String) As System.Data.DataRow
        Dim table_name As String = Section.TABLE.ToString
        ' imposto primary key
        Dim key(0) As DataColumn
        key(0) = _ds.Tables(table_name).Columns(FIELDS_CONTROLLO_MAX_NAME)
        _ds.Tables(table_name).PrimaryKey = key

        Return _ds.Tables(table_name).Rows.Find(nome)
    End Function

    'DEFAULT SECTION
    Public Sub MakeDefaultSection(ByVal s As Section)
        ' Any existing table with this name is dropped first, so calling this discards that
        ' section's data.
        Dim section_name As String = s.ToString
        Try : _ds.Tables.Remove(section_name) : Catch ex As Exception : End Try
        _ds.Tables.Add(section_name)
        Select Case s
            Case Section.SETUP
                ' SETUP and FIXEDPANEL get exactly one row because their indexers always use row
                ' 0.
                _ds.Tables(section_name).Rows.Add()
                Dim setup_names As String() = [Enum].GetNames(GetType(FieldsSectionSetup))
                For i As Integer = 0 To setup_names.Length - 1
                    Dim name As String = setup_names(i)
                    _ds.Tables(section_name).Columns.Add(name, GetType(String))
                    ' SectionSetup_Default is shorter than the enum, so fields past its end start
                    ' as "".
                    If i < ConfigManager_Base.SectionSetup_Default.Length Then
                        _ds.Tables(section_name).Rows(0).Item(name) = ConfigManager_Base.SectionSetup_Default(i)
                    Else
                        _ds.Tables(section_name).Rows(0).Item(name) = ""
                    End If
                Next

            Case Section.FIXEDPANEL
                _ds.Tables(section_name).Rows.Add()
                Dim panel_names As String() = [Enum].GetNames(GetType(FieldsSectionFixedPanel))
                For i As Integer = 0 To panel_names.Length - 1
                    Dim name As String = panel_names(i)
                    _ds.Tables(section_name).Columns.Add(name, GetType(String))
                    _ds.Tables(section_name).Rows(0).Item(name) = ConfigManager_Base.SectionFixedPanel_Default(i)
                Next

            ' TABLE, DIAG, BUTTONBAR, WINDOWS and LAYOUT get columns but no rows. Because
            ' _controllaWs treats a table with no rows as missing, such a section is dropped and
            ' rebuilt on each load until it holds a row.
            Case Section.TABLE
                ' Columns follow CTRL_NAME, which depends on HasPowerLimits.
                Dim c As New tag_CONTROLLO_MAX(_Lic.HasPowerLimits)
                For i As Integer = 0 To c.CTRL_NAME.Length - 1
                    Dim nome As String = c.CTRL_NAME(i)
                    _ds.Tables(section_name).Columns.Add(nome, GetType(String))
                Next

                Exit Select
            Case Section.DIAG
                Dim c As New tag_CONTROLLO_DIAG
                For i As Integer = 0 To c.CTRL_NAME.Length - 1
                    Dim nome As String = c.CTRL_NAME(i)
                    _ds.Tables(section_name).Columns.Add(nome, GetType(String))
                Next

                Exit Select
            Case Section.BUTTONBAR
                For Each name As String In [Enum].GetNames(GetType(ConfigManager_Base.FieldsSectionButtonBar))
                    _ds.Tables(section_name).Columns.Add(name, GetType(String))
                Next

                Exit Select
            Case Section.WINDOWS
                For Each name As String In [Enum].GetNames(GetType(ConfigManager_Base.FieldsSectionWindows))
                    _ds.Tables(section_name).Columns.Add(name, GetType(String))
                Next

                Exit Select
            Case Section.LAYOUT
                For Each name As String In [Enum].GetNames(GetType(FieldsSectionLayout))   'nuova sezione
                    _ds.Tables(section_name).Columns.Add(name, GetType(String))
                Next


            Case Else
        End Select
    End Sub

#End Region


#Region "SEZIONE DIAG"
    ''' <summary>
    ''' Same primary-key lookup as SearchTableRow, on the name column of the DIAG section.
    ''' </summary>
    Public Function SearchDiagRow(ByVal nome As String) As DataRow
        Dim table_name As String = Section.DIAG.ToString
        ' imposto primary key
        Dim key(0) As DataColumn
        key(0) = _ds.Tables(table_name).Columns(FIELDS_CONTROLLO_DIAG_NAME)
        _ds.Tables(table_name).PrimaryKey = key

        Return _ds.Tables(table_name).Rows.Find(nome)
    End Function

    ''' <summary>
    ''' Works like ToControlloMaxList without the table-info pass: each DIAG row becomes a
    ''' tag_CONTROLLO_DIAG, with missing fields set to "".
    ''' </summary>
    Public Function ToControlloDiagList() As tag_CONTROLLO_DIAG_List
        Dim s As String = Section.DIAG.ToString
        Dim ls As New tag_CONTROLLO_DIAG_List

        For Each row As System.Data.DataRow In _ds.Tables(s).Rows
            Dim c As New tag_CONTROLLO_DIAG()
            For i As Integer = 0 To c.CTRL_NAME.Length - 1
                Try
                    c.value(i) = CStr(row.Item(c.CTRL_NAME(i)))
                Catch ex As Exception
                    ' valore non trovato, uso il valore di default
                    c.value(i) = ""
                End Try
            Next
            'aggiungo all'array locale
            ls.Add(c)
        Next
        'modifico i converters
        For i As Integer = 0 To ls.Count - 1
            ls.Items(i).TakeConverter(Convertitori)
        Next
        'ordino
        ls.Sort()
        ' Sorted by tag_CONTROLLO_DIAG_List.Sort before it is returned.
        Return ls
    End Function

#End Region


#Region "OUTPUT FILE CHECK FUNCTIONS"

    ''' <summary>
    ''' Walks every Section value in enum order and rebuilds each section that _controllaWs rejects,
    ''' so afterwards every section table exists.
    ''' </summary>
    Private Sub _CheckStrutturaOutputFile()
        For Each s As Section In [Enum].GetValues(GetType(Section))
            ' A False result is the cue to rebuild that section from scratch.
            Dim res As Boolean = _controllaWs(s)
            If res = False Then MakeDefaultSection(s)
        Next
    End Sub

    Private Function _controllaWs(ByVal s As Section) As Boolean
        Dim nome_foglio As String = s.ToString
        ' controllo foglio presente
        Try
            ' Checks existence: Tables returns Nothing for a missing section, and reading Columns
            ' from it then throws.
            Dim e As Integer = _ds.Tables(nome_foglio).Columns.Count
        Catch ex As Exception
            Return False
        End Try

        ' controllo esistenza almeno 1 riga
        Dim n_rows As Integer = _ds.Tables(nome_foglio).Rows.Count
        If n_rows = 0 Then
            ' An empty section is removed so that MakeDefaultSection can add it again; for SETUP
            ' and FIXEDPANEL this also restores their single default row.
            _ds.Tables.Remove(_ds.Tables(nome_foglio))
            Return False
        End If
        ' With the shared quick-check flag on, an existing non-empty section is accepted without
        ' checking its columns.
        If _enable_quick_check Then Return True
        Select Case s
            Case Section.SETUP
                ' The defaults passed for SETUP and FIXEDPANEL fill newly added columns in row 0;
                ' the other sections get "".
                _controllaIntestazione(nome_foglio, [Enum].GetNames(GetType(FieldsSectionSetup)), SectionSetup_Default)
            Case Section.FIXEDPANEL
                _controllaIntestazione(nome_foglio, [Enum].GetNames(GetType(FieldsSectionFixedPanel)), SectionFixedPanel_Default)
            Case Section.TABLE
                Dim c As New tag_CONTROLLO_MAX(_Lic.HasPowerLimits)
                _controllaIntestazione(nome_foglio, c.CTRL_NAME)
            Case Section.DIAG
                Dim c As New tag_CONTROLLO_DIAG
                _controllaIntestazione(nome_foglio, c.CTRL_NAME)
            Case Section.BUTTONBAR
                _controllaIntestazione(nome_foglio, [Enum].GetNames(GetType(ConfigManager_Base.FieldsSectionButtonBar)))
            Case Section.WINDOWS
                _controllaIntestazione(nome_foglio, [Enum].GetNames(GetType(ConfigManager_Base.FieldsSectionWindows)))
            Case Section.LAYOUT
                _controllaIntestazione(nome_foglio, [Enum].GetNames(GetType(FieldsSectionLayout)))

            Case Else
        End Select


        Return True
    End Function

    ''' <summary>
    ''' Reading row 0 tests each expected column. If the read fails, the column is added, and an
    ''' error is ignored when the column already exists, as with a DBNull cell. Row 0 then gets the
    ''' default at the same index, or "" when no defaults are passed. Only row 0 is touched.
    ''' </summary>
    Private Sub _controllaIntestazione(ByVal foglio As String, ByRef ctrl_key() As String, Optional ByRef ctrl_val() As String = Nothing)
        For i As Integer = 0 To ctrl_key.Length - 1
            Try
                Dim res As String = CStr(_ds.Tables(foglio).Rows(0).Item(ctrl_key(i)))
            Catch ex As Exception
                '1) se l'intestazione non è proprio presente, si aggiunge
                Try
                    _ds.Tables(foglio).Columns.Add(ctrl_key(i), GetType(String))
                Catch ex2 As Exception
                End Try
                ' se sono stati passati dei valori da impostare, li si imposta
                If ctrl_val IsNot Nothing Then
                    _ds.Tables(foglio).Rows(0).Item(ctrl_key(i)) = ctrl_val(i)
                Else
                    _ds.Tables(foglio).Rows(0).Item(ctrl_key(i)) = ""
                End If
            End Try
        Next
    End Sub

#End Region

    Public Class FrameItemCollection
        Inherits List(Of FrameItem)

        ''' <summary>
        ''' Total frame length in bytes, taken as the last item's Offset plus Size, since items are
        ''' appended with offsets that never decrease. A trailing bit item counts its whole byte.
        ''' </summary>
        Public Function CalcNumBytes() As Integer
            Select Case Count
                Case Is = 0
                    Return 0
                Case Else
                    Dim fi As FrameItem = Item(Count - 1)
                    ' Example: a 3-bit item at offset 0 followed by a 16-bit item at offset 1
                    ' gives 1 + 2 = 3 bytes.
                    Return fi.Offset + fi.Size
            End Select
        End Function
    End Class

    Public Class FrameItem

        ''' <summary>
        ''' Keeps the field defaults: one visible unsigned byte at offset 0 with a full mask.
        ''' </summary>
        Sub New()
        End Sub

        ''' <summary>
        ''' parts holds the type, the name and an optional unit. p_current_offset and p_current_bit
        ''' are the running byte offset and the next free bit in that byte, and both are updated in
        ''' place for the next line.
        ''' </summary>
        Public Sub New(ByVal parts As String(), ByRef p_current_offset As Integer, ByRef p_current_bit As Integer)
            With Me
                ' paramatetro: nome
                .Nome = parts(1)
                ' An item named with the placeholder still takes its place in the layout but is
                ' hidden.
                If .Nome.Trim.ToUpper = STRING_DIAG_VARIABLE_PLACEHOLDER Then .Visible = False
                'paramatetro: IM 
                If parts.Length >= 3 Then .Unit = parts(2)
                'parametro tipo del parametro
                Dim type_parameter As String = parts(0).Trim.ToUpper

                'caso in cui si è un bit dichiarato


                Select Case type_parameter.StartsWith(STRING_ENUMDIAG_BIT_PREFIX)
                    Case True
                        .Size = 1
                        .Signed = False
                        ' The first three characters are dropped and the rest is read as the bit
                        ' count; only 1 to 7 bits are accepted.
                        Dim num_bit As Integer = CInt(Val(type_parameter.Remove(0, 3)))

                        ' impostazione della maschera dei bit
                        If Not ((num_bit >= 1) And (num_bit <= 7)) Then Throw New System.Exception(STR_ERR_01_CONFIG_LOAD)

                        ' se nella maschera eccedo verso sinistra lo shift
                        If (p_current_bit + num_bit) > 8 Then
                            ' al prossimo byte
                            p_current_bit = 0
                            ' Example: with 6 bits already used, a 3-bit field would pass 8, so it
                            ' starts at bit 0 of the next byte.
                            p_current_offset += 1
                        End If
                        Dim temp_byte As Byte = 0
                        For i As Integer = p_current_bit To p_current_bit + num_bit - 1
                            ' Sets bits p_current_bit through p_current_bit + num_bit - 1;
                            ' starting at bit 3 with 2 bits gives &H18.
                            temp_byte = CByte(temp_byte Or (1 << i))
                        Next
                        .Mask = temp_byte

                        ' avanzamento dei parametri
                        p_current_bit += num_bit
                        ' Read after any byte advance, so it names the byte that holds the bits.
                        ' The offset moves on only when a later item needs a new byte.
                        .Offset = p_current_offset

                    Case Else
                        ' parametro: type
                        .Size = FrameItemSizeFromTypes(type_parameter)
                        .Signed = FrameItemSigneFromTypes(type_parameter)
                        ' Whole values use the full-byte mask.
                        .Mask = &HFF

                        ' valori in uscita: offset + modificazione stato
                        If p_current_bit > 0 Then
                            ' A partly used bit byte is closed first, so a value never starts
                            ' inside it. After a 3-bit field at offset 0, a 16-bit value goes to
                            ' offset 1 and the next free offset becomes 3.
                            p_current_bit = 0
                            p_current_offset += 1
                        End If
                        .Offset = p_current_offset
                        p_current_offset += .Size
                End Select

            End With
        End Sub

        Public Nome As String = ""
        Public Unit As String = ""
        ''' <summary>
        ''' Byte position inside the frame, set by the constructor.
        ''' </summary>
        Public Offset As Integer = 0
        ''' <summary>
        ''' 1, 2 or 4 from the type's width suffix, 1 for bit fields, 0 for an unrecognised type.
        ''' </summary>
        Public Size As Integer = 1
        Public Signed As Boolean = False
        ''' <summary>
        ''' Bit mask inside the byte at Offset; &amp;HFF for whole-byte and multi-byte values.
        ''' </summary>
        Public Mask As Byte = &HFF
        Public Visible As Boolean = True

        ''' <summary>
        ''' Only the discrete and unsigned types, and names that start with the unsigned prefix, are
        ''' unsigned. Every other type name, including unknown ones, counts as signed.
        ''' </summary>
        Private Function FrameItemSigneFromTypes(ByVal parametro As String) As Boolean
            parametro = parametro.ToUpper()
            Select Case parametro
                Case STRING_ENUMDIAG_DISCRETE
                    Return False
                Case STRING_ENUMDIAG_UNSIGNED
                    Return False
            End Select
            If parametro.StartsWith(STRING_ENUMDIAG_UNSIGNED_PREFIX) Then Return False

            Return True
        End Function

        ''' <summary>
        ''' Exact type names are tried first, then the width suffix; an unrecognised type gives 0.
        ''' </summary>
        Private Function FrameItemSizeFromTypes(ByVal parametro As String) As Byte
            parametro = parametro.ToUpper()
            Select Case parametro
                Case STRING_ENUMDIAG_DISCRETE
                    Return 1
                Case STRING_ENUMDIAG_BIT
                    Return 1
            End Select
            If parametro.EndsWith(STRING_ENUMDIAG_TYPE_8BIT) Then Return 1
            If parametro.EndsWith(STRING_ENUMDIAG_TYPE_16BIT) Then Return 2
            If parametro.EndsWith(STRING_ENUMDIAG_TYPE_32BIT) Then Return 4

            Return 0
        End Function
    End Class


    ''' <summary>
    ''' Identifica il livello di compatibilità tra un firmware ed un config
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum ConfigCompatibilityStatus
        ''' <summary>
        ''' non c'è nessuna compatibilità con il config aperto
        ''' </summary>
        NotCompatibleAtAll
        ''' <summary>
        ''' le prime due lettere da YY sono uguali: i dati download 
        ''' centraline sono uguali ma non la taratura
        ''' </summary>
        SameBaseLineButDifferentConfig
        ''' <summary>
        ''' config compatibile
        ''' </summary>
        FullyCompatible
        ''' <summary>
        ''' config non aperto
        ''' </summary>
        ConfigNotOpen
    End Enum

    ''' <summary>
    ''' Used as the column names of the BUTTONBAR section.
    ''' </summary>
    Public Enum FieldsSectionButtonBar
        ID
        NAME
        TEXT
        IMAGE
        BGCOLOR1
        BGCOLOR2
        GRADIENTE
        UTENTE
    End Enum

    ''' <summary>
    ''' Used as the column names of the WINDOWS section.
    ''' </summary>
    Public Enum FieldsSectionWindows
        NAME
        TEXT
        X
        Y
        WIDTH
        HEIGHT
        PANELBACKCOLOR
        SIZEABLEBORDER
        FORMONTOP
        MOVEONMOUSEPASS
    End Enum

    ''' <summary>
    ''' Each name is a DataTable name in the .dat file, and the enum order is the order in which
    ''' _CheckStrutturaOutputFile checks sections. Renaming a value makes that section of existing
    ''' files look missing, so it is rebuilt empty.
    ''' </summary>
    Public Enum Section
        SETUP
        TABLE
        BUTTONBAR
        LAYOUT
        WINDOWS
        DIAG
        FIXEDPANEL
    End Enum

End Class
