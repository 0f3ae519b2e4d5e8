Imports System.ServiceProcess
Imports System.Timers
Imports System.Xml
Imports RemarkFTPUtility13.[Shared]

''' <summary>
''' The RemarkFTPUtility13 service: reads the sites file and sets one TimerWithFTPController going
''' per watched folder; each tick takes that folder's files into the site's local folder.
''' </summary>
Public NotInheritable Class FTPUtilityService
    Inherits ServiceBase

    ''' <summary>
    ''' Holds every timer OnStart creates, one per Folder element across all sites, so OnStop can
    ''' dispose them; timers for the same site share one FTPController.
    ''' </summary>
    Private ReadOnly m_Timers As New List(Of TimerWithFTPController)

    Public Sub New()
        ' ServiceBase's EventLog takes its source from ServiceName, so every entry written below
        ' is filed under this name.
        ServiceName = "RemarkFTPUtility13"
    End Sub

    Public Shared Sub Main()
        ' Run blocks while the service is hosted; the host then calls OnStart and OnStop.
        ServiceBase.Run(New FTPUtilityService)
    End Sub

    Protected Overrides Sub OnStart(ByVal args() As String)
        EventLog.WriteEntry(ErrorMessages.START_MESSAGE)
        ' Sites.xml and relative LocalFolder values resolve against the exe's folder, not the
        ' working folder, so the service finds them wherever it is started from; Path.Combine
        ' keeps a rooted SitesFile setting as it is.
        Dim exeFolder As String = Path.GetDirectoryName(GetType(FTPUtilityService).Assembly.Location)
        Dim sites As XmlNodeList
        Try
            Dim doc As New XmlDocument
            doc.Load(Path.Combine(exeFolder, Settings.SitesFile))
            ' The "//" prefix matches Config elements at any depth; a file without them gives an
            ' empty list, not Nothing.
            sites = doc.SelectNodes("//" & Settings.ConfigNodeName)
        Catch ex As XmlException
            ' Malformed XML is logged and OnStart returns with no timers, but the process keeps
            ' running.
            EventLog.WriteEntry(ErrorMessages.INVALID_CONFIG_FILE & Settings.SitesFile & ": " & ex.Message, EventLogEntryType.Error)
            Return
        Catch ex As Exception
            ' Any other load failure, such as a missing file, ends start-up the same way.
            EventLog.WriteEntry(ErrorMessages.STARTUP_ERR_MSG_PREFIX & ex.Message, EventLogEntryType.Error)
            Return
        End Try
        ' An empty list is only a warning; the loop below then does nothing.
        If sites.Count = 0 Then EventLog.WriteEntry(ErrorMessages.NO_SITES_EXIST_MSG, EventLogEntryType.Warning)

        For Each site As XmlElement In sites
            ' The ?. operators turn a missing SiteID or Description into empty text, so the label
            ' (e.g. "7 (Test)") never throws.
            Dim siteName As String = site(Settings.SiteIDNodeName)?.InnerText & " (" & site(Settings.DescriptionNodeName)?.InnerText & ")"
            Try
                ' Address, UserName, Password and LocalFolder are read without ?., so a missing
                ' node throws, the Catch below logs it, and only that site is skipped.
                Dim controller As New GVCFTPUtility13.FTPController With {
                    .ServerAddress = site("Address").InnerText, .UserName = site("UserName").InnerText,
                    .Password = site("Password").InnerText, .LocalFolder = Path.Combine(exeFolder, site("LocalFolder").InnerText)}
                ' Each Folder child gets its own timer; a site with no Folder elements starts
                ' nothing and logs nothing.
                For Each folder As XmlNode In site.SelectNodes("Folder")
                    Dim timer As New TimerWithFTPController With {.FTPController = controller,
                        .SourcePath = folder.InnerText, .Interval = CDbl(site("Interval").InnerText)}
                    AddHandler timer.Elapsed, AddressOf Timer_Elapsed
                    m_Timers.Add(timer)
                    timer.Start()
                    EventLog.WriteEntry(ErrorMessages.STARTED_WATCHING & siteName & " " & timer.SourcePath)
                Next
            Catch ex As Exception
                EventLog.WriteEntry(ErrorMessages.STARTUP_ERR_MSG_PREFIX2 & siteName & ": " & ex.Message, EventLogEntryType.Error)
            End Try
        Next
    End Sub

    Protected Overrides Sub OnStop()
        For Each timer As TimerWithFTPController In m_Timers
            ' Disposing stops further ticks; a tick already running may still finish.
            timer.Dispose()
        Next
        m_Timers.Clear()
    End Sub

    Private Sub Timer_Elapsed(ByVal sender As Object, ByVal e As ElapsedEventArgs)
        ' The sender carries both the controller and the folder, so this one handler serves every
        ' timer.
        Dim timer As TimerWithFTPController = DirectCast(sender, TimerWithFTPController)
        Try
            ' Failures are caught per tick and logged, so the timer keeps running and tries again
            ' next tick; the returned count is not used.
            timer.FTPController.TakeFiles(timer.SourcePath)
        Catch ex As Exception
            EventLog.WriteEntry(ErrorMessages.ERR_ENCOUNTERED_PREFIX & timer.SourcePath & ": " & ex.Message, EventLogEntryType.Error)
        End Try
    End Sub

End Class
