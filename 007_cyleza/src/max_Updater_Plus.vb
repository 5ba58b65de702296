Imports System.Globalization
Imports System.ComponentModel
Imports Microsoft.VisualBasic.FileIO
Imports Ionic.Zip
Imports CommonLibVB
Imports max_Comm
Imports CommonLib
Imports Utils = CommonLibVB.Utils

''' <summary>
''' Keeps a local document-tool configuration in step with an update repository for one of two
''' variants, chosen once by the constructor flag. Typical update call order:
''' CheckForNewConfigAvailable, then DownloadNewConfig, then UpdateOldConfig. Offline call order:
''' CopyIntegratedConfig, which extracts an archive embedded in the resources and then runs
''' UpdateOldConfig. All these steps share the pending config number and the progress counter.
''' </summary>
Public Class max_Updater_Plus
    ''' <summary>
    ''' Base address of the repository; each request appends the variant subfolder below and then a
    ''' file name.
    ''' </summary>
    Private ReadOnly strUPDATER_REPOSITORY_WEB As String = "http://updater.belsabex.eu/"
    Private ReadOnly strUPDATER_REPOSITORY_WEB_LRISO As String = "plus/lriso/"
    Private ReadOnly strUPDATER_REPOSITORY_WEB_RSA As String = "plus/rsa/"
    Private ReadOnly strUPDATER_INFO_FILE As String = "config.ini"
    ''' <summary>
    ''' Six-digit config number without prefix or extension, or empty when none is pending. It is
    ''' set by CheckForNewConfigAvailable, ExtractIntegratedUpdateConfig and UploadCurrentConfig,
    ''' and read through NewConfigFileName and by UpdateOldConfig to record the installed name.
    ''' </summary>
    Private strNEW_CONFIG_NAME As String = ""
    ''' <summary>
    ''' Step counter shared by DownloadNewConfig and UpdateOldConfig. Only DownloadNewConfig resets
    ''' it to zero, so the offline path continues from whatever value it holds.
    ''' </summary>
    Private int_current_progress As Integer = 0
    ''' <summary>
    ''' Five steps across download and install, so each report rises by 20 percent. Download reports
    ''' 0 and 20, and install then reports 40, 60, 80 and 100.
    ''' </summary>
    Private int_max_progress As Integer = 5
    ''' <summary>
    ''' Selects between the two variants' folders, config prefix and repository subfolder for every
    ''' instance method.
    ''' </summary>
    Dim isLrIso As Boolean = False

    Public Sub New(is_lr_iso As Boolean)
        isLrIso = is_lr_iso
    End Sub

    ''' <summary>
    ''' Returns True as soon as any required config folder or file of the chosen variant is missing.
    ''' A variant with all four folders but no language or conversion file still counts as new.
    ''' </summary>
    Public Function IsNewInstallation() As Boolean
        If (isLrIso = True) Then
            If Not System.IO.Directory.Exists(LR_ISO__CONFIG_FOLDER) Then Return True
            If Not System.IO.Directory.Exists(LR_ISO__CONFIG_FOLDER_CNV) Then Return True
            If Not System.IO.Directory.Exists(LR_ISO__CONFIG_FOLDER_DAT) Then Return True
            If Not System.IO.Directory.Exists(LR_ISO__CONFIG_FOLDER_LANG) Then Return True
            If Not System.IO.File.Exists(LR_ISO__CONFIG_FILE_LANG) Then Return True
            If Not System.IO.File.Exists(LR_ISO__CONFIG_FILE_CNV) Then Return True

        Else
            If Not System.IO.Directory.Exists(RSA__CONFIG_FOLDER) Then Return True
            If Not System.IO.Directory.Exists(RSA__CONFIG_FOLDER_CNV) Then Return True
            If Not System.IO.Directory.Exists(RSA__CONFIG_FOLDER_DAT) Then Return True
            If Not System.IO.Directory.Exists(RSA__CONFIG_FOLDER_LANG) Then Return True
            If Not System.IO.File.Exists(RSA__CONFIG_FILE_LANG) Then Return True
            If Not System.IO.File.Exists(RSA__CONFIG_FILE_CNV) Then Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Creates the variant folders and then the shared updater, hex, calibration, graph and temp
    ''' folders. It stops at the first one that cannot be created or checked. It creates no files,
    ''' so IsNewInstallation can stay True after it succeeds.
    ''' </summary>
    Public Function CreateDocToolFolders() As Boolean

        If (isLrIso = True) Then
            If Not Utils.CreateAndCheckDirectory(LR_ISO__CONFIG_FOLDER) Then Return False
            If Not Utils.CreateAndCheckDirectory(LR_ISO__CONFIG_FOLDER_CNV) Then Return False
            If Not Utils.CreateAndCheckDirectory(LR_ISO__CONFIG_FOLDER_DAT) Then Return False
            If Not Utils.CreateAndCheckDirectory(LR_ISO__CONFIG_FOLDER_LANG) Then Return False
        Else
            If Not Utils.CreateAndCheckDirectory(RSA__CONFIG_FOLDER) Then Return False
            If Not Utils.CreateAndCheckDirectory(RSA__CONFIG_FOLDER_CNV) Then Return False
            If Not Utils.CreateAndCheckDirectory(RSA__CONFIG_FOLDER_DAT) Then Return False
            If Not Utils.CreateAndCheckDirectory(RSA__CONFIG_FOLDER_LANG) Then Return False
        End If
        If Not Utils.CreateAndCheckDirectory(UPDATER_FOLDER) Then Return False
        If Not Utils.CreateAndCheckDirectory(HEX_FOLDER) Then Return False
        If Not Utils.CreateAndCheckDirectory(CAL_FOLDER) Then Return False
        If Not Utils.CreateAndCheckDirectory(GRAPH_FOLDER) Then Return False
        If Not Utils.CreateAndCheckDirectory(TEMP_FOLDER) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Deletes the variant's root config folder with all its contents. A folder that is already
    ''' absent counts as success, and a delete exception gives False.
    ''' </summary>
    Public Function DeleteConfigFolders() As Boolean
        If (isLrIso = True) Then
            If System.IO.Directory.Exists(LR_ISO__CONFIG_FOLDER) Then
                Try
                    My.Computer.FileSystem.DeleteDirectory(LR_ISO__CONFIG_FOLDER, DeleteDirectoryOption.DeleteAllContents)
                Catch ex As Exception
                    Return False
                End Try
            End If
        Else
            If System.IO.Directory.Exists(RSA__CONFIG_FOLDER) Then
                Try
                    My.Computer.FileSystem.DeleteDirectory(RSA__CONFIG_FOLDER, DeleteDirectoryOption.DeleteAllContents)
                Catch ex As Exception
                    Return False
                End Try
            End If
        End If

        Return True
    End Function

    Public Shared Function GetLastUsedConfigName(is_lr_iso As Boolean) As String
        Dim strTemp As String = Common.max_User.Load_LastConfigName(is_lr_iso)
        Return strTemp
    End Function

    ''' <summary>
    ''' Extracts the numeric part of the stored name, or returns 0 when the length is not prefix
    ''' plus six. With prefix P, the name P000042 has length 7, the prefix is removed to leave
    ''' 000042, and Val gives 42.
    ''' </summary>
    Public Shared Function GetLastUsedConfigName_NUM(is_lr_iso As Boolean) As Integer
        Dim strTemp As String = Common.max_User.Load_LastConfigName(is_lr_iso)
        If (strTemp.Length = 6 + GetConfigPrefix(is_lr_iso).Length) Then
            strTemp = strTemp.Replace(GetConfigPrefix(is_lr_iso), "")
            Return Val(strTemp)
        Else
            Return 0
        End If
    End Function

    Public Function GetLastUsedConfigReport() As String
        Return GetLastUsedConfigReport(isLrIso)
    End Function

    Public Shared Function GetLastUsedConfigReport(is_lr_iso As Boolean) As String
        Dim strTemp As String = Common.max_User.Load_LastConfigReport(is_lr_iso)
        Return strTemp
    End Function

    ''' <summary>
    ''' Compares the highest embedded config number with the last used one. Any name that fails the
    ''' prefix-plus-six length check makes the result True. Embedded P000043 against used P000042
    ''' gives True, and equal numbers give False.
    ''' </summary>
    Public Function IsIntegratedConfigMoreRecentThanLastUsed() As Boolean
        Dim strTemp As String = GetLastIntegratedConfigName()
        If (strTemp.Length = 6 + GetConfigPrefix().Length) Then
            strTemp = strTemp.Replace(GetConfigPrefix(), "")
            Dim intConfigIntegrated As Integer = Val(strTemp)
            strTemp = GetLastUsedConfigName(isLrIso)
            If (strTemp.Length = 6 + GetConfigPrefix().Length) Then
                strTemp = strTemp.Replace(GetConfigPrefix(), "")
                Dim intConfigLastUsed As Integer = Val(strTemp)
                If (intConfigIntegrated > intConfigLastUsed) Then Return True
            Else
                Return True
            End If
        Else
            Return True
        End If
        Return False
    End Function

    Public Function GetConfigPrefix() As String
        Return GetConfigPrefix(isLrIso)
    End Function

    ''' <summary>
    ''' Shared so that the static helpers, which take the variant as a parameter, can build names
    ''' without an instance.
    ''' </summary>
    Private Shared Function GetConfigPrefix(ByVal is_lr_iso As Boolean) As String
        If is_lr_iso = True Then
            Return DOC_TOOL__CONFIG_PREFIX_LR_ISO
        Else
            Return DOC_TOOL__CONFIG_PREFIX_RSA
        End If
    End Function

    ''' <summary>
    ''' Lists embedded resource names made of the prefix plus six characters, sorts them and returns
    ''' the last one, or an empty string when none match. Zero padding makes text order match number
    ''' order, so P000007 and P000012 give P000012.
    ''' </summary>
    Private Function GetLastIntegratedConfigName() As String
        Dim lst As New List(Of String)
        Dim myResources As System.Resources.ResourceManager = My.Resources.ResourceManager
        ' Loads the resource set for the current culture, creating it if needed and falling back
        ' to parent cultures, so that all resource keys can be enumerated.
        Dim myResuorceSet As System.Resources.ResourceSet = myResources.GetResourceSet(System.Globalization.CultureInfo.CurrentCulture, False, True)
        For Each keyPair As DictionaryEntry In myResuorceSet
            Dim res_name As String = keyPair.Key
            If (((res_name.StartsWith(GetConfigPrefix()))) And (res_name.Length = 6 + GetConfigPrefix().Length)) Then
                lst.Add(res_name)
            End If
        Next
        lst.Sort()
        If (lst.Count = 0) Then Return ""
        Return lst.Item(lst.Count - 1)
    End Function

    ''' <summary>
    ''' Writes an embedded config archive to the updater folder under the same name that
    ''' UpdateOldConfig later reads.
    ''' </summary>
    Private Function ExtractIntegratedUpdateConfig(ByVal resource_id As String) As Boolean
        If (CommonLibVB.Utils.CreateAndCheckDirectory(UPDATER_FOLDER) = False) Then Return False

        Dim str As String = GetConfigPrefix()
        ' An empty or badly shaped id is rejected before the shared pending number is changed.
        If (resource_id.Length <> 6 + str.Length) Then Return False
        ' Storing only the number lets NewConfigFileName build the name 000043.zip from the
        ' resource id P000043.
        strNEW_CONFIG_NAME = resource_id.Replace(str, "")

        Dim config_file As Byte() = DirectCast(My.Resources.ResourceManager.GetObject(resource_id), Byte())
        Dim str_full_file_path As String = UPDATER_FOLDER & NewConfigFileName

        Try
            System.IO.File.WriteAllBytes(str_full_file_path, config_file)
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' The extraction must succeed first because it sets the pending number and writes the archive
    ''' that UpdateOldConfig opens. If no resource matches, the empty name fails the length check
    ''' and the result is False.
    ''' </summary>
    Public Function CopyIntegratedConfig() As Boolean
        Dim n As String = GetLastIntegratedConfigName()
        If (ExtractIntegratedUpdateConfig(n) = False) Then Return False
        If (UpdateOldConfig() = False) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Writes every embedded resource whose name starts with fw_ to the hex folder as an upper-case
    ''' .hex file, overwriting existing files. Only resources the license allows are written.
    ''' </summary>
    Public Function CopyIntegratedFirmware(ByVal curr_lic As max_Comm.LicenseManager) As Boolean
        Try
            If (CommonLibVB.Utils.CreateAndCheckDirectory(HEX_FOLDER) = False) Then Return False

            Dim myResourceSet = My.Resources.ResourceManager.GetResourceSet(System.Globalization.CultureInfo.CurrentCulture, False, True)
            For Each keyPair As DictionaryEntry In myResourceSet
                Dim res_name As String = keyPair.Key
                If (res_name.StartsWith("fw_")) Then
                    ' For example, fw_ab12 becomes AB12.hex.
                    Dim file_name As String = res_name.Replace("fw_", "").ToUpper() & ".hex"

                    Dim autorizzato As Boolean = False
                    If curr_lic.AllConfigPc Then
                        autorizzato = True
                    Else
                        For Each code As String In curr_lic.ConfigPcVisibili
                            ' The file name is upper case but the license code is used as given,
                            ' so the match is case sensitive on the code side.
                            If (file_name.StartsWith(code)) Then
                                autorizzato = True
                                Exit For
                            End If
                        Next
                    End If

                    If autorizzato Then
                        Try
                            Dim hex_file As Object = My.Resources.ResourceManager.GetObject(res_name)
                            System.IO.File.WriteAllBytes(HEX_FOLDER & file_name, hex_file)
                        Catch ex As Exception
                            ' A failed firmware write only shows a message and the loop moves on.
                            ' Only failures outside the per-file block make the method return
                            ' False.
                            MsgBox("Error Copy Hex - File " & file_name, MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, max_Comm.Common.PROGRAM_NAME)
                        End Try
                    End If
                End If
            Next
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Writes embedded cal_ resources as .pdf files in the calibration folder, only when the
    ''' license allows them. Existing files are kept, and any write error ends the whole loop with
    ''' False.
    ''' </summary>
    Public Function CopyIntegratedCalibration(ByVal curr_lic As max_Comm.LicenseManager) As Boolean
        Try
            If (CommonLibVB.Utils.CreateAndCheckDirectory(CAL_FOLDER) = False) Then Return False

            Dim myResourceSet = My.Resources.ResourceManager.GetResourceSet(System.Globalization.CultureInfo.CurrentCulture, False, True)
            For Each keyPair As DictionaryEntry In myResourceSet
                Dim res_name As String = keyPair.Key
                If (res_name.StartsWith("cal_")) Then
                    ' The case of the name is kept, so cal_AB12_x becomes AB12_x.pdf.
                    Dim file_name As String = res_name.Replace("cal_", "") & ".pdf"

                    Dim autorizzato As Boolean = False
                    If curr_lic.AllConfigPc Then
                        autorizzato = True
                    Else
                        For Each code As String In curr_lic.ConfigPcVisibili
                            ' The code is upper-cased and followed by an underscore, so code ab12
                            ' matches AB12_x.pdf but not AB123_x.pdf.
                            If (file_name.StartsWith(code.ToUpper() & "_")) Then
                                autorizzato = True
                                Exit For
                            End If
                        Next
                    End If

                    If autorizzato Then
                        ' Files already present are skipped, so a calibration that was edited
                        ' locally is not replaced.
                        If (System.IO.File.Exists(CAL_FOLDER & file_name) = True) Then
                            Continue For
                        End If
                        Dim cal_file As Object = My.Resources.ResourceManager.GetObject(res_name)

                        System.IO.File.WriteAllBytes(CAL_FOLDER & file_name, cal_file)
                    End If
                End If
            Next
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Returns an empty string when no config is pending, and DownloadNewConfig treats that as
    ''' failure.
    ''' </summary>
    Public ReadOnly Property NewConfigFileName As String
        Get
            If (strNEW_CONFIG_NAME = "") Then Return ""
            Return strNEW_CONFIG_NAME & ".zip"
        End Get
    End Property

    ''' <summary>
    ''' Downloads the repository info file for the variant into the updater folder, with a 3000 ms
    ''' timeout and overwrite on. It returns a fixed error text when the download throws, an empty
    ''' string when the file is missing or unreadable, and otherwise the file text.
    ''' </summary>
    Private Function GetUpdaterInfo() As String
        Dim str_full_file_path As String = UPDATER_FOLDER & strUPDATER_INFO_FILE
        Dim ris As String

        Try
            If (isLrIso = True) Then
                My.Computer.Network.DownloadFile(strUPDATER_REPOSITORY_WEB & strUPDATER_REPOSITORY_WEB_LRISO & strUPDATER_INFO_FILE, str_full_file_path, "", "", False, 3000, True)
            Else
                My.Computer.Network.DownloadFile(strUPDATER_REPOSITORY_WEB & strUPDATER_REPOSITORY_WEB_RSA & strUPDATER_INFO_FILE, str_full_file_path, "", "", False, 3000, True)
            End If

        Catch ex As Exception
            Return "ERROR DownloadFile EXCEPTION MSG: "
        End Try

        If (System.IO.File.Exists(str_full_file_path) = False) Then Return ""

        Try
            ris = System.IO.File.ReadAllText(str_full_file_path)
        Catch ex As Exception
            Return ""
        End Try

        Return ris
    End Function

    ''' <summary>
    ''' Expects at least three lines: the word newconfig, the config number, and an MD5 hash of a
    ''' fixed string joined to that number. It returns the number only when the hash matches,
    ''' otherwise an empty string.
    ''' </summary>
    Private Function GetUpdaterInfo_NewConfig(ByVal info As String) As String
        If (info = "") Then Return ""

        ' Only the carriage return is used as the separator. The line feed left at the start of
        ' each later line is removed by the Trim calls below.
        Dim arr_lines() As String = info.Split(CChar(vbCrLf))
        If (arr_lines.Length < 3) Then Return ""
        If (arr_lines(0).Trim() <> "newconfig") Then Return ""
        If (arr_lines(2).Trim() <> MD5Helper.GenerateHashCode("belsabex" & arr_lines(1).Trim())) Then Return ""

        Return arr_lines(1).Trim()
    End Function

    ''' <summary>
    ''' The returned code also depends on a side effect: strNEW_CONFIG_NAME is set from the info,
    ''' which DownloadNewConfig needs.
    ''' </summary>
    Public Function CheckForNewConfigAvailable() As Integer
        'Return -2 => NO INTERNET CONNECTION
        'Return -1 => INSTALLER NEW VERSION
        'Return 0 => STAY AS IS
        'Return 1 => NEW CONFIG
        Try
            Dim info As String = GetUpdaterInfo()
            Select Case info
                Case "ERROR_GETTING_NEW_UPDATER"
                    Return -1
            End Select

            strNEW_CONFIG_NAME = GetUpdaterInfo_NewConfig(info)
            ' An empty or invalid info text gives the same code as a lost connection.
            If (strNEW_CONFIG_NAME = "") Then Return -2
            Dim nr As Integer = Val(strNEW_CONFIG_NAME)
            ' A repository number of 000043 against a last used number of 42 gives 1. Equal or
            ' lower numbers fall through to 0.
            If (GetLastUsedConfigName_NUM(isLrIso) < nr) Then Return 1

        Catch ex As Exception
            Return -3
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Files are read whole and compared by length and then byte by byte. A missing file on either
    ''' side gives False.
    ''' </summary>
    Private Function AreBinaryFilesEqual(path1 As String, path2 As String) As Boolean
        If (System.IO.File.Exists(path1) = False) Then Return False
        If (System.IO.File.Exists(path2) = False) Then Return False

        Dim file_1() As Byte = System.IO.File.ReadAllBytes(path1)
        Dim file_2() As Byte = System.IO.File.ReadAllBytes(path2)

        If (file_1.Length <> file_2.Length) Then Return False

        Dim i As Integer
        For i = 0 To file_1.Length - 1
            If (file_1(i) <> file_2(i)) Then Return False
        Next

        Return True
    End Function

    Private Function UploadConfigFile(local_file As String, remote_file_name As String) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Publishes the local config as the next repository number. It zips the config, uploads the
    ''' zip and checks it by downloading it back, then uploads a new info text and checks it by
    ''' reading the info back. Each upload gets up to five attempts, and on success the new name and
    ''' report are saved locally.
    ''' </summary>
    Public Function UploadCurrentConfig() As Integer
        'Return 100 => NO INTERNET CONNECTION
        'Return 101 => DEVELOPMENT PC
        'Return 102 => ERROR CREATING ZIP FILE
        'Return 103 => ERROR UPLOADING CONFIG FILE
        'Return 104 => ERROR UPDATING INFO
        'Return 0 => CONFIG CORRECTLY UPLOADED TO REPOSITORY

        'DOWNLOAD OLD INFO

        Dim info As String = GetUpdaterInfo()
        ' Only the download exception text and NO_INTERNET stop the upload here. An empty info
        ' text goes on and is treated as having no repository config.
        Select Case info
            Case "NO_INTERNET", "ERROR DownloadFile EXCEPTION MSG: "
                Return 100
        End Select
        ' Val of an empty number is 0, so the check below needs a repository number for it to
        ' apply.
        strNEW_CONFIG_NAME = GetUpdaterInfo_NewConfig(info)

        'MAKE ZIP FILE

        If (GetLastUsedConfigName_NUM(isLrIso) < Val(strNEW_CONFIG_NAME)) Then Return 101

        ' The next number is one past the repository's: 000042 gives 43, padded to 000043, and no
        ' repository config gives 000001.
        Dim config_number As Integer
        If (strNEW_CONFIG_NAME = "") Then
            config_number = 1
        Else
            config_number = Val(strNEW_CONFIG_NAME)
            config_number = config_number + 1
        End If
        Dim str_NEW_CONFIG_NUM As String = Utils.AddStartingChar(config_number, "0"c, 6)

        Dim str_full_file_path_ZIP As String = DOC_TOOL & DOC_TOOL__CONFIG_PREFIX & str_NEW_CONFIG_NUM & ".ZIP"
        If (CreateConfigZipFile(str_full_file_path_ZIP) = False) Then Return 102

        Dim bDone As Boolean = False
        ' Attempt counter: each failed upload, failed download or byte mismatch uses one attempt,
        ' and i reaches 0 after five failures.
        Dim i As Integer = 5

        While ((bDone = False) And (i > 0))
            If (UploadConfigFile(str_full_file_path_ZIP, str_NEW_CONFIG_NUM & ".ZIP") = False) Then
                i = i - 1
            Else
                Dim temp_local_zip_file As String = DownloadTempConfigZipFile(str_NEW_CONFIG_NUM & ".ZIP")
                If (temp_local_zip_file = "") Then
                    i = i - 1
                ElseIf (AreBinaryFilesEqual(str_full_file_path_ZIP, temp_local_zip_file) = False) Then
                    i = i - 1
                Else
                    bDone = True
                End If
            End If
        End While
        If (i = 0) Then Return 103

        'MAKE TXT FILE

        Dim str_full_file_path_TXT As String = DOC_TOOL & DOC_TOOL__CONFIG & ".txt"
        ' The info text uses the same three-line layout and hash that GetUpdaterInfo_NewConfig
        ' checks.
        System.IO.File.WriteAllText(str_full_file_path_TXT, "newconfig" & vbCrLf & str_NEW_CONFIG_NUM & vbCrLf & MD5Helper.GenerateHashCode("belsabex" & str_NEW_CONFIG_NUM))

        bDone = False
        i = 5

        While ((bDone = False) And (i > 0))
            If (UploadConfigFile(str_full_file_path_TXT, DOC_TOOL__CONFIG & ".txt") = False) Then
                i = i - 1
            Else
                Dim updater_info As String = GetUpdaterInfo()
                If (updater_info = "NO_INTERNET") Then
                    i = i - 1
                Else
                    ' The upload counts as done only when the info read back from the repository
                    ' parses to the number just published.
                    Dim uploaded_config_number As Integer = Val(GetUpdaterInfo_NewConfig(updater_info))
                    If (config_number <> uploaded_config_number) Then
                        i = i - 1
                    Else
                        bDone = True
                    End If
                End If
            End If
        End While
        If (i = 0) Then Return 104

        ' The saved report matches the current files, so AreCurrentConfigModified returns False
        ' right after a successful upload.
        max_User.Save_LastConfigName(isLrIso, GetConfigPrefix() & str_NEW_CONFIG_NUM)
        max_User.Save_LastConfigReport(isLrIso, Me.GetConfigReportString())
        Return 0
    End Function

    Public Function AreCurrentConfigModified() As Boolean
        Return AreCurrentConfigModified(isLrIso)
    End Function

    ''' <summary>
    ''' Compares the report built from the current files with the one stored at the last install or
    ''' upload. The comparison is plain text, so any difference in a name, size or hash counts as
    ''' modified.
    ''' </summary>
    Public Shared Function AreCurrentConfigModified(is_lr_iso As Boolean) As Boolean
        Dim str_current_config_report As String = GetConfigReportString(is_lr_iso)
        Dim str_saved_config_report As String = GetLastUsedConfigReport(is_lr_iso)

        If (str_current_config_report <> str_saved_config_report) Then Return True
        Return False
    End Function

    Public Function GetConfigReportString() As String
        Return GetConfigReportString(isLrIso)
    End Function

    ''' <summary>
    ''' Builds one line per existing file: the upper-case name without extension, its byte length
    ''' and its MD5 hex, joined by semicolons. It lists the conversion file, then the language file,
    ''' then each .dat file in the data folder, and skips files that do not exist.
    ''' </summary>
    Public Shared Function GetConfigReportString(is_lr_iso As Boolean) As String
        Dim c1 As List(Of String) = New List(Of String)

        If (is_lr_iso = True) Then
            c1.Add(LR_ISO__CONFIG_FILE_CNV)
            c1.Add(LR_ISO__CONFIG_FILE_LANG)
        Else
            c1.Add(RSA__CONFIG_FILE_CNV)
            c1.Add(RSA__CONFIG_FILE_LANG)
        End If

        Try
            Dim directoryInfo As System.IO.DirectoryInfo

            If (is_lr_iso = True) Then
                directoryInfo = New System.IO.DirectoryInfo(LR_ISO__CONFIG_FOLDER_DAT)
            Else
                directoryInfo = New System.IO.DirectoryInfo(RSA__CONFIG_FOLDER_DAT)
            End If

            For Each fileInfo As System.IO.FileInfo In directoryInfo.GetFiles("*.dat")
                c1.Add(fileInfo.FullName)

            Next
        Catch ex As Exception
            ' An error while listing the data folder, such as a missing folder, gives an empty
            ' report, which differs from any stored non-empty report.
            Return ""
        End Try

        Dim str As String = ""

        For Each l As String In c1
            If (System.IO.File.Exists(l) = True) Then
                Dim ris_buffer() As Byte = System.IO.File.ReadAllBytes(l)
                Dim hash As String = MD5Helper.GenerateHashCodeHEX(ris_buffer)
                Dim doc_file_name As String = System.IO.Path.GetFileNameWithoutExtension(l)
                str = str & doc_file_name.ToUpper() & "; " & ris_buffer.Length & "; " & hash & Chr(13) & Chr(10)
            End If
        Next

        Return str
    End Function

    ''' <summary>
    ''' Any old archive is deleted first so that stale entries are not kept. The new archive is
    ''' AES-256 encrypted with the shared config password.
    ''' </summary>
    Private Function CreateConfigZipFile(local_zip_file As String) As Boolean
        If (System.IO.File.Exists(local_zip_file)) Then
            Try
                System.IO.File.Delete(local_zip_file)
            Catch ex As Exception
                MsgBox("ERROR IN CREATING TEMP ZIP FILE" & ex.Message, MsgBoxStyle.Critical, PROGRAM_NAME)
                Return False
            End Try
        End If

        Try
            If (isLrIso = True) Then
                Dim zip As ZipFile = New ZipFile(local_zip_file)
                zip.Password = CONFIG_ZIP__PASSWORD
                zip.Encryption = EncryptionAlgorithm.WinZipAes256
                ' The empty archive path puts the files from all three folders at the archive
                ' root.
                zip.AddSelectedFiles("*.*", LR_ISO__CONFIG_FOLDER_CNV, "")
                zip.AddSelectedFiles("*.*", LR_ISO__CONFIG_FOLDER_DAT, "")
                zip.AddSelectedFiles("*.*", LR_ISO__CONFIG_FOLDER_LANG, "")
                ' The report is stored inside the archive so that UpdateOldConfig can save it as
                ' the last used report after extraction.
                zip.AddEntry(LR_ISO__CONFIG_FILE_REPORT, GetConfigReportString())
                zip.Save()
            Else
                Dim zip As ZipFile = New ZipFile(local_zip_file)
                zip.Password = CONFIG_ZIP__PASSWORD
                zip.Encryption = EncryptionAlgorithm.WinZipAes256
                zip.AddSelectedFiles("*.*", RSA__CONFIG_FOLDER_CNV, "")
                zip.AddSelectedFiles("*.*", RSA__CONFIG_FOLDER_DAT, "")
                zip.AddSelectedFiles("*.*", RSA__CONFIG_FOLDER_LANG, "")
                zip.AddEntry(RSA__CONFIG_FILE_REPORT, GetConfigReportString())
                zip.Save()
            End If
        Catch ex As Exception
            MsgBox("ERROR IN CREATING TEMP ZIP FILE" & ex.Message, MsgBoxStyle.Critical, PROGRAM_NAME)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Resets the progress counter and downloads the pending archive with a 500 ms timeout. It
    ''' fails when no number is pending or the file does not arrive.
    ''' </summary>
    Public Function DownloadNewConfig() As Boolean
        int_current_progress = 0
        If (Worker IsNot Nothing) Then Worker.ReportProgress(CInt(int_current_progress / int_max_progress * 100))
        int_current_progress += 1

        If (CommonLibVB.Utils.CreateAndCheckDirectory(UPDATER_FOLDER) = False) Then Return False
        If (NewConfigFileName = "") Then Return False

        Dim str_full_file_path As String = UPDATER_FOLDER & NewConfigFileName

        Try
            If (isLrIso = True) Then
                My.Computer.Network.DownloadFile(strUPDATER_REPOSITORY_WEB & strUPDATER_REPOSITORY_WEB_LRISO & NewConfigFileName, str_full_file_path, "", "", False, 500, True)
            Else
                My.Computer.Network.DownloadFile(strUPDATER_REPOSITORY_WEB & strUPDATER_REPOSITORY_WEB_RSA & NewConfigFileName, str_full_file_path, "", "", False, 500, True)
            End If

        Catch ex As Exception
            Return False
        End Try

        If (System.IO.File.Exists(str_full_file_path) = False) Then Return False
        If (Worker IsNot Nothing) Then Worker.ReportProgress(CInt(int_current_progress / int_max_progress * 100))
        int_current_progress += 1

        Return True
    End Function

    ''' <summary>
    ''' The .RECEIVE suffix keeps the downloaded copy apart from the local archive it is compared
    ''' against.
    ''' </summary>
    Private Function DownloadTempConfigZipFile(config_zip_file As String) As String
        If (CommonLibVB.Utils.CreateAndCheckDirectory(TEMP_FOLDER) = False) Then Return ""
        Dim str_full_file_path As String = TEMP_FOLDER & config_zip_file & ".RECEIVE"

        Try
            If (isLrIso = True) Then
                My.Computer.Network.DownloadFile(strUPDATER_REPOSITORY_WEB & strUPDATER_REPOSITORY_WEB_LRISO & config_zip_file, str_full_file_path, "", "", False, 3000, True)
            Else
                My.Computer.Network.DownloadFile(strUPDATER_REPOSITORY_WEB & strUPDATER_REPOSITORY_WEB_RSA & config_zip_file, str_full_file_path, "", "", False, 3000, True)
            End If

        Catch ex As Exception
            Return ""
        End Try

        If (System.IO.File.Exists(str_full_file_path) = False) Then Return ""

        Return str_full_file_path
    End Function

    ''' <summary>
    ''' Replaces the variant config with the pending archive: it deletes the config folder,
    ''' recreates all folders, and extracts each entry into its target folder. It saves the name and
    ''' report only after extraction, so a failure or cancel leaves the previous name recorded.
    ''' </summary>
    Public Function UpdateOldConfig() As Boolean
        If (Worker IsNot Nothing) Then Worker.ReportProgress(CInt(int_current_progress / int_max_progress * 100))
        int_current_progress += 1

        Try
            ' Deleting first means files missing from the new archive do not survive from the old
            ' config.
            If Not (DeleteConfigFolders()) Then Return False
        Catch ex As Exception
            MsgBox("ERROR IN DELETING OLD CONFIG CONFIG", MsgBoxStyle.Critical, PROGRAM_NAME)
            Return False
        End Try
        If (Worker IsNot Nothing) Then Worker.ReportProgress(CInt(int_current_progress / int_max_progress * 100))
        int_current_progress += 1

        Try
            If Not (CreateDocToolFolders()) Then Return False

            'DECOMPRESSION
            Using zip As ZipFile = ZipFile.Read(UPDATER_FOLDER & NewConfigFileName)
            ' The same password used when creating the archive is needed to decrypt its entries.
            zip.Password = CONFIG_ZIP__PASSWORD
            zip.Encryption = EncryptionAlgorithm.WinZipAes256
            For i = 0 To zip.Entries.Count - 1
                Dim e As ZipEntry = zip.Item(i)
                ' An entry in a folder of the archive (cnv/, lang/, dat/) goes by the folder, one at its top by its name.
                Dim folder As String = IO.Path.GetDirectoryName(e.FileName).ToUpper()
                ' The stored name loses its folder part after the folder is read, so Extract
                ' writes the file straight into the chosen target folder.
                e.FileName = IO.Path.GetFileName(e.FileName)
                Dim target As String = If(folder = "", e.FileName.ToUpper(), folder)
                If (isLrIso = True) Then
                    Select Case target
                        ' The config text and the report go to the root config folder. Root
                        ' entries with any other name go to the data folder.
                        Case "CONFIG.TXT", CONFIG_NOME_REPORT.ToUpper()
                            e.Extract(LR_ISO__CONFIG_FOLDER, ExtractExistingFileAction.OverwriteSilently)
                        Case "CNV"
                            e.Extract(LR_ISO__CONFIG_FOLDER_CNV, ExtractExistingFileAction.OverwriteSilently)
                        Case "LANG"
                            e.Extract(LR_ISO__CONFIG_FOLDER_LANG, ExtractExistingFileAction.OverwriteSilently)
                        Case Else
                            e.Extract(LR_ISO__CONFIG_FOLDER_DAT, ExtractExistingFileAction.OverwriteSilently)
                    End Select
                Else
                    Select Case target
                        Case "CONFIG.TXT", CONFIG_NOME_REPORT.ToUpper()
                            e.Extract(RSA__CONFIG_FOLDER, ExtractExistingFileAction.OverwriteSilently)
                        Case "CNV"
                            e.Extract(RSA__CONFIG_FOLDER_CNV, ExtractExistingFileAction.OverwriteSilently)
                        Case "LANG"
                            e.Extract(RSA__CONFIG_FOLDER_LANG, ExtractExistingFileAction.OverwriteSilently)
                        Case Else
                            e.Extract(RSA__CONFIG_FOLDER_DAT, ExtractExistingFileAction.OverwriteSilently)
                    End Select
                End If

            Next
            End Using
        Catch ex As Exception
            MsgBox("ERROR IN COPYING NEW CONFIG FILES", MsgBoxStyle.Critical, PROGRAM_NAME)
            Return False
        End Try
        If (Worker IsNot Nothing) Then Worker.ReportProgress(CInt(int_current_progress / int_max_progress * 100))
        int_current_progress += 1

        If (Worker IsNot Nothing) Then
            ' A cancel request is checked only after extraction. The new files stay in place, but
            ' the new name and report are not saved.
            If (Worker.CancellationPending = True) Then Return False
        End If


        If (isLrIso = True) Then
            max_User.Save_LastConfigName(isLrIso, GetConfigPrefix() & strNEW_CONFIG_NAME)
            ' The report saved here is the one read from the extracted report file, not one
            ' rebuilt from the files.
            max_User.Save_LastConfigReport(isLrIso, System.IO.File.ReadAllText(LR_ISO__CONFIG_FILE_REPORT))
        Else
            max_User.Save_LastConfigName(isLrIso, GetConfigPrefix() & strNEW_CONFIG_NAME)
            max_User.Save_LastConfigReport(isLrIso, System.IO.File.ReadAllText(RSA__CONFIG_FILE_REPORT))
        End If
        If (Worker IsNot Nothing) Then Worker.ReportProgress(CInt(int_current_progress / int_max_progress * 100))
        int_current_progress += 1

        Return True
    End Function

    ''' <summary>
    ''' Optional worker. When it is Nothing, progress reports and the cancellation check are
    ''' skipped.
    ''' </summary>
    Public Worker As BackgroundWorker = Nothing

End Class
