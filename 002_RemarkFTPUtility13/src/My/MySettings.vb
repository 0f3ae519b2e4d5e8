' Holds one shared application settings object, created once and wrapped by
' SettingsBase.Synchronized so that access from several threads goes through a synchronized
' instance; callers reach it through the Default property.
Namespace My
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "9.0.0.0")> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        'This class represents the My.Settings object.  It can be used to read and save a
        '   user's application settings.

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.SettingsBase.Synchronized(New MySettings), MySettings)

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Every caller gets the same instance, built when the class is initialized, so changes
        ''' made through it are shared.
        ''' </summary>
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

    End Class
End Namespace
