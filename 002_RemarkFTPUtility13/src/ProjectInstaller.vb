Imports System.Configuration.Install
Imports System.ComponentModel
Imports System.ServiceProcess

''' <summary>
''' RunInstaller(True) lets InstallUtil find this installer when the assembly is installed.
''' </summary>
<RunInstaller(True)> Public NotInheritable Class ProjectInstaller
    Inherits System.Configuration.Install.Installer

    ''' <summary>
    ''' ServiceName is set again after InitializeComponent, so this value wins over the designer's;
    ''' keep both identical.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()
        'Add initialization code after the call to InitializeComponent
        ServiceInstaller.ServiceName = "RemarkFTPUtility13"

    End Sub

    'Installer overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ServiceProcessInstaller1 = New System.ServiceProcess.ServiceProcessInstaller
        Me.ServiceInstaller = New System.ServiceProcess.ServiceInstaller
        '
        'ServiceProcessInstaller1
        '
        Me.ServiceProcessInstaller1.Account = System.ServiceProcess.ServiceAccount.LocalSystem
        Me.ServiceProcessInstaller1.Password = Nothing
        Me.ServiceProcessInstaller1.Username = Nothing
        '
        'ServiceInstaller
        '
        Me.ServiceInstaller.Description = "Automatically sends files to and from Northwind Servers"
        Me.ServiceInstaller.ServiceName = "RemarkFTPUtility13"
        '
        'ProjectInstaller
        '
        Me.Installers.AddRange(New System.Configuration.Install.Installer() {Me.ServiceProcessInstaller1, Me.ServiceInstaller})

    End Sub
    Friend WithEvents ServiceInstaller As System.ServiceProcess.ServiceInstaller
    ''' <summary>
    ''' Runs the service as LocalSystem with no credentials, so folder and network access use that
    ''' account's rights.
    ''' </summary>
    Public WithEvents ServiceProcessInstaller1 As System.ServiceProcess.ServiceProcessInstaller

End Class
