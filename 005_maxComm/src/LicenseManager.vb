Imports CommonLib
Imports CommonLibVB
''' <summary>
''' La classe usata per gestire le licenze.
''' </summary>
''' <remarks></remarks>
Public Class LicenseManager

    ''' <summary>
    ''' Set to True when the license's PC_CONFIG value is "ALL" (any case), in which case
    ''' mLicencePcSetting is cleared. AllConfigPc reads this flag, and developers bypass it.
    ''' </summary>
    Private bLicenceSaveChip As Boolean = False
    ''' <summary>
    ''' Holds the comma-separated config names from a PC_CONFIG line that is not "ALL".
    ''' ConfigPcVisibili splits it on demand, so it stays in raw form here.
    ''' </summary>
    Private mLicencePcSetting As String = ""
    Private bLicenceSaveCalibrazione As Boolean = False
    Private bLicenceChangeRestoreAction As Boolean = False
    ''' <summary>
    ''' Holds the raw USER_MODE text from the parsed license. ModoUtente converts it to a UserMode
    ''' each time it is read, and blank or unknown text gives Basic.
    ''' </summary>
    Private m_LicString_UserMode As String = ""
    ''' <summary>
    ''' The mode returned by ModoUtenteEmulato when the licensed mode is a developer mode. Parsing a
    ''' USER_MODE line resets it to the licensed mode, and the setter can then lower it.
    ''' </summary>
    Private m_UserModeEmulation As UserMode = UserMode.Basic
    Private bLicenseRestoreDefault As Boolean = False
    Private bLicenseProgrammaFirmware As Boolean = False
    Private bLicenseCalibraOffline As Boolean = False
    ''' <summary>
    ''' Set True when the accepted user license came from a TEMP_SOFTWARE_CODE line. Eval then
    ''' checks the stored time window through IsTempoValido.
    ''' </summary>
    Private mLicenseIsTempo As Boolean = False
    Private mLicenseClientStartTime As String = ""
    ''' <summary>
    ''' The EXPIRE_TIME value read from the user file, in seconds since 1 January 2010 UTC.
    ''' IsTempoValido requires it to equal the expire value stored in the user settings.
    ''' </summary>
    Private mLicenseClientExpireTime As String = ""
    Private m_UserSet As UserSettings
    ''' <summary>
    ''' Whole days left on a time-limited license. Only a successful IsTempoValido sets it to a
    ''' nonzero value.
    ''' </summary>
    Private mDaysLeft As Integer = 0
    ''' <summary>
    ''' Appended directly to m_LicFolderUser in NomeFileUser, so the folder string must already end
    ''' with a path separator.
    ''' </summary>
    Private m_NomeFileBase As String = "license.bin"
    ''' <summary>
    ''' Set by Eval once the user license file passes validation. It is exposed as IsFileUser.
    ''' </summary>
    Private m_LicSingleFileIsImpegnative As Boolean = False
    ''' <summary>
    ''' The encrypted, compressed basic license passed to the constructor. ManageBasicLic decrypts
    ''' it when no user file exists or the user license has expired.
    ''' </summary>
    Private bsb() As Byte
    Private m_LicFolderUser As String = ""
    ''' <summary>
    ''' The value after the LIC keyword in the user file. When m_IsLR_ISO is set, it must equal
    ''' mProgramSelector or the file is rejected.
    ''' </summary>
    Private m_FileExtra As String = ""
    ''' <summary>
    ''' The keyword prefixes recognised in license text. Their positions are the values of
    ''' LicStringIndex and the literal indexes used in ManageBasicLic and LicenseUpload, so
    ''' reordering this array breaks parsing and the headers written on upload.
    ''' </summary>
    Private m_LicStringList() As String = {"LIC", "PC_CONFIG", "CALIBRATE_ECU", _
                                        "CHANGE_RESTORE_ACTION", "SOFTWARE_CODE", "TEMP_SOFTWARE_CODE", _
                                        "USER_MODE", "ALLOW_RESTORE_DEFAULT", "PROGRAM_FIRMWARE", _
                                        "CALIBRATE_OFFLINE", "START_TIME", "EXPIRE_TIME"}

    Private mNewModeEmulation As String = ""
    Private mNewModeNumberEmulation As UserMode = UserMode.Basic
    Private mLicenseExpired As Boolean = False
    ''' <summary>
    ''' The tool prefix. It changes the settings key names, the software code buffer, the displayed
    ''' short code and the user code hashes, so a license made for one prefix does not match
    ''' another.
    ''' </summary>
    Private m_CodicePrefisso As String = ""
    Private mProgramSelector As String
    ''' <summary>
    ''' When True, software codes are checked against CryptEngine.SoftwareCode(mProgramSelector,
    ''' True), and the LIC value must equal mProgramSelector.
    ''' </summary>
    Private m_IsLR_ISO As Boolean
    Private mLicChiaveBase As String = ""
    ''' <summary>
    ''' Appended to the short code before hashing in User_Code and User_Code_Temp, so changing it
    ''' changes every valid unlock code.
    ''' </summary>
    Private m_CodeExtra As String = "PIPPO"

    Public ReadOnly Property ModoUtente() As UserMode
        Get
            ' A blank or whitespace-only USER_MODE gives Basic without scanning the enum names.
            If m_LicString_UserMode.Trim() = "" Then
                Return UserMode.Basic
            End If
            Dim listaEnums() As String = System.Enum.GetNames(GetType(UserMode))
            ' Matches the mode text against the enum names, ignoring case, and casts the matching
            ' position back to UserMode. This works because UserMode uses implicit values 0 to 6
            ' in declaration order; for example, "power" matches position 3, which is Power.
            For indice As Integer = 0 To (listaEnums.Length - 1)
                If listaEnums(indice).ToUpper() = m_LicString_UserMode.ToUpper() Then
                    Return CType(indice, UserMode)
                End If
            Next
            Return UserMode.Basic
        End Get
    End Property

    Public Shared Function ListBoxUserEmulationItems() As String()
        ' Returns the mode names in declaration order without Super and Admin, giving Basic,
        ' Standard, Advanced, Power and Chupacabras.
        Dim lista As New List(Of String)
        Dim listaEnums() As String = System.Enum.GetNames(GetType(UserMode))
        For Each item As String In listaEnums
            If (item <> UserMode.Super.ToString()) And (item <> UserMode.Admin.ToString()) Then
                lista.Add(item)
            End If
        Next
        Return lista.ToArray()
    End Function

    Public ReadOnly Property IsFileUser As Boolean
        Get
            Return m_LicSingleFileIsImpegnative
        End Get
    End Property

    Public ReadOnly Property NomeFileUser As String
        Get
            Return m_LicFolderUser & m_NomeFileBase
        End Get
    End Property


    ''' <summary>
    ''' Declaration order is significant: ModoUtente casts a name's position to the enum, and
    ''' IsControlloUtente compares numeric values, so a later member means higher rights. Inserting
    ''' or reordering members shifts both behaviours.
    ''' </summary>
    Public Enum UserMode
        Basic
        Standard
        Advanced
        Power
        Chupacabras
        Admin
        Super
    End Enum

    Public ReadOnly Property LicenseExpired() As Boolean
        Get
            Return mLicenseExpired
        End Get
    End Property

    Public ReadOnly Property IsLicenzaTempo() As Boolean
        Get
            Return mLicenseIsTempo
        End Get
    End Property

    ReadOnly Property DaysLeft() As Integer
        Get
            Return mDaysLeft
        End Get
    End Property
    ReadOnly Property AllConfigPc() As Boolean
        Get
            ' Developers (Super, Admin, Chupacabras) see every configuration whatever the license
            ' says. SalvaCalibrazione, ModificaAzioneRipristino, RestoreDefault, ProgramFirmware
            ' and CalibraOffline use the same override.
            If IsDeveloper Then
                Return True
            End If
            Return bLicenceSaveChip
        End Get
    End Property
    ReadOnly Property ConfigPcVisibili() As List(Of String)
        Get
            ' Splits on commas, drops empty pieces, then trims and uppercases each piece. For
            ' example, "ab, Cd,,ef" gives {"AB", "CD", "EF"}.
            Dim split() As String = {","}
            Dim lista() As String = mLicencePcSetting.Split(split, StringSplitOptions.RemoveEmptyEntries)
            Dim newLista As New List(Of String)
            For Each item In lista
                newLista.Add(item.Trim.ToUpper())
            Next
            Return newLista
        End Get
    End Property

    ''' <summary>
    ''' Restituisce una stringa con l'elenco dei pc. Il boot legge questa stringa
    ''' </summary>
    ''' <returns></returns>
    Function GetCustomConfigString() As String
        ' "all" and "none" are returned as fixed words. Otherwise the list is joined with ", " and
        ' the trailing separator is removed: {"AB","CD"} builds "AB, CD, ", Trim gives "AB, CD,",
        ' and TrimEnd gives "AB, CD".
        If AllConfigPc Then
            Return "all"
        Else
            Dim customString As String = ""
            For Each ele As String In ConfigPcVisibili
                customString &= ele & ", "
            Next
            customString = customString.Trim.TrimEnd(","c)
            If String.IsNullOrWhiteSpace(customString) Then
                Return "none"
            Else
                Return customString
            End If
        End If
    End Function

    Function IsConfigAuthorized(nome_config As String) As Boolean
        If AllConfigPc Then
            Return True
        Else
            ' Only the first two characters of the trimmed, uppercased name are compared with the
            ' license list. For example, "ab_engine" is authorized when "AB" is listed. A name
            ' shorter than two characters makes Substring throw.
            nome_config = nome_config.Trim.ToUpper
            Dim nome_breve_config As String = nome_config.Substring(0, 2)
            Return (ConfigPcVisibili.IndexOf(nome_breve_config) >= 0)
        End If
    End Function

    ReadOnly Property SalvaCalibrazione() As Boolean
        Get
            If IsDeveloper Then : Return True
            Else
                Return bLicenceSaveCalibrazione
            End If
        End Get
    End Property

    ReadOnly Property ModificaAzioneRipristino() As Boolean
        Get
            If IsDeveloper Then : Return True
            Else
                Return bLicenceChangeRestoreAction
            End If
        End Get
    End Property

    Public Sub SwitchToLicensedMode()
        ' Copies the pending mode text and number into the active fields, then clears the pending
        ' pair so a repeated call does nothing. When no pending text is set, the active mode is
        ' left unchanged.
        If mNewModeEmulation <> "" Then
            m_LicString_UserMode = mNewModeEmulation
            m_UserModeEmulation = mNewModeNumberEmulation
            mNewModeEmulation = ""
            mNewModeNumberEmulation = UserMode.Basic
        End If
    End Sub

    Public Property ModoUtenteEmulato() As UserMode
        Get
            ' Developers get the stored emulation mode, so they can act as a lower mode for
            ' testing. Other users get the licensed mode, and the setter below ignores their
            ' assignments.
            If IsDeveloper() Then
                Return m_UserModeEmulation
            Else
                Return ModoUtente
            End If

        End Get
        Set(value As UserMode)
            If IsDeveloper() Then : m_UserModeEmulation = value
            End If
        End Set
    End Property

    Public Function IsControlloUtente(user_id As Byte) As Boolean
        ' Compares the numeric id with the numeric value of the emulated mode. For example, id 2
        ' with Power (3) returns True, and id 2 with Standard (1) returns False.
        If user_id <= ModoUtenteEmulato Then
            Return True
        Else
            Return False
        End If
    End Function

    ReadOnly Property RestoreDefault() As Boolean
        Get
            If IsDeveloper Then : Return True
            Else
                Return bLicenseRestoreDefault
            End If
        End Get
    End Property

    ReadOnly Property ProgramFirmware() As Boolean
        Get
            If IsDeveloper Then : Return True
            Else
                Return bLicenseProgrammaFirmware
            End If
        End Get
    End Property

    ''' <summary>
    ''' TRUE se l'utente può modificare i file di calibrazione off-line
    ''' </summary>
    ReadOnly Property CalibraOffline() As Boolean
        Get
            If IsDeveloper Then : Return True
            Else
                Return bLicenseCalibraOffline
            End If
        End Get
    End Property

    Public Function HasPowerLimits() As Boolean
        ' Uses the emulated mode, so a developer emulating Power gets True. The result is True for
        ' Power and Chupacabras and False for every other mode.
        Select Case ModoUtenteEmulato
            Case UserMode.Chupacabras
                Return True
        End Select

        If (ModoUtenteEmulato = UserMode.Power) Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Torna true se l'utente corrente ha i diritti di PowerUser (=no limits)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsPowerOrMore() As Boolean
        ' Uses the licensed mode, not the emulated one: True for Power, Chupacabras, Admin and
        ' Super. Emulating a lower mode does not change this result.
        Select Case ModoUtente
            Case UserMode.Super, UserMode.Admin
                Return True
        End Select

        If (ModoUtente = UserMode.Chupacabras) Then
            Return True
        End If

        If (ModoUtente = UserMode.Power) Then
            Return True
        End If

        Return False
    End Function
    ''' <summary>
    ''' Torna true se l'utente corrente è developer=user no limits
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsDeveloper() As Boolean
        ' Decides every "If IsDeveloper" override in the permission properties. It reads the
        ' licensed mode, so lowering the emulated mode never removes developer rights.
        Select Case ModoUtente
            Case UserMode.Super, UserMode.Admin
                Return True
        End Select

        If (ModoUtente = UserMode.Chupacabras) Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Torna true se l'utente corrente è admin=no limits
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsAdmin() As Boolean
        ' True for Admin and Super only.
        Select Case ModoUtente
            Case UserMode.Admin
                Return True
        End Select

        If (ModoUtente = UserMode.Super) Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Torna true se l'utente corrente è SUPER=no limits
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsSuper() As Boolean

        Return (ModoUtente = UserMode.Super)
    End Function

    ''' <summary>
    ''' Creates the user license folder and stores the inputs; nothing is parsed here. Eval must be
    ''' called before the permission properties reflect any license.
    ''' </summary>
    Public Sub New(ByVal lic_basic() As Byte, _
                   ByVal lic_folder_user As String, _
                   ByVal user_settings As UserSettings, _
                   ByVal tool_code_prefix As String, _
                   ByVal program_selector As String, is_lr_iso As Boolean)
        CommonLibVB.Utils.CreateAndCheckDirectory(lic_folder_user)
        mProgramSelector = program_selector
        m_IsLR_ISO = is_lr_iso
        m_CodicePrefisso = tool_code_prefix
        bsb = lic_basic
        m_LicFolderUser = lic_folder_user
        m_UserSet = user_settings
    End Sub


#Region "Eval"
    ''' <summary>
    ''' Aggiorna le variabili per i permessi. Naturalmente mette solo ciò che è sbloccato
    ''' </summary>
    Public Sub Eval()
        ' DaysLeft is cleared first, so it stays 0 unless a time-limited license is confirmed
        ' valid below.
        mDaysLeft = 0
        Dim usr_file_exists As Boolean = IO.File.Exists(NomeFileUser)
        Dim usr_ok As Boolean = False
        ' With no user file, the embedded basic license alone sets the permissions, and the method
        ' returns before the expiry flags are touched, so mLicenseExpired keeps its previous
        ' value.
        If usr_file_exists Then
            ' ManageFileSingleEval writes straight into the permission fields as it parses. A
            ' rejected file can therefore leave partial values, which the ManageBasicLicEval call
            ' below wipes.
            usr_ok = ManageFileSingleEval(NomeFileUser)
        Else
            If Not ManageBasicLic() Then
                ManageBasicLicEval()
            End If
            Exit Sub
        End If

        If usr_ok Then
            m_LicSingleFileIsImpegnative = True
            mLicenseExpired = False
            ' A time-limited license outside its stored window is deleted from disk and replaced
            ' by the basic license. mLicenseExpired stays True so the caller can report the
            ' expiry.
            If (mLicenseIsTempo) AndAlso Not (IsTempoValido()) Then
                mLicenseExpired = True
                LicenseDelete()
                If Not ManageBasicLic() Then
                    ManageBasicLicEval()
                End If
            End If
        Else
            ManageBasicLicEval()
        End If

    End Sub

    ''' <summary>
    ''' A plain stored string; nothing in this class reads or sets mLicChiaveBase except this
    ''' property.
    ''' </summary>
    Public Property Lic64() As String
        Get
            Return mLicChiaveBase
        End Get
        Set(ByVal Value As String)
            mLicChiaveBase = Value
        End Set
    End Property

#End Region

    Private Sub ManageBasicLicEval()
        ' Resets the PC, calibration, restore action, mode, emulation, restore default, firmware,
        ' time and LIC fields to their defaults, which give the lowest rights.
        bLicenceSaveChip = False
        mLicencePcSetting = ""
        bLicenceSaveCalibrazione = False
        bLicenceChangeRestoreAction = False
        m_LicString_UserMode = ""
        m_UserModeEmulation = UserMode.Basic
        bLicenseRestoreDefault = False
        bLicenseProgrammaFirmware = False
        mLicenseIsTempo = False
        mLicenseClientStartTime = ""
        mLicenseClientExpireTime = ""
        m_FileExtra = ""
    End Sub

    Private Function PrefixedNomeClientConfig(ByVal approx_indice_pc As Integer) As String
        ' Builds the user settings key for the time-license slots: 0 is the start or last-seen
        ' time, 1 is the expiry, and 2 is the code history. For example, index 1 with prefix "AB"
        ' gives "ClientConfig_1_AB", and a blank prefix gives "ClientConfig_1".
        If (m_CodicePrefisso.Trim = "") Then
            Return "ClientConfig_" & approx_indice_pc
        End If
        Return "ClientConfig_" & approx_indice_pc & "_" & m_CodicePrefisso
    End Function

    Private Function IsTempoValido() As Boolean
        mDaysLeft = 0
        Dim client_start_time As String = m_UserSet.Load_Crypted_TimeLicInfo(PrefixedNomeClientConfig(0))
        Dim client_expire_time As String = m_UserSet.Load_Crypted_TimeLicInfo(PrefixedNomeClientConfig(1))
        ' The expiry stored in settings must equal the EXPIRE_TIME in the license file. Replacing
        ' only the file, or only the settings value, makes the license invalid.
        If (mLicenseClientExpireTime <> client_expire_time) Then
            Return False
        End If
        If (client_start_time = "" Or client_expire_time = "") Then
            Return False
        End If
        ' All license times are whole seconds since 1 January 2010 UTC. Val reads the leading
        ' number of each stored string, so non-numeric text counts as 0.
        Dim delta_time As TimeSpan = Date.UtcNow - New DateTime(2010, 1, 1)

        'controlla che la data attuale non sia inferiore a data start
        If Math.Round(delta_time.TotalSeconds) < Val(client_start_time) Then
            Return False
        End If
        'controlla che la data attuale non sia superiore a date expire
        If Math.Round(delta_time.TotalSeconds) > Val(client_expire_time) Then
            Return False
        End If
        'aggiorna data attuale
        m_UserSet.Save_Crypted_TimeLicInfo(PrefixedNomeClientConfig(0), Math.Round(delta_time.TotalSeconds).ToString())

        ' Converts the remaining seconds into days. For example, 259200 seconds left is 3.0 days,
        ' giving 3. CInt rounds half to even, so 1.5 days gives 2.
        mDaysLeft = CInt((Val(client_expire_time) - Math.Round(delta_time.TotalSeconds)) / 86400)
        Return True
    End Function

    Private Function ManageBasicLic() As Boolean
        ' Parses the embedded basic license. It handles PC config, permission flags and user mode,
        ' and ignores LIC, software code and time lines, so a basic license is never time-limited.
        Dim lic_txt As String = CryptEngine.Decrypt_Decompress_ByteArray_To_Text(bsb)

        Dim split() As String = {vbCrLf}
        ' Lines are split on CRLF and empty lines are dropped. Text that uses bare LF stays as one
        ' long line, and only its first keyword is read.
        Dim asettings_lines() As String = lic_txt.Split(split, StringSplitOptions.RemoveEmptyEntries)

        For Each line In asettings_lines
            line = line.Trim
            ' Strips a ';' comment by cutting at one character before the semicolon. For example,
            ' in "CALIBRATE_ECU 1 ;note" the ';' is at 16, so Substring(0, 15) keeps
            ' "CALIBRATE_ECU 1".
            Dim pos_coment As Integer = line.IndexOf(";")
            If (pos_coment >= 0) Then
                line = line.Substring(0, Math.Max(pos_coment - 1, 0))
            End If
            For n As Integer = 0 To (m_LicStringList.Length - 1)
                ' Keywords are matched as prefixes, ignoring case. The first matching entry in
                ' m_LicStringList wins, and the Exit For below stops further matching.
                If (line.StartsWith(m_LicStringList(n), StringComparison.OrdinalIgnoreCase)) Then
                    line = line.Remove(0, m_LicStringList(n).Length)
                    line = line.Trim
                    Select Case n
                        Case 1
                            ' "ALL" in any case grants every configuration. Any other value is
                            ' kept as the comma list for ConfigPcVisibili.
                            If (line.ToUpper = "ALL") Then
                                bLicenceSaveChip = True
                                mLicencePcSetting = ""
                            Else
                                bLicenceSaveChip = False
                                mLicencePcSetting = line
                            End If
                        Case 2
                            ' Only the exact text "1" enables a permission. "true", "yes" or "01"
                            ' all give False.
                            bLicenceSaveCalibrazione = (line = "1")
                        Case 3
                            bLicenceChangeRestoreAction = (line = "1")
                        Case 7
                            bLicenseRestoreDefault = (line = "1")
                        Case 8
                            bLicenseProgrammaFirmware = (line = "1")
                        Case 9
                            bLicenseCalibraOffline = (line = "1")
                        Case 6
                            m_LicString_UserMode = line
                            ' Each USER_MODE line also resets the emulated mode to the new
                            ' licensed mode, discarding any earlier emulation choice.
                            m_UserModeEmulation = ModoUtente
                    End Select
                    Exit For
                End If
            Next
        Next

        Return True
    End Function

    ''' <summary>
    ''' The members are the positions of the keywords in m_LicStringList and must stay in the same
    ''' order as that array.
    ''' </summary>
    Private Enum LicStringIndex
        Lic
        PcConfig
        CalibrateEcu
        ChangeRestoreAction
        SoftwareCode
        SoftwareCodeTemp
        UserModeSetting
        RestoreDefault
        ProgramFirmware
        CalibrateOffline
        StartTime
        ExpireTime
    End Enum

    Private Function ManageFileSingleEval(ByVal nome_f As String) As Boolean
        ' Parses the user license straight into the live permission fields. The result is True
        ' only if a SOFTWARE_CODE or TEMP_SOFTWARE_CODE line matches this machine's code, and, for
        ' LR_ISO, the LIC value matches the program selector.
        Dim nb2 As String = CryptEngine.Decrypt_Decompress_File_To_Text(nome_f)

        Dim split() As String = {vbCrLf}
        Dim asettings_lines() As String = nb2.Split(split, StringSplitOptions.RemoveEmptyEntries)

        Dim llic_ok As Boolean = False

        For Each line In asettings_lines
            line = line.Trim
            Dim pos_coment As Integer = line.IndexOf(";")
            If (pos_coment >= 0) Then
                line = line.Substring(0, Math.Max(pos_coment - 1, 0))
            End If
            For n As Integer = 0 To (m_LicStringList.Length - 1)
                If (line.StartsWith(m_LicStringList(n), StringComparison.OrdinalIgnoreCase)) Then
                    line = line.Remove(0, m_LicStringList(n).Length)
                    line = line.Trim
                    Select Case n
                        Case LicStringIndex.Lic
                            m_FileExtra = line
                        Case LicStringIndex.PcConfig
                            If (line.ToUpper = "ALL") Then
                                bLicenceSaveChip = True
                                mLicencePcSetting = ""
                            Else
                                bLicenceSaveChip = False
                                mLicencePcSetting = line
                            End If
                        Case LicStringIndex.CalibrateEcu
                            bLicenceSaveCalibrazione = (line = "1")
                        Case LicStringIndex.ChangeRestoreAction
                            bLicenceChangeRestoreAction = (line = "1")
                        Case LicStringIndex.RestoreDefault
                            bLicenseRestoreDefault = (line = "1")
                        Case LicStringIndex.ProgramFirmware
                            bLicenseProgrammaFirmware = (line = "1")
                        Case LicStringIndex.CalibrateOffline
                            bLicenseCalibraOffline = (line = "1")
                        Case LicStringIndex.UserModeSetting
                            m_LicString_UserMode = line
                            m_UserModeEmulation = ModoUtente
                        Case LicStringIndex.StartTime
                            mLicenseClientStartTime = line
                        Case LicStringIndex.ExpireTime
                            mLicenseClientExpireTime = line
                        Case LicStringIndex.SoftwareCode
                            ' In LR_ISO mode, the expected code is derived from the program
                            ' selector, not from the prefixed buffer.
                            If (m_IsLR_ISO) Then
                                If (line = CryptEngine.SoftwareCode(mProgramSelector, m_IsLR_ISO)) Then
                                    llic_ok = True
                                    mLicenseIsTempo = False
                                End If
                            Else
                                ' The expected code is the prefixed buffer from
                                ' eval_shortcode_buffer. When the tool prefix is "LR", the
                                ' unprefixed SoftwareCode is also accepted.
                                Dim scode As String = eval_shortcode_buffer()
                                If (scode = line) Then
                                    llic_ok = True
                                    mLicenseIsTempo = False
                                ElseIf (m_CodicePrefisso = "LR") AndAlso (line = CryptEngine.SoftwareCode("", False)) Then
                                    llic_ok = True
                                    mLicenseIsTempo = False
                                End If
                            End If
                        Case LicStringIndex.SoftwareCodeTemp
                            ' Same matching as SOFTWARE_CODE, but it marks the license as
                            ' time-limited. If both lines match, the later line decides
                            ' mLicenseIsTempo.
                            If (m_IsLR_ISO) Then
                                If (line = CryptEngine.SoftwareCode(mProgramSelector, m_IsLR_ISO)) Then
                                    llic_ok = True
                                    mLicenseIsTempo = True
                                End If
                            Else
                                Dim scode As String = eval_shortcode_buffer()
                                If (scode = line) Then
                                    llic_ok = True
                                    mLicenseIsTempo = True
                                ElseIf (m_CodicePrefisso = "LR") AndAlso (line = CryptEngine.SoftwareCode("", False)) Then
                                    llic_ok = True
                                    mLicenseIsTempo = True
                                End If
                            End If
                    End Select
                    Exit For
                End If
            Next
        Next

        ' The LIC check runs after the whole file is parsed, so the order of the LIC line relative
        ' to the code lines does not matter.
        If (m_IsLR_ISO) Then
            If (m_FileExtra <> mProgramSelector) Then
                Return False
            End If
        End If

        Return llic_ok
    End Function

    Private Function ManageFileSingleByBase64(ByVal s64 As String) As Boolean
        ' Any failure in Base64 decoding, decryption or parsing is reported as False and not
        ' thrown.
        Try
            Dim lic_bytes() As Byte = Convert.FromBase64String(s64)
            Dim s_lic As String = CryptEngine.Decrypt_Decompress_ByteArray_To_Text(lic_bytes)
            Return ManageFileSingleLic(s_lic)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Return true if lic updated ok
    ''' </summary>
    ''' <param name="nome_f"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ManageFileSingleLicAndSave(ByVal nome_f As String) As Boolean
        ' Decrypts the file and validates it without changing the live permissions. The caller
        ' copies the file into place, and Eval applies it later.
        Dim s_lic As String = CryptEngine.Decrypt_Decompress_File_To_Text(nome_f)
        Return ManageFileSingleLic(s_lic)
    End Function

    ''' <summary>
    ''' Validates license text using locals only, so a rejected license leaves the current
    ''' permissions untouched. On success it stores a time-limited license's start and expiry so the
    ''' next Eval can check them.
    ''' </summary>
    Private Function ManageFileSingleLic(ByVal lic_txt As String) As Boolean
        Dim split() As String = {vbCrLf}
        Dim asettings_lines() As String = lic_txt.Split(split, StringSplitOptions.RemoveEmptyEntries)
        Dim llic_ok As Boolean = False
        Dim start_time As String = ""
        Dim expire_time As String = ""
        Dim is_tempo As Boolean = False
        Dim lic_extra As String = ""

        For Each line In asettings_lines
            line = line.Trim
            Dim pos_coment As Integer = line.IndexOf(";")
            If (pos_coment >= 0) Then
                line = line.Substring(0, Math.Max(pos_coment - 1, 0))
            End If
            For n As Integer = 0 To (m_LicStringList.Length - 1)
                If (line.StartsWith(m_LicStringList(n), StringComparison.OrdinalIgnoreCase)) Then
                    line = line.Remove(0, m_LicStringList(n).Length)
                    line = line.Trim
                    Select Case n
                        Case LicStringIndex.Lic
                            lic_extra = line
                        Case LicStringIndex.StartTime
                            start_time = line
                        Case LicStringIndex.ExpireTime
                            expire_time = line
                        Case LicStringIndex.SoftwareCode
                            If (m_IsLR_ISO) Then
                                If (line = CryptEngine.SoftwareCode(mProgramSelector, m_IsLR_ISO)) Then
                                    llic_ok = True
                                End If
                            ElseIf (eval_shortcode_buffer() = line) Then
                                llic_ok = True
                            ElseIf (m_CodicePrefisso = "LR") AndAlso (line = CryptEngine.SoftwareCode("", False)) Then
                                llic_ok = True
                            End If
                        Case LicStringIndex.SoftwareCodeTemp
                            If (m_IsLR_ISO) Then
                                If (line = CryptEngine.SoftwareCode(mProgramSelector, m_IsLR_ISO)) Then
                                    llic_ok = True
                                    is_tempo = True
                                End If
                            ElseIf (eval_shortcode_buffer() = line) Then
                                llic_ok = True
                                is_tempo = True
                            ElseIf (m_CodicePrefisso = "LR") AndAlso (line = CryptEngine.SoftwareCode("", False)) Then
                                llic_ok = True
                                is_tempo = True
                            End If
                    End Select
                    Exit For
                End If
            Next
        Next

        ' The checks run in this order so the time slots in user settings are written only after
        ' the code and LIC checks have both passed.
        If Not llic_ok Then
            Return False
        End If
        If m_IsLR_ISO AndAlso (lic_extra <> mProgramSelector) Then
            Return False
        End If
        If is_tempo Then
            Dim strStartSecons As String = start_time.ToString()
            Dim strEndSecons As String = expire_time.ToString()
            ' Stores the file's own START_TIME and EXPIRE_TIME. IsTempoValido later requires the
            ' stored expiry to equal the file's value.
            m_UserSet.Save_Crypted_TimeLicInfo(PrefixedNomeClientConfig(0), strStartSecons)
            m_UserSet.Save_Crypted_TimeLicInfo(PrefixedNomeClientConfig(1), strEndSecons)
        End If
        Return True
    End Function

#Region "Long Code"
    ''' <summary>
    ''' Restituisce una chiave singola basata sul numero seriale
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function eval_shortcode_buffer() As String

        ' When a tool prefix is set, it is inserted between "L" markers at the middle of the
        ' machine code. For example, "ABCDEF" with "XY" becomes "ABCLXYLDEF". For odd lengths,
        ' CInt rounds half to even, so length 7 splits after 4 characters and length 5 after 2.
        Dim ret_str As String = CryptEngine.SoftwareCode("", False)
        If (m_CodicePrefisso.Trim <> "") Then
            Dim first_half As String = ret_str.Substring(0, CInt(ret_str.Length / 2))
            Dim second_half As String = ret_str.Substring(CInt(ret_str.Length / 2))
            ret_str = first_half & "L" & m_CodicePrefisso & "L" & second_half
        End If
        Return ret_str
    End Function
#End Region

#Region "Short Code"
    ''' <summary>
    ''' Restituisce una chiave singola basata sul numero seriale
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function eval_shortcode() As String
        Try
            ' Any exception from hashing returns a fixed fallback string, so callers always get a
            ' non-empty code.
            Return MD5Helper.GenerateShortHashCode(eval_shortcode_buffer())
        Catch ex As Exception
            Return "PERSONIFY10001"
        End Try
    End Function

    ''' <summary>
    ''' Restituisce lo shortcode preceduto dalla sigla del tool
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function ShortSoftwareCodeWithToolPrefix() As String
        ' With a prefix, the displayed code becomes "<prefix>-<short code>", for example "XY-"
        ' followed by the hash.
        Dim ed_code As String = eval_shortcode()
        If (m_CodicePrefisso.Trim = "") Then
            Return ed_code
        Else
            Return m_CodicePrefisso & "-" & ed_code
        End If
    End Function

#End Region

#Region "Upload"
    Private Function User_Code() As String
        ' The permanent unlock code: the short code plus m_CodeExtra and the prefix is hex-hashed,
        ' short-hashed and uppercased. LicenseUpload compares the user's entry with this value.
        Dim buf_soft_code As String = eval_shortcode() & m_CodeExtra
        Return MD5Helper.GenerateShortHashCode(MD5Helper.GenerateHashCodeHEX(buf_soft_code & m_CodicePrefisso)).ToUpper()
    End Function

    Private Function User_Code_Temp(ByVal val1 As Integer, ByVal val2 As Integer) As String
        ' The time-limited variant also hashes a week number and a month count separated by ';',
        ' and uses GenerateShortHashCode10 for the final step. A code is therefore tied to one
        ' week and one duration.
        Dim buf_soft_code As String = eval_shortcode() & m_CodeExtra
        Return MD5Helper.GenerateShortHashCode10(MD5Helper.GenerateHashCodeHEX(buf_soft_code & ";" & val1 & ";" & val2 & m_CodicePrefisso)).ToUpper()
    End Function

    Enum LicenseUploadErrorCodes
        OK
        CompEncError
        CompEncError2
        DateBefore2010
        SaveCrypted
        NoValidRangeOrLen
    End Enum

    ''' <summary>
    ''' Gestisce l'upload della licenza.
    ''' </summary>
    ''' <param name="b_standard"></param>
    ''' <param name="user_code_entered"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function LicenseUpload(ByVal b_standard() As Byte, ByVal user_code_entered As String) As LicenseUploadErrorCodes
        ' The entered code is uppercased because both generated codes are uppercased before
        ' comparison.
        user_code_entered = user_code_entered.ToUpper()
        If (user_code_entered = User_Code()) Then
            Dim lic_txt As String = CryptEngine.Decrypt_Decompress_ByteArray_To_Text(b_standard)
            ' Prepends a SOFTWARE_CODE line holding this machine's buffer, so the saved file
            ' passes the code match in ManageFileSingleEval on this PC.
            lic_txt = m_LicStringList(4) & " " & eval_shortcode_buffer() & vbCrLf & lic_txt
            Try
                ' A False return from the encrypt-and-save call maps to SaveCrypted. An exception
                ' shows a message box and maps to CompEncError.
                If (CryptEngine.Compress_Encrypt_Text_To_File(lic_txt, NomeFileUser)) Then
                    Return LicenseUploadErrorCodes.OK
                Else
                    Return LicenseUploadErrorCodes.SaveCrypted
                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
                Return LicenseUploadErrorCodes.CompEncError
            End Try
        Else
            ' Counts whole days since 1 January 2010 UTC. A clock on or before that date cannot
            ' produce a valid week number.
            Dim t1 As TimeSpan = (DateTime.UtcNow - New DateTime(2010, 1, 1))
            Dim days1 As Integer = t1.Days
            If (days1 <= 0) Then
                Return LicenseUploadErrorCodes.DateBefore2010
            Else
                ' Accepts codes made for the previous, current or next week, combined with 3, 6 or
                ' 12 months. For example, days1 = 5000 gives week 714, so weeks 713, 714 and 715
                ' are tried, making nine candidate codes.
                Dim days1Week As Integer = (days1 \ 7)
                Dim week_values As New List(Of Integer)
                week_values.Add(days1Week - 1)
                week_values.Add(days1Week)
                week_values.Add(days1Week + 1)

                Dim month_values As New List(Of Integer)
                month_values.Add(3)
                month_values.Add(6)
                month_values.Add(12)

                For w_idx As Integer = 0 To week_values.Count - 1
                    For m_idx As Integer = 0 To month_values.Count - 1
                        If (user_code_entered = User_Code_Temp(week_values(w_idx), month_values(m_idx))) Then
                            ' Appends " = <code>" to the text already stored in slot 2, keeping a
                            ' record of the temporary codes entered.
                            Dim username As String = m_UserSet.Load_Crypted_TimeLicInfo(PrefixedNomeClientConfig(2))
                            username = username & " = " & user_code_entered

                            ' The start is now and the expiry is now plus the matched number of
                            ' calendar months, both in seconds since 2010.
                            Dim t2 As TimeSpan = (DateTime.UtcNow.AddMonths(month_values(m_idx)) - New DateTime(2010, 1, 1))
                            Dim strStartSecons As String = Math.Round(t1.TotalSeconds).ToString
                            Dim strEndSecons As String = Math.Round(t2.TotalSeconds).ToString

                            Dim lic_txt As String = CryptEngine.Decrypt_Decompress_ByteArray_To_Text(b_standard)
                            ' Prepends TEMP_SOFTWARE_CODE, START_TIME and EXPIRE_TIME header
                            ' lines. These are what ManageFileSingleEval needs to accept the file
                            ' as time-limited.
                            lic_txt = m_LicStringList(5) & " " & eval_shortcode_buffer() & vbCrLf _
                                & m_LicStringList(10) & " " & strStartSecons & vbCrLf _
                                & m_LicStringList(11) & " " & strEndSecons & vbCrLf & lic_txt
                            Try
                                If Not (CryptEngine.Compress_Encrypt_Text_To_File(lic_txt, NomeFileUser)) Then
                                    Return LicenseUploadErrorCodes.CompEncError2
                                End If
                                'scrive i secondi
                                m_UserSet.Save_Crypted_TimeLicInfo(PrefixedNomeClientConfig(0), strStartSecons)
                                m_UserSet.Save_Crypted_TimeLicInfo(PrefixedNomeClientConfig(1), strEndSecons)
                                'scrive l'username in un file cryptato
                                m_UserSet.Save_Crypted_TimeLicInfo(PrefixedNomeClientConfig(2), username)
                                Return LicenseUploadErrorCodes.OK
                            Catch ex As Exception
                                MsgBox(ex.Message, MsgBoxStyle.Critical)
                                Return LicenseUploadErrorCodes.SaveCrypted
                            End Try
                        End If
                    Next
                Next

            End If
            ' Reached when the date is valid but the entered code matches none of the nine week
            ' and month combinations.
            Return LicenseUploadErrorCodes.NoValidRangeOrLen
        End If
    End Function

    ''' <summary>
    ''' Gestione dell'upload file
    ''' </summary>
    ''' <param name="nome_file"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function LicenseUploadFile(ByVal nome_file As String) As Boolean
        ' The file is validated first. On success the original encrypted file is copied unchanged
        ' over the user license, and Eval must run to apply it.
        If (IO.File.Exists(nome_file)) Then
            If (ManageFileSingleLicAndSave(nome_file) = True) Then
                Try
                    Dim nome1 As String = NomeFileUser
                    IO.File.Copy(nome_file, nome1, True)
                Catch ex As Exception
                    Return False
                End Try
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Gestione dell'inserimento della stringa base64
    ''' </summary>
    ''' <param name="lic_text"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function LicenseUploadText(ByVal lic_text As String) As Boolean
        ' The text is decoded twice: once inside validation and once here, so the raw encrypted
        ' bytes can be written as the user license file.
        If (ManageFileSingleByBase64(lic_text) = True) Then
            Try
                Dim nome1 As String = NomeFileUser
                Dim lic_bytes() As Byte = Convert.FromBase64String(lic_text)
                IO.File.WriteAllBytes(nome1, lic_bytes)
            Catch ex As Exception
                Return False
            End Try
            Return True
        End If
        Return False
    End Function

#End Region

#Region "Gestione fisica file"

    ''' <summary>
    ''' Torna true se la copia è ok altrimenti false
    ''' </summary>
    ''' <param name="nome_file"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function LicenseCopyTo(ByVal nome_file As String) As Boolean
        ' Exports the encrypted user license, overwriting the destination. Returns False when no
        ' user file exists or the copy fails.
        If (IO.File.Exists(NomeFileUser)) Then
            Try
                IO.File.Copy(NomeFileUser, nome_file, True)
            Catch ex As Exception
                Return False
            End Try
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Cancella il file di licenza dell'utente e torna TRUE se ok.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function LicenseDelete() As Boolean
        ' Eval calls this when a time-limited license has expired. Returns False if there is no
        ' file or the delete fails.
        If (IO.File.Exists(NomeFileUser)) Then
            Try
                IO.File.Delete(NomeFileUser)
            Catch ex As Exception
                Return False
            End Try
            Return True
        End If
        Return False
    End Function

    Public Function LicenseGetBase64() As String
        ' Returns the raw encrypted file as Base64, the same form LicenseUploadText accepts.
        ' Returns an empty string if the file is missing or unreadable.
        If Not (IO.File.Exists(NomeFileUser)) Then Return ""
        Try
            Dim ris As String = Convert.ToBase64String(IO.File.ReadAllBytes(NomeFileUser))
            Return ris
        Catch ex As Exception
            Return ""
        End Try
    End Function

#End Region

End Class
