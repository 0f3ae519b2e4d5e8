Namespace My.Resources

    ''' <summary>
    ''' The texts of resUIMessages.resx.
    ''' </summary>
    Friend Class resUIMessages

        Private Shared ReadOnly oResourceManager As New Global.System.Resources.ResourceManager("Zalbevio.Transport.resUIMessages", GetType(resUIMessages).Assembly)

        Friend Shared ReadOnly Property CONFIG_FILE_FILTER() As String
            Get
                Return oResourceManager.GetString("CONFIG_FILE_FILTER")
            End Get
        End Property

        Friend Shared ReadOnly Property OPEN_CONFIG_TITLE() As String
            Get
                Return oResourceManager.GetString("OPEN_CONFIG_TITLE")
            End Get
        End Property

        Friend Shared ReadOnly Property SAVE_CONFIG_TITLE() As String
            Get
                Return oResourceManager.GetString("SAVE_CONFIG_TITLE")
            End Get
        End Property

    End Class

End Namespace
