Imports ASAP2
Imports System.Threading
Imports CommonLib.Log
Imports CommonLib.Logx
Imports CommonLibVB
Imports System.IO.Ports

Public Class LC02_exchanger
    'CLASSE CHE INTERPRETA RISPOSTE RICEVUTE
    Private settings As New UserSettings(bc.axc(23168))


    Private msgSender As LC02_message_sender = Nothing
    Private txCommand As New LC02_serial_command()
    ''' <summary>
    ''' rxMessage and txCommand hold the one command in flight, and every request method resets or
    ''' replaces them, so calls on one instance must not overlap or their replies get mixed.
    ''' </summary>
    Private rxMessage As New LC02_message_received()
#Region "Private - Working variables"
    Private _worker As WorkerHelper 'SE DEFINITO USA QUESTO PER FORNIRE AGGIORNAMENTO STATO


    Private _port As CommonLibVB.SerialPortEx                'gestisce la seriale

    Private countdownTimer As New Timers.Timer()
    ''' <summary>
    ''' Written by the calling thread and decremented by the timer thread every 10 ms, so every wait
    ''' in this class ends at a 10 ms granularity: 50 ticks is about 500 ms, 100 about 1 s, 200
    ''' about 2 s.
    ''' </summary>
    Private timeoutTicks As Integer = 0  'decrementa da un valore x a zero - USATO COME GESTIONE TIMEOUT (1 count = 10ms)
    Private auxTicks As Integer = 0 'decrementa da x a zero - usato come temporaneo countdown per altro ...
    Private Const BPS_9600 As Integer = 9600
    Private Const BPS_19200 As Integer = 19200, BPS_115200 As Integer = 115200
    Public Const NMAX_VAR_READ_MULTISYSVAR As UShort = 63
    Public Const NMAX_BYTE_DATI_RX_MULTISYSVAR As UShort = 254
    Private Const T_10MS As Integer = 10      '10ms
    Private Const T_20MS As Integer = 20    '20ms
    Private Const T_50MS As Integer = 50    '50ms 
    Private Const T_100MS As Integer = 100    '100ms 
    Private Const T_200MS As Integer = 200    '200ms 
    Private Const T_300MS As Integer = 300    '300ms 
    Private Const T_500MS As Integer = 500    '500ms 
    Private Const T_1000MS As Integer = 1000    '1000ms 
    Public Const FLASH_8k As Integer = 8 * 1024
    Public Event Read_MultiSysVar_Error(ByVal sender As Object, ByVal e As EventParam_Read_MultiSysVar_Error)
    Public Event WriteParameter_Error(ByVal sender As Object, ByVal e As EventParam_WriteParameter_Error)
    Private _tracer As IEPR_Tracer
    Private lastVersion As String = ""                  'Versione corrente del programma rilevata
    Private appConnected As Boolean = False              'Rimane true se connessione stabilita con app
    Private bootConnected As Boolean = False              'Rimane true se connessione stabilita con boot
    'Numero di tentativi per lettura multi variabile prima che errore torni
    Private errorRepeatCount As Integer = 3
    ''' <summary>
    ''' Left-pads text to width: "7" with '0' and width 3 gives "007". When text is already as long
    ''' as width or longer, it comes back unchanged.
    ''' </summary>
    Private Function PadLeftChars(ByVal text As String, ByVal fill As Char, ByVal width As Integer) As String
        Dim result As String = ""
        'Aggiunge prima della stringa tanti caratteri di riempimento
        For i As Integer = 0 To width - text.Length - 1
            result &= fill 'Aggiunge carattere
        Next
        result &= text 'aggiunge stringa da allineare
        Return result
    End Function
    Public ReadOnly Property NoAnswerReceived As Boolean
        Get
            Return rxMessage.is_ok = 1
        End Get
    End Property
    Private Sub TraceDebug()
    End Sub
    Private Sub OpenPort()
        _port.Open()
    End Sub
    ''' <summary>
    ''' The countdown timer starts here and keeps running for the whole life of the instance; all
    ''' waits depend on it.
    ''' </summary>
    Public Sub New(Optional ByVal tracer As IEPR_Tracer = Nothing)
        _tracer = tracer
        _port = New CommonLibVB.SerialPortEx(True)

        ' Subscribed before any command is sent, so no reply can arrive without a handler.
        AddHandler _port.ByteCollectionReceived, AddressOf Me.OnBytesReceived
        msgSender = New LC02_message_sender(_port)
        _worker = New WorkerHelper()

        countdownTimer.AutoReset = True  'RIPETE DOPO UN TEMPO 
        ' A 10 ms interval makes one tick equal 10 ms in every timeoutTicks and auxTicks value.
        countdownTimer.Interval = T_10MS 'elapsed ogni 10ms
        countdownTimer.Start()
        AddHandler countdownTimer.Elapsed, AddressOf Timer_Elapsed
    End Sub
    Public Property Worker As WorkerHelper
        Get
            Return Me._worker
        End Get
        Set(ByVal value As WorkerHelper)
            Me._worker = value
        End Set
    End Property
    Public Sub ChangeBps_9600()
        ChangeBps(BPS_9600)
    End Sub
    Public Sub ChangeBps_19200()
        ChangeBps(BPS_19200)
    End Sub
    Public Sub ChangeBps_115200()
        ChangeBps(BPS_115200)
    End Sub

    Public Sub ChangeBps(ByVal bps As Integer)
        _port.BaudRate = bps
    End Sub
    Public Function ComPort() As String
        Return Me._port.PortName
    End Function
#Region "Return values decode"
    Public ReadOnly Property ReturnCode As Integer
        Get
            Return Me.rxMessage.ReturnCode
        End Get
    End Property

    Public ReadOnly Property AckValue As LC02_message_received.AckValues
        Get
            Return Me.rxMessage.AckValue
        End Get
    End Property
#End Region

    ''' <summary>
    ''' An open failure is swallowed; check IsAppConnected or IsBootConnected afterwards instead.
    ''' </summary>
    Public Sub OpenComPort()
        If Not _port.IsOpen Then
            Try
                _port.Open()
            Catch ex As System.Exception
            End Try
        End If
    End Sub
    Public Sub CloseComPort()
        If _port.IsOpen Then
            Try
                _port.Close()
            Catch ex As System.Exception
            End Try
        End If
        ' Both flags are cleared even when the port was already closed or Close threw.
        appConnected = False
        bootConnected = False
    End Sub


    'Conta all'indietro per gestire timeout
    Private Sub TimerTick()
        'Scala di uno i contatori timeout
        Dim t As Integer = timeoutTicks
        If t > 0 Then Interlocked.CompareExchange(timeoutTicks, t - 1, t)
        ' Both counters stop at zero, so a loop testing > 0 always ends.
        Dim a As Integer = auxTicks
        If a > 0 Then Interlocked.CompareExchange(auxTicks, a - 1, a)
    End Sub
    ''' <summary>
    ''' Checks a 7-byte frame: bytes 0..3 must be 2, 1, 0, 2, and byte 6 must equal the byte sum of
    ''' bytes 0..5. The array must hold at least 7 bytes.
    ''' </summary>
    Private Function IsValidFrame(ByRef frame As Byte()) As Boolean
        'inizio con STX, poi intestazione fissa, poi somma di controllo
        If frame(0) = 2 And frame(1) = 1 And frame(2) = 0 And frame(3) = 2 Then
            Dim chk As Byte = frame(6)
            Dim somma As Byte = 0
            For i As Integer = 0 To 5
                somma += frame(i)
            Next
            If somma = chk Then Return True

        End If
        Return False
    End Function
    Public ReadOnly Property BytesReceived As Integer
        Get
            Return rxMessage.RxMsgLength
        End Get
    End Property
    ''' <summary>
    ''' Runs on the port's receive callback. Bytes are kept only while txCommand still expects a
    ''' reply (bytes_to_read &gt; 0); anything arriving with no command pending is dropped.
    ''' </summary>
    Private Sub OnBytesReceived(ByVal bytes As List(Of Byte))
        'ricevuta risposta byte
        Dim attesi As Integer = Me.txCommand.bytes_to_read
        If attesi > 0 Then
            For Each item As Byte In bytes
                Me.rxMessage.add_byte(item)
            Next
            ' The reply is checked only when the received length equals the expected length
            ' exactly; until then is_ok keeps its reset value and the waiting loops keep polling.
            If Me.rxMessage.RxMsgLength = Me.txCommand.bytes_to_read Then
                If _tracer IsNot Nothing Then _tracer.AddMessage(bc.axc(23295), Me.rxMessage.rx_buffer, Me.rxMessage.RxMsgLength) 'Logga stream raw dati ricevuti

                'Raggiunta la lunghezza attesa - verifica il messaggio
                Me.rxMessage.check(Me.txCommand)
                Me.txCommand.reset()
            End If
        End If


    End Sub

    '==============================================================================
    'Funzioni che leggono Local Buffer caricato UltimaRicezione
    '==============================================================================
    Public Function Get_Local_Buffer() As Byte()
        Return Me.rxMessage.local_buffer
    End Function
    Public Function Get_Local_Buffer_Len() As Integer
        Return Me.rxMessage.local_buffer_len
    End Function

    Public Sub Copy_Local_Buffer(ByRef b As Byte(), ByVal dest_index As Integer, ByVal length As Integer)
        Array.Copy(rxMessage.local_buffer, 0, b, dest_index, length)
    End Sub
    ''' <summary>
    ''' Two's-complement reinterpretation: 0xFF (255) gives -1, 0x80 (128) gives -128.
    ''' </summary>
    Public Function Get_Local_Buffer_Byte(ByVal pos As UShort) As SByte
        Dim tempV As Int16 = Me.Get_Local_Buffer_UByte(pos)
        'if byte is over than 0x7f, is negative
        If tempV > 127 Then
            tempV -= 256
        End If
        Return tempV
    End Function
    ''' <summary>
    ''' 0x8000 (32768) gives -32768, 0xFFFF gives -1.
    ''' </summary>
    Public Function Get_Local_Buffer_Word(ByVal pos As UShort) As Int16
        Dim tempV As Integer = Me.Get_Local_Buffer_UWord(pos)
        'if word is over than 0x7fff, is negative
        If tempV > 32767 Then
            tempV -= 65536
        End If
        Return tempV
    End Function
    ''' <summary>
    ''' 0xFFFFFFFF gives -1; the Int64 temporary keeps the subtraction from overflowing.
    ''' </summary>
    Public Function Get_Local_Buffer_Long(ByVal pos As UShort) As Int32
        Dim tempV As Int64 = Me.Get_Local_Buffer_ULong(pos)
        'if long is over than 0x7fffffff, is negative
        If tempV > 2147483647 Then
            tempV -= 4294967296
        End If
        Return tempV
    End Function
    Public Function Get_Local_Buffer_UByte(ByVal pos As UShort) As Byte
        Return rxMessage.local_buffer(pos)
    End Function
    ''' <summary>
    ''' Little-endian: byte pos is the low byte. Example: 34 12 hex gives 0x1234. The sum is done in
    ''' Double and narrowed on return, and always stays within range.
    ''' </summary>
    Public Function Get_Local_Buffer_UWord(ByVal pos As UShort) As UShort
        With Me.rxMessage
            Return .local_buffer(pos) * 1.0 + .local_buffer(pos + 1) * 256.0
        End With
    End Function
    Public Function Get_Local_Buffer_ULong(ByVal pos As UShort) As UInteger
        With Me.rxMessage
            Return .local_buffer(pos) * 1.0 + .local_buffer(pos + 1) * 256.0 + .local_buffer(pos + 2) * 65536.0 + .local_buffer(pos + 3) * 16777216.0
        End With
    End Function
    ''' <summary>
    ''' Same little-endian order as Get_Local_Buffer_UWord, but reads from the caller's array. pos +
    ''' 1 must be inside it.
    ''' </summary>
    Public Shared Function Get_UWord(ByRef b As Byte(), ByVal pos As UShort) As UShort
        Return b(pos) * 1.0 + b(pos + 1) * 256.0
    End Function
    ''' <summary>
    ''' Little-endian over 4 bytes: 78 56 34 12 hex gives 0x12345678.
    ''' </summary>
    Public Shared Function Get_ULong(ByRef b As Byte(), ByVal pos As UShort) As UInteger
        Return b(pos) * 1.0 + b(pos + 1) * 256.0 + b(pos + 2) * 65536.0 + b(pos + 3) * 16777216.0
    End Function
    ''' <summary>
    ''' The number comes back as text. Sizes other than 1, 2 and 4 give "0".
    ''' </summary>
    Public Function Get_Local_Buffer_Var(ByVal pos As UShort, ByVal var_size As UShort, ByVal var_signed As Boolean) As String
        If var_signed Then
            Select Case var_size
                Case 1 : Return Get_Local_Buffer_Byte(pos)
                Case 2 : Return Get_Local_Buffer_Word(pos)
                Case 4 : Return Get_Local_Buffer_Long(pos)
            End Select
        Else
            Select Case var_size
                Case 1 : Return Get_Local_Buffer_UByte(pos)
                Case 2 : Return Get_Local_Buffer_UWord(pos)
                Case 4 : Return Get_Local_Buffer_ULong(pos)
            End Select
        End If
        Return 0
    End Function
#End Region
#Region "app"

    'STATO DELLA CONNESSIONE
    Public ReadOnly Property CurrentVersion() As String
        Get
            'Versione corrente del programma
            If _port.IsOpen() Then
                ' The stored version is returned only while the port is open and the application
                ' link is up.
                If appConnected Then Return lastVersion
            End If
            Return ""
        End Get
    End Property
    Public ReadOnly Property IsAppConnected() As Boolean
        Get
            'Richiede che sia aperta la porta e connessi
            If _port.IsOpen() Then
                Return appConnected
            End If
            Return False
        End Get
    End Property
    Public ReadOnly Property IsBootConnected() As Boolean
        Get
            'Richiede che sia aperta la porta e connessi
            If _port.IsOpen() Then
                Return bootConnected
            End If
            Return False
        End Get
    End Property
    Public Function Connect(Optional ByVal user_com_port As String = "") As Boolean
        'lancia connessione e ritorna se trovata porta o no
        Try
            appConnected = Me.TryConnect(user_com_port)
        Catch
            appConnected = False
        End Try

        ' Application and boot connections exclude each other: connecting to one clears the other
        ' flag.
        bootConnected = False
        Return appConnected
    End Function

    Private Function TryConnect(ByVal userPort As String) As Boolean
        ' When the port is already open, the search is skipped and the connection is tried again
        ' on that port, ignoring userPort.
        If _port.IsOpen Then
            Return TryConnectPort("")
        End If
        'Se passata una porta prova solo quella
        If userPort <> "" Then
            Return TryConnectPort(userPort)
        End If
        _worker.ReportStatus(bc.axc(23292))
        ' The saved last valid port is tried first, then every enumerated port, which may include
        ' it again. Cancellation is checked between ports.
        Dim lastPort As String = settings.Load_LastValidCom().Trim
        If lastPort <> "" Then
            'Prova prima l'ultima porta valida
            If TryConnectPort(lastPort) Then Return True
            If CheckCancelled() Then Return ReportCancelled()
        End If
        'Prova tutte le altre porte
        Dim comPortNames As List(Of String) = New SerialPortNameSelector().PortNames()
        For Each nome_porta As String In comPortNames
            If TryConnectPort(nome_porta) Then Return True
            If CheckCancelled() Then Return ReportCancelled()
        Next
        Return ReportFail(bc.axc(23268))
    End Function
    'Prova a connettersi a porta se presente ed al valore standard
    Private Function TryConnectPort(Optional ByVal portName As String = "") As Boolean
        If portName <> "" Then 'Se passato nome impostalo prima di aprirla
            With Me._port
                .PortName = portName
            End With
            Try
                Me.OpenPort()
            Catch ex As Exception
                ' When the open fails, the port is not closed and nothing is sent.
                Return ReportFail(bc.axc(23238) + portName + bc.axc(23352))
            End Try
        End If
        _worker.ReportStatus(bc.axc(23348) + _port.PortName)


        ' The application link always starts at 9600 bps, whatever rate was set before.
        _port.BaudRate = BPS_9600
        Try
            rxMessage.reset()
            txCommand = msgSender.connect()
            timeoutTicks = 20
            While timeoutTicks > 0
                ' Success needs both the connect reply and a non-empty version read. Only then is
                ' the port saved as the last valid one for the next search.
                If rxMessage.is_ok = 0 AndAlso Me.Get_Version() <> "" Then
                    settings.Save_LastValidCom(_port.PortName) 'Salva per la prossima volta se OK
                    Return ReportOk(bc.axc(23334))  'OK
                End If
                Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
            End While
            ' CloseComPort also clears both connected flags, so a failed attempt leaves the
            ' instance disconnected and the port free for the next candidate.
            Me.CloseComPort()
            Return ReportFail(bc.axc(23318))
        Catch ex As Exception
            Me.CloseComPort()
            Return ReportFail(bc.axc(23416))
        End Try
    End Function
    Public Function Disconnect() As Boolean
        ' Up to 5 sends, each waiting about 1 s, so the worst case is about 5 s.
        For c = 1 To 5
            rxMessage.reset()
            txCommand = msgSender.disconnect()
            'attende risposta max 1 secondo
            'Se timeout ritorna false
            timeoutTicks = 100
            While timeoutTicks > 0
                If rxMessage.is_ok = 0 Then
                    Return True
                End If
                Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
            End While
        Next
        Return False
    End Function
    'Forza eprom con i dati attuali
    Public Function Force_Param_Save() As Boolean
        ' Up to 5 sends of 500 ms each, so about 2.5 s at worst.
        For c = 1 To 5
            rxMessage.reset()
            txCommand = msgSender.force_param_save()
            'Se timeout ritorna false
            timeoutTicks = 50
            While timeoutTicks > 0
                If rxMessage.is_ok = 0 Then
                    Return True
                End If
                Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
            End While
        Next
        Return False
    End Function
    'ATTIVA romode con O2 e chiude EGR
    Public Function Force_Petrol() As Boolean
        For c = 1 To 5
            rxMessage.reset()
            txCommand = msgSender.force_petrol()
            'Se timeout ritorna false
            timeoutTicks = 50
            While timeoutTicks > 0
                ' After the acknowledge it waits another 500 ms before returning, so the caller
                ' does not go on at once.
                If rxMessage.is_ok = 0 Then
                    '2015_07_20:troppo veloce manca rpm
                    System.Threading.Thread.Sleep(500)
                    Return True
                End If
                Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
            End While
        Next
        Return False
    End Function


    ''' <summary>
    ''' timeout_ms is turned into 10 ms ticks: 500 gives 50.
    ''' </summary>
    Public Function Send_Custom_Msg(ByVal b As List(Of Byte), ByVal bytes_to_read As Short, Optional ByVal timeout_ms As Integer = 500) As Boolean
        rxMessage.clear_local_buffer()
        rxMessage.reset()
        txCommand = msgSender.send_custom_msg(b, bytes_to_read)
        'attende risposta max default 500ms
        'Se timeout ritorna false
        timeoutTicks = CInt(timeout_ms / 10)
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return True
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return False
    End Function
    Public Function Set_BitRate(ByVal bps As String) As Boolean
        rxMessage.reset()
        txCommand = msgSender.setbitrate(bps)
        'Se timeout ritorna false
        timeoutTicks = 50
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return True
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return False
    End Function
    Public Function Set_BitRate_9600() As Boolean
        Return Set_BitRate(bc.axc(23379))
    End Function
    Public Function Send_Reset() As Boolean
        rxMessage.reset()
        txCommand = msgSender.reset()
        'Se timeout ritorna false
        timeoutTicks = 50
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return True
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return False
    End Function
    Public Function Test_Inj(ByVal t As Byte) As Boolean
        rxMessage.reset()
        txCommand = msgSender.test_inj(t)
        'Se timeout ritorna false
        timeoutTicks = 50
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return True
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return False
    End Function
    Public Function Read_Trac_Data() As Byte()
        Dim _ok As Boolean = Me.ReadTracData()
        If _ok = False Then Return Nothing
        ' Nine bytes, indexes 0 to 8. Returns Nothing on timeout.
        Dim dati As Byte() = New Byte(8) {}
        For i As Integer = 0 To 8
            dati(i) = Me.Get_Local_Buffer_UByte(i)
        Next
        Return dati
    End Function
    Private Function ReadTracData() As Boolean
        rxMessage.clear_local_buffer()
        rxMessage.reset()
        txCommand = msgSender.read_trac_data()
        'attende risposta max 1 secondo
        'Se timeout ritorna false
        timeoutTicks = 100
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return True
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return False
    End Function


    Public Function Get_Version() As String
        Try
            lastVersion = Me.ReadVersion()
            Return lastVersion
        Catch ex As Exception
            Return ""
        End Try
    End Function
    Private Function ReadVersion() As String
        rxMessage.reset()
        txCommand = msgSender.version()
        timeoutTicks = 50
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return rxMessage.eval_version()
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return ""
    End Function
    Public Function Set_Calibration_Name(ByVal offset As Int16, ByVal len As Byte, ByVal nome As String) As Boolean
        Try
            Dim buf As Byte() = Calibration_Name_To_Bytes(nome, len)
            Return Me.Write_Parameter(offset, len, buf)
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function Get_Calibration_Name(ByVal offset As Int16, ByVal len As Byte) As String
        Try
            If Me.Read_Parameter(offset, len) = False Then Return ""
            Dim nome As String = ""
            ' Zero bytes are skipped rather than ending the name, and Trim removes the space
            ' padding that Calibration_Name_To_Bytes adds.
            For i As Integer = 0 To len - 1
                Dim ch As Integer = Get_Local_Buffer_Var(i, 1, False)
                If ch Then nome &= Chr(ch)
            Next
            Return nome.Trim
        Catch ex As Exception
        End Try
        Return ""
    End Function

#Region "8k - spazio indirizzi UDS  inviato !!!!"
    Public Function Get_Calibration_8k() As Byte()
        _worker.ReportStatus(bc.axc(23382))

        ' Reads 8 KB (32 pages) with a failure budget of 64 instead of the default 5.
        If Read_Parameter(0, FLASH_8k, 64) = False Then
            ReportFail(bc.axc(23465))
            Return Nothing
        End If
        Dim buffer(FLASH_8k - 1) As Byte
        For i = 0 To FLASH_8k - 1
            Dim value As Byte = Get_Local_Buffer_UByte(i)
            buffer(i) = value
        Next
        ReportOk(bc.axc(23473))
        Return buffer

    End Function
#End Region
#Region "dimensione file indicata da utente"
    ''' <summary>
    ''' The result is always 8 KB. Bytes past len are zero, and when len is over 8 KB only the first
    ''' 8 KB is copied.
    ''' </summary>
    Public Function Get_Calibration(ByVal len As Integer) As Byte()
        _worker.ReportStatus(bc.axc(23463))

        If Read_Parameter(0, len, 64) = False Then
            ReportFail(bc.axc(23546))
            Return Nothing
        End If
        Dim buffer(FLASH_8k - 1) As Byte
        For i = 0 To FLASH_8k - 1
            If i < len Then
                Dim value As Byte = Get_Local_Buffer_UByte(i)
                buffer(i) = value
            Else
                buffer(i) = 0
            End If
        Next
        ReportOk(bc.axc(23426))
        Return buffer

    End Function
#End Region
#End Region
#Region "Funzioni SERIE CON RISPOSTA"
    Public Function Read_SysVar(ByVal offset As Integer, ByVal num_byte As Integer) As Boolean
        If num_byte >= 256 * 256 Then Return False
        'Calcola il numero passi in funzione della dimensione numerica
        Dim len As UShort = num_byte \ 256 + 1
        ' Page count example: 600 bytes gives 600 \ 256 + 1 = 3 pages, the last carrying 600 Mod
        ' 256 = 88. Exactly 512 bytes gives 3 - 1 = 2 pages, and the last sends 0.
        If num_byte Mod 256 = 0 Then len -= 1

        Dim e1 As UShort = 0, e2 As Byte
        'Numero massimo di passi falliti
        Dim timeout As Byte = 5
        rxMessage.clear_local_buffer()
        While e1 < len And timeout > 0
            'Offset della pagina corrente
            Dim ofsr As UShort = offset + e1 * 256
            'L'ultimo passo legge solo i byte rimanenti
            If e1 = len - 1 Then
                e2 = num_byte Mod 256
            Else
                e2 = 0
            End If
            rxMessage.reset()
            txCommand = msgSender.read_sysvar(e1, ofsr, e2, num_byte)
            'attende risposta max 1 secondo
            'Se timeout ritorna false
            Dim ok As Boolean = False
            timeoutTicks = 100
            While timeoutTicks > 0 And ok = False
                If rxMessage.is_ok = 0 Then
                    ok = True
                End If
                Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
            End While
            If ok Then  'OK RISPOSTA RICEVUTA
                e1 += 1 'passo riuscito, prossima pagina
                ' Cancellation is checked only after a page succeeds, so a run of failures ends
                ' through the budget, not through cancel.
                If CheckCancelled() Then
                    Return ReportCancelled()
                End If
            Else    'Passo fallito - riprova lo stesso passo
                ReportFail(bc.axc(23536) & e1)
                timeout -= 1
            End If
            'rifa lo stesso passo max 5 volte
        End While
        ' True while failures remain in the budget; 0 bytes runs no step and returns True.
        Return CBool(timeout)
    End Function
    Public Function Read_SysAss(ByVal offset As Integer, ByVal num_byte As Integer) As Boolean
        rxMessage.clear_local_buffer()
        rxMessage.reset()
        txCommand = msgSender.read_sysass(offset, num_byte)
        'attende risposta max 1 secondo
        'Se timeout ritorna false
        timeoutTicks = 100
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return True
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return False
    End Function
    ''' <summary>
    ''' One block gets errorRepeatCount attempts (3). A negative is_ok ends the wait at once instead
    ''' of running out the 500 ms.
    ''' </summary>
    Private Function ReadMultiSysVarBlock(ByVal block As UShort, ByRef vars As List(Of cVar4)) As Boolean
        Dim tentativi As Byte = errorRepeatCount
        While tentativi > 0
            rxMessage.clear_local_buffer()
            rxMessage.reset()
            txCommand = msgSender.read_multisysvar(block, vars)
            timeoutTicks = 50
            While timeoutTicks > 0
                If rxMessage.is_ok = 0 Then
                    'Successo
                    Return True
                End If
                If rxMessage.is_ok < 0 Then
                    Exit While
                End If
                Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
            End While
            ReportFail(bc.axc(23504) & block)
            Dim errParam As New EventParam_Read_MultiSysVar_Error
            errParam.BytesReceived = rxMessage.RxMsgLength
            errParam.ErrorCode = rxMessage.is_ok
            ' Timeout and error reply are told apart by whether the tick counter ran down to zero.
            errParam.IsTimeout = timeoutTicks = 0
            ' Counts the attempts from 1 up to errorRepeatCount.
            errParam.ErrorCounter = errorRepeatCount - tentativi + 1
            RaiseEvent Read_MultiSysVar_Error(Me, errParam)
            tentativi -= 1
            If CheckCancelled() Then
                Return ReportCancelled()
            End If
        End While
        'Nessun tentativo andato
        Return False
    End Function
    ''' <summary>
    ''' Packs the variables into blocks. A block is sent before a variable would push it past 254
    ''' data bytes or past 63 variables, the same limits as the two NMAX constants. Example: 4-byte
    ''' variables fill 63 * 4 = 252 bytes, so the count limit is hit first. Three 100-byte variables
    ''' send the first two (200 bytes), because the third would make 300.
    ''' </summary>
    Public Function Read_Multi_SysVar(ByVal lista As List(Of cVar4)) As Boolean
        Dim blocco As UShort = 0
        Dim passo As UShort = 0
        Dim lt As New List(Of cVar4)
        'SCORRE LISTA E AGGIUNGE IN SOTTO LISTA FINCHE' IL BLOCCO NON E' PIENO
        Dim num_par As Integer = 0
        While num_par < lista.Count
            'SE AGGIUNTA PARAMETRO SUPERA DIMENSIONE O NUMERO MASSIMO INVIA IL BLOCCO
            If passo + lista(num_par).Size > 254 Or lt.Count + 1 > 63 Then
                'SE IL BLOCCO CORRENTE FALLISCE FERMA TUTTO
                If ReadMultiSysVarBlock(blocco, lt) = False Then Return False
                blocco += 1
                passo = 0
                lt.Clear()
            End If
            passo += lista(num_par).Size 'dimensione messaggio

            lt.Add(lista(num_par))
            num_par += 1
        End While
        ' The last partial block is always sent. An empty list sends block 0 with no variables.
        Return ReadMultiSysVarBlock(blocco, lt)
    End Function
    Public Function Read_Parameter_U8(ByVal offset As Integer, ByRef b As Byte) As Boolean
        Try
            If Me.Read_Parameter(offset, 1) = False Then Return False
            b = Me.Get_Local_Buffer_Var(0, 1, False)
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function
    'Legge numbyte a partire da offset
    Public Function Read_Parameter(ByVal offset As Integer, ByVal num_byte As Integer, Optional ByVal user_max_error As Byte = 0) As Boolean
        ' Reads num_byte bytes in pages of 256 bytes. At most 65535 bytes, as the size field is 16
        ' bits; larger requests return False without sending anything.
        If num_byte >= 256 * 256 Then Return False
        'Calcola il numero passi in funzione della dimensione numerica
        Dim len As UShort = num_byte \ 256 + 1
        If num_byte Mod 256 = 0 Then len -= 1
        Dim e1 As UShort = 0, e2 As Byte
        'Numero massimo di passi falliti
        Dim timeout As Byte = 5
        If user_max_error > 0 Then
            timeout = user_max_error
        End If
        ' Cleared once, before the loop, so the page replies are not wiped between steps;
        ' Get_Calibration_8k reads all 8 KB from it afterwards.
        rxMessage.clear_local_buffer()
        While e1 < len And timeout > 0
            'Offset della pagina corrente
            Dim ofsr As UShort = offset + e1 * 256
            'L'ultimo passo legge solo i byte rimanenti
            If e1 = len - 1 Then
                e2 = num_byte Mod 256
            Else
                e2 = 0
            End If
            rxMessage.reset()
            txCommand = msgSender.read_parameter(e1, offset, e2, num_byte)
            'Se timeout ritorna false
            Dim ok As Boolean = False
            ' The wait scales with the bit rate: 480000 / 9600 + 10 = 60 ticks (about 600 ms),
            ' 480000 / 19200 + 10 = 35 ticks, and 480000 / 115200 + 10 rounds to 14 ticks (about
            ' 140 ms).
            timeoutTicks = CInt(480000 / _port.BaudRate + 10)
            While timeoutTicks > 0 And ok = False
                If rxMessage.is_ok = 0 Then
                    ok = True
                End If
                Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
            End While
            If ok Then  'OK RISPOSTA RICEVUTA
                e1 += 1 'passo riuscito, prossima pagina
                If CheckCancelled() Then
                    Return ReportCancelled()
                End If
            Else    'Passo fallito - riprova lo stesso passo
                ReportFail(bc.axc(23594) & e1)
                timeout -= 1
            End If
            'rifa lo stesso passo max 5 volte
        End While
        ' True while some of the failure budget is left. A request of 0 bytes runs no step and
        ' returns True. Cancellation returns False through ReportCancelled.
        Return CBool(timeout)
    End Function
    Public Function Write_Parameter(ByVal offset As Integer, ByVal num_byte As Integer, ByVal dati As Byte()) As Boolean
        If num_byte >= 256 * 256 Then Return False
        'Calcola il numero passi in funzione della dimensione numerica
        Dim len As UShort = num_byte \ 256 + 1
        If num_byte Mod 256 = 0 Then len -= 1
        Dim e1 As UShort = 0, e2 As Byte
        'Numero massimo di passi falliti
        Dim timeout As Byte = 5
        ' Same page split as the reads. Here the local buffer is cleared before each page, because
        ' a failed reply is decoded from it below.
        While e1 < len And timeout > 0
            'Offset della pagina corrente
            Dim ofsr As UShort = offset + e1 * 256
            'L'ultimo passo scrive solo i byte rimanenti
            If e1 = len - 1 Then
                e2 = num_byte Mod 256
            Else
                e2 = 0
            End If
            rxMessage.clear_local_buffer()
            rxMessage.reset()
            txCommand = msgSender.write_parameter(e1, offset, e2, num_byte, dati)
            'attende risposta max 2 secondi
            'Se timeout ritorna false
            Dim ok As Boolean = False
            timeoutTicks = 200
            While timeoutTicks > 0 And ok = False
                If rxMessage.is_ok = 0 Then
                    ok = True
                ElseIf rxMessage.is_ok < 0 Then
                    Exit While
                End If
                Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
            End While
            If ok Then  'OK RISPOSTA RICEVUTA
                e1 += 1 'passo riuscito, prossima pagina
                _worker.ReportStatus(bc.axc(23563) & e1 & bc.axc(23677) & len)
                If CheckCancelled() Then
                    Return ReportCancelled()
                End If
            Else    'Passo fallito - notifica l'errore e riprova lo stesso passo
                Dim wpp As New EventParam_WriteParameter_Error
                wpp.SentBlock = e1
                wpp.SentOffset = ofsr
                ' timeoutTicks is still above zero when the loop left early on a negative is_ok,
                ' so zero here means no answer arrived at all. The -1 values mark that there is no
                ' echo.
                If timeoutTicks = 0 Then
                    wpp.EcoBlock = -1
                    wpp.EcoOffset = -1
                    wpp.ErrorCode = -1
                    wpp.IsTimeout = True
                Else
                    wpp.EcoBlock = Me.rxMessage.local_buffer(0)
                    ' The echoed offset is read high byte first (byte 1 * 256 + byte 2), the
                    ' reverse order of Get_UWord.
                    wpp.EcoOffset = Me.rxMessage.local_buffer(1) * 256 + Me.rxMessage.local_buffer(2)
                    wpp.ErrorCode = Me.rxMessage.local_buffer(4)
                    wpp.IsTimeout = False
                End If
                RaiseEvent WriteParameter_Error(Me, wpp)
                ' Each failed page raises WriteParameter_Error once and spends one unit of the
                ' shared budget of 5.
                timeout -= 1
            End If
            'rifa lo stesso passo max 5 volte
        End While
        Return CBool(timeout)
    End Function

    ''' <summary>
    ''' Writes the reset value, waits about 1 s (cancellable), then writes the normal value. If the
    ''' first write fails the second is not sent and the result is False.
    ''' </summary>
    Public Function Send_Reset_Diag_Command(ByVal offset As Integer, ByVal val_reset As Byte, ByVal val_normal As Byte) As Boolean
        Dim dato(0) As Byte 'ho solo un byte
        dato(0) = val_reset
        If Write_Parameter(offset, 1, dato) Then 'SCRIVI DATO prima volta
            timeoutTicks = 100
            While timeoutTicks > 0
                Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
                If CheckCancelled() Then Return ReportCancelled()
            End While
            dato(0) = val_normal  '  TIPICAMENTE A 0 
            If Write_Parameter(offset, 1, dato) Then
                Return True 'DIAG DELETED
            End If
        End If
        Return False 'DIAG NOT DELETED
    End Function
#Region "Scrive nome cal"
    ''' <summary>
    ''' ASCII-encodes the name and pads it with spaces (byte 32) up to len. Example: "AB" with len 4
    ''' gives 41 42 20 20 hex. Characters outside ASCII become '?'. A name longer than len throws,
    ''' which Set_Calibration_Name turns into False.
    ''' </summary>
    Public Shared Function Calibration_Name_To_Bytes(ByVal nome As String, ByVal len As Byte) As Byte()
        Dim src As Byte() = (New System.Text.ASCIIEncoding()).GetBytes(nome)
        Dim dst(len - 1) As Byte

        For i = 0 To src.Length - 1
            dst(i) = src(i)
        Next
        For i = src.Length To len - 1
            dst(i) = 32
        Next
        Return dst
    End Function
#End Region
#End Region
#Region "SERIE APPLICAZIONE 'ONLY"

    '=====================================================================
    'FLASH
    Public Function Flash_Erase(ByVal bank As Byte) As Boolean
        rxMessage.clear_local_buffer()
        rxMessage.reset()
        txCommand = msgSender.flash_erase(bank)
        timeoutTicks = 200
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return True
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return False
    End Function
    Public Function Flash_SetAddr(ByVal address As UInt32) As Boolean
        rxMessage.clear_local_buffer()
        rxMessage.reset()
        txCommand = msgSender.flash_setaddr(address)
        timeoutTicks = 100
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return True
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return False
    End Function
    'AUTOINCREMENTA INDIRIZZO DOPO OGNI Operazione all'indirizzo precedente
    'HA BISOGNO DI INDIRIZZO iniziale precedentemente dato FlashSetAddr
    Public Function Flash_Read(ByVal num_byte As UShort) As Boolean
        ' Reads and writes continue from the address given by Flash_SetAddr, which advances by
        ' itself after each operation.
        rxMessage.clear_local_buffer()
        rxMessage.reset()
        ' The sender gets num_byte / 2 as a Byte, so num_byte should be even and at most 510. Odd
        ' values round (3 gives 2 by banker's rounding), and 511 rounds to 256, which makes CByte
        ' throw.
        txCommand = msgSender.flash_read(CByte(num_byte / 2))
        timeoutTicks = 200
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return True
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return False
    End Function
    'AUTOINCREMENTA INDIRIZZO DOPO OGNI Operazione all'indirizzo precedente
    'HA BISOGNO DI INDIRIZZO iniziale precedentemente dato FlashSetAddr
    Public Function Flash_Write(ByVal b As Byte()) As Boolean
        rxMessage.clear_local_buffer()
        rxMessage.reset()
        txCommand = msgSender.flash_write(b)
        timeoutTicks = 200
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return True
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return False
    End Function
    '=====================================================================
    'NO BOOT
    Public Function App_4B_Address_Read(ByVal address As UInt32, ByVal num_byte As Byte) As Boolean
        rxMessage.clear_local_buffer()
        rxMessage.reset()
        txCommand = msgSender.address_read(address, num_byte)
        ' Same bit-rate scaled wait as Read_Parameter. The floor of 20 ticks matters at 115200
        ' bps, where the formula alone gives 14.
        timeoutTicks = CInt(480000 / _port.BaudRate + 10)
        If timeoutTicks < 20 Then timeoutTicks = 20
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return True
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return False
    End Function
    Public Function App_4B_Address_Write(ByVal address As UInt32, ByVal b As Byte()) As Boolean
        rxMessage.clear_local_buffer()
        rxMessage.reset()
        txCommand = msgSender.address_write(address, b)
        timeoutTicks = 100
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return True
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return False
    End Function
    Public Function App_4B_Multi(ByVal m As IMultiAddr) As Boolean
        rxMessage.clear_local_buffer()
        rxMessage.reset()
        txCommand = msgSender.address_read_multi(m.ToByteArray())
        timeoutTicks = CInt(480000 / _port.BaudRate + 10)
        If timeoutTicks < 20 Then timeoutTicks = 20
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return True
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return False
    End Function
    'Legge i dati di Diag
    Public Function Get_Diag_Data(ByVal num_diag As Byte) As Boolean
        rxMessage.clear_local_buffer()
        rxMessage.reset()
        txCommand = msgSender.get_diag_data(num_diag)
        timeoutTicks = 100
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return True
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return False
    End Function
    'Legge DTC DIAG ERRORS
    Public Function Get_Diag_DTC(ByVal max_diag_U32 As Byte) As Boolean
        rxMessage.clear_local_buffer()
        rxMessage.reset()
        txCommand = msgSender.get_diag_dtc(max_diag_U32)
        timeoutTicks = 100
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return True
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return False
    End Function
    'Legge FreezeFrame Error
    Public Function Get_Diag_Freeze_Frame(ByVal freeze_frame_size As Integer, ByVal freeze_frame_num As Integer) As Boolean
        rxMessage.clear_local_buffer()
        rxMessage.reset()
        txCommand = msgSender.get_diag_freeze_frame(freeze_frame_size, freeze_frame_num)
        timeoutTicks = 100
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return True
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return False
    End Function
#End Region
#Region "SERIE PROPRIE XCP BY MAX_COMM"
    Public Function Boot_Connect(ByVal devel_mode As Boolean, ByVal com_port As String) As Boolean
        ' Clears the application flag, so the boot and application states are never both set.
        Me.appConnected = False
        bootConnected = _boot_connect(devel_mode, com_port)
        Return bootConnected
    End Function
    Public Function _boot_connect(ByVal devel_mode As Boolean, ByVal com_port As String) As Boolean
        If _port.IsOpen Then
            Return TryBootConnectPort(devel_mode, com_port)
        End If

        ' An explicit port is retried for up to 5 seconds, measured by auxTicks, not by a count of
        ' attempts. Each failed try closes the port, so the next try opens it again.
        If com_port <> "" Then
            'Porta richiesta: riprova fino a timeout
            auxTicks = 500 '5 secondi (500 tick da 10ms)
            While auxTicks > 0
                Dim c As Boolean = TryBootConnectPort(devel_mode, com_port)
                If c Then Return True
                If CheckCancelled() Then Return ReportCancelled()
                System.Threading.Thread.Sleep(10)
            End While
        Else
            _worker.ReportStatus(bc.axc(23667))
            Dim lcp As String = settings.Load_LastValidCom().Trim
            If lcp <> "" Then
                'Prova prima l'ultima porta valida
                If TryBootConnectPort(devel_mode, lcp) Then Return True
                If CheckCancelled() Then Return ReportCancelled()
            End If
            'non trovata l'ultima porta, prova le altre
            Dim comPortNames = New SerialPortNameSelector().PortNames()
            ' Without an explicit port, all ports are scanned up to 20 times, with a 10 ms pause
            ' between passes.
            Dim count As Integer = 1
            While count <= 20
                For Each portname As String In comPortNames
                    If TryBootConnectPort(devel_mode, portname) = True Then
                        Return True
                    End If
                    If CheckCancelled() Then Return ReportCancelled()
                Next
                System.Threading.Thread.Sleep(10)
                count += 1
            End While
        End If
        Return ReportFail(bc.axc(23642))
    End Function
    Private Function TryBootConnectPort(ByVal develMode As Boolean, ByVal portName As String) As Boolean
        If portName <> "" Then
            'prova connessione sulla porta indicata
            If Not _port.IsOpen Then
                With _port
                    .PortName = portName
                End With
                Try
                    OpenPort()
                Catch ex As Exception
                    Return ReportFail(bc.axc(23741) + portName + bc.axc(23734))
                End Try
            End If
        End If
        _worker.ReportStatus(bc.axc(23714) + _port.PortName)

        ' The bootloader is reached at 115200 bps in devel mode and at 19200 bps otherwise.
        If develMode = True Then
            _port.BaudRate = BPS_115200
        Else
            _port.BaudRate = BPS_19200
        End If
        Try
            rxMessage.reset()
            txCommand = msgSender.BOOT_connect()
            'attende risposta max 100ms
            'Se timeout ritorna false
            timeoutTicks = 10
            ' Only 10 ticks (about 100 ms) per try; the retry loops in _boot_connect supply the
            ' longer overall wait.
            While timeoutTicks > 0
                If rxMessage.is_ok = 0 Then
                    Return ReportOk(bc.axc(23699))
                End If
                Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
            End While
            Me.CloseComPort()
            Return ReportFail(bc.axc(23682))
        Catch ex As Exception
            Me.CloseComPort()
            Return ReportFail(bc.axc(23787))
        End Try
    End Function
    ''' <summary>
    ''' Sends the disconnect without waiting for a reply, then closes the port at once. Always
    ''' returns True.
    ''' </summary>
    Public Function Boot_Disconnect() As Boolean
        rxMessage.reset()
        txCommand = msgSender.BOOT_disconnect()
        bootConnected = False
        Me.CloseComPort()
        Return ReportOk(bc.axc(23757))
    End Function
    Public Function Boot_Fast_Mode(ByVal fast_mode_on As Boolean) As Boolean
        Dim state As Byte = 0
        If fast_mode_on Then state = 1
        rxMessage.reset()
        txCommand = msgSender.BOOT_fast_mode(state)
        'Se timeout ritorna false
        timeoutTicks = 50
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return True
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return False
    End Function
    Public Function Boot_Get_Boot_Rev() As String
        _worker.ReportStatus(bc.axc(23857))
        rxMessage.reset()
        txCommand = msgSender.BOOT_get_boot_rev()
        timeoutTicks = 100
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Me.ReportOk(bc.axc(23838))
                Return rxMessage.eval_boot_rev()
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Me.ReportFail(bc.axc(23820))
        Return ""
    End Function
    Public Function Boot_Get_Serial_Number() As Byte()
        _worker.ReportStatus(bc.axc(23925))
        rxMessage.reset()
        txCommand = msgSender.BOOT_get_sn()
        timeoutTicks = 200
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Me.ReportOk(bc.axc(23892))
                Return rxMessage.eval_serial_number()
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Me.ReportFail(bc.axc(23994))
        Return Nothing
    End Function
    Public Function Boot_Get_Ecu_Type() As String
        _worker.ReportStatus(bc.axc(23971))
        rxMessage.reset()
        txCommand = msgSender.BOOT_get_ecu_type()
        timeoutTicks = 100
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Me.ReportOk(bc.axc(23944))
                Return rxMessage.eval_ecu_type()
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While

        Me.ReportFail(bc.axc(24062))
        Return Nothing
    End Function
    Public Function Boot_Get_Flashing_Date() As Byte()
        _worker.ReportStatus(bc.axc(24039))
        rxMessage.reset()
        txCommand = msgSender.BOOT_get_flashing_date()
        timeoutTicks = 100
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Me.ReportOk(bc.axc(24007))
                Return rxMessage.get_3_bytes()
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Me.ReportFail(bc.axc(24117))
        Return Nothing
    End Function
    Public Function Boot_Crc_16() As Byte()
        _worker.ReportStatus(bc.axc(24094))
        rxMessage.reset()
        txCommand = msgSender.BOOT_crc_16()
        timeoutTicks = 100
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Me.ReportOk(bc.axc(24179))
                Return rxMessage.get_4_bytes()
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Me.ReportFail(bc.axc(24161))
        Return Nothing
    End Function
    Public Function Boot_Prog_State() As Byte
        _worker.ReportStatus(bc.axc(24138))
        rxMessage.reset()
        txCommand = msgSender.BOOT_prog_state()
        timeoutTicks = 100
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Me.ReportOk(bc.axc(24238))
                Return rxMessage.get_first_byte()
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Me.ReportFail(bc.axc(24220))
        Return 0
    End Function
    'CHIEDE UNLOCK CODE
    Public Function Boot_GM_Key_X2() As Byte()
        _worker.ReportStatus(bc.axc(24197))
        rxMessage.reset()
        txCommand = msgSender.BOOT_gm_key_x2()
        timeoutTicks = 100
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Me.ReportOk(bc.axc(24289))
                Return rxMessage.get_4_bytes()
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Me.ReportFail(bc.axc(24279))
        Return Nothing
    End Function
    'CHIEDE SEED
    Public Function Boot_GM_Seed() As Byte()
        _worker.ReportStatus(bc.axc(24376))
        rxMessage.reset()
        txCommand = msgSender.BOOT_gm_seed()
        timeoutTicks = 100
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Me.ReportOk(bc.axc(24358))
                Return rxMessage.get_4_bytes()
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Me.ReportFail(bc.axc(24340))
        Return Nothing
    End Function
    'CHIEDE SEED
    Public Function Boot_Get_Seed() As UInt32
        ' Returns 0 on timeout, so a real seed of 0 cannot be told apart from a missing answer.
        rxMessage.reset()
        txCommand = msgSender.BOOT_get_seed()
        timeoutTicks = 100
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return rxMessage.eval_U32()
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return 0
    End Function
    'RISPONDE CON IL CODICE PER ENTRARE IN BOOT
    Public Function Boot_Unlock(ByVal unlock_code As UInt32) As Boolean
        rxMessage.reset()
        txCommand = msgSender.BOOT_unlock(LC02_common.U32_To_Buf(unlock_code))
        timeoutTicks = 100
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return True
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return False
    End Function
    Public Function Boot_Save_App_Control_Params(ByVal p As LC02_app_control_param) As Boolean
        rxMessage.reset()
        txCommand = msgSender.BOOT_save_app_control_params(p.ToByteArray())
        timeoutTicks = 200
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return True
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return False
    End Function
    Public Function Boot_Save_App_Control_Params_XT(ByVal p As LC02_app_control_param_xt) As Boolean
        rxMessage.reset()
        txCommand = msgSender.BOOT_save_app_control_xt_params(p.ToByteArray())
        timeoutTicks = 500
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return True
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return False
    End Function
    ''' <summary>
    ''' Returns 0 on timeout, which looks the same as a parameter that really is 0.
    ''' </summary>
    Public Function Boot_Get_App_Control_Param(ByVal s As LC02_app_control_param_selector) As UInt32
        rxMessage.reset()
        txCommand = msgSender.BOOT_get_app_control_param(s)
        timeoutTicks = 200
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return rxMessage.eval_U32()
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return 0
    End Function

    Public Function Boot_Read_Bank(ByVal nvm_num As Byte, ByVal nvm_offset As Integer) As Boolean
        rxMessage.clear_local_buffer()
        rxMessage.reset()
        txCommand = msgSender.BOOT_read_bank(nvm_num, nvm_offset)
        ' The longest wait in the class: 1000 ticks, about 10 s.
        timeoutTicks = 1000
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return True
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return False
    End Function
    ''' <summary>
    ''' Returns 0 on timeout, so a CRC of 0 cannot be told apart from no answer. Waits up to 5 s.
    ''' </summary>
    Public Function Boot_Crc32_Calc(ByVal block_num As Byte, ByVal bin_len As UInt32) As UInt32
        rxMessage.reset()
        txCommand = msgSender.BOOT_crc32_calc(block_num, LC02_common.U32_To_Buf(bin_len))
        timeoutTicks = 500
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return rxMessage.eval_U32()
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return 0
    End Function
    Public Function Boot_Get_Crc32_Calc_Time() As UInt32
        rxMessage.reset()
        txCommand = msgSender.BOOT_get_crc32_calc_time()
        timeoutTicks = 500
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return rxMessage.eval_U32()
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return 0
    End Function
    Public Function Boot_Get_App_Status() As LC02_app_status
        _worker.ReportStatus(bc.axc(24445))
        rxMessage.reset()
        txCommand = msgSender.BOOT_get_app_status()
        timeoutTicks = 100
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Me.ReportOk(bc.axc(24408))
                Return rxMessage.eval_app_status_from_boot()
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Me.ReportFail(bc.axc(24398))
        ' On timeout it returns APPSTATUS_TIMEOUT instead of Nothing, so callers can test for that
        ' value.
        Return LC02_app_status.APPSTATUS_TIMEOUT
    End Function

    Public Function Boot_Read_Test_Status() As LC02_test_status
        rxMessage.reset()
        txCommand = msgSender.BOOT_read_test_status()
        timeoutTicks = 100
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return rxMessage.eval_test_status_from_boot()
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        ' On timeout it returns E2_BOOT_TEST_STATUS_TIMEOUT.
        Return LC02_test_status.E2_BOOT_TEST_STATUS_TIMEOUT
    End Function
    Public Function Boot_Write_Test_Status(ByVal s As LC02_test_status) As Boolean
        _worker.ReportStatus(bc.axc(24503))
        rxMessage.reset()
        txCommand = msgSender.BOOT_write_test_status(s)
        timeoutTicks = 100
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return Me.ReportOk(bc.axc(24465))
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return Me.ReportFail(bc.axc(24449))
    End Function
    Public Function Boot_Erase_Blocks(ByVal blocks As LC02_flash_blocks) As Boolean
        rxMessage.reset()
        txCommand = msgSender.BOOT_erase_blocks(blocks.EraseByte())
        timeoutTicks = 500
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return True
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return False
    End Function
    Public Function Boot_Set_Address(ByVal bank_num As Byte, ByVal bank_offset As Integer) As Boolean
        rxMessage.reset()
        txCommand = msgSender.BOOT_set_address(bank_num, bank_offset)
        timeoutTicks = 100
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return True
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return False
    End Function
    Public Function Boot_Write_4byte(ByVal b As Byte()) As Boolean
        rxMessage.reset()
        txCommand = msgSender.BOOT_write_4byte(b)
        timeoutTicks = 100
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return True
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return False
    End Function
    Public Function Boot_Erase_Flash_App(ByVal size As Byte()) As Boolean
        rxMessage.reset()
        txCommand = msgSender.BOOT_erase_flash_app(size)
        timeoutTicks = 500
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return True
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return False
    End Function
    Public Function Boot_Erase_Flash_Cal() As Boolean
        rxMessage.reset()
        txCommand = msgSender.BOOT_erase_flash_cal()
        timeoutTicks = 200
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return True
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return False
    End Function
    Public Function Boot_Esito_Erase() As Boolean
        rxMessage.reset()
        txCommand = msgSender.BOOT_esito_erase()
        timeoutTicks = 200
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return True
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return False
    End Function
    'NO RISPOSTA RICEVUTA
    Public Function Boot_Download_Frame(ByRef buf As Byte(), ByVal buf_offset As Integer, ByVal buf_len As Integer) As Boolean
        ' Sends the frame and returns without waiting, so True only means the frame was queued; no
        ' reply is checked here.
        rxMessage.reset()
        txCommand = msgSender.BOOT_download_frame(buf, buf_offset, buf_len)
        Return True
    End Function

    ''' <summary>
    ''' Unlike Boot_Download_Frame, this waits up to 2 s for an acknowledge.
    ''' </summary>
    Public Function Boot_Download_Frame_XT(ByRef buf As Byte(), ByVal buf_offset As Integer, ByVal buf_len As Integer) As Boolean
        rxMessage.reset()
        txCommand = msgSender.BOOT_download_frame_xt(buf, buf_offset, buf_len)
        'Attende ACK
        timeoutTicks = 200
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return True
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return False

    End Function
    'NO RISPOSTA RICEVUTA
    Public Function Boot_Stop_Download(ByVal crc As UInt16) As Boolean
        ' No reply is awaited; always returns True.
        rxMessage.reset()
        txCommand = msgSender.BOOT_stop_download(crc)
        Return True
    End Function
    Public Function Boot_Write_Check() As Boolean
        rxMessage.reset()
        txCommand = msgSender.BOOT_write_check()
        timeoutTicks = 200
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return True
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return False
    End Function
#End Region
#Region "SOLO TEST SERIALE  CAN-E2loader"
    Public Function TEST_Com_Port_Open(ByVal name As String) As Boolean
        _port.PortName = name
        Try
            Me.OpenPort()
        Catch ex As Exception
            Return False
        End Try
        ' The test link uses 19200 bps, set after the port is open.
        _port.BaudRate = BPS_19200
        Return True
    End Function
    Public Sub TEST_Com_Port_Close()
        Try
            Me.CloseComPort()
        Catch ex As Exception

        End Try
    End Sub
    Public Function TEST_Wait_Hello() As String
        rxMessage.reset()
        txCommand = msgSender.TEST_wait_hello()
        timeoutTicks = 200
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return rxMessage.eval_test_msg()
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return ""
    End Function
    Public Function TEST_Hello() As String
        rxMessage.reset()
        txCommand = msgSender.TEST_hello()
        timeoutTicks = 50
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return rxMessage.eval_test_msg()
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return ""
    End Function
    ''' <summary>
    ''' Always waits the full 500 ms, then checks whatever arrived even if the frame is short, so
    ''' the text comes from a partial reply when fewer bytes than expected came in.
    ''' </summary>
    Public Function TEST_Send_Custom_Msg(ByVal cmd_id As Byte, ByVal data As List(Of Byte)) As String
        rxMessage.reset()
        txCommand = msgSender.TEST_send_custom_msg(cmd_id, data)
        timeoutTicks = 50
        While timeoutTicks > 0
            'Attende sempre tutto il tempo
            Threading.Thread.Sleep(2)
        End While
        ' Checks here by hand because OnBytesReceived only checks at the exact expected length.
        rxMessage.check(txCommand) 'verifica sempre quanto ricevuto
        txCommand.reset()
        Return rxMessage.eval_test_msg()
    End Function
    Public Function TEST_Watchdog_Off() As String
        rxMessage.reset()
        txCommand = msgSender.TEST_watchdog_off()
        timeoutTicks = 50
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return rxMessage.eval_test_msg()
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return ""
    End Function
    ''' <summary>
    ''' No reply is checked; the call always blocks for the full 200 ticks, about 2 s.
    ''' </summary>
    Public Sub TEST_Delete_Me()
        _worker.ReportStatus(bc.axc(24567))
        rxMessage.reset()
        txCommand = msgSender.TEST_delete_me()
        timeoutTicks = 200
        While timeoutTicks > 0
            System.Threading.Thread.Sleep(2)
        End While
    End Sub
    Public Function TEST_Read_Test_Status() As String
        rxMessage.reset()
        txCommand = msgSender.TEST_read_test_status()
        timeoutTicks = 50
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return rxMessage.eval_test_msg()
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return ""
    End Function
    Public Function TEST_Write_Test_Status(ByVal s As LC02_test_status) As String
        rxMessage.reset()
        txCommand = msgSender.TEST_write_test_status(s)
        timeoutTicks = 50
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return rxMessage.eval_test_msg()
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return ""
    End Function
    Public Function TEST_Write_Trac_Data(ByVal s As LC02_serial_number) As String
        _worker.ReportStatus(bc.axc(24550))
        rxMessage.reset()
        txCommand = msgSender.TEST_write_trac(s.ToEcuByte())
        timeoutTicks = 50
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return rxMessage.eval_test_msg()
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return ""
    End Function
    'SET PWM VALUE VERIFY DURING EOL
    Public Function TEST_Setup_Vref_Pwm(ByVal ch_num As Integer, ByVal set_point_mv As Integer) As String
        rxMessage.reset()
        txCommand = msgSender.TEST_setup_vref_pwm(ch_num, set_point_mv)
        timeoutTicks = 50
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return rxMessage.eval_test_msg()
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return ""
    End Function
    'SET PWM GINJ CURRENT VERIFY DURING EOL
    Public Function TEST_Setup_Ginj_Current(ByVal ch_num As Integer, ByVal ginj_current As Integer) As String
        rxMessage.reset()
        txCommand = msgSender.TEST_setup_ginj_current(ch_num, ginj_current)
        timeoutTicks = 50
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return rxMessage.eval_test_msg()
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return ""
    End Function
    'clone for TEST__eol_ginj_test_start
    Public Function TEST__eol_ginj_test_start(ByVal rpm As Integer, ByVal t As Byte) As String
        rxMessage.reset()
        txCommand = msgSender.TEST__eol_ginj_test_start(rpm, t)
        timeoutTicks = 50
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return rxMessage.eval_test_msg()
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return ""
    End Function
    'clone for TEST__eol_ginj_test_stop
    Public Function TEST__eol_ginj_test_stop() As String
        rxMessage.reset()
        txCommand = msgSender.TEST__eol_ginj_test_stop()
        timeoutTicks = 50
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return rxMessage.eval_test_msg()
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return ""
    End Function
    Public Function TEST_Write_Trac_Data_GM(ByVal s As LC02_serial_number_gm) As String
        rxMessage.reset()
        txCommand = msgSender.TEST_write_trac_gm(s.ToEcuByteGM())
        timeoutTicks = 50
        While timeoutTicks > 0
            If rxMessage.is_ok = 0 Then
                Return rxMessage.eval_test_msg()
            End If
            Threading.Thread.Sleep(2) 'cede temporaneamente il controllo - permette di fare altro aspettando
        End While
        Return ""
    End Function

    '_________________________
    Public Function TEST_Jump_In_Boot() As Boolean
        ' Waits a fixed 500 ms without checking a reply and always returns True.
        rxMessage.reset()
        txCommand = msgSender.TEST_jump_in_boot()
        timeoutTicks = 50
        While timeoutTicks > 0
            System.Threading.Thread.Sleep(2)
        End While
        Return True
    End Function
#End Region
#Region "Funzioni interne generiche"
    Private Function ReportCancelled() As Boolean
        _worker.ReportStatus(bc.axc(24527))
        Return False
    End Function
    'Scrive messaggio passato e ritorna true
    Private Function ReportOk(Optional ByVal msg As String = "") As Boolean
        ' An empty message reports nothing; the result is True in every case.
        If msg <> "" Then _worker.ReportStatus(msg)
        Return True
    End Function
    'Scrive errore passato e ritorna false
    Private Function ReportFail(Optional ByVal msg As String = "") As Boolean
        If msg <> "" Then _worker.ReportStatus(msg)
        Return False
    End Function
    ''' <summary>
    ''' A Nothing worker counts as not cancelled.
    ''' </summary>
    Private Function CheckCancelled() As Boolean
        Dim w As WorkerHelper = Me._worker
        If w IsNot Nothing Then
            If _worker.IsCancelled Then Return True
        End If
        Return False
    End Function
#End Region
#Region "Gestione timer"

    'PER REGOLARE TIMER GENERICO CON POSSIBILITA' DI ABORTIRE UNA FUNZIONE
    Private Sub Timer_Elapsed(ByVal sender As Object, ByVal e As Timers.ElapsedEventArgs)
        ' Runs on a timer thread, separately from the thread that waits in the polling loops.
        TimerTick()
    End Sub
#End Region

End Class
