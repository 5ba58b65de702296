' Shared helpers for the flasher forms: scroll a text box to its end, turn an EEPROM image into a
' per-block text report, convert a text dump of one memory bank into a hex file, and look up a
' child control by name. EEpromAnalyzer builds its report from LC02_eeprom and BLOCKS, writes it
' to a file the user picks and opens it. ST10FlasherEEpromTextDumpToBin fills the caller's byte
' array and hands it to bin2hex. Both return a resource message on failure and an empty string on
' success or when the user cancels, so callers test for "" instead of catching exceptions.
Imports System.IO
Imports CommonLibVB
Imports max_Comm
Imports max_Comm.LC02_eeprom
Imports fhex_lib
Imports System.Windows.Forms

Public Module FlasherCommon
    Public FLASHER_NAME As String = ResourceStringTable.GetString(41160)
    Public FLASHER_RELEASE As String = ""
    ' Command-line options of Form_FlasherPS, the same as Form_FlasherRE's: the line is upper-cased
    ' before matching, and each prefix is two characters long.
    Public Const FLASHER_FWM As String = "=:"
    Public Const FLASHER_FWB As String = "+:"
    Public Const FLASHER_STARTUP_READ As String = "/NOEXIT"
    Public Const FLASHER_GO As String = "$:"
    Public Const FLASHER_VARIANT_FILE_EXT As String = ".HEX"
    Public Const FLASHER_HEX_FILE_EXT_BB As String = ".EXE"
    Public Const FLASHER_HEX_FILE_EXT_BIN As String = ".BIN"
    ' Separates the two paths saved in excel.txt; no Windows path holds it.
    Public Const SEPARATOR_EXCEL As String = "|"
    ''' <summary>
    ''' Puts the caret after the last character with nothing selected and scrolls to it, so text
    ''' appended to a log box stays in view.
    ''' </summary>
    Sub ToEndText(ByRef t As TextBox)
        With t
            .SelectionStart = .TextLength
            .SelectionLength = 0
            .ScrollToCaret()
        End With
    End Sub

    ''' <summary>
    ''' The descriptor text is parsed before the blank check, so bad desc_txt returns message 41152
    ''' even for a blank image; a blank image returns 41021, and a failed ReadBlocks returns 41008.
    ''' </summary>
    Public Function EEpromAnalyzer(ByRef b As Byte(), start_addr As UInt32, Optional desc_txt As String = "", Optional sort_result As Boolean = True) As String
        Dim ee As LC02_eeprom
        Dim block_block As BLOCK
        Dim my_blocks As BLOCKS
        Dim my_block_descrs As LC02_eeprom.BlockDescriptors
        Dim anlz As String
        Dim ff, nome_file As String
        ee = New LC02_eeprom(b, start_addr)
        my_blocks = New BLOCKS()
        Try
            my_block_descrs = New LC02_eeprom.BlockDescriptors(desc_txt)
        Catch ex As Exception
            Return ResourceStringTable.GetString(41152)
        End Try

        If (ee.IsBlank()) Then
            Return ResourceStringTable.GetString(41021)
        End If
        If (ee.ReadBlocks(my_blocks, my_block_descrs)) Then
            If sort_result Then my_blocks.Sort()
            ' TEXT DUMP
            anlz = ""
            For Each block_block In my_blocks.Items
                anlz &= ResourceStringTable.GetString(40979) & block_block.Descriptor.ID & ResourceStringTable.GetString(41070)
                anlz &= ResourceStringTable.GetString(41067) & block_block.Descriptor.Len & ResourceStringTable.GetString(41070)
                anlz &= ResourceStringTable.GetString(41057) & block_block.HeaderChecksum & ResourceStringTable.GetString(41070)
                If block_block.Valid Then
                    anlz &= ResourceStringTable.GetString(41072)
                Else
                    anlz &= ResourceStringTable.GetString(41030)
                End If
                anlz &= ResourceStringTable.GetString(41040) & block_block.DataChecksum & ResourceStringTable.GetString(41070)
                anlz &= ResourceStringTable.GetString(42932) & block_block.DataChecksumWordSumCalculated() & ResourceStringTable.GetString(41070)
                anlz &= ResourceStringTable.GetString(42904) & block_block.DataChecksumCrc16Calculated() & ResourceStringTable.GetString(41070)
                anlz &= block_block.ToString() & ResourceStringTable.GetString(41070)
            Next
            ' The suggested file name is a resource prefix followed by start_addr, formatted with
            ' a format string from the resource table. A blank or all-space path means cancel and
            ' returns "".
            ff = Dialog.SaveTxtFile(ResourceStringTable.GetString(43004) & start_addr.ToString(ResourceStringTable.GetString(42969)))
            If ff.Trim = "" Then
                Return ""
            End If
            nome_file = ff
            ' A failed write returns 42971. A failure to open the saved file with its associated
            ' program is ignored, so the report still counts as saved.
            Try
                System.IO.File.WriteAllText(nome_file, anlz)
                Try
                    Diagnostics.Process.Start(nome_file)
                Catch

                End Try
            Catch ex As Exception
                Return ResourceStringTable.GetString(42971)
            End Try
            Return ""
        Else
            Return ResourceStringTable.GetString(41008)
        End If
    End Function

    ''' <summary>
    ''' A VB array bound is the last index, so end_address 3 gives four bytes, indices 0 to 3, each
    ''' set to 255.
    ''' </summary>
    Public Function GetEmptyByteArray(end_address As UInt32) As Byte()
        Dim b(end_address) As Byte
        For i = 0 To CInt(end_address)
            b(i) = 255
        Next
        Return b
    End Function
    ''' <summary>
    ''' The first line chooses the bank: one prefix gives bank 2 starting at &amp;H4000, the other
    ''' bank 3 at &amp;H6000, and any other first line returns 42879. b must already be long enough
    ''' to hold the parsed bytes, since only the file read sits in a Try.
    ''' </summary>
    Public Function ST10FlasherEEpromTextDumpToBin(nome_file As String, ByRef b As Byte(), ByRef bank_num As Byte) As String
        Dim indice, start_addr As Integer
        Dim lines, lines_2, sp As String()
        Dim b1 As Boolean
        Try
            lines = System.IO.File.ReadAllLines(nome_file)
        Catch ex As Exception
            Return ResourceStringTable.GetString(42806)
        End Try


        ' The loop body always returns on its first pass. bank_num is the caller's variable, so
        ' the bank picked from the first line is what the caller gets back.
        For bank_num = 0 To 0
            b1 = True
            start_addr = 0
            For Each l In lines
                If b1 Then
                    If l.StartsWith(ResourceStringTable.GetString(42771)) Then
                        bank_num = 2
                        indice = &H4000
                    ElseIf l.StartsWith(ResourceStringTable.GetString(42853)) Then
                        bank_num = 3
                        indice = &H6000
                    Else
                        Return ResourceStringTable.GetString(42879)
                    End If
                    start_addr = indice
                    b1 = False
                End If
                ' Each line must split into exactly two parts. Only the second part is read, so
                ' bytes land one after another from the bank start and line order alone fixes
                ' their addresses.
                sp = {ResourceStringTable.GetString(42657)}
                lines_2 = l.Split(sp, StringSplitOptions.RemoveEmptyEntries)
                If lines_2.Length <> 2 Then
                    Return ResourceStringTable.GetString(42659)
                End If
                sp = {ResourceStringTable.GetString(42649)}
                For Each s In lines_2(1).Split(sp, StringSplitOptions.RemoveEmptyEntries)
                    b((indice)) = Convert.ToByte(s.Replace(ResourceStringTable.GetString(42651), ""), 16)
                    indice += 1
                Next
            Next


            ' The output name is the input's directory and base name joined with resource strings.
            ' If that file exists, the question defaults to No, and answering No returns "" just
            ' as success does.
            Dim binfile As String = IO.Path.GetDirectoryName(nome_file) & ResourceStringTable.GetString(42644) & IO.Path.GetFileNameWithoutExtension(nome_file) & ResourceStringTable.GetString(42646)
            If System.IO.File.Exists(binfile) Then
                If MsgBox(ResourceStringTable.GetString(42733), MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, ResourceStringTable.GetString(42539)) = vbNo Then
                    Return ""
                End If
            End If
            Dim h As New bin2hex(b)
            ' Writes exactly 8192 bytes from the bank start; for bank 3 that is &H6000 to &H7FFF.
            ' Bytes the dump did not cover keep whatever b already held.
            h.save_hex_range_special(binfile, CUInt(start_addr), CUInt(start_addr + 8192 - 1))
            Return ""
        Next
    End Function


    ''' <summary>
    ''' Finds the control by late binding through CallByName. It reads a property of container,
    ''' calls a method on the result with nome and True, and reads a count from that call; a nonzero
    ''' count returns element 0. Member names come from the resource table, and a missing member
    ''' fails at run time.
    ''' </summary>
    Public Function Get_Controllo_By_Nome(ByRef container As Object, nome As String, ByRef control_found As Control) As Boolean
        Dim o As Object = CallByName(CallByName(container, ResourceStringTable.GetString(42531), CallType.Get), ResourceStringTable.GetString(42554), CallType.Method, nome, True)
        If CallByName(o, ResourceStringTable.GetString(42545), CallType.Get) <> 0 Then
            control_found = o(0)
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Searches only the direct children of container. control_found is left unchanged when no
    ''' child matches.
    ''' </summary>
    Public Function Get_Controllo_By_Nome_1_Level(ByRef container As Control, nome As String, ByRef control_found As Control) As Boolean
        Dim arr As Control() = container.Controls.Find(nome, False)
        If arr.Length <> 0 Then
            control_found = arr(0)
            Return True
        End If
        Return False
    End Function
End Module
