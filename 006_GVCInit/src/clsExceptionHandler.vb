Namespace Global.GVCException

    ''' <summary>
    ''' Reports exceptions caught by the licence helpers. It never throws.
    ''' </summary>
    Public Class clsExceptionHandler

        Public Shared Sub HandleException(ByVal ex As Exception)
            Try
                Console.Error.WriteLine(ex.ToString())
            Catch
            End Try
        End Sub

    End Class

End Namespace
