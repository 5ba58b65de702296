Imports System.IO
Imports System.Net
Imports cyleza
Imports max_Comm

''' <summary>
''' The configuration update and the program updater against the server stand-in (stubs/server), which runs as a
''' child process on a free port of this machine and is reached as the program reaches it, through the proxy setting.
''' </summary>
<Collection("own application domains")>
Public Class ServerStandInTests

    Private Class StandIn
        Implements IDisposable
        Public ReadOnly Proxy As String
        Private ReadOnly child As Process

        Public Sub New(options As String)
            Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "server.exe")
            child = Process.Start(New ProcessStartInfo("mono", """" & exe & """ --port 0 " & options) With {
                .UseShellExecute = False, .RedirectStandardOutput = True})
            Proxy = "http://127.0.0.1:" & child.StandardOutput.ReadLine().Split(":"c).Last()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            child.Kill()
            child.WaitForExit()
        End Sub
    End Class

    ''' <summary>
    ''' A fresh installation finds the server's configuration, downloads and installs it, and then has nothing newer to fetch.
    ''' </summary>
    <Fact>
    Public Sub ConfigurationUpdate_FindsDownloadsAndInstallsTheServersConfiguration()
        Dim failure As String = WithConfiguration("", AddressOf UpdateConfiguration)
        Assert.True(failure Is Nothing, failure)
    End Sub

    Private Shared Sub UpdateConfiguration()
        cyleza.Common.max_User = New UserSettings(cyleza.Common.TEMP_FOLDER & "settings.xml")
        Dim up As New max_Updater_Plus(True)
        Assert.True(up.CreateDocToolFolders())
        Assert.Equal(1, up.CheckForNewConfigAvailable())
        Assert.Equal("000002.zip", up.NewConfigFileName)
        Assert.True(up.DownloadNewConfig())
        Assert.True(up.UpdateOldConfig())
        Assert.True(File.Exists(cyleza.Common.LR_ISO__CONFIG_FOLDER_DAT & "STANDIN_001.dat"))
        Assert.True(File.Exists(cyleza.Common.LR_ISO__CONFIG_FILE_CNV))
        Assert.True(File.Exists(cyleza.Common.LR_ISO__CONFIG_FILE_LANG))
        Assert.Equal(2, max_Updater_Plus.GetLastUsedConfigName_NUM(True))
        Assert.Equal(0, New max_Updater_Plus(True).CheckForNewConfigAvailable())
    End Sub

    ''' <summary>A reply whose check value does not fit its number counts as no reply: nothing is offered.</summary>
    <Fact>
    Public Sub ConfigurationUpdate_RefusesAWrongCheckValue()
        Dim failure As String = WithConfiguration("--bad-check", AddressOf RefuseConfiguration)
        Assert.True(failure Is Nothing, failure)
    End Sub

    Private Shared Sub RefuseConfiguration()
        cyleza.Common.max_User = New UserSettings(cyleza.Common.TEMP_FOLDER & "settings.xml")
        Dim up As New max_Updater_Plus(False)
        Assert.True(up.CreateDocToolFolders())
        Assert.Equal(-2, up.CheckForNewConfigAvailable())
        Assert.True(File.Exists(cyleza.Common.UPDATER_FOLDER & "config.ini"))
        Assert.Equal("", up.NewConfigFileName)
    End Sub

    ''' <summary>Without a server to reach, uploading the configuration stops as no connection (100).</summary>
    <Fact>
    Public Sub ConfigurationUpload_WithoutServerReportsNoConnection()
        Dim closed As New Sockets.TcpListener(IPAddress.Loopback, 0)
        closed.Start()
        Dim port As Integer = CType(closed.LocalEndpoint, IPEndPoint).Port
        closed.Stop()
        Dim upload = Task.Run(Function() InHome("http://127.0.0.1:" & port, AddressOf UploadWithoutServer))
        Assert.True(upload.Wait(60000))
        Assert.True(upload.Result Is Nothing, upload.Result)
    End Sub

    Private Shared Sub UploadWithoutServer()
        cyleza.Common.max_User = New UserSettings(cyleza.Common.TEMP_FOLDER & "settings.xml")
        Assert.Equal(100, New max_Updater_Plus(True).UploadCurrentConfig())
    End Sub

    ''' <summary>
    ''' Runs a check against a stand-in that serves the configuration that the program integrates, under number 2.
    ''' </summary>
    Private Shared Function WithConfiguration(options As String, check As CrossAppDomainDelegate) As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Dim zip As Object = New Resources.ResourceManager("MAX.Resources", GetType(max_Updater_Plus).Assembly).GetObject("config_lriso_000001")
        File.WriteAllBytes(Path.Combine(folder, "config_000002.zip"), zip)
        Try
            Using server As New StandIn("--config " & folder & " " & options)
                Return InHome(server.Proxy, check)
            End Using
        Finally
            Directory.Delete(folder, True)
        End Try
    End Function

    ''' <summary>
    ''' Runs a check in an application domain of its own, with cyleza.Common's paths under a temporary home (the check
    ''' is the first to touch cyleza.Common) and the stand-in as the proxy; returns the failure, if any.
    ''' </summary>
    Private Shared Function InHome(proxy As String, check As CrossAppDomainDelegate) As String
        Return InTemporaryHome(AddressOf WithProxy, New Dictionary(Of String, Object) From {{"proxy", proxy}, {"proxied", check}})
    End Function

    Private Shared Sub WithProxy()
        WebRequest.DefaultWebProxy = New WebProxy(CStr(AppDomain.CurrentDomain.GetData("proxy")))
        CType(AppDomain.CurrentDomain.GetData("proxied"), CrossAppDomainDelegate)()
    End Sub

    ''' <summary>The program updater reads the version that the server announces.</summary>
    <Fact>
    Public Sub ProgramUpdater_ReadsTheAnnouncedVersion()
        Dim before As IWebProxy = WebRequest.DefaultWebProxy
        Using server As New StandIn("--version 1.2.3.4")
            WebRequest.DefaultWebProxy = New WebProxy(server.Proxy)
            Try
                Dim up As New max_ProgramUpdater(Nothing, "test", "1.0.0.0", "", 0, 0, False, True, "EN", False, False)
                Assert.Equal("1.2.3.4", up.NuovaVersione())
            Finally
                WebRequest.DefaultWebProxy = before
            End Try
        End Using
    End Sub

End Class
