' Stands in for the maker's MELTEDORException library, which cannot be had here: shows an
' exception in a message box or writes it to the event log under ApplicationName.
Namespace Global.MELTEDORException

    Public Enum ExceptionTypes
        General
    End Enum

    Public Class clsException

        ''' <summary>
        ''' Serves as the event log source name and as the start of the message box caption, so a
        ''' caption reads like MyApp - General.
        ''' </summary>
        Public Property ApplicationName As String = Application.ProductName

        Public Sub DisplayException(ByVal ex As Exception, _
                                    Optional ByVal bShowDetails As Boolean = True, _
                                    Optional ByVal eType As ExceptionTypes = ExceptionTypes.General, _
                                    Optional ByVal bWriteToEventLog As Boolean = False, _
                                    Optional ByVal oOwner As IWin32Window = Nothing, _
                                    Optional ByVal bExitApplication As Boolean = False, _
                                    Optional ByVal sExtraInfo As String = Nothing)
            If bWriteToEventLog Then WriteToEventLog(ex, EventLogEntryType.Error)
            ' With bShowDetails the box shows ex.ToString, including the type and stack trace, and
            ' otherwise only ex.Message; sExtraInfo follows on a new line when given.
            MessageBox.Show(oOwner, If(bShowDetails, ex.ToString, ex.Message) & If(sExtraInfo Is Nothing, "", vbCrLf & sExtraInfo), _
                            ApplicationName & " - " & eType.ToString, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Runs only after the box is closed, since MessageBox.Show waits for it.
            If bExitApplication Then Application.Exit()
        End Sub

        Public Sub WriteToEventLog(ByVal ex As Exception, ByVal eEntryType As EventLogEntryType)
            ' The source is registered under the Application log the first time it is missing, so
            ' WriteEntry has a source to write under.
            If Not EventLog.SourceExists(ApplicationName) Then EventLog.CreateEventSource(ApplicationName, "Application")
            EventLog.WriteEntry(ApplicationName, ex.ToString, eEntryType)
        End Sub

    End Class

End Namespace
