Namespace My

    ' The settings the service's start reads: the sites file (a relative path is taken from the
    ' folder that holds the service's exe) and the node names of one site in it.
    Partial Friend NotInheritable Class MySettings

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("Sites.xml")> _
        Public ReadOnly Property SitesFile() As String
            Get
                Return CType(Me("SitesFile"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("Config")> _
        Public ReadOnly Property ConfigNodeName() As String
            Get
                Return CType(Me("ConfigNodeName"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("SiteID")> _
        Public ReadOnly Property SiteIDNodeName() As String
            Get
                Return CType(Me("SiteIDNodeName"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("Description")> _
        Public ReadOnly Property DescriptionNodeName() As String
            Get
                Return CType(Me("DescriptionNodeName"), String)
            End Get
        End Property

    End Class

End Namespace
