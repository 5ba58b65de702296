' Holds shared constants and helpers: sizes, modes and signedness of ECU variables, calculation
' levels, diagnosis modes and default texts, plus a few independent utilities. OpenMessaggioURL
' fetches a web page and returns only the text wrapped in message_link tags. Split breaks a string
' on a delimiter that lies outside qualifier pairs. EcuOpInfoBox turns an error code into a
' message box and a success flag. FormTextAndProgramStrings fills the shared PROGRAM_* fields and
' sets a form caption from them, so those fields stay empty until it has run.
Imports CommonLibVB.Utils

Public Module Common
    Public Const LEN_VAR_BYTE As Byte = 1 'Dimensione della variabile byte
    Public Const LEN_VAR_WORD As Byte = 2 'Dimensione della variabile word
    Public Const LEN_VAR_LONG As Byte = 4 'Dimensione della variabile long
    Public Const MODE_PARAMETRO As Byte = 1 'è un parametro
    Public Const MODE_VARIABILE As Byte = 0 'è una variabile
    Public Const VAR_SIGNED As Byte = 1 'variabile signed
    Public Const VAR_UNSIGNED As Byte = 0 'variabile unsigned
    'Paramenti per la gestione dei calcoli...
    Public Const OPR_BASIC As Byte = 0
    Public Const OPR_STANDARD As Byte = 1
    Public Const OPR_ADVANCED As Byte = 2
    Public Const OPR_POWER As Byte = 3
    Public Const OPR_CHUPACABRAS As Byte = 4

    Public Const DIAG_MODE_ERRORE As Byte = 0 'diagnosi di errore
    Public Const DIAG_MODE_AZIONE As Byte = 1 'diagnosi di azione
    Public Const DIAG_MODE_RESET As Byte = 2 'diagnosi di reset errori
    '
    Public Const DEFAULT_TEXTBOX_MSG_HEX As String = "firmware file name"
    Public Const DEFAULT_TEXTBOX_MSG_CAL As String = "calibration file name"
    '
    Public Const COM_PORT_STRING_AUTO As String =
        "Auto"
    '

    Public DOC_TOOL As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments &
        "\EasyVoyager Tool\"

    ''' <summary>
    ''' Returns the tag-wrapped text of the response, or "" when the body is not wrapped in the tags
    ''' or when anything throws (timeout, DNS failure, or an HTTP error status that GetResponse
    ''' raises). Example: a body of "&lt;message_link&gt;abc&lt;/message_link&gt;" returns "abc".
    ''' </summary>
    Public Function OpenMessaggioURL(ByVal sInURL As String,
                                     ByVal personal_timeout As Integer) As String
        'persing HTML URL
        Try
            ' Used the Net Web Client to request the data from Web
            ' Note: Made everything to String before even checking to eliminate dual method checking
            Dim hwrq As System.Net.HttpWebRequest
            hwrq = System.Net.HttpWebRequest.Create(sInURL)
            ' HttpWebRequest.Timeout is in milliseconds.
            hwrq.Timeout = personal_timeout
            hwrq.ContentType = "application/x-www-form-urlencoded"
            'Some policies for HTML utilization
            hwrq.Credentials = System.Net.CredentialCache.DefaultCredentials
            hwrq.KeepAlive = False
            'Browser identification
            hwrq.Accept = "*/*"
            hwrq.Headers.Add(System.Net.HttpRequestHeader.AcceptLanguage, "en-us")
            hwrq.Headers.Add("Accept-Encoding", "gzip, deflate")
            hwrq.AutomaticDecompression = System.Net.DecompressionMethods.GZip Or System.Net.DecompressionMethods.Deflate
            hwrq.UserAgent = "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.1)"
            'Retrive Proxy settings
            Dim proxy As System.Net.IWebProxy = hwrq.Proxy
            ' GetProxy returns the target URI itself when the proxy is bypassed, so a separate
            ' WebProxy with default credentials is only set up when a real proxy address comes
            ' back.
            If Not proxy Is Nothing Then
                Dim myProxy As String = proxy.GetProxy(hwrq.RequestUri).ToString()
                If Not myProxy = sInURL Then
                    hwrq.UseDefaultCredentials = True
                    hwrq.Proxy = New System.Net.WebProxy(myProxy, False)
                    hwrq.Proxy.Credentials = System.Net.CredentialCache.DefaultCredentials
                End If
            End If
            Dim sMsg As String
            Using response As System.Net.HttpWebResponse = hwrq.GetResponse
                Using sr As System.IO.Stream = response.GetResponseStream
                    ' Trimming first keeps surrounding whitespace or newlines from failing the
                    ' StartsWith and EndsWith checks below.
                    sMsg = New System.IO.StreamReader(sr, System.Text.Encoding.ASCII).ReadToEnd().Trim
                End Using
            End Using
            Dim bgnstr As String = "<message_link>"
            Dim endstr As String = "</message_link>"
            If Not sMsg.StartsWith(bgnstr) Then Return ""
            If Not sMsg.EndsWith(endstr) Then Return ""
            ' Replace removes every occurrence of each tag, including any that appear inside the
            ' wrapped text.
            sMsg = sMsg.Replace(bgnstr, "")
            sMsg = sMsg.Replace(endstr, "")
            Return sMsg
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' The pattern matches the delimiter only when an even number of qualifier characters follows
    ''' it, meaning it lies outside any quoted section. Example: a,"b,c",d split on "," with
    ''' qualifier """" gives a, "b,c" and d, and the qualifiers stay in the pieces.
    ''' </summary>
    Public Function Split(ByVal expression As String,
                           ByVal delimiter As String,
                           ByVal qualifier As String,
                           ByVal ignoreCase As Boolean) As String()
        'example StringSplit(str, ",", """", True)
        Dim _Regex As System.Text.RegularExpressions.Regex
        Dim _Options As System.Text.RegularExpressions.RegexOptions
        Dim _PatternString As String = String.Format("{0}(?=(?:[^{1}]*{1}[^{1}]*{1})*(?![^{1}]*{1}))",
            System.Text.RegularExpressions.Regex.Escape(delimiter),
            System.Text.RegularExpressions.Regex.Escape(qualifier))
        _Options = System.Text.RegularExpressions.RegexOptions.Multiline Or System.Text.RegularExpressions.RegexOptions.Compiled
        ' IgnoreCase only makes a difference when the delimiter or qualifier contains letters.
        If ignoreCase Then _Options = _Options Or System.Text.RegularExpressions.RegexOptions.IgnoreCase
        _Regex = New System.Text.RegularExpressions.Regex(_PatternString, _Options)
        Return _Regex.Split(expression)
    End Function


    ''' <summary>
    ''' A positive code shows a critical box with the code and optional msg_help appended, then
    ''' returns False. -1 shows a critical box with msg alone and returns False. Zero or any other
    ''' negative shows an information box and returns True.
    ''' </summary>
    Public Function EcuOpInfoBox(ByVal err_code As Integer, ByVal msg As String, Optional ByVal title As String = "System", Optional ByVal msg_help As String = "") As Boolean
        Select Case err_code
            Case Is > 0
                Dim err_info As String = " (centralina - Error code: " & CStr(err_code)
                Select Case msg_help
                    Case Is <> ""
                        MsgBox(msg & err_info & msg_help, MsgBoxStyle.Critical, title)
                    Case Else
                        MsgBox(msg & err_info, MsgBoxStyle.Critical, title)
                End Select
                Return False
            Case -1
                MsgBox(msg, MsgBoxStyle.Critical, title)
                Return False
            Case Else
                MsgBox(msg, MsgBoxStyle.Information, title)
        End Select
        Return True
    End Function

    Public Sub FormTextAndProgramStrings(ByRef f As Form,
                                      ByVal nome As String,
                                      Optional ByVal ver As String = "",
                                      Optional ByVal data As String = "")
        PROGRAM_NAME = nome
        PROGRAM_RELEASE = ver
        PROGRAM_DATE = data
        ' The revision suffix is added only when ver is not blank. Example: nome "Tool" with ver
        ' "1.2" gives "Tool - Rev.: 1.2", while a blank ver gives "Tool".
        If Not PROGRAM_RELEASE.Trim = "" Then
            PROGRAM_TITLE = PROGRAM_NAME & " - Rev.: " & PROGRAM_RELEASE
        Else
            PROGRAM_TITLE = PROGRAM_NAME
        End If
        f.Text = PROGRAM_TITLE
    End Sub

    ''' <summary>
    ''' Program-wide strings that FormTextAndProgramStrings overwrites on each call.
    ''' </summary>
    Public PROGRAM_NAME As String = ""
    Public PROGRAM_RELEASE As String = ""
    Public PROGRAM_DATE As String = ""
    Public PROGRAM_TITLE As String = ""
End Module
