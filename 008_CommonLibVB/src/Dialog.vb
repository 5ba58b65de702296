Namespace CommonLibVB

    ''' <summary>
    ''' Open and save dialogs for the flashers' files. Each function returns the chosen path, or
    ''' "" when the user cancels.
    ''' </summary>
    Public Module Dialog
        ''' <summary>
        ''' Each filter is a series of description|pattern pairs. The dialog selects the first pair
        ''' by default, so the first pattern listed is the one offered first.
        ''' </summary>
        Private Const HEX_FILTER As String = "Hex Intel Files (*.hex)|*.hex|All files (*.*)|*.*"
        Private Const S19_FILTER As String = "SREC Motorola Files (*.s19)|*.s19|Hex Intel Files (*.hex)|*.hex|All files (*.*)|*.*"
        Private Const BIN_FILTER As String = "Binary (*.bin)|*.bin|All files (*.*)|*.*"
        Private Const TXT_FILTER As String = "Text files (*.txt)|*.txt|All files (*.*)|*.*"
        Private Const CSV_FILTER As String = "EEPROM descriptor (*.csv)|*.csv|Text files (*.txt)|*.txt|All files (*.*)|*.*"

        ''' <summary>
        ''' Show takes ownership of d and disposes it through Using, so every caller passes a new
        ''' dialog. file_name proposes a file name; the default "" proposes none.
        ''' </summary>
        Private Function Show(ByVal d As FileDialog, ByVal filter As String, ByVal title As String, Optional ByVal file_name As String = "") As String
            Using d
                d.Filter = filter
                d.Title = title
                d.FileName = file_name
                ' Any result other than OK, including Cancel or closing the window, gives "", as
                ' the module's contract promises.
                If d.ShowDialog() <> DialogResult.OK Then Return ""
                Return d.FileName
            End Using
        End Function

        Public Function OpenHexFile(ByVal title As String) As String
            Return Show(New OpenFileDialog(), HEX_FILTER, title)
        End Function

        Public Function SaveHexFile() As String
            Return Show(New SaveFileDialog(), HEX_FILTER, "Save Intel HEX file")
        End Function

        Public Function SaveS19File() As String
            Return Show(New SaveFileDialog(), S19_FILTER, "Save S19 file")
        End Function

        ''' <summary>
        ''' name is proposed as the file name.
        ''' </summary>
        Public Function SaveTxtFile(ByVal name As String) As String
            Return Show(New SaveFileDialog(), TXT_FILTER, "Save text file", name)
        End Function

        Public Function OpenTxtEEpromDescriptor() As String
            Return Show(New OpenFileDialog(), CSV_FILTER, "Open EEPROM descriptor")
        End Function

        Public Function OpenTxtST10FlasherDump() As String
            Return Show(New OpenFileDialog(), TXT_FILTER, "Open ST10 flasher dump")
        End Function

        ''' <summary>
        ''' Open dialog for one kind of file, which also tells the kind of the file chosen.
        ''' </summary>
        Public Class DialogExt
            ''' <summary>
            ''' BOOT_HEX and APP_HEX have no case of their own in OpenFile and both fall to
            ''' HEX_FILTER. EXT_bin_hex is the only kind whose filter offers both .hex and .bin.
            ''' </summary>
            Public Enum TipoFile
                BOOT_HEX
                APP_HEX
                BOOT_S19
                FIRMWARE_BIN
                EXT_bin_hex
            End Enum

            Private ReadOnly m_type As TipoFile
            Private ReadOnly m_title As String
            Private m_file_name As String

            Public Sub New(ByVal type As TipoFile, ByVal title As String, ByVal initial_file As String)
                m_type = type
                m_title = title
                ' Nothing becomes "" so that the emptiness test in OpenFile and Path.GetExtension
                ' in GetTipoFile always get a string.
                m_file_name = If(initial_file, "")
            End Sub

            ''' <summary>
            ''' Shows the dialog, starting in the folder of the initial file.
            ''' </summary>
            Public Function OpenFile() As DialogResult
                Using d As New OpenFileDialog()
                    Select Case m_type
                        Case TipoFile.BOOT_S19 : d.Filter = S19_FILTER
                        Case TipoFile.FIRMWARE_BIN : d.Filter = BIN_FILTER
                        Case TipoFile.EXT_bin_hex : d.Filter = "Hex Intel Files (*.hex)|*.hex|Binary (*.bin)|*.bin|All files (*.*)|*.*"
                        Case Else : d.Filter = HEX_FILTER
                    End Select
                    d.Title = m_title
                    If m_file_name <> "" Then
                        ' The initial file is split into its folder and its bare name, so the
                        ' dialog opens in that folder with the name preselected. GetFullPath
                        ' resolves a relative name against the current directory and throws on a
                        ' malformed path.
                        d.InitialDirectory = IO.Path.GetDirectoryName(IO.Path.GetFullPath(m_file_name))
                        d.FileName = IO.Path.GetFileName(m_file_name)
                    End If
                    Dim res As DialogResult = d.ShowDialog()
                    ' Only OK replaces the stored name. After a cancel, GetFileName and
                    ' GetTipoFile still answer for the initial file.
                    If res = DialogResult.OK Then m_file_name = d.FileName
                    Return res
                End Using
            End Function

            ''' <summary>
            ''' The kind of the chosen file by its extension: ".bin" is FIRMWARE_BIN, ".s19" is
            ''' BOOT_S19, anything else the kind the dialog was opened for.
            ''' </summary>
            Public Function GetTipoFile() As TipoFile
                ' The kind comes from the extension, compared in lower case. For example, "FW.BIN"
                ' gives ".bin", which is FIRMWARE_BIN even when the dialog was opened for APP_HEX.
                ' "boot.hex" opened as BOOT_HEX stays BOOT_HEX. An empty name has extension "" and
                ' also gives m_type.
                Select Case IO.Path.GetExtension(m_file_name).ToLowerInvariant()
                    Case ".bin" : Return TipoFile.FIRMWARE_BIN
                    Case ".s19" : Return TipoFile.BOOT_S19
                    Case Else : Return m_type
                End Select
            End Function

            ''' <summary>
            ''' The result is the last name the user confirmed, or the initial file (or "") when
            ''' nothing was confirmed.
            ''' </summary>
            Public Function GetFileName() As String
                Return m_file_name
            End Function
        End Class

    End Module

End Namespace
