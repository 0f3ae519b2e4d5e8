Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Resources
Imports System.Threading

' Runs the service against a pyftpdlib server started on a free loopback port; the service's event
' log goes to files (Mono's local event log) in a temporary folder.
Public Class ServiceTests
    Implements IDisposable

    ''' <summary>
    ''' A fresh folder for each test instance holds the FTP root, the local folder, Sites.xml, the
    ''' exe copy and the event log files.
    ''' </summary>
    Private ReadOnly root As String = Path.Combine(Path.GetTempPath(), "rftp" & Guid.NewGuid().ToString("N"))
    Private ReadOnly port As Integer
    Private ReadOnly ftp As Process
    Private service As Process
    ''' <summary>
    ''' Assertions look texts up by resource name, so they match the service's strings whatever
    ''' their wording.
    ''' </summary>
    Private ReadOnly texts As New ResourceManager("RemarkFTPUtility13.Resources", GetType(RemarkFTPUtility13.FTPUtilityService).Assembly)

    Public Sub New()
        ' pyftpdlib serves root/ftp, so "inbox" here is the folder Site() tells the service to
        ' watch.
        Directory.CreateDirectory(Path.Combine(root, "ftp", "inbox"))
        Directory.CreateDirectory(Path.Combine(root, "local"))
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        ' Binding port 0 lets the system pick a free port; the listener is stopped so the FTP
        ' server can bind it.
        listener.Start() : port = CType(listener.LocalEndpoint, IPEndPoint).Port : listener.Stop()
        ' The -w switch gives write permission, which the service needs to delete taken files;
        ' user and secret are the credentials Site("secret") supplies.
        ftp = Process.Start(New ProcessStartInfo("/usr/bin/python3", $"-m pyftpdlib -i 127.0.0.1 -p {port} -u user -P secret -w -d {root}/ftp") With {.UseShellExecute = False, .RedirectStandardError = True})
        ' The redirected stderr must be drained, or the server could block once the pipe fills.
        ftp.BeginErrorReadLine()
        ' The constructor fails unless the server accepts a connection within about 10 seconds.
        Assert.True(WaitFor(Function()
                                Try
                                    Using c As New TcpClient("127.0.0.1", port)
                                        Return True
                                    End Using
                                Catch ex As SocketException
                                    Return False
                                End Try
                            End Function))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If service IsNot Nothing AndAlso Not service.HasExited Then
            ' kill without options sends SIGTERM, which the process can handle, unlike
            ' Process.Kill.
            Process.Start("kill", service.Id.ToString()).WaitForExit()
            service.WaitForExit(5000)
        End If
        ' The server is ended before root is deleted, so none of its files are in use.
        ftp.Kill() : ftp.WaitForExit()
        Directory.Delete(root, True)
    End Sub

    Private Shared Function WaitFor(ByVal condition As Func(Of Boolean)) As Boolean
        ' Up to 100 checks 100 ms apart, about 10 seconds, returning at the first success.
        For i As Integer = 1 To 100
            If condition() Then Return True
            Thread.Sleep(100)
        Next
        Return False
    End Function

    Private Sub WriteSites(ByVal xml As String)
        File.WriteAllText(Path.Combine(root, "Sites.xml"), xml)
    End Sub

    Private Function Site(ByVal password As String) As String
        ' One site watching "inbox" every 300 ms keeps tests fast; a wrong password lets a test
        ' force a refused login.
        Return $"<Sites><Config><SiteID>7</SiteID><Description>Test</Description><Address>ftp://127.0.0.1:{port}</Address>" &
            $"<UserName>user</UserName><Password>{password}</Password><LocalFolder>{root}/local</LocalFolder>" &
            "<Interval>300</Interval><Folder>inbox</Folder></Config></Sites>"
    End Function

    Private Function EventLogText() As String
        Dim dir As String = Path.Combine(root, "evlog")
        ' Returns empty text until the service has logged anything, so WaitFor just keeps polling.
        If Not Directory.Exists(dir) Then Return ""
        Return String.Join(vbLf, Array.ConvertAll(Directory.GetFiles(dir, "*.log", SearchOption.AllDirectories), AddressOf File.ReadAllText))
    End Function

    ' Starts a copy of the built exe in root (beside Sites.xml) under mono-service, working folder = root unless given.
    Private Sub StartService(Optional ByVal workFolder As String = Nothing)
        Dim exe As String = Path.Combine(root, "RemarkFTPUtility13.exe")
        ' The copy sits beside Sites.xml because the service reads its sites file from its exe's
        ' folder.
        File.Copy(GetType(RemarkFTPUtility13.FTPUtilityService).Assembly.Location, exe)
        ' --no-daemon keeps the service in this child process, so service.Id is the process
        ' Dispose signals; -d sets the working folder.
        Dim info As New ProcessStartInfo("mono-service", $"--no-daemon -l:{root}/svc.lock -d:{If(workFolder, root)} {exe}") With {.UseShellExecute = False}
        ' Mono's EventLog writes to files under root/evlog, which EventLogText reads.
        info.EnvironmentVariables("MONO_EVENTLOG_TYPE") = "local:" & Path.Combine(root, "evlog")
        service = Process.Start(info)
    End Sub

    Private Sub AssertLogged(ByVal name As String)
        ' The failure message carries the whole log to show what was logged instead.
        Assert.True(WaitFor(Function() EventLogText().Contains(texts.GetString(name))), name & " not in: " & EventLogText())
    End Sub

    <Fact>
    Public Sub TakesBothFilesFromTheWatchedFolder()
        File.WriteAllText(Path.Combine(root, "ftp", "inbox", "a.txt"), "one")
        File.WriteAllText(Path.Combine(root, "ftp", "inbox", "b.txt"), "two")
        WriteSites(Site("secret"))
        StartService()
        Assert.True(WaitFor(Function() File.Exists(Path.Combine(root, "local", "a.txt")) AndAlso File.Exists(Path.Combine(root, "local", "b.txt"))))
        Assert.Equal("two", File.ReadAllText(Path.Combine(root, "local", "b.txt")))
        ' The inbox empties because each file is deleted on the site once downloaded.
        Assert.True(WaitFor(Function() Directory.GetFiles(Path.Combine(root, "ftp", "inbox")).Length = 0))
        AssertLogged("START_MESSAGE")
        AssertLogged("STARTED_WATCHING")
    End Sub

    <Theory>
    <InlineData("<Sites/>", "NO_SITES_EXIST_MSG")>
    <InlineData("this is not XML", "INVALID_CONFIG_FILE")>
    Public Sub LogsABadSitesFileAndKeepsRunning(ByVal xml As String, ByVal message As String)
        WriteSites(xml)
        StartService()
        AssertLogged(message)
        ' Gives the process half a second to exit if the bad file had ended it.
        Thread.Sleep(500)
        Assert.False(service.HasExited)
    End Sub

    <Fact>
    Public Sub LogsTheFtpErrorWhenTheLoginIsRefused()
        File.WriteAllText(Path.Combine(root, "ftp", "inbox", "a.txt"), "one")
        WriteSites(Site("wrong"))
        StartService()
        AssertLogged("ERR_ENCOUNTERED_PREFIX")
        ' 530 is the FTP reply for a refused login; it reaches the log through the exception
        ' message.
        Assert.Contains("530", EventLogText())
        Assert.False(File.Exists(Path.Combine(root, "local", "a.txt")))
    End Sub

    <Fact>
    Public Sub StopStopsTheTimers()
        WriteSites(Site("secret"))
        Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", "local:" & Path.Combine(root, "evlog"))
        ' MySettings is Friend, so its Default instance is reached by reflection; a rooted
        ' SitesFile makes OnStart ignore the test assembly's folder.
        Dim settings As Object = GetType(RemarkFTPUtility13.FTPUtilityService).Assembly.GetType("RemarkFTPUtility13.My.MySettings").GetProperty("Default").GetValue(Nothing)
        settings("SitesFile") = Path.Combine(root, "Sites.xml")
        Dim svc As New RemarkFTPUtility13.FTPUtilityService
        Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
        ' OnStart and OnStop are protected, so they are called by reflection on an in-process
        ' service.
        GetType(RemarkFTPUtility13.FTPUtilityService).GetMethod("OnStart", flags).Invoke(svc, {New String() {}})
        File.WriteAllText(Path.Combine(root, "ftp", "inbox", "a.txt"), "one")
        Assert.True(WaitFor(Function() File.Exists(Path.Combine(root, "local", "a.txt"))))
        GetType(RemarkFTPUtility13.FTPUtilityService).GetMethod("OnStop", flags).Invoke(svc, Nothing)
        Thread.Sleep(500)
        File.WriteAllText(Path.Combine(root, "ftp", "inbox", "b.txt"), "two")
        ' One second spans about three 300 ms intervals, enough for a still running timer to have
        ' taken b.txt.
        Thread.Sleep(1000)
        Assert.False(File.Exists(Path.Combine(root, "local", "b.txt")))
        ' The settings object lives on for the rest of the test run, so its default value is put
        ' back.
        settings("SitesFile") = "Sites.xml"
    End Sub

    <Fact>
    Public Sub ReadsTheSitesBesideTheExeWhenStartedElsewhere()
        Directory.CreateDirectory(Path.Combine(root, "ftp", "outbox"))
        File.WriteAllText(Path.Combine(root, "ftp", "inbox", "a.txt"), "one")
        File.WriteAllText(Path.Combine(root, "ftp", "outbox", "b.txt"), "two")
        ' A relative LocalFolder and a second Folder check that both resolve against the exe's
        ' folder even with "/" as working folder.
        WriteSites(Site("secret").Replace($"{root}/local", "local").Replace("</Folder>", "</Folder><Folder>outbox</Folder>"))
        StartService("/")
        Assert.True(WaitFor(Function() File.Exists(Path.Combine(root, "local", "a.txt")) AndAlso File.Exists(Path.Combine(root, "local", "b.txt"))), EventLogText())
    End Sub

    <Fact>
    Public Sub TakesTheFilesListedAfterASubFolderAndLeavesIt()
        ' The sub-folder "m" appears in the listing; its download fails, it is skipped and stays,
        ' and the files around it must still be taken.
        Directory.CreateDirectory(Path.Combine(root, "ftp", "inbox", "m"))
        File.WriteAllText(Path.Combine(root, "ftp", "inbox", "a.txt"), "one")
        File.WriteAllText(Path.Combine(root, "ftp", "inbox", "z.txt"), "two")
        WriteSites(Site("secret"))
        StartService()
        Assert.True(WaitFor(Function() File.Exists(Path.Combine(root, "local", "a.txt")) AndAlso File.Exists(Path.Combine(root, "local", "z.txt"))), EventLogText())
        Assert.True(Directory.Exists(Path.Combine(root, "ftp", "inbox", "m")))
    End Sub

End Class
