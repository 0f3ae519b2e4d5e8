Public Class Utilities
    Public Shared Function FilesWithExtension(ByVal path As String, ByVal extension As String) As String
        Dim s As String, f As String
        ' Path needs a trailing separator because it is joined directly to the pattern.
        s = Dir(path & "*." & extension)
        While s <> ""
            f = f & "," & s
            s = Dir()
        End While
        If f <> "" Then
            ' Drops the comma the loop adds before the first name.
            f = Mid$(f, 2)
        End If
        FilesWithExtension = f
    End Function

End Class
