' Holds the settings needed to send one mail message to a list of recipients: SMTP server, port,
' credentials, SSL and default-credential flags, a throttle value and the MailMessage itself. The
' ComClass attribute exposes these to COM clients. Each property only reads or writes its backing
' field without validation, so callers must keep the values consistent.
Imports System.Net.Mail

''' <summary>
''' COM clients bind to these three GUIDs, so changing them breaks existing registrations.
''' </summary>
<ComClass(EmailMessage.ClassId, EmailMessage.InterfaceId, EmailMessage.EventsId)> _
Public NotInheritable Class EmailMessage

	Public Const ClassId As String = "8CCE5CE0-C3A4-4423-89CB-AEA6B9A89143"
	Public Const InterfaceId As String = "3940ED9C-AF83-455c-97DA-99A4E18856CC"
	Public Const EventsId As String = "E333A903-6034-45c3-86B1-B3E753EB4639"

	Private sSMTPServer As String = String.Empty
	Private sSMTPUserName As String = String.Empty
	Private sSMTPPassword As String = String.Empty
	''' <summary>
	''' Stays 0 until Port is set.
	''' </summary>
	Private iPort As Integer
	''' <summary>
	''' The Message setter replaces this instance outright.
	''' </summary>
	Private oMessage As New MailMessage
	''' <summary>
	''' The setter accepts Nothing, after which ToList returns Nothing.
	''' </summary>
	Private aToList As New ArrayList
	''' <summary>
	''' Starts at 500, and the setter accepts any integer, including zero or negatives.
	''' </summary>
	Private iThrottleRate As Integer = 500
	Private bEnableSSL As Boolean
	Private bUseDefaultCredentials As Boolean

	''' <summary>
	''' COM creation needs a public parameterless constructor.
	''' </summary>
	Public Sub New()
		MyBase.New()
	End Sub

	Public Property EnableSSL() As Boolean
		Get
			Return bEnableSSL
		End Get
		Set(ByVal value As Boolean)
			bEnableSSL = value
		End Set
	End Property

	Public Property ThrottleRate() As Integer
		Get
			Return iThrottleRate
		End Get
		Set(ByVal Value As Integer)
			iThrottleRate = Value
		End Set
	End Property

	Public Property ToList() As ArrayList
		Get
			Return aToList
		End Get
		Set(ByVal Value As ArrayList)
			aToList = Value
		End Set
	End Property

	Public Property Message() As MailMessage
		Get
			Return oMessage
		End Get
		Set(ByVal Value As MailMessage)
			oMessage = Value
		End Set
	End Property

	Public Property SMTPServer() As String
		Get
			Return sSMTPServer
		End Get
		Set(ByVal Value As String)
			sSMTPServer = Value
		End Set
	End Property

	Public Property SMTPUserName() As String
		Get
			Return sSMTPUserName
		End Get
		Set(ByVal Value As String)
			sSMTPUserName = Value
		End Set
	End Property

	Public Property SMTPPassword() As String
		Get
			Return sSMTPPassword
		End Get
		Set(ByVal Value As String)
			sSMTPPassword = Value
		End Set
	End Property

	Public Property UseDefaultCredentials() As Boolean
		Get
			Return bUseDefaultCredentials
		End Get
		Set(ByVal Value As Boolean)
			bUseDefaultCredentials = Value
		End Set
	End Property

	Public Property Port() As Integer
		Get
			Return iPort
		End Get
		Set(ByVal Value As Integer)
			iPort = Value
		End Set
	End Property

End Class
