Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports GVCInit
Imports GVCInit.modPublic
Imports SSCProt
Imports Xunit
Imports Msg = GVCInit.My.Resources.resUIMessages

Public Class ModPublicTests

    ''' <summary>
    ''' Two line breaks separate paragraphs; the resource message formats take this as an argument.
    ''' </summary>
    Private Shared ReadOnly Br As String = vbCrLf & vbCrLf
    ''' <summary>
    ''' Version 4.2 and build 17 appear in mail subjects as "4.2.17".
    ''' </summary>
    Private Shared ReadOnly Init As New clsGVCInit With {.ProductVersion = "4.2", .ProductBuildNumber = "17", .SerialNumber = "SN-1"}

    Private Shared Function Sentry(Optional timeBomb As Boolean = False) As SSCProtector
        ' The expiry year is far in the future, so the time bomb counts as valid; 7 remaining uses
        ' appear in the mails.
        Return New SSCProtector With {.UserEMail = "user@example.org", .HostProductName = "HostProduct", .CoName = "Vendor Inc",
            .IsTimeBomb = timeBomb, .ExpireYear = 2099, .ExpireMonth = 6, .ExpireDay = 15, .ExpireHour = 12,
            .ExecutionsRemaining = 7, .ExecutionsLimited = True}
    End Function

    ' Runs act while a timer on this (UI) thread answers each message box it opens; returns "caption|text" of each.
    Private Shared Function Answering(reply As DialogResult, act As Action) As List(Of String)
        Dim shown As New List(Of String)
        ' Reads the text field of Mono's MessageBox form by reflection, since the form exposes its
        ' caption but not its message.
        Dim text = GetType(MessageBox).GetNestedType("MessageBoxForm", BindingFlags.NonPublic).GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        ' The timer only ticks while act pumps messages, as a modal box does, and it is disposed
        ' when act returns.
        Using t As New Timer With {.Interval = 50}
            AddHandler t.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                       ' Only boxes with no result yet are recorded, so a box seen
                                       ' again on a later tick is not counted twice.
                                       If f.DialogResult = DialogResult.None Then shown.Add(f.Text & "|" & CStr(text.GetValue(f)))
                                       f.DialogResult = reply
                                   Next
                               End Sub
            t.Start()
            act()
        End Using
        Return shown
    End Function

    ' Calls act with XDG_OPEN_LOG pointing at a fresh file and returns the URL the xdg-open stand-in recorded.
    Private Shared Function Mailed(act As Func(Of Boolean)) As String
        Dim log = Path.GetTempFileName()
        Environment.SetEnvironmentVariable("XDG_OPEN_LOG", log)
        Try
            ' act must report success before any recorded URL is awaited.
            Assert.True(act())
            ' Polls up to 100 times 50 ms apart, about 5 seconds.
            For i = 1 To 100
                If File.ReadAllText(log) <> "" Then Return File.ReadAllText(log).Trim()
                Threading.Thread.Sleep(50)
            Next
            ' Returning empty text makes the caller's StartsWith fail when nothing was recorded.
            Return ""
        Finally
            File.Delete(log)
        End Try
    End Function

    <Theory>
    <InlineData(100, 1, 1), InlineData(102, 1, 1), InlineData(104, 1, 1)>
    <InlineData(101, 1, 12), InlineData(101, 2, 36), InlineData(101, 0, 0)>
    <InlineData(517, 1, 12), InlineData(517, 2, 44), InlineData(519, 1, 8), InlineData(513, 2, 96), InlineData(504, 2, 2)>
    Public Sub GetLicenseState_QuietCodes(code As Integer, behaviour As Integer, expected As Integer)
        Dim state As LicenseState
        Dim shown = Answering(DialogResult.OK, Sub() state = GetLicenseState(Sentry(), code, CType(behaviour, LicenseBehaviour)))
        Assert.Equal(expected, CInt(state))
        Assert.Empty(shown)
    End Sub

    <Theory>
    <InlineData(500, 1, 2, "SYSTEM_TIME_NOT_CORRECT"), InlineData(508, 1, 2, "SYSTEM_TIME_NOT_CORRECT")>
    <InlineData(503, 1, 8, "LICENSE_IS_INVALID"), InlineData(503, 2, 8, "SCRUBBER_UTILITY_EXPIRED")>
    <InlineData(504, 1, 2, "APPLICATION_INSTALL_CORRUPTED"), InlineData(509, 1, 2, "LICENSE_PERMANENTLY_DEACTIVATED")>
    <InlineData(514, 1, 2, "LICENSE_MUST_BE_RECOVERED"), InlineData(518, 1, 8, "SYSTEM_TIME_CHANGE_DETECTED")>
    <InlineData(550, 1, 2, "CODE_SUPPLIED_BAD_ID"), InlineData(551, 1, 2, "CODE_SUPPLIED_BAD_FINGERPRINT")>
    <InlineData(552, 1, 2, "CODE_SUPPLIED_SHELF_LIFE_EXPIRED"), InlineData(553, 1, 2, "CODE_SUPPLIED_SINGLE_USE_ONLY")>
    <InlineData(554, 1, 2, "CODE_SUPPLIED_INCORRECT_FORMAT"), InlineData(555, 1, 2, "CODE_SUPPLIED_INVALID_PASSWORD")>
    <InlineData(621, 1, 16, "LICENSE_KEY_INVALID", DialogResult.Yes), InlineData(621, 1, 8, "LICENSE_KEY_INVALID", DialogResult.No)>
    <InlineData(623, 1, 8, "NO_CONNECTION_TO_CHECKPOINT"), InlineData(624, 1, 8, "LICENSE_KEY_NO_MORE_ACTIVATIONS")>
    <InlineData(999, 1, 2, "LICENSE_GENERIC_ERR_MSG")>
    Public Sub GetLicenseState_CodesWithMessage(code As Integer, behaviour As Integer, expected As Integer, message As String, Optional reply As DialogResult = DialogResult.OK)
        Dim state As LicenseState
        ' For code 621 the reply decides the state: Yes gives 16, No gives 8.
        Dim shown = Answering(reply, Sub() state = GetLicenseState(Sentry(), code, CType(behaviour, LicenseBehaviour)))
        Dim res = Msg.ResourceManager.GetString(message)
        ' Code 999 uses the generic message formatted with the code itself; every other code
        ' formats its message with the paragraph break and appends the error-code line.
        Dim text = If(code = 999, String.Format(res, code, Br), String.Format(res, Br) & Br & String.Format(Msg.LICENSE_ERROR_CODE, code))
        Assert.Equal(expected, CInt(state))
        ' Exactly one box must have appeared, with the licence caption and that text.
        Assert.Equal({Msg.SOFTWARE_LICENSE & "|" & text}, shown)
    End Sub

    <Fact>
    Public Sub GetLicenseState_TimeBombGivesBadFingerprintNag()
        ' Code 513 gives a different nag state depending only on whether the Sentry object is a
        ' time bomb.
        Assert.Equal(LicenseState.LicenseStateNagScreen, GetLicenseState(Sentry(False), 513, LicenseBehaviour.StandardProduct))
        Assert.Equal(LicenseState.LicenseStateNagScreenBadFP, GetLicenseState(Sentry(True), 513, LicenseBehaviour.StandardProduct))
    End Sub

    <Theory>
    <InlineData(100, 1, True, "SOFTWARE_ACTIVATED"), InlineData(101, 2, True, "SOFTWARE_ACTIVATED")>
    <InlineData(101, 1, False, Nothing), InlineData(519, 1, False, Nothing), InlineData(550, 2, False, "CODE_SUPPLIED_BAD_ID")>
    Public Sub HandleActivationReturnCode_GoesOnOnlyWhenActivated(code As Integer, behaviour As Integer, expected As Boolean, message As String)
        Dim result As Boolean
        Dim shown = Answering(DialogResult.OK, Sub() result = HandleActivationReturnCode(Sentry(), code, CType(behaviour, LicenseBehaviour)))
        Assert.Equal(expected, result)
        ' The activation either shows no box or exactly one.
        Assert.Equal(If(message Is Nothing, 0, 1), shown.Count)
        If message IsNot Nothing Then Assert.StartsWith(Msg.SOFTWARE_LICENSE & "|" & Msg.ResourceManager.GetString(message), shown(0))
    End Sub

    <Fact>
    Public Sub RequestEmailActivation_MailsRequestWithExpiryAndUses()
        ' The key is passed with surrounding spaces, which the URL shows trimmed.
        Dim url = Mailed(Function() RequestEmailActivation(Sentry(True), "REQ-9", " KEY-1 ", Init))
        ' The expiry fields are read as UTC and shown as a local short date in the current
        ' culture.
        Dim expires = New DateTime(2099, 6, 15, 12, 0, 0).ToLocalTime().ToShortDateString()
        ' Spaces reach the URL as %20 and line breaks as %0D%0A.
        Assert.StartsWith("mailto:?cc=user@example.org&subject=Activation%20Request:%204.2.17&body=", url)
        Assert.Contains("Serial%20Number:%20SN-1%0D%0A", url)
        Assert.Contains("Application%20Vendor:%20Vendor%20Inc%0D%0A", url)
        Assert.Contains("Expiration%20Date:%20" & expires & "%0D%0ARemaining%20Uses:%207%0D%0A", url)
        Assert.Contains("License%20Key:%20KEY-1%0D%0ARequest%20Code:%20REQ-9%0D%0A", url)
    End Sub

    <Fact>
    Public Sub RequestEmailActivation_ForcedWithoutVersionUsesSentryName()
        ' With ForceActivate and no version, the subject falls back to HostProductName, and the
        ' serial and expiry lines are left out.
        Dim url = Mailed(Function() RequestEmailActivation(Sentry(True), "REQ-9", "KEY-1", New clsGVCInit With {.ForceActivate = True}))
        Assert.StartsWith("mailto:?cc=user@example.org&subject=Activation%20Request:%20HostProduct&body=", url)
        Assert.DoesNotContain("Serial", url)
        Assert.DoesNotContain("Expiration", url)
        Assert.Contains("Remaining%20Uses:%20N/A", url)
    End Sub

    <Fact>
    Public Sub RequestEmailRecovery_MailsRecoveryRequest()
        Dim url = Mailed(Function() RequestEmailRecovery(Sentry(), "REQ-9", "KEY-1", Init))
        Assert.StartsWith("mailto:?cc=user@example.org&subject=Recovery%20Request:%204.2.17&body=", url)
        Assert.Contains("Serial%20Number:%20SN-1%0D%0A", url)
        Assert.Contains("License%20Status:%20Corrupt%0D%0A%0D%0ALicense%20Key:%20KEY-1%0D%0ARequest%20Code:%20REQ-9", url)
    End Sub

    <Fact>
    Public Sub SendDeactivateNotification_MailsDeactivationCode()
        Dim url = Mailed(Function() SendDeactivateNotification(Sentry(), "CONF-3", "KEY-1", Init))
        Assert.StartsWith("mailto:?cc=user@example.org&subject=Deactivation%20Request:%204.2.17&body=", url)
        Assert.Contains("License%20Key:%20KEY-1%0D%0ADeactivation%20Code:%20CONF-3", url)
    End Sub

    <Fact>
    Public Sub MailRequests_FailWithoutSentryOrMailClient()
        ' A missing Sentry object makes the request fail without launching anything.
        Assert.False(RequestEmailActivation(Nothing, "REQ-9", "KEY-1", Init))
        Dim path = Environment.GetEnvironmentVariable("PATH")
        ' With PATH pointing nowhere, xdg-open cannot be started, so LaunchDefaultMailClient
        ' returns False; Finally restores PATH for the other tests.
        Environment.SetEnvironmentVariable("PATH", "/nonexistent")
        Try
            Assert.False(RequestEmailRecovery(Sentry(), "REQ-9", "KEY-1", Init))
        Finally
            Environment.SetEnvironmentVariable("PATH", path)
        End Try
    End Sub

    <Theory>
    <InlineData(0, "Activation Request: 4.2.17", "Remaining Uses: 7")>
    <InlineData(1, "Recovery Request: 4.2.17", "License Status: Corrupt")>
    <InlineData(2, "Deactivation Confirmation: 4.2.17", "Activation Status: Deactivated")>
    Public Sub CopyToClipboard_PutsRequestTextOnClipboard(kind As Integer, header As String, line As String)
        ' Body and address come back through ByRef arguments.
        Dim body As String = Nothing, mail As String = Nothing
        Dim ok As Boolean
        Select Case kind
            Case 0 : ok = CopyActivationRequestToClipboard(Sentry(), "REQ-9", "KEY-1", Init, body, mail)
            Case 1 : ok = CopyRecoveryRequestToClipboard(Sentry(), "REQ-9", "KEY-1", Init, body, mail)
            Case 2 : ok = CopyDeactivateNotificationToClipboard(Sentry(), "REQ-9", "KEY-1", Init, body, mail)
        End Select
        Assert.True(ok)
        Assert.Equal("user@example.org", mail)
        Assert.Equal(body, Clipboard.GetText())
        Assert.Contains(header & vbCrLf & "Serial Number: SN-1" & vbCrLf, body)
        Assert.Contains(line & vbCrLf, body)
        Assert.Contains("License Key: KEY-1" & vbCrLf, body)
        ' Only the value is checked, because the label before the request code differs by kind.
        Assert.Contains(": REQ-9" & vbCrLf, body)
    End Sub

    <Fact>
    Public Sub HandleDDException_GivesExpiryOnlyForValidTimeBomb()
        ' The marker shows whether HandleDDException wrote to d.
        Dim marker = New DateTime(2000, 1, 2)
        Dim d = marker
        Assert.True(HandleDDException(Sentry(True), d))
        Assert.Equal(New DateTime(2099, 6, 15, 12, 0, 0).ToLocalTime(), d)
        d = marker
        Assert.False(HandleDDException(Sentry(False), d))
        Assert.Equal(marker, d)
        Dim bad = Sentry(True)
        ' Month 13 makes the expiry an invalid date, so the call returns False and leaves d alone.
        bad.ExpireMonth = 13
        Assert.False(HandleDDException(bad, d))
        Assert.Equal(marker, d)
    End Sub

    <Fact>
    Public Sub RandomNumber_StaysInBounds()
        For i = 1 To 200
            Assert.InRange(RandomNumber(3, 10), 3, 9)
            ' Swapped bounds give the same range; the upper bound is exclusive, so 3 and 10 give 3
            ' to 9.
            Assert.InRange(RandomNumber(10, 3), 3, 9)
        Next
        ' Equal bounds return that value.
        Assert.Equal(5, RandomNumber(5, 5))
        ' Calls in quick succession must not repeat one another's numbers.
        Dim numbers As New HashSet(Of Integer)
        For i = 1 To 20
            numbers.Add(RandomNumber(0, 1000000))
        Next
        ' A few collisions are tolerated, but more than 15 distinct numbers in 20 calls rule out a
        ' generator that repeats its seed.
        Assert.True(numbers.Count > 15, numbers.Count & " different numbers in 20 calls")
    End Sub

End Class
