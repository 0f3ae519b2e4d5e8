''' <summary>
''' Returns a comma-separated list of file names in a folder that match an extension.
''' </summary>
Public Class Utilities
    Public Shared Function FilesWithExtension(ByVal path As String, ByVal extension As String) As String
        Dim fileName As String, fileList As String
        ' The path needs a trailing separator, since it is joined directly to the pattern.
        fileName = Dir(path & "*." & extension)
        While fileName <> ""
            fileList = fileList & "," & fileName
            fileName = Dir()
        End While
        If fileList <> "" Then
            ' Drops the leading comma, so ",a.txt,b.txt" becomes "a.txt,b.txt".
            fileList = Mid$(fileList, 2)
        End If
        FilesWithExtension = fileList
    End Function

End Class
