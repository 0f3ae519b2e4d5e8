' Shared constants and enumerations for the application: XML node names, a default file filter,
' context menu item keys, a security policy name, an event log name, a resource file name, and the
' lists of button themes and help topics.
Option Strict Off
Option Explicit On

Namespace AltaLia

    Public NotInheritable Class clsPublic

        Public Const CONFIG_NODE_NAME As String = "Config"
        Public Const DEFAULT_FILE_FILTER As String = "*.*"
        Public Const DESCRIPTION_NODE_NAME As String = "Description"
        Public Const LOCAL_SYSTEM_USERNAME As String = "LocalSystem"
        Public Const SITE_ID_NODE_NAME As String = "SiteID"
        Public Const FTP_PREFIX As String = "ftp://"

        ' Context menu item keys
        Public Const MENU_ITEM_EDIT As String = "mniEdit"
        Public Const MENU_ITEM_DELETE As String = "mniDelete"
        Public Const MENU_ITEM_ACTIVATE As String = "mniActivate"
        Public Const MENU_ITEM_TESTCONN As String = "mniTestConnectivity"

        Public Const XML_AMPERSAND_ESCAPE As String = "&amp;"

        ' security policy name
        Public Const LOG_ON_AS_A_SERVICE_POLICY_NAME As String = "SeServiceLogonRight"

        Public Const BUILT_IN_DOMAIN_NAME As String = "BUILTIN"

        Public Const APP_EVENT_LOG_NAME As String = "Application"

        ' embedded message resource file name
        Public Const RESOURCE_FILE_NAME As String = "resUIMessages"

        ''' <summary>
        ''' ThemeApplier reads this value. Blue and Gray change the button styling there. Default
        ''' matches no case, so it keeps the orange Office2007 look, which is the same result as
        ''' Orange.
        ''' </summary>
        Public Enum ButtonTheme
            [Default]
            Blue
            Orange
            Gray
        End Enum

        Public Enum HelpTopics
            AddFTPSite
            EditFTPSite
            FTPEnablingConnection
            FTPServiceControl
            FTPConnectionTest
            ControlPanel
        End Enum

    End Class

End Namespace
