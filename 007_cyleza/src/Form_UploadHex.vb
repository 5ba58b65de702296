' Runs a firmware upload to a device over a serial port on a background worker, and in some modes
' a calibration upload as well. While it runs, the form shows progress and two logs and refuses to
' close. The caller passes the port, an UploadMode and an UploadSource to the constructor, and
' sets the payload through Set_HexText, Set_S19Text, AppData, CalData or GroupName before the form
' loads, because loading starts the worker at once. BworkCloseUploadForm picks a path per mode.
' The Basic path reads the device's current parameter values, uploads the hex, then builds a
' calibration binary for the new firmware's configuration from those values or from defaults and
' uploads it; the other paths check names, versions or file layouts before uploading. Every return
' of the worker goes through ExitBworker, which closes the port and wraps an error id that
' RunWorkerCompleted turns into WorkCompletedSuccessfully or a localized error box.
Imports System.ComponentModel
Imports System.IO
Imports CommonLib
Imports CommonLib.Memory
Imports CommonLibVB
Imports max_Comm

Public Class Form_UploadHex
    ''' <summary>
    ''' Gate for closing the form: FormClosing cancels every close while this is False, and it
    ''' becomes True only when the worker has finished, through CloseForm or RunWorkerCompleted.
    ''' </summary>
    Dim WorkerCloseForm As Boolean = False

    ''' <summary>
    ''' Serial port name given to the constructor and passed to every device call made by the
    ''' worker.
    ''' </summary>
    Dim ComPort As String = ""

    ''' <summary>
    ''' Selects which payload buffer the worker uploads; an unsupported source for the chosen mode
    ''' ends the upload with error -3.
    ''' </summary>
    Dim f_UploadSource As UploadSource
    ''' <summary>
    ''' Selects the branch taken in BworkCloseUploadForm; a value with no matching branch ends the
    ''' worker with success 0 and uploads nothing.
    ''' </summary>
    Dim f_UploadMode As UploadMode = UploadMode.Basic
    ''' <summary>
    ''' Set to True only when the worker ends with error id 0, so the caller can check the outcome
    ''' after the form has closed.
    ''' </summary>
    Public WorkCompletedSuccessfully As Boolean = False
    ''' <summary>
    ''' Group used by the Upload_Group overload without hex content to look up the latest software
    ''' revision for the device's part number.
    ''' </summary>
    Public Property GroupName As String = ""
    ''' <summary>
    ''' Intel hex payload for the HexText source, supplied through Set_HexText before the form
    ''' loads.
    ''' </summary>
    Dim f_HexText() As Byte
    ''' <summary>
    ''' Motorola S19 payload for the S19Text source, used only by the RENAULT mode.
    ''' </summary>
    Dim f_S19Text() As Byte

    ''' <summary>
    ''' First block number and block size that both S19 upload paths pass to the LC07 upload call.
    ''' </summary>
    Private Const UPLOAD_START_BLOCK As Integer = 1
    Private Const UPLOAD_BLOCK_SIZE As Integer = 512
    Dim fw_legacy_corpo_name As String() = {"", "", "", "", ""}
    Private Const KEY_EDITION_SOFT As String = "Edition_Soft"
    Private Const KEY_EDITION_CALIB As String = "Edition_Calib"
    Private Const KEY_VERSION_SOFT As String = "Version_Soft"

    ''' <summary>
    ''' Upload strategy chosen by the caller; each member has its own branch in BworkCloseUploadForm
    ''' with its own name prefix, boot mode and checks.
    ''' </summary>
    Public Enum UploadMode As Integer
        Basic = 0
        WELRATIX = 1
        FORD = 2
        RENAULT = 3
        WELRATIX_GROUP = 4
        LF = 5
        UZ = 6
    End Enum

    ''' <summary>
    ''' Where the firmware comes from: GroupName fetches it from the update manager, HexText and
    ''' S19Text use the buffers set on the form.
    ''' </summary>
    Public Enum UploadSource As Integer
        GroupName = 0
        HexText = 1
        S19Text = 2
    End Enum

    'funzione pubblica per settare il fw da caricare
    Public Sub Set_HexText(ByVal value() As Byte)
        f_HexText = value
    End Sub
    Public Sub Set_S19Text(ByVal value() As Byte)
        f_S19Text = value
    End Sub

    ''' <summary>
    ''' Raises the close gate before calling Close, so FormClosing lets this close through.
    ''' </summary>
    Private Sub CloseForm()
        WorkerCloseForm = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Stores the settings the worker reads later; fail_if_app_present is forwarded unchanged to
    ''' the library upload calls in the group paths.
    ''' </summary>
    Public Sub New(ByVal com_port As String, ByVal upload_source As UploadSource, _
                   Optional ByVal upload_mode As UploadMode = UploadMode.Basic, Optional ByVal fail_if_app_present As Boolean = False)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ComPort = com_port
        f_UploadSource = upload_source
        f_UploadMode = upload_mode
        Me.fail_if_app_present = fail_if_app_present
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Cancelling here keeps the user from closing the window, and with it the port, in the
        ' middle of an upload.
        If WorkerCloseForm = False Then e.Cancel = True
    End Sub

    ''' <summary>
    ''' Escape closes the form only once the worker has finished; before that, the key is ignored.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                'close only after thread completion
                If WorkerCloseForm Then
                    Me.Close()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' The upload starts as soon as the form loads, so every payload, mode and GroupName must
    ''' already be set when the form is shown.
    ''' </summary>
    Private Sub Form_Upload_HEX_Load(sender As Object, e As EventArgs) Handles Me.Load
        txt_log.Clear()
        TextBox1.Clear()
        BackgroundWorker1.RunWorkerAsync()
    End Sub
    ''' <summary>
    ''' Writes the given text to a file named with a UTC timestamp to the second in the DOC_TOOL
    ''' folder; any write failure is swallowed so that it cannot stop the upload.
    ''' </summary>
    Private Sub CreateDebugDocument(doc As String)
        Dim path As String = max_Comm.Common.DOC_TOOL & "\" & "Calibration_Creation_Debug-" & DateTime.UtcNow.ToString("yyyyMMddHHmmss") & ".txt"
        Try
            System.IO.File.WriteAllText(path, doc)
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Builds the debug text: local time, old firmware name, new firmware name, the serial number
    ''' and the whole txt_log. It must be called after Apply_Copy_Control_To_ActiveGrid so that the
    ''' copy results are already in the log.
    ''' </summary>
    Private Function GetConfigCalFileName(fw_name As String, cal_name As String, serial As LC02_serial_number) As String

        Dim str_res As String = ""
        'fw name
        str_res &= System.DateTime.Now & vbCrLf
        str_res &= vbCrLf
        str_res &= "Firmware Name: " & fw_name & vbCrLf
        str_res &= "Calibration Name: " & cal_name & vbCrLf
        str_res &= vbCrLf
        str_res &= serial.ToString


        str_res &= vbCrLf
        str_res &= txt_log.Text
        Return str_res
    End Function

    ''' <summary>
    ''' Lets the user save a calibration list to disk. Cancelling the dialog writes nothing;
    ''' otherwise the chosen file name becomes the calibration name and is embedded in the binary
    ''' before the hash is computed and the list is serialized.
    ''' </summary>
    Private Sub SaveCalibration(ByRef cm As tag_CONTROLLO_MAX_List, ByRef Cal_Data As tag_SaveParList)
        'conversione tag_SaveParList in file binario
        Dim NomeDefault As New NomeCalibrazione(cm)
        Dim name As String = Cal_Data.NomeCalibrazione
        Dim full_path As String = name
        ' SaveDialog updates full_path by reference to the path the user picked, with the
        ' extension added.
        If Not SaveDialog(full_path) Then
            Exit Sub
        End If
        Dim file_name As String
        file_name = IO.Path.GetFileName(full_path)

        ' The calibration extension is stripped from the name, and the name is cut to the maximum
        ' length NomeCalibrazione allows; for example, with a limit of 16, a 20-character name
        ' keeps its first 16 characters.
        If file_name.EndsWith("." & Common.CalibFiles_Extension) Then
            file_name = file_name.Substring(0, file_name.Length - ("." & Common.CalibFiles_Extension).Length)
        End If
        If file_name.Length > NomeDefault.Get_Calibration_Name_Max_Len Then
            file_name = file_name.Substring(0, NomeDefault.Get_Calibration_Name_Max_Len)
        End If
        Cal_Data.NomeCalibrazione = file_name
        ' The name is written into BinaryData before hashing, so the stored hash covers the
        ' embedded name.
        NomeDefault.Calibration_Name_To_Bin_Buffer(Cal_Data.NomeCalibrazione, Cal_Data.BinaryData)
        Cal_Data.BinaryHash = MD5Helper.GenerateHashCode(Cal_Data.BinaryData)
        ' Serialization errors are swallowed, so a failed write leaves no message for the user.
        Try
            Dim writer As Stream = System.IO.File.Open(full_path, FileMode.Create)
            Dim ser As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
            ser.Serialize(writer, Cal_Data)
            writer.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Makes sure the calibration folder exists and proposes the given name with the calibration
    ''' extension. On OK it returns True and replaces file_full_path by reference with the user's
    ''' choice; on any other result it returns False and leaves the path with the extension added.
    ''' </summary>
    Private Function SaveDialog(ByRef file_full_path As String) As Boolean

        CommonLibVB.Utils.CreateAndCheckDirectory(Common.CAL_FOLDER)

        Dim dlg As New SaveFileDialog
        If file_full_path.EndsWith("." & Common.CalibFiles_Extension) = False Then
            file_full_path &= "." & Common.CalibFiles_Extension
        End If
        dlg.FileName = file_full_path
        dlg.Filter = Common.CAL_FILE_DIALOG_FILTER
        dlg.FilterIndex = 0
        dlg.InitialDirectory = Common.CAL_FOLDER
        If dlg.ShowDialog <> Windows.Forms.DialogResult.OK Then
            SaveDialog = False
            Exit Function
        End If
        file_full_path = dlg.FileName
        SaveDialog = True
    End Function

    ''' <summary>
    ''' Builds the calibration image for the configuration currently selected in ConfigManager. It
    ''' takes values from the active grid and muxed parameters, turns each value into a max_Message
    ''' at its control's offset, and writes the messages into BinaryData. BinaryLen marks the end of
    ''' the furthest message. A parameter with values but without a valid offset throws, and so does
    ''' a bit-masked parameter that is an array, is signed or is wider than one byte.
    ''' </summary>
    Private Function Get_Save_Par_List(ByRef ConfigManager As ConfigManager_Ex, _
                                                ByRef cm As tag_CONTROLLO_MAX_List, ByRef c_diag As tag_CONTROLLO_DIAG_List, _
                                                ByRef act As tag_ActiveControl_List, _
                                                ByRef cal As CalibraEvent, ByRef muxer As tag_Muxers) As tag_SaveParList
        'Per ogni scheda All
        With ConfigManager
            'genera lista configurazione
            Dim nomeConf As String = .NomeConfig & Date.Now.ToString("yyyyMMdd_HHmmss")
            ' The calibration name is the configuration name plus a yyyyMMdd_HHmmss timestamp; it
            ' is also written into the binary further down.
            Get_Save_Par_List = New tag_SaveParList
            With Get_Save_Par_List
                .NomeCalibrazione = nomeConf
                .NomeConfig = Common.ConfigManager.NomeConfig
                .DataSalvataggio = Date.Now
                'salva in elenco di parametri gestiti dalle diagnosi
                Dim all_msg As New List(Of max_Message)
                'prima azione aggiorna tabella diagnosi
                Dim ActiveView As Form_Calibra_Base = Nothing
                ' The diagnosis table is saved first into Diags and all_msg, so its messages are
                ' written into the binary together with the parameter messages.
                With New PlusDiagForm(ActiveView, ConfigManager, c_diag)
                    .ResetDeafultAzioni()
                    .SaveDiagnosi(Get_Save_Par_List.Diags, all_msg)
                End With

                ' Each parameter is added once: a NomeId already present in Items, for example one
                ' added by the diagnosis save, is skipped.
                For Each pr As tag_ActiveControl In act.GetPars
                    'se il parametro non è ancora stato inserito
                    If .Exists(pr.NomeId) = False Then
                        'crea un nuvo parametro attivo
                        Dim p As New tag_SavePar
                        p.NomeId = pr.NomeId
                        p.Values = cal.Get_Controllo_Valori(pr.CurrentControl, pr.ObjG, pr.ActiveMode)
                        .Items.Add(p)
                        'ora genera un valore al primo livello
                        If muxer.IsMuxed(pr.NomeId) = False Then
                            'add message associated to standard parameter
                            Dim index As Integer = cm.SearchIndexWithOffset(pr.NomeId)
                            If index >= 0 Then
                                Dim c As tag_CONTROLLO_MAX = cm.Items(index)
                                If c.HasOffset Then
                                    'allineo agli offset                                    
                                    Dim msg0 As New max_Message
                                    msg0.Size = c.TipoLength
                                    msg0.Signed = c.Signed
                                    msg0.Offset = c.Offset
                                    msg0.Len = p.Values.Length
                                    msg0.Mask = c.Mask
                                    msg0.o = c.ObjG
                                    msg0.Add_Write_Values(p.Values, c.Converter)
                                    all_msg.Add(msg0)
                                Else
                                    Throw New Exception("Errore Salvataggio Configurazione con Parametro " & pr.NomeId & " senza Offset Valido")
                                End If

                            End If
                        End If
                    End If
                Next

                'ora aggiungi i messaggi legati ai muxed params
                For Each mpr As tag_MuxPar In muxer.CurrentMuxedParams
                    Dim p As New tag_SavePar
                    p.NomeId = mpr.NomeId
                    p.Values = cal.Get_Controllo_Valori(mpr.ActiveInfo.CurrentControl, _
                                                        mpr.ActiveInfo.ObjG, mpr.ActiveInfo.ActiveMode)
                    Dim i_mux As Integer = cm.SearchIndexWithOffset(mpr.NomeId)
                    Dim ctl_mux As tag_CONTROLLO_MAX = cm.Items(i_mux)
                    If ctl_mux.HasOffset Then
                        'allineo agli offset                                    
                        Dim msg0 As New max_Message
                        msg0.Size = ctl_mux.TipoLength
                        msg0.Signed = ctl_mux.Signed

                        msg0.Offset = ctl_mux.Offset
                        msg0.Len = p.Values.Length
                        msg0.Mask = ctl_mux.Mask
                        msg0.o = ctl_mux.ObjG
                        msg0.Add_Write_Values(p.Values, ctl_mux.Converter)
                        all_msg.Add(msg0)
                    Else
                        Throw New Exception("Errore Salvataggio Configurazione con Parametro " & mpr.NomeId & " senza Offset Valido")
                    End If
                Next

                ' Tracks the highest end offset written. For example, a message at Offset 10 with
                ' Size 2 and Len 3 fills bytes 10 to 15 and raises max_buf_len to 16.
                Dim max_buf_len As Integer = 0
                For Each all As max_Message In all_msg
                    ' A mask other than all ones marks a single bit inside one byte. The existing
                    ' byte is read and only the masked bit changes, so several bit parameters that
                    ' share a byte keep each other's values.
                    If all.Mask <> UInteger.MaxValue Then
                        'only bit bit
                        If all.Len > 1 Then Throw New Exception("Errore Salvataggio Configurazione con Parametro " & all.o.NomeID & " BIT ARRAY")
                        If all.Signed Then Throw New Exception("Errore Salvataggio Configurazione con Parametro " & all.o.NomeID & " BIT SIGNED")
                        If all.Size > 1 Then Throw New Exception("Errore Salvataggio Configurazione con Parametro " & all.o.NomeID & " BIT SIZE >1")
                        Dim cur_val As Byte = .BinaryData(all.Offset)
                        Dim set_val As Byte = all.Vwrite.Items(0)
                        ' A nonzero value sets the bit and zero clears it. For example, with Mask
                        ' 0x04 and a current byte of 0x81, setting gives 0x85; clearing 0x85 gives
                        ' back 0x81.
                        If set_val > 0 Then
                            set_val = cur_val Or all.Mask
                        Else
                            set_val = cur_val And (Not all.Mask)
                        End If
                        .BinaryData(all.Offset) = set_val
                    Else

                        ' Unmasked values are copied byte by byte, Size times Len bytes starting
                        ' at Offset, from the already converted Vwrite list.
                        For i As Integer = 0 To all.Size * all.Len - 1
                            .BinaryData(all.Offset + i) = all.Vwrite.Items(i)
                        Next i
                    End If
                    Dim end_msg As Integer = all.Offset + all.Size * all.Len
                    If max_buf_len < end_msg Then max_buf_len = end_msg
                Next all
                'salva nome della calibrazione
                Dim defNam = New NomeCalibrazione(cm)
                defNam.Calibration_Name_To_Bin_Buffer(.NomeCalibrazione, .BinaryData)

                Get_Save_Par_List.BinaryLen = max_buf_len
            End With

            ' The hash is computed over the whole BinaryData after the name is written, so any
            ' change to the name or the values changes it.
            Get_Save_Par_List.BinaryHash = MD5Helper.GenerateHashCode(Get_Save_Par_List.BinaryData)

        End With
    End Function

    ''' <summary>
    ''' Fills every grid control with its configured default values, formatted by its control
    ''' definition. Grid controls that SearchIndexWithOffset cannot find are left unchanged.
    ''' </summary>
    Private Sub Apply_Stored_Calibration(ByRef pargrid As tag_ActiveControl_List, ByRef cm As tag_CONTROLLO_MAX_List, ByRef agg As tag_Aggiornatore)
        For Each c As tag_ActiveControl In pargrid.GetPars
            Select Case c.NomeId
                Case Else
                    Dim i As Integer = cm.SearchIndexWithOffset(c.NomeId)
                    If i >= 0 Then
                        Dim ctl As tag_CONTROLLO_MAX = cm.Items(i)
                        Dim valori As String() = ctl.DefualtValue_ToStringArray
                        ctl.FormattaValori(valori)
                        agg.UpdateControlValue(c, valori, False)
                    End If
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Loads the device's current values into the grid. For each control, BuildMessage gives the
    ''' offset, element size and count, and Len values are read from the calibration buffer at
    ''' Offset plus i times Size; for example, Offset 100, Size 2 and Len 3 read at 100, 102 and
    ''' 104. Controls for which BuildMessage fails are skipped.
    ''' </summary>
    Private Sub Apply_Current_Calibration(ByRef pargrid As tag_ActiveControl_List, ByRef cm As tag_CONTROLLO_MAX_List, _
                                          ByRef agg As tag_Aggiornatore, ByRef ReadBuf As MyBuffer)
        For Each c As tag_ActiveControl In pargrid.GetPars
            Dim msg0 As New max_Message
            Dim res As Boolean = cm.BuildMessage(c.NomeId, msg0)
            'ottieni valori correnti dal buffer di lettura
            If res Then
                msg0.Control = c.CurrentControl
                msg0.Vread.Clear()
                For i As Integer = 0 To msg0.Len - 1
                    msg0.Vread.Add(ReadBuf.GetVar(msg0.Offset + (i * msg0.Size), msg0.Size, msg0.Signed))
                Next
                agg.ElaboraMessaggio(msg0, True, "", True)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Copies each old-grid value into the matching control of the new grid and logs each outcome:
    ''' success with a list of the differences from the new defaults, or the numeric code from
    ''' tryCopyControlToActive. New-grid controls that received nothing are then logged, because
    ''' they keep their defaults.
    ''' </summary>
    Private Function Apply_Copy_Control_To_ActiveGrid(ByRef pargrid As tag_ActiveControl_List, ByRef cal As CalibraEvent, ByRef cm As tag_CONTROLLO_MAX_List, ByRef ActiveGrid_Main As tag_ActiveControl_List, ByRef agg As tag_Aggiornatore) As Boolean
        For Each c As tag_ActiveControl In pargrid.GetPars
            'cerca il corrispondente parametro nella griglia main per copiare solo il set dei valori             
            Dim nome As String = ""
            Dim res = Me.tryCopyControlToActive(c, cal, cm, ActiveGrid_Main, agg, nome)
            If res = 0 Then
                Me.Scrivi_Log(String.Format(Common.max_Lang.GetText_MainText(28), c.NomeId, Common.max_Lang.GetText_MainText(27)))
                If nome <> vbNullString Then
                    Me.Scrivi_Log(nome)
                End If
            Else
                Me.Scrivi_Log(String.Format(Common.max_Lang.GetText_MainText(29), c.NomeId, CStr(res)))

            End If
        Next
        For Each c As tag_ActiveControl In ActiveGrid_Main.GetPars
            If c.Travasato = False Then
                Me.Scrivi_Log(String.Format(Common.max_Lang.GetText_MainText(30), c.NomeId))
            End If
        Next
    End Function
    Private Delegate Sub WorkLogDelegate(ByVal a As String)

    ''' <summary>
    ''' Safe to call from the worker: off the UI thread it re-enters itself through Invoke and waits
    ''' until the line has been appended and scrolled into view.
    ''' </summary>
    Private Sub Scrivi_Log(ByVal a As String)
        If txt_log.InvokeRequired Then
            Dim d As New WorkLogDelegate(AddressOf Scrivi_Log)
            txt_log.Invoke(d, New Object() {a})
        Else
            txt_log.AppendText(a & vbCrLf)
            txt_log.SelectionLength = 0
            txt_log.SelectionStart = txt_log.TextLength - 1
            txt_log.ScrollToCaret()
        End If

    End Sub
    ''' <summary>
    ''' Looks for a new-grid control with the same NomeId, ActiveMode and object name. It returns 1
    ''' if there is none, 10 if the new configuration has no control with an offset for it, and 20
    ''' if the value count differs from rows times columns; for example, a 4x2 table needs 8 values.
    ''' On success it writes the values, marks the target as Travasato and returns 0, and nome
    ''' receives the differences from the new defaults.
    ''' </summary>
    Private Function tryCopyControlToActive(ByRef pr As tag_ActiveControl, ByRef CalibraEvent As CalibraEvent, ByRef cm As tag_CONTROLLO_MAX_List, ByRef ActiveGrid_Main As tag_ActiveControl_List, ByRef agg As tag_Aggiornatore, ByRef nome As String) As Integer
        'find corresponding active control in main grid
        For Each c As tag_ActiveControl In ActiveGrid_Main.GetPars
            If c.NomeId = pr.NomeId And c.ActiveMode = pr.ActiveMode And c.ObjG.NomeOggetto = pr.ObjG.NomeOggetto Then
                Dim pval As New tag_SavePar
                pval.NomeId = pr.NomeId
                With CalibraEvent
                    pval.Values = .Get_Controllo_Valori(pr.CurrentControl, pr.ObjG, pr.ActiveMode)
                End With

                Dim index = cm.SearchIndexWithOffset(c.NomeId)
                If index = -1 Then
                    Return 10
                End If
                Dim ctlmax As tag_CONTROLLO_MAX = cm.Items(index)
                Dim def_val As String() = ctlmax.DefualtValue_ToStringArray

                ' The size check runs before anything is written, so a mismatched table never
                ' reaches the new grid.
                If pval.Values.Length <> ctlmax.NumRighe * ctlmax.NumColonne Then
                    Return 20
                End If

                ctlmax.FormattaValori(def_val)
                ctlmax.FormattaValori(pval.Values)
                agg.UpdateControlValue(c, pval.Values, False)
                nome = CompareSavePar(def_val, pval.Values)
                c.Travasato = True
                Return 0
            End If
        Next
        Return 1
    End Function
    ''' <summary>
    ''' Returns an empty string when the arrays differ in length or are equal. Otherwise it returns
    ''' two aligned lines, defaults first and then the given values, each element as "0x" followed
    ''' by the text right-aligned to the widest entry.
    ''' </summary>
    Private Function CompareSavePar(ByRef values As String(), ByRef values1 As String()) As String
        Dim p0 As Integer = values.Length
        Dim p1 As Integer = values1.Length
        If p0 = p1 Then
            Dim is_different As Boolean
            is_different = False
            Dim i As Integer = 0
            ' Stops at the first differing element; only whether a difference exists matters here,
            ' not where it is.
            While ((is_different = False) And i < values.Length)
                If values(i) <> values1(i) Then
                    is_different = True
                Else
                    i += 1
                End If
            End While
            If is_different Then
                Dim max_len As Integer = 0
                For i = 0 To values.Length - 1
                    If values(i).Length > max_len Then max_len = values(i).Length
                    If values1(i).Length > max_len Then max_len = values1(i).Length
                Next i
                Dim buf As String = ""
                Dim buf1 As String = ""
                For i = 0 To values.Length - 1
                    ' Starts a new line every 16 elements; a line after the first begins with the
                    ' comma carried from the previous element. For example, with values "1" and
                    ' "22" the width is 2 and the output is "0x 1,0x22".
                    If i Mod 16 = 0 Then
                        If i <> 0 Then
                            buf &= vbCrLf
                            buf1 &= vbCrLf
                            buf &= ","
                            buf1 &= ","
                        End If
                    Else
                        buf &= ","
                        buf1 &= ","
                    End If
                    buf &= String.Format("0x{0," & max_len & "}", values(i))
                    buf1 &= String.Format("0x{0," & max_len & "}", values1(i))
                Next i
                Return buf & vbCrLf & buf1
            Else
                Return ""
            End If
        Else
            Return ""
        End If

    End Function

    Private Sub BackgroundWorker1_DoWork(sender As Object, e As DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        ' Formatting and parsing on the worker thread follow en-US rules, such as the DateTime.Now
        ' text in GetConfigCalFileName and the CDbl conversions of version numbers.
        System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
        Try
            e.Result = BworkCloseUploadForm()
        Catch
            Common.myLC02.CloseComPort()
            Throw
        End Try
        If BackgroundWorker1.CancellationPending Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Carries the worker's outcome to RunWorkerCompleted: the error id, where 0 means success, and
    ''' optionally the controls and the calibration list built by the Basic path.
    ''' </summary>
    Private Class BworkResult
        Public cm As tag_CONTROLLO_MAX_List
        Public Error_id As Integer
        Public cal_par_list As tag_SaveParList
        Sub New(ByVal e_val As Integer)
            Error_id = e_val
            cm = Nothing
            cal_par_list = Nothing
        End Sub
        Sub New(ByVal e_val As Integer, c As tag_CONTROLLO_MAX_List, c_par_list As tag_SaveParList)
            Error_id = e_val
            cm = c
            Me.cal_par_list = c_par_list
        End Sub
    End Class


    ''' <summary>
    ''' Single exit for the worker: it always closes the device port, writes a success or failure
    ''' line with the code to the work log, and wraps the code for RunWorkerCompleted.
    ''' </summary>
    Private Function ExitBworker(err_val As Integer, _
                                      Optional cm As tag_CONTROLLO_MAX_List = Nothing, Optional cpl As tag_SaveParList = Nothing) As BworkResult
        With Common.myLC02
            .CloseComPort()
            If err_val = 0 Then
                Scrivi_WorkLog("Upload Firmware success")
            Else
                Scrivi_WorkLog("Upload Firmware failed : " & err_val)
            End If
        End With
        Return New BworkResult(err_val, cm, cpl)
    End Function
    Private Delegate Sub WorkLogDelegate1(ByVal a As String)

    ''' <summary>
    ''' Runs on the worker thread. Error ids: -3 unsupported upload source, -2 no name after upload,
    ''' 2000x WELRATIX checks, 2100x FORD checks, 2200x group checks; other values come from the device
    ''' library.
    ''' </summary>
    Private Function BworkCloseUploadForm() As BworkResult
        ' Each branch of the mode switch below returns through ExitBworker. The variables declared
        ' here hold the state of the device before the upload (current) and of the uploaded image
        ' (new), which are compared to decide on confirmations and calibration uploads.
        Dim res As Integer
        Dim cfg_name As String = ""
        Dim use_full_param_info As Boolean = False
        Dim Current_Cal_Name As String = ""
        Dim current_cal As String = ""
        Dim Cur_FW As String = ""
        Dim Cur_Rev_no As String = ""
        Dim Cur_Rev_si As String = ""
        Dim new_fw_name As String = ""
        Dim new_use_full_param_info As Boolean = False
        Dim New_Cal_Name As String = ""
        Dim firmware_cal As String = ""
        Dim new_fw As String = ""
        Dim new_rev_no As String = ""
        Dim new_rev_si As String = ""
        Dim nome_cal As New NomeCalibrazione(Common.myLC02)
        Dim buf As MyBuffer = Nothing
        Dim calibra_event As CalibraEvent = Nothing
        Dim main_active_grid As tag_ActiveControl_List = Nothing
        Dim Cal_Controls As tag_CONTROLLO_MAX_List = Nothing
        Dim controldiag As tag_CONTROLLO_DIAG_List = Nothing
        Dim new_calibra_event As CalibraEvent = Nothing
        Dim new_active_grid As tag_ActiveControl_List = Nothing
        Dim muxers As tag_Muxers = Nothing
        Dim new_aggiornatore As tag_Aggiornatore = Nothing

        ' The worker is handed to the shared device object; the WorkerHelper.Report objects
        ' handled in BackgroundWorker1_ProgressChanged arrive through this worker.
        Common.myLC02.Worker = New WorkerHelper(BackgroundWorker1)
        'leggi firmware
        Dim sc As New LC02_operation(Common.myLC02)
        res = 0
        Dim Cal_Data As tag_SaveParList = Nothing
        ' Converter definitions are read once and assigned to ConfigManager.Convertitori just
        ' before every ToControlloMaxList call below.
        Common.ConverterReader.Open()
        Dim ConverterDefs As tag_ConverterList = Common.ConverterReader.ToList

        Dim test_mode As Boolean = False
        If test_mode Then
            MsgBox("Attenzione Test Mode Attivo", MsgBoxStyle.Information, max_Comm.Common.PROGRAM_TITLE)
        End If

        Select Case f_UploadMode
            Case UploadMode.Basic
                'cerca nel file di configurazione master e qualora il nome ci fosse, sostituisci
                'con l'hex interno il file.
                'cerca nel file di configurazione master il nome della scheda
                'se non trovi nulla, carica e vai avanti
                'carica hex e attendi
                'cerca cal buffer e mostralo nella start popup
                res = sc.Get_Firmware_Name(ComPort, cfg_name)
                System.Threading.Thread.Sleep(500)
                If test_mode Then cfg_name = "QM04H61"
                If cfg_name <> "" Then
                    ' Search selects the configuration in the shared ConfigManager, and NomeConfig
                    ' and SetupFullParamInfo are then read from it. The second Search after the
                    ' upload replaces this selection.
                    If Common.ConfigManager.Search(cfg_name) Then
                        Current_Cal_Name = Common.ConfigManager.NomeConfig
                        use_full_param_info = Common.ConfigManager.SetupFullParamInfo
                        If use_full_param_info Then
                            ' The calibration is read over the connection opened by
                            ' Get_Firmware_Name, hence the Bypass_Connect call; a failure here
                            ' aborts before anything is uploaded.
                            res = sc.Get_Calibration_Buffer_Bypass_Connect(Common.ConfigManager.SetupBps, buf)
                            If res <> 0 Then
                                Return ExitBworker(res)
                            End If
                            System.Threading.Thread.Sleep(500)

                            Common.ConfigManager.Convertitori = ConverterDefs
                            Dim cm As tag_CONTROLLO_MAX_List = Common.ConfigManager.ToControlloMaxList
                            Dim c_diag As tag_CONTROLLO_DIAG_List = Common.ConfigManager.ToControlloDiagList
                            calibra_event = New CalibraEvent(cm, c_diag)
                            Dim unique_controls = Common.ConfigManager.GetUniqueControls(cm, calibra_event)
                            Dim depender As New max_Depender(cm, unique_controls)
                            calibra_event.Depender = depender
                            main_active_grid = New tag_ActiveControl_List(cm, unique_controls)
                            main_active_grid.Collect()
                            Dim AggiornatoreDefault As tag_Aggiornatore
                            AggiornatoreDefault = New tag_Aggiornatore(cm, c_diag, Nothing, Nothing, main_active_grid, Nothing, Nothing)

                            ' The old grid gets the values read from the device, and the muxers
                            ' then load defaults only into the muxed parameters that are hidden.
                            Apply_Current_Calibration(main_active_grid, cm, AggiornatoreDefault, buf)
                            Dim cur_muxers As New tag_Muxers(cm, main_active_grid, AggiornatoreDefault)
                            depender.LoadAllDep()
                            cur_muxers.BuildMuxedList()
                            cur_muxers.LoadDefaultValueInHiddenMultiplexedParam()
                        End If
                    End If
                End If
                Dim serial As New LC02_serial_number
                ' With a name already read the connection is reused; without one, the serial
                ' number call opens the port itself.
                If cfg_name <> "" Then
                    res = sc.Get_Serial_Number_Bypass_Connect(serial)
                Else
                    res = sc.Get_Serial_Number(ComPort, serial)
                End If
                If (res <> 0) Then
                    Return ExitBworker(res)
                Else
                    'carica l'hex
                    System.Threading.Thread.Sleep(1500)
                    If test_mode Then
                        new_fw_name = "QM04H60"
                    Else
                        Select Case f_UploadSource
                            Case UploadSource.HexText
                                ' The Basic path uploads with content mode 0 and boot mode 0 cast
                                ' to their enums.
                                res = sc.Upload_Firmware_Byte(f_HexText, ComPort, CType(0, LC02_operation.HexContentUploadMode), CType(0, LC02_boot_100_mode), False, False, False, False)
                            Case Else
                                Return ExitBworker(-3)
                        End Select

                        If res <> 0 Then
                            Return ExitBworker(res)
                        Else
                            System.Threading.Thread.Sleep(1500)
                            ' Reading the name again after the upload checks that the new
                            ' application answers; an empty name is error -2.
                            res = sc.Get_Firmware_Name(ComPort, new_fw_name)
                            If res <> 0 Then
                                Return ExitBworker(res)
                            ElseIf new_fw_name = "" Then
                                Return ExitBworker(-2)
                            Else
                                'qui dovrebbe essere in applicazione
                                System.Threading.Thread.Sleep(500)
                            End If
                        End If
                    End If
                    ' The new firmware's configuration is built with default values from its
                    ' control definitions, and these are replaced below by copied values when the
                    ' old firmware had a full parameter set.
                    If Common.ConfigManager.Search(new_fw_name) Then
                        New_Cal_Name = Common.ConfigManager.NomeConfig
                        new_use_full_param_info = Common.ConfigManager.SetupFullParamInfo
                        If new_use_full_param_info Then
                            Common.ConfigManager.Convertitori = ConverterDefs
                            Cal_Controls = Common.ConfigManager.ToControlloMaxList
                            controldiag = Common.ConfigManager.ToControlloDiagList
                            new_calibra_event = New CalibraEvent(Cal_Controls, controldiag)
                            Dim unique_controls = Common.ConfigManager.GetUniqueControls(Cal_Controls, new_calibra_event)
                            Dim Depender As New max_Depender(Cal_Controls, unique_controls)
                            new_calibra_event.Depender = Depender
                            Depender.LoadAllDep()
                            new_active_grid = New tag_ActiveControl_List(Cal_Controls, unique_controls)
                            new_active_grid.Collect()
                            new_aggiornatore = New tag_Aggiornatore(Cal_Controls, controldiag, Nothing, Nothing, new_active_grid, Nothing, Nothing)
                            Apply_Stored_Calibration(new_active_grid, Cal_Controls, new_aggiornatore)
                            muxers = New tag_Muxers(Cal_Controls, new_active_grid, new_aggiornatore)
                            muxers.BuildMuxedList()
                        End If

                    End If
                    ' A calibration is built and uploaded only when the configuration name changed
                    ' and the new configuration has full parameter info; otherwise the device
                    ' keeps its calibration as it is. With a full old set, the old values are
                    ' copied over the new defaults and a debug file is written first.
                    If Current_Cal_Name <> New_Cal_Name Then
                        If new_use_full_param_info Then
                            If use_full_param_info Then
                                Apply_Copy_Control_To_ActiveGrid(main_active_grid, calibra_event, Cal_Controls, new_active_grid, new_aggiornatore)
                                Dim file_cal_name As String = GetConfigCalFileName(cfg_name, new_fw_name, serial)
                                Me.CreateDebugDocument(file_cal_name)
                                Cal_Data = Me.Get_Save_Par_List(Common.ConfigManager, Cal_Controls, controldiag, new_active_grid, new_calibra_event, muxers)
                                ' Only the first BinaryLen bytes are sent; if no message wrote any
                                ' byte, BinaryLen is 0 and an empty array is uploaded.
                                Dim save_data(Cal_Data.BinaryLen - 1) As Byte
                                Array.Copy(Cal_Data.BinaryData, save_data, Cal_Data.BinaryLen)
                                res = sc.Upload_Calibration_Byte(save_data, ComPort, True)
                                If res <> 0 Then
                                    Return ExitBworker(res)
                                End If
                            Else
                                Cal_Data = Me.Get_Save_Par_List(Common.ConfigManager, Cal_Controls, controldiag, new_active_grid, new_calibra_event, muxers)
                                Dim save_data(Cal_Data.BinaryLen - 1) As Byte
                                Array.Copy(Cal_Data.BinaryData, save_data, Cal_Data.BinaryLen)
                                res = sc.Upload_Calibration_Byte(save_data, ComPort, True)
                                If res <> 0 Then
                                    Return ExitBworker(res)
                                End If
                            End If
                        End If
                    End If
                End If
                ' Returns the controls and the calibration list to RunWorkerCompleted; both are
                ' Nothing when no calibration was built.
                Return ExitBworker(0, Cal_Controls, Cal_Data)
            Case UploadMode.WELRATIX
                ' cerco il nome della calibrazione per verificare se è group1
                ' o group2
                res = sc.Get_Firmware_Name(ComPort, cfg_name)
                System.Threading.Thread.Sleep(500)
                If cfg_name <> "" Then
                    'controlla se è group 1
                    If cfg_name.ToUpper.StartsWith("QM") = False Then
                        Return ExitBworker(20000)
                    End If
                    ' The three characters after the first five are read as a number with Val.
                    ' Below 30, the current calibration name and the firmware major, minor and
                    ' internal revision are read from the device for the checks further down. A
                    ' name shorter than eight characters makes Substring throw, which ends in the
                    ' DoWork handler.
                    If CInt(Val(cfg_name.Substring(5, 3))) < 30 Then
                        If Common.ConfigManager.Search(cfg_name) Then
                            Current_Cal_Name = Common.ConfigManager.NomeConfig
                            res = sc.Get_Calibration_Buffer_Bypass_Connect(Common.ConfigManager.SetupBps, buf)
                            If res <> 0 Then
                                Return ExitBworker(res)
                            End If
                            System.Threading.Thread.Sleep(500)

                            Common.ConfigManager.Convertitori = ConverterDefs
                            Dim cm As tag_CONTROLLO_MAX_List = Common.ConfigManager.ToControlloMaxList
                            Dim cdiag As tag_CONTROLLO_DIAG_List = Common.ConfigManager.ToControlloDiagList
                            'Viene usato per leggere i nomi delle calibrazioni nelle diverse release 
                            nome_cal.myCM = cm
                            current_cal = nome_cal.Read_Calibration_Name(buf.Data, "")
                            Cur_FW = Find_Valore_Controllo(cm, Common.myLC02, "fw_vers_major")
                            Cur_Rev_no = Find_Valore_Controllo(cm, Common.myLC02, "fw_vers_minor")
                            Cur_Rev_si = Find_Valore_Controllo(cm, Common.myLC02, "fw_rev_interna")
                        End If
                    End If
                End If
                Dim fw As max_fw_reader.fw_reader
                Select Case f_UploadSource
                    Case UploadSource.HexText
                        fw = New max_fw_reader.fw_reader(f_HexText)
                    Case Else
                        Return ExitBworker(-3)
                End Select

                ' The hex is checked before any upload: no old-format image, a firmware name
                ' starting with QM, and a known configuration; each failure has its own 2000x
                ' code.
                If fw.IsOldFirmware Then
                    Return ExitBworker(20001)
                End If
                new_fw_name = CommonLibVB.LC02.Utils.SearchFirmwareName(fw.GetCodeImage)
                If new_fw_name = "" Then
                    Return ExitBworker(20003)
                ElseIf new_fw_name.ToUpper.StartsWith("QM") = False Then
                    Return ExitBworker(20002)
                ElseIf Not Common.ConfigManager.Search(new_fw_name) Then
                    Return ExitBworker(20004)
                ElseIf CInt(Val(new_fw_name.Substring(5, 3))) >= 30 Then
                    Select Case f_UploadSource
                        Case UploadSource.HexText
                            res = sc.Upload_Firmware_Byte(f_HexText, ComPort, LC02_operation.HexContentUploadMode.Both, LC02_boot_100_mode.BootPs, False, False, False, False)
                        Case Else
                            Return ExitBworker(-3)
                    End Select

                    If res <> 0 Then
                        Return ExitBworker(res)
                    Else
                        Return ExitBworker(0)
                    End If

                Else
                    New_Cal_Name = Common.ConfigManager.NomeConfig
                    Common.ConfigManager.Convertitori = ConverterDefs
                    Cal_Controls = Common.ConfigManager.ToControlloMaxList
                    controldiag = Common.ConfigManager.ToControlloDiagList
                    'Viene usato per leggere i nomi delle calibrazioni nelle diverse release 
                    nome_cal.myCM = Cal_Controls
                    ' The calibration name is read from the image's calibration part using the new
                    ' configuration's controls, because its place can differ between releases; an
                    ' empty name is error 20005.
                    firmware_cal = nome_cal.Read_Calibration_Name(fw.CalibImage, "")
                    If firmware_cal = "" Then
                        Return ExitBworker(20005)
                    End If
                    Dim found As Integer
                    Dim i As Integer = 0
                    found = -1
                    While (i < fw_legacy_corpo_name.Length) And (found = -1)
                        If firmware_cal.Contains(fw_legacy_corpo_name(i)) Then
                            found = i
                        End If
                        i += 1
                    End While
                    new_fw = Find_Valore_Controllo(Cal_Controls, fw.CalibImage, "fw_vers_major")
                    new_rev_no = Find_Valore_Controllo(Cal_Controls, fw.CalibImage, "fw_vers_minor")
                    new_rev_si = Find_Valore_Controllo(Cal_Controls, fw.CalibImage, "fw_rev_interna")
                    ' The major and minor versions and the internal revision must all be readable
                    ' from the image, otherwise the upload stops with 20008 or 20009.
                    If new_fw = "" Or new_rev_no = "" Then
                        Return ExitBworker(20008)
                    End If
                    If new_rev_si = "" Then
                        Return ExitBworker(20009)
                    End If
                    ' The comparisons run only when the device's internal revision was read. A
                    ' different internal revision asks for confirmation, with No as the default;
                    ' answering No ends with success 0 and nothing uploaded.
                    If Cur_Rev_si <> "" Then
                        If Cur_Rev_si <> new_rev_si Then
                            If MsgBox(Common.max_Lang.GetText_MainText(31), MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, max_Comm.Common.PROGRAM_NAME) = MsgBoxResult.No Then
                                Return ExitBworker(0)
                            End If
                        Else
                            If Cur_FW <> "" And Cur_Rev_no <> "" Then
                                ' Versions are compared as major times 256 plus minor. For
                                ' example, 3.5 gives 773 and 3.4 gives 772, so installing 3.4 over
                                ' 3.5 counts as a downgrade and asks first.
                                Dim cur_rev As Integer = CInt((CLng(Cur_FW) << 8) + CDbl(Cur_Rev_no))
                                Dim new_rev As Integer = CInt((CLng(new_fw) << 8) + CDbl(new_rev_no))
                                If cur_rev > new_rev AndAlso MsgBox(Common.max_Lang.GetText_MainText(46), MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, max_Comm.Common.PROGRAM_NAME) = MsgBoxResult.No Then
                                    Return ExitBworker(0)
                                End If
                            End If
                        End If
                    End If
                    Select Case f_UploadSource
                        Case UploadSource.HexText
                            res = sc.Upload_Firmware_Byte(f_HexText, ComPort, LC02_operation.HexContentUploadMode.Both, LC02_boot_100_mode.BootPs, False, False, False, False)
                        Case Else
                            Return ExitBworker(-3)
                    End Select

                    If res <> 0 Then
                        Return ExitBworker(res)
                    Else
                        Return ExitBworker(0)
                    End If
                End If
            ' The name read from the device is not checked; only the image's firmware name must
            ' start with QF.
            Case UploadMode.FORD
                res = sc.Get_Firmware_Name(ComPort, cfg_name)
                System.Threading.Thread.Sleep(500)
                Dim fw As max_fw_reader.fw_reader
                Select Case f_UploadSource
                    Case UploadSource.HexText
                        fw = New max_fw_reader.fw_reader(f_HexText)
                    Case Else
                        Return ExitBworker(-3)
                End Select

                If fw.IsOldFirmware Then
                    Return ExitBworker(21001)
                End If
                new_fw_name = CommonLibVB.LC02.Utils.SearchFirmwareName(fw.GetCodeImage)
                If new_fw_name = "" Then
                    Return ExitBworker(21003)
                ElseIf new_fw_name.ToUpper.StartsWith("QF") = False Then
                    Return ExitBworker(21002)
                Else
                    Dim ContentMode As LC02_operation.HexContentUploadMode = LC02_operation.HexContentUploadMode.Firmware
                    ' When the image carries calibration data, licenses of power level or above
                    ' may choose to upload the firmware alone; other licenses always upload both
                    ' parts.
                    If fw.HasCalibData Then
                        If Common.lic.IsPowerOrMore Then
                            If MsgBox(Common.max_Lang.GetText_MainText(26), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, max_Comm.Common.PROGRAM_NAME) = MsgBoxResult.Yes Then
                                ContentMode = LC02_operation.HexContentUploadMode.Both
                            End If
                        Else
                            ContentMode = LC02_operation.HexContentUploadMode.Both
                        End If
                    End If

                    Select Case f_UploadSource
                        Case UploadSource.HexText
                            res = sc.Upload_Firmware_Byte(f_HexText, ComPort, ContentMode, LC02_boot_100_mode.BootFo, False, False, False, False)
                        Case Else
                            Return ExitBworker(-3)
                    End Select

                    If res <> 0 Then
                        Return ExitBworker(res)
                    Else
                        Return ExitBworker(0)
                    End If
                End If
            ' Uses the AppData and CalData buffers, which must be set before the form loads.
            Case UploadMode.LF
                res = Upload_LF(sc, f_AppData, f_CalData)
                Return ExitBworker(res)

            ' The WELRATIX_GROUP, RENAULT and UZ modes differ only in group prefix, boot mode and
            ' accepted sources; each unsupported source becomes error -3.
            Case UploadMode.WELRATIX_GROUP
                Select Case f_UploadSource
                    Case UploadSource.GroupName
                        res = Upload_Group(sc, "QM", LC02_boot_100_mode.BootPs) '9600 group standard
                    Case UploadSource.HexText
                        res = Upload_Group(sc, "QM", LC02_boot_100_mode.BootPs, f_HexText)
                    Case Else
                        res = -3
                End Select
                Return ExitBworker(res)
            Case UploadMode.RENAULT
                Select Case f_UploadSource
                    Case UploadSource.GroupName
                        res = Upload_Group(sc, "", LC02_boot_100_mode.BootRe)
                    Case UploadSource.HexText
                        res = Upload_Group(sc, "", LC02_boot_100_mode.BootRe, f_HexText)
                    Case UploadSource.S19Text
                        res = Upload_Group_S19(sc, "", LC02_boot_100_mode.BootRe, f_S19Text)
                    Case Else
                        res = -3
                End Select
                Return ExitBworker(res)
            Case UploadMode.UZ
                Select Case f_UploadSource
                    Case UploadSource.GroupName
                        res = Upload_Group(sc, "", LC02_boot_100_mode.BootUz)
                    Case UploadSource.HexText
                        res = Upload_Group(sc, "", LC02_boot_100_mode.BootUz, f_HexText)
                    Case Else
                        res = -3
                End Select
                Return ExitBworker(res)
            ' An UploadMode value with no branch finishes as a success without touching the
            ' device.
            Case Else
                Return ExitBworker(0)
        End Select
    End Function
    ''' <summary>
    ''' Forwarded to every library upload in the group paths and in the S19 path.
    ''' </summary>
    Dim fail_if_app_present As Boolean = False
    Dim f_AppData() As Byte
    Dim f_CalData() As Byte
    Public Property AppData As Byte()
        Set(value As Byte())
            f_AppData = value
        End Set
        Get
            Return f_AppData
        End Get
    End Property
    Public Property CalData As Byte()
        Set(value As Byte())
            f_CalData = value
        End Set
        Get
            Return f_CalData
        End Get
    End Property
    ''' <summary>
    ''' Needs a readable serial number before uploading. The firmware is sent with Firmware content,
    ''' boot mode 255 cast to the enum and the first flag True, and the calibration is uploaded only
    ''' if the firmware upload returned 0.
    ''' </summary>
    Private Function Upload_LF(ByVal sc As LC02_operation, ByVal app_data() As Byte, caldata() As Byte) As Integer
        Dim name As String = ""
        Dim res = sc.Get_Firmware_Name(ComPort, name)
        System.Threading.Thread.Sleep(500)
        Dim serial As New LC02_serial_number
        res = sc.Get_Serial_Number(ComPort, serial)
        If res <> 0 Then Return res
        System.Threading.Thread.Sleep(500)
        res = sc.Upload_Firmware_Byte(f_AppData, ComPort, LC02_operation.HexContentUploadMode.Firmware, CType(255, LC02_boot_100_mode), True, False, False, False)
        If res <> 0 Then Return res
        res = sc.Upload_Calibration_Byte(f_CalData, ComPort, False)
        Return res
    End Function

    ''' <summary>
    ''' Fetches the latest software revision for GroupName and the device's ECU part number from the
    ''' update manager. If none is found, the user is told and 0 is returned, so the form closes as
    ''' a success with nothing uploaded.
    ''' </summary>
    Private Function Upload_Group(ByVal sc As LC02_operation, ByVal group_char As String, ByVal mode As LC02_boot_100_mode) As Integer
        Dim name As String = ""
        Dim res = sc.Get_Firmware_Name(ComPort, name)
        System.Threading.Thread.Sleep(500)
        ' The prefix of the device's current name is checked only when the device reports a name;
        ' otherwise the upload goes on.
        If name <> "" Then
            If name.ToUpper.StartsWith(group_char) = False Then
                Return 22000
            End If
        End If
        Dim serial As New LC02_serial_number
        res = sc.Get_Serial_Number(ComPort, serial)
        If res <> 0 Then Return res
        System.Threading.Thread.Sleep(500)
        Dim found As CommonLibVB.EcuUpdateManager.SoftwareInfo = Common.my_ecu_update_manager.FindLastSoftwareRev(GroupName, serial.EcuPN)
        If found Is Nothing Then
            MsgBox(Common.max_Lang.GetText_MainText(27))
            Return 0
        End If
        ' An S19 file must have at least two blocks starting at the fixed addresses checked below.
        ' The port opened by the device object is closed first, because the LC07 operation uses
        ' ComPort itself.
        If found.FileName.ToUpper.EndsWith(".S19") Then
            Dim fw_content() As Byte
            fw_content = found.Binary
            ' The EEPROM reset flag comes from the software record; only the value 1 requests it.
            Dim reset_ee As Boolean = found.ResetEEflag = 1
            Dim fw_s19 As New FileFormatMotorolaS19Blocks(fw_content)

            If fw_s19.Blocks.Count < 2 Then Return 22001
            If fw_s19.Blocks(0).Range.StartAddress <> &H80020000UL Then Return 22001
            If fw_s19.Blocks(1).Range.StartAddress <> &H80100000UL Then Return 22001
            Dim new_fw_name As String = CommonLibVB.LC02.Utils.SearchFirmwareName(fw_s19)
            If new_fw_name = "" Then
                Return 22003
            ElseIf new_fw_name.ToUpper.StartsWith(group_char) = False Then
                Return 22002
            Else
                sc.Close()
                Dim sb As New max_Comm.LC07.Operation(Me.BackgroundWorker1)
                Return sb.Upload_Firmware_File__cal_app(fw_s19, ComPort, UPLOAD_START_BLOCK, UPLOAD_BLOCK_SIZE, reset_ee, fail_if_app_present)
            End If
        Else
            'convert to FileFormatIntelHex
            Dim fw_content() As Byte
            fw_content = found.Binary
            Dim reset_ee As Boolean = found.ResetEEflag = 1
            Dim fw_hex As New FileFormatIntelHex(fw_content)
            ' An Intel hex file must start at address 8192, otherwise 22001; it is uploaded with
            ' both content parts and the record's reset flag.
            If fw_hex.StartAddress <> 8192 Then Return 22001

            Dim new_fw_name As String = CommonLibVB.LC02.Utils.SearchFirmwareName(fw_hex.BinaryData)
            If new_fw_name = "" Then
                Return 22003
            ElseIf new_fw_name.ToUpper.StartsWith(group_char) = False Then
                Return 22002
            Else
                Return sc.Upload_Firmware_Byte(fw_content, ComPort, LC02_operation.HexContentUploadMode.Both, mode, True, False, reset_ee, fail_if_app_present)
            End If

        End If
    End Function
    ''' <summary>
    ''' Same checks as the overload above, but on the hex content given by the caller, and the
    ''' EEPROM is never reset.
    ''' </summary>
    Private Function Upload_Group(ByVal sc As LC02_operation, _
                                  ByVal group_char As String, _
                                  ByVal mode As LC02_boot_100_mode, _
                                  ByVal hex_content() As Byte) As Integer
        Dim name As String = ""
        Dim res = sc.Get_Firmware_Name(ComPort, name)
        System.Threading.Thread.Sleep(500)
        If name <> "" Then
            If name.ToUpper.StartsWith(group_char) = False Then
                Return 22000
            End If
        End If
        'convert to FileFormatIntelHex
        Dim fw_hex As New FileFormatIntelHex(hex_content)
        If fw_hex.StartAddress <> 8192 Then Return 22001
        Dim new_fw_name As String = CommonLibVB.LC02.Utils.SearchFirmwareName(fw_hex.BinaryData)
        If new_fw_name = "" Then
            Return 22003
        ElseIf new_fw_name.ToUpper.StartsWith(group_char) = False Then
            Return 22002
        Else
            Dim reset_ee As Boolean = False
            Return sc.Upload_Firmware_Byte(hex_content, ComPort, LC02_operation.HexContentUploadMode.Both, mode, True, False, reset_ee, fail_if_app_present)
        End If
    End Function
    ''' <summary>
    ''' The device object's connection is closed right after reading the name, before the file
    ''' checks, because the upload itself goes through an LC07 operation on the same port.
    ''' </summary>
    Private Function Upload_Group_S19(ByVal sc As LC02_operation, _
                                  ByVal group_char As String, _
                                  ByVal mode As LC02_boot_100_mode, _
                                  ByVal hex_content() As Byte) As Integer
        Dim name As String = ""
        Dim res = sc.Get_Firmware_Name(ComPort, name)
        sc.Close()
        System.Threading.Thread.Sleep(500)
        If name <> "" Then
            If name.ToUpper.StartsWith(group_char) = False Then
                Return 22000
            End If
        End If
        Dim fw_s19 As New FileFormatMotorolaS19Blocks(hex_content)
        If fw_s19.Blocks.Count < 2 Then Return 22001
        If fw_s19.Blocks(0).Range.StartAddress <> &H80020000UL Then Return 22001
        If fw_s19.Blocks(1).Range.StartAddress <> &H80100000UL Then Return 22001
        Dim new_fw_name As String = CommonLibVB.LC02.Utils.SearchFirmwareName(fw_s19)
        If new_fw_name = "" Then
            Return 22003
        ElseIf new_fw_name.ToUpper.StartsWith(group_char) = False Then
            Return 22002
        Else
            Dim reset_ee = False
            Dim sb As New max_Comm.LC07.Operation(Me.BackgroundWorker1)
            Return sb.Upload_Firmware_File__cal_app(fw_s19, ComPort, UPLOAD_START_BLOCK, UPLOAD_BLOCK_SIZE, reset_ee, fail_if_app_present)
        End If
    End Function
    ''' <summary>
    ''' Reads one named parameter directly from the device into the device's local buffer and
    ''' returns it as text. It returns an empty string if the configuration has no such control or
    ''' the read fails, and callers treat an empty string as a value they could not read.
    ''' </summary>
    Private Function Find_Valore_Controllo(ByRef cm As tag_CONTROLLO_MAX_List, ByRef d As LC02_exchanger, ByVal NomeControllo As String) As String
        Dim def As tag_CONTROLLO_MAX = cm.SearchItem(NomeControllo)
        'valore corrente in memoria
        Dim ret As String
        If def IsNot Nothing Then
            If d.Read_Parameter(def.Offset, def.TipoLength, 0) Then
                ret = d.Get_Local_Buffer_Var(def.Offset, def.TipoLength, def.Signed)
            Else
                ret = ""
            End If
        Else
            ret = ""
        End If
        Return ret
    End Function
    ''' <summary>
    ''' Same lookup, but reads the value from an image buffer such as the hex's calibration part
    ''' instead of from the device.
    ''' </summary>
    Private Function Find_Valore_Controllo(ByRef cm As tag_CONTROLLO_MAX_List, ByRef d() As Byte, ByVal NomeControllo As String) As String
        Dim def As tag_CONTROLLO_MAX = cm.SearchItem(NomeControllo)
        'valore corrente in memoria
        Dim ret As String
        If def IsNot Nothing Then
            Dim buf As New MyBuffer(d)
            ret = buf.GetVar(def.Offset, def.TipoLength, def.Signed)
        Else
            ret = ""
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Runs on the UI thread, so the log calls below append directly. Reports without a UserState
    ''' only move the progress bar.
    ''' </summary>
    Private Sub BackgroundWorker1_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        If e.UserState IsNot Nothing Then
            Dim r As WorkerHelper.Report
            r = e.UserState
            Select Case r.ReportID
                Case WorkerHelper.Report.ID.SerialNumberAfterBoot
                    Dim sr As New LC02_serial_number(r.ByteArray)
                    Me.Scrivi_WorkLog("S/N after BOOT " & sr.ToString)
                Case WorkerHelper.Report.ID.S19FirmwareInfo
                    Dim info As String = "S/N after BOOT "
                    info = info & " [" & r.Msg & "]"
                    Me.Scrivi_WorkLog(info)
                Case WorkerHelper.Report.ID.TerminatedWithErrorResult
                    Me.Scrivi_WorkLog("Worker Error : " & r.Msg)
                Case WorkerHelper.Report.ID.TerminatedWithSuccessResult
                    Me.Scrivi_WorkLog(r.Msg)
                Case Else
                    Me.Scrivi_WorkLog(r.Msg)
            End Select
        End If
        ProgressBar1.Value = e.ProgressPercentage
    End Sub

    ''' <summary>
    ''' Each entry starts with the local time and a tab, and every entry after the first goes on a
    ''' new line.
    ''' </summary>
    Private Sub Scrivi_WorkLog(ByVal a As String)
        If TextBox1.InvokeRequired Then
            Dim d As New WorkLogDelegate1(AddressOf Scrivi_WorkLog)
            TextBox1.Invoke(d, New Object() {a})
        Else
            a = DateTime.Now & vbTab & ": " & a
            If TextBox1.Text <> vbNullString Then
                a = vbCrLf & a
            End If
            TextBox1.AppendText(a)
            TextBox1.SelectionLength = 0
            TextBox1.SelectionStart = TextBox1.TextLength - 1
            TextBox1.ScrollToCaret()
        End If
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        ' Reading e.Result after an exception would throw, so this branch shows the exception
        ' message and only opens the close gate.
        If e.Error IsNot Nothing Then
            MsgBox(Common.max_Lang.GetText_MainText(32) & vbCrLf & e.Error.Message, MsgBoxStyle.Critical, max_Comm.Common.PROGRAM_TITLE)
            WorkerCloseForm = True
            Exit Sub
        End If
        Dim result As BworkResult = e.Result
        Select Case result.Error_id
            Case 0
                Me.WorkCompletedSuccessfully = True
                CloseForm()
                Exit Sub
            Case Else
                Dim a As String
                a = Common.max_Lang.GetText_MainText(32) & vbCrLf
                ' The error id is cast to LC02_error and its name is used as the text key; an id
                ' with no enum member gives its number as the name.
                Dim Class_Error As String = CType(result.Error_id, LC02_error).ToString
                Dim str_err As String = Common.max_Lang.GetText_MainText(Class_Error)
                If str_err <> vbNullString Then
                    a += str_err
                End If
                MsgBox(a, MsgBoxStyle.Critical, max_Comm.Common.PROGRAM_TITLE)
        End Select
        ' After a failure the form stays open with its logs until the user closes it.
        WorkerCloseForm = True
    End Sub
End Class
