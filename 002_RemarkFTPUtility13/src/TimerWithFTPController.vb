Imports System.Timers


''' <summary>
''' This is simply a class that holds additional data when we set up new timers
''' to track folders/files.  We need a timer per folder, but we also need to map
''' additional data, such as which FTP site should be targetted and what folder
''' is on the site we should be grabbing files from.
''' </summary>
Public NotInheritable Class TimerWithFTPController
    Inherits Timer

    ''' <summary>
    ''' Nothing until assigned; this class never sets or checks it, so any reader of the timer must
    ''' handle a missing controller.
    ''' </summary>
    Public Property FTPController() As GVCFTPUtility13.FTPController
        Get
            Return m_FTPController
        End Get
        Set(value As GVCFTPUtility13.FTPController)
            m_FTPController = value
        End Set
    End Property
    Private m_FTPController As GVCFTPUtility13.FTPController

    ''' <summary>
    ''' Stored exactly as given, with no validation or trimming, so an empty or missing path is kept
    ''' as is.
    ''' </summary>
    Public Property SourcePath() As String
        Get
            Return m_SourcePath
        End Get
        Set(value As String)
            m_SourcePath = value
        End Set
    End Property
    Private m_SourcePath As String

End Class
