Option Strict On
Option Explicit On


Namespace [Shared]
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0")> _
    Friend NotInheritable Class ErrorMessages

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("RemarkFTPUtility13.Resources", GetType(ErrorMessages).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property BGWORKER_ERR_MSG_PREFIX() As String
            Get
                Return ResourceManager.GetString("BGWORKER_ERR_MSG_PREFIX", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CHKEXIST_ERR_MSG_PREFIX() As String
            Get
                Return ResourceManager.GetString("CHKEXIST_ERR_MSG_PREFIX", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CHKEXIST_ERR_MSG_PREFIX1() As String
            Get
                Return ResourceManager.GetString("CHKEXIST_ERR_MSG_PREFIX1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DIRTY_CONFIG_CLEANUP_ERRMSG() As String
            Get
                Return ResourceManager.GetString("DIRTY_CONFIG_CLEANUP_ERRMSG", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ERR_ENCOUNTERED_PREFIX() As String
            Get
                Return ResourceManager.GetString("ERR_ENCOUNTERED_PREFIX", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FILE_CHANGE_ERR_MSG() As String
            Get
                Return ResourceManager.GetString("FILE_CHANGE_ERR_MSG", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FTPUPLOAD_ERR_MSG_PREFIX() As String
            Get
                Return ResourceManager.GetString("FTPUPLOAD_ERR_MSG_PREFIX", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property HISTORY_CLEANUP_ERRMSG() As String
            Get
                Return ResourceManager.GetString("HISTORY_CLEANUP_ERRMSG", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property HISTORY_LOG_ERR_MSG_PREFIX() As String
            Get
                Return ResourceManager.GetString("HISTORY_LOG_ERR_MSG_PREFIX", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property INVALID_CONFIG_FILE() As String
            Get
                Return ResourceManager.GetString("INVALID_CONFIG_FILE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NO_SITES_EXIST_MSG() As String
            Get
                Return ResourceManager.GetString("NO_SITES_EXIST_MSG", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property START_MESSAGE() As String
            Get
                Return ResourceManager.GetString("START_MESSAGE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property STARTED_WATCHING() As String
            Get
                Return ResourceManager.GetString("STARTED_WATCHING", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property STARTUP_ERR_MSG_PREFIX() As String
            Get
                Return ResourceManager.GetString("STARTUP_ERR_MSG_PREFIX", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property STARTUP_ERR_MSG_PREFIX2() As String
            Get
                Return ResourceManager.GetString("STARTUP_ERR_MSG_PREFIX2", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
