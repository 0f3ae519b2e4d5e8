Namespace My.Resources

    ''' <summary>Strongly typed access to the texts in resUIMessages.resx.</summary>
    Friend Module resUIMessages

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("GVCInit.resUIMessages", GetType(resUIMessages).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property APPLICATION_INSTALL_CORRUPTED As String
            Get
                Return ResourceManager.GetString("APPLICATION_INSTALL_CORRUPTED", Culture)
            End Get
        End Property

        Friend ReadOnly Property CODE_SUPPLIED_BAD_FINGERPRINT As String
            Get
                Return ResourceManager.GetString("CODE_SUPPLIED_BAD_FINGERPRINT", Culture)
            End Get
        End Property

        Friend ReadOnly Property CODE_SUPPLIED_BAD_ID As String
            Get
                Return ResourceManager.GetString("CODE_SUPPLIED_BAD_ID", Culture)
            End Get
        End Property

        Friend ReadOnly Property CODE_SUPPLIED_INCORRECT_FORMAT As String
            Get
                Return ResourceManager.GetString("CODE_SUPPLIED_INCORRECT_FORMAT", Culture)
            End Get
        End Property

        Friend ReadOnly Property CODE_SUPPLIED_INVALID_PASSWORD As String
            Get
                Return ResourceManager.GetString("CODE_SUPPLIED_INVALID_PASSWORD", Culture)
            End Get
        End Property

        Friend ReadOnly Property CODE_SUPPLIED_SHELF_LIFE_EXPIRED As String
            Get
                Return ResourceManager.GetString("CODE_SUPPLIED_SHELF_LIFE_EXPIRED", Culture)
            End Get
        End Property

        Friend ReadOnly Property CODE_SUPPLIED_SINGLE_USE_ONLY As String
            Get
                Return ResourceManager.GetString("CODE_SUPPLIED_SINGLE_USE_ONLY", Culture)
            End Get
        End Property

        Friend ReadOnly Property LICENSE_ERROR_CODE As String
            Get
                Return ResourceManager.GetString("LICENSE_ERROR_CODE", Culture)
            End Get
        End Property

        Friend ReadOnly Property LICENSE_GENERIC_ERR_MSG As String
            Get
                Return ResourceManager.GetString("LICENSE_GENERIC_ERR_MSG", Culture)
            End Get
        End Property

        Friend ReadOnly Property LICENSE_IS_INVALID As String
            Get
                Return ResourceManager.GetString("LICENSE_IS_INVALID", Culture)
            End Get
        End Property

        Friend ReadOnly Property LICENSE_KEY_INVALID As String
            Get
                Return ResourceManager.GetString("LICENSE_KEY_INVALID", Culture)
            End Get
        End Property

        Friend ReadOnly Property LICENSE_KEY_NO_MORE_ACTIVATIONS As String
            Get
                Return ResourceManager.GetString("LICENSE_KEY_NO_MORE_ACTIVATIONS", Culture)
            End Get
        End Property

        Friend ReadOnly Property LICENSE_MUST_BE_RECOVERED As String
            Get
                Return ResourceManager.GetString("LICENSE_MUST_BE_RECOVERED", Culture)
            End Get
        End Property

        Friend ReadOnly Property LICENSE_PERMANENTLY_DEACTIVATED As String
            Get
                Return ResourceManager.GetString("LICENSE_PERMANENTLY_DEACTIVATED", Culture)
            End Get
        End Property

        Friend ReadOnly Property NO_CONNECTION_TO_CHECKPOINT As String
            Get
                Return ResourceManager.GetString("NO_CONNECTION_TO_CHECKPOINT", Culture)
            End Get
        End Property

        Friend ReadOnly Property SCRUBBER_UTILITY_EXPIRED As String
            Get
                Return ResourceManager.GetString("SCRUBBER_UTILITY_EXPIRED", Culture)
            End Get
        End Property

        Friend ReadOnly Property SOFTWARE_ACTIVATED As String
            Get
                Return ResourceManager.GetString("SOFTWARE_ACTIVATED", Culture)
            End Get
        End Property

        Friend ReadOnly Property SOFTWARE_LICENSE As String
            Get
                Return ResourceManager.GetString("SOFTWARE_LICENSE", Culture)
            End Get
        End Property

        Friend ReadOnly Property SYSTEM_TIME_CHANGE_DETECTED As String
            Get
                Return ResourceManager.GetString("SYSTEM_TIME_CHANGE_DETECTED", Culture)
            End Get
        End Property

        Friend ReadOnly Property SYSTEM_TIME_NOT_CORRECT As String
            Get
                Return ResourceManager.GetString("SYSTEM_TIME_NOT_CORRECT", Culture)
            End Get
        End Property

    End Module

End Namespace
