Imports System.Net

Namespace Global.GVCFTPUtility13

    ''' <summary>
    ''' Talks to one FTP site through FtpWebRequest: takes the files of a folder on the site into
    ''' the local folder (each file is downloaded, then deleted on the site).
    ''' </summary>
    Public NotInheritable Class FTPController

        ''' <summary>Site address, e.g. ftp://127.0.0.1:2121</summary>
        Public Property ServerAddress As String
        Public Property UserName As String
        Public Property Password As String
        Public Property LocalFolder As String

        ''' <summary>Moves every file of sourcePath on the site into LocalFolder; returns how many.</summary>
        Public Function TakeFiles(ByVal sourcePath As String) As Integer
            Dim folderUri As String = ServerAddress.TrimEnd("/"c) & "/" & sourcePath.Trim("/"c) & "/"
            Dim names As New List(Of String)
            Using response As WebResponse = CreateRequest(folderUri, WebRequestMethods.Ftp.ListDirectory).GetResponse(),
                  reader As New StreamReader(response.GetResponseStream())
                Do While reader.Peek() >= 0
                    Dim name As String = Path.GetFileName(reader.ReadLine().TrimEnd("/"c))
                    If name <> "" Then names.Add(name)
                Loop
            End Using
            Dim taken As Integer
            For Each name As String In names
                Try
                    Using response As WebResponse = CreateRequest(folderUri & name, WebRequestMethods.Ftp.DownloadFile).GetResponse(),
                          target As New FileStream(Path.Combine(LocalFolder, name), FileMode.Create)
                        response.GetResponseStream().CopyTo(target)
                    End Using
                Catch ex As WebException When CType(ex.Response, FtpWebResponse)?.StatusCode = FtpStatusCode.ActionNotTakenFileUnavailable
                    Continue For ' a sub-folder cannot be downloaded (550): it is left on the site
                End Try
                CreateRequest(folderUri & name, WebRequestMethods.Ftp.DeleteFile).GetResponse().Close()
                taken += 1
            Next
            Return taken
        End Function

        Private Function CreateRequest(ByVal uri As String, ByVal method As String) As FtpWebRequest
            Dim request As FtpWebRequest = DirectCast(WebRequest.Create(uri), FtpWebRequest)
            request.Method = method
            request.Credentials = New NetworkCredential(UserName, Password)
            Return request
        End Function

    End Class

End Namespace
