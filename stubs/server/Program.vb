' Stand-in for the servers that the main windows call (not a rebuilt server), so that the program's
' configuration update, program updater and licence check can run on this machine. It listens on
' 127.0.0.1, and the program reaches it through Mono's proxy setting (http_proxy=http://127.0.0.1:<port>):
' it takes absolute-form request lines and answers by host and path, from its command line:
' - updater.belsabex.eu, plus/lriso/ and plus/rsa/: config.ini (newconfig, the highest configuration
'   number of --config and its check value by MD5Helper) and <number>.zip from --config;
' - updates.example, script/aggiornamento.php: the version of --version (default: the one asked
'   about); programma=<name>.php gets the path of the last file of --updates, which it then serves;
' - licenser.example: always "null" (no licence for this code).
' Any other host or path gets 404. It stops on Ctrl+C or after --minutes.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text.RegularExpressions
Imports CommonLibVB

Module Program
    Private Const USAGE As String = "usage: server [--port 8080] [--config config_000001.zip|folder] [--bad-check] [--version X.Y.Z.W] [--updates folder] [--minutes 30]"
    Private Const CONFIG_HOST As String = "updater.belsabex.eu"
    Private Const UPDATES_HOST As String = "updates.example"
    Private Const LICENCE_HOST As String = "licenser.example"
    Private Const UPDATES_SCRIPT As String = "/script/aggiornamento.php"
    ''' <summary>Where the files of --updates are served, relative to the program updater's base address.</summary>
    Private Const UPDATES_FILES As String = "files/"
    ''' <summary>A configuration archive's number: the six digits before .zip at the end of its name.</summary>
    Private ReadOnly ConfigNumber As New Regex("(\d{6})\.zip$", RegexOptions.IgnoreCase)

    Private opt As New Dictionary(Of String, String)
    Private stopping As Boolean

    Function Main(args As String()) As Integer
        For i As Integer = 0 To args.Length - 1
            If args(i).StartsWith("--") Then opt(args(i).Substring(2)) = If(i + 1 < args.Length AndAlso Not args(i + 1).StartsWith("--"), args(i + 1), "")
        Next
        If opt.ContainsKey("help") Then
            Console.WriteLine(USAGE)
            Return 0
        End If
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(Value("port", "8080")))
        listener.Start()
        AddHandler Console.CancelKeyPress, Sub(s, e)
                                               e.Cancel = True
                                               stopping = True
                                           End Sub
        Console.WriteLine("server stand-in on 127.0.0.1:" & CType(listener.LocalEndpoint, IPEndPoint).Port)
        Dim deadline As DateTime = DateTime.Now.AddMinutes(CInt(Value("minutes", "30")))
        While Not stopping AndAlso DateTime.Now < deadline
            If Not listener.Pending() Then
                Threading.Thread.Sleep(50)
                Continue While
            End If
            Dim client As TcpClient = listener.AcceptTcpClient()
            Threading.ThreadPool.QueueUserWorkItem(Sub() Serve(client))
        End While
        listener.Stop()
        Return 0
    End Function

    Private Function Value(key As String, dflt As String) As String
        Return If(opt.ContainsKey(key), opt(key), dflt)
    End Function

    ''' <summary>One request per connection: its head is read, the answer written, the connection closed.</summary>
    Private Sub Serve(client As TcpClient)
        Using client
            Try
                Dim stream As NetworkStream = client.GetStream()
                stream.ReadTimeout = 5000
                Dim reader As New StreamReader(stream, Text.Encoding.ASCII)
                Dim line As String = reader.ReadLine()
                Dim host As String = ""
                Dim header As String = reader.ReadLine()
                While Not String.IsNullOrEmpty(header)
                    If header.StartsWith("Host:", StringComparison.OrdinalIgnoreCase) Then host = header.Substring(5).Trim()
                    header = reader.ReadLine()
                End While
                Dim target As String = line.Split(" "c)(1)
                Dim body As Byte() = Answer(If(target.StartsWith("http://"), New Uri(target), New Uri("http://" & host & target)))
                Console.WriteLine(line & " -> " & If(body Is Nothing, "404", "200"))
                Dim head As String = If(body Is Nothing, "HTTP/1.1 404 Not Found", "HTTP/1.1 200 OK") & vbCrLf &
                    "Content-Length: " & If(body Is Nothing, 0, body.Length) & vbCrLf & "Connection: close" & vbCrLf & vbCrLf
                stream.Write(Text.Encoding.ASCII.GetBytes(head), 0, head.Length)
                If body IsNot Nothing Then stream.Write(body, 0, body.Length)
            Catch ex As Exception
                Console.WriteLine("request dropped: " & ex.Message)
            End Try
        End Using
    End Sub

    ''' <summary>The body that answers a request, or Nothing for 404.</summary>
    Private Function Answer(uri As Uri) As Byte()
        Dim path As String = uri.AbsolutePath
        Select Case uri.Host.ToLower()
            Case CONFIG_HOST
                If Not (path.StartsWith("/plus/lriso/") OrElse path.StartsWith("/plus/rsa/")) Then Return Nothing
                Dim name As String = IO.Path.GetFileName(path)
                Dim configs = ConfigFiles()
                If configs.Count = 0 Then Return Nothing
                If name = "config.ini" Then
                    Dim number As String = configs.Keys.Max()
                    ' The check value is MD5Helper's over "belsabex" and the number; --bad-check leaves "belsabex" out.
                    Dim check As String = MD5Helper.GenerateHashCode(If(opt.ContainsKey("bad-check"), "", "belsabex") & number)
                    Return Ascii("newconfig" & vbCrLf & number & vbCrLf & check)
                End If
                Dim m As Match = ConfigNumber.Match(name)
                If name.Length <> 10 OrElse Not m.Success OrElse Not configs.ContainsKey(m.Groups(1).Value) Then Return Nothing
                Return File.ReadAllBytes(configs(m.Groups(1).Value))
            Case UPDATES_HOST
                If path = UPDATES_SCRIPT Then
                    Dim query = Web.HttpUtility.ParseQueryString(uri.Query)
                    Dim programma As String = If(query("programma"), "")
                    If Not programma.EndsWith(".php") Then Return Ascii("<message_link>" & Value("version", query("versione")) & "</message_link>")
                    Dim files As String() = UpdateFiles()
                    Return Ascii("<message_link>" & If(files.Length = 0, "", UPDATES_FILES & Uri.EscapeDataString(IO.Path.GetFileName(files.Last()))) & "</message_link>")
                End If
                Dim wanted As String = Uri.UnescapeDataString(IO.Path.GetFileName(path))
                If Not path.StartsWith("/script/" & UPDATES_FILES) Then Return Nothing
                For Each f As String In UpdateFiles()
                    If IO.Path.GetFileName(f) = wanted Then Return File.ReadAllBytes(f)
                Next
            Case LICENCE_HOST
                Return Ascii("null")
        End Select
        Return Nothing
    End Function

    ''' <summary>The configuration archives of --config (one file, or the .zip files of a folder) by number.</summary>
    Private Function ConfigFiles() As Dictionary(Of String, String)
        Dim config As String = Value("config", "")
        Dim files As String() = If(Directory.Exists(config), Directory.GetFiles(config, "*.zip"), If(File.Exists(config), {config}, {}))
        Dim byNumber As New Dictionary(Of String, String)
        For Each f As String In files
            Dim m As Match = ConfigNumber.Match(f)
            If m.Success Then byNumber(m.Groups(1).Value) = f
        Next
        Return byNumber
    End Function

    Private Function UpdateFiles() As String()
        Dim folder As String = Value("updates", "")
        If Not Directory.Exists(folder) Then Return {}
        Dim files As String() = Directory.GetFiles(folder)
        Array.Sort(files, StringComparer.Ordinal)
        Return files
    End Function

    Private Function Ascii(s As String) As Byte()
        Return Text.Encoding.ASCII.GetBytes(s)
    End Function
End Module
