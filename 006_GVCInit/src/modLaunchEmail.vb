''' <summary>
''' Hands a prepared email (sender, subject, body) to the user's default mail client as a mailto: URL.
''' </summary>
Module modLaunchEmail

    Public SenderEmailAddress As String = String.Empty
    Public EmailSubject As String = String.Empty
    ' The body's line breaks are already written as %0D%0A by the callers.
    Public EmailBody As String = String.Empty

    ''' <returns>True when a mail client was started; False otherwise</returns>
    Public Function LaunchDefaultMailClient() As Boolean
        Try
            Dim sUrl As String = ("mailto:?cc=" & SenderEmailAddress & "&subject=" & EmailSubject & "&body=" & EmailBody).Replace(" ", "%20")
            ' Mono on Linux does not hand URLs to the desktop, so the freedesktop opener is called there.
            If Environment.OSVersion.Platform = PlatformID.Unix Then
                Return System.Diagnostics.Process.Start("xdg-open", """" & sUrl & """") IsNot Nothing
            End If
            Return System.Diagnostics.Process.Start(sUrl) IsNot Nothing
        Catch ex As Exception
            GVCException.clsExceptionHandler.HandleException(ex)
            Return False
        End Try
    End Function

End Module
