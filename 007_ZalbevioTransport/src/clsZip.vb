Imports Ionic.Zip

''' <summary>
''' Writes files into one zip archive (DotNetZip), encrypted when a password is given.
''' </summary>
Friend Class clsZip

    ''' <summary>
    ''' True when the archive was written.
    ''' </summary>
    Public Function Zip(ByVal sZipFile As String, ByVal oFiles As List(Of String), ByVal sPassword As String) As Boolean
        Try
            Using oZip As New ZipFile
                If Not String.IsNullOrEmpty(sPassword) Then oZip.Password = sPassword
                For Each sFile As String In oFiles
                    oZip.AddFile(sFile, String.Empty)
                Next
                oZip.Save(sZipFile)
            End Using
            Return IO.File.Exists(sZipFile)
        Catch
            Return False
        End Try
    End Function

End Class
