Option Strict On

Imports GVCException.clsExceptionHandler
Imports SSCProt

''' <summary>
''' Shared licensing helpers for GVCInit. They turn Sentry result codes into LicenseState flags,
''' show the matching messages, and build activation, recovery and deactivation texts. Every
''' function catches all exceptions and passes them to HandleException. It then returns a failure
''' value rather than throwing.
''' </summary>
Module modPublic

#Region "Public Constants, Enums, Types"

    ''' <summary>
    ''' Help Topics available
    ''' </summary>
    ''' <remarks>Used to determine which Help Topic to launch</remarks>
    Public Enum HelpTopics
        ''' <summary>
        ''' No explicit values are given, so members are numbered from 0 in declaration order.
        ''' Inserting a member in the middle renumbers every member after it.
        ''' </summary>
        AutomaticActivation
        ManualActivation
        MissingCorruptLicense
        TransferLicense
        LicenseDeactivation
        UnlicensedSoftware
        LicenseKeyEntry
        LicenseRecovery
    End Enum

    ''' <summary>
    ''' Values used to determine GVCInit's behaviour based upon the license activation result
    ''' </summary>
    ''' <remarks>
    ''' The one we typically use is <see cref="StandardProduct"/>; this determines the behaviour of Gas Veritas
    ''' It simply displays an error message on failure to activate and just completes the code on success
    ''' Sometimes, GVCInit is the license validator for an application instead of being part of that application
    ''' For something like the License Activator, we would want to display the error and success messages
    ''' To make customization easy (instead of having to rebuild the GVCInit dll for different cases), this
    ''' enumeration exists
    ''' </remarks>
    Public Enum LicenseBehaviour
        ''' <summary>
        ''' The values start at 1, so 0, the default of an unassigned variable, matches neither
        ''' behaviour. In GetLicenseState it falls through every inner Select Case.
        ''' </summary>
        StandardProduct = 1
        ScrubberUtility = 2
    End Enum

    ''' <summary>
    ''' Values for determining the behaviour to be used based upon the return code from Protected Sentry's activation call
    ''' </summary>
    ''' <remarks>
    ''' These values may be thought of as a sort of mask; they may be combined in binary OR for complex behaviour
    ''' Example: to show a nag screen under MULITPLE conditions, pass in values via a binary OR--
    ''' LicenseStateNagScreen Or LicenseStateCheckScrubber
    ''' WILL SHOW A NAG SCREEN *AND* CHECK THE SCRUBBER UTILITY
    ''' </remarks>
    Public Enum LicenseState
        ''' <summary>
        ''' Each member is a separate power of two, so states can be combined with Or and tested
        ''' with And. A new member needs the next unused bit, 128. Example: AppEnabled Or NagScreen
        ''' = 4 + 8 = 12.
        ''' </summary>
        LicenseStateFullyOwnedApplication = 1
        LicenseStateApplicationTerminate = 2
        LicenseStateAppEnabled = 4
        LicenseStateNagScreen = 8
        LicenseStateNagScreenKeyEdit = 16
        LicenseStateCheckScrubber = 32
        LicenseStateNagScreenBadFP = 64
    End Enum

    ''' <summary>
    ''' Values used to determine GVCInit's behaviour based upon the return code when calling RequestActivation
    ''' </summary>
    Public Enum GVCInitActivateReturnCode
        ''' <summary>
        ''' Exit is 0, so a variable of this type left at its default value reads as Exit.
        ''' </summary>
        GVCInitActivateReturnCodeExit = 0
        GVCInitActivateReturnCodeContinue = 1
        GVCInitActivateReturnCodeContinueNotActivated = 2
    End Enum

#End Region

#Region "Public Functions"

    ''' <summary>
    ''' Takes an integer value returned by Sentry. Sentry returns a value like this during both activation and during validation.
    ''' There does not seem to be a way to override this behavior. This function will interpret the value and determine what 
    ''' the proper course of action should be. Again, this will happen both during activation and during validation.
    ''' </summary>
    ''' <param name="oSSCP">Reference created by GVCInit when it first initialized Sentry.</param>
    ''' <param name="iReturnCode">Integer value returned from Sentry</param>
    ''' <param name="eLicenseBehaviour">An enumeration indicating the nature of GVCInit's behaviour based upon the license state.</param>
    Friend Function GetLicenseState(ByRef oSSCP As SSCProtector, ByRef iReturnCode As Integer, ByVal eLicenseBehaviour As LicenseBehaviour) As LicenseState

        ' Many codes show a message box from inside this function, so the call blocks until the
        ' user dismisses it. Callers get only the state back, not whether a message was shown.
        Try
            Dim eLicenseState As LicenseState

            ' Each code maps to one state or a combination of flags. Several codes also depend on
            ' eLicenseBehaviour, so the same code can give different results for the standard
            ' product and the scrubber utility.
            Select Case iReturnCode
                Case 100
                    '//= CODE_FULLY_ACTIVATED
                    eLicenseState = LicenseState.LicenseStateFullyOwnedApplication
                Case 101
                    '//= CODE_FULLY_ACTIVATED_APP_TERMINATE
                    Select Case eLicenseBehaviour
                        ' With any behaviour other than these two, eLicenseState stays 0, with no
                        ' flag set, and 0 is what the function returns.
                        Case LicenseBehaviour.StandardProduct
                            ' 4 Or 8 = 12. The application runs but the nag screen is shown.
                            eLicenseState = LicenseState.LicenseStateAppEnabled Or LicenseState.LicenseStateNagScreen
                        Case LicenseBehaviour.ScrubberUtility
                            ' 4 Or 32 = 36. The application runs and the scrubber check is
                            ' requested, with no nag screen.
                            eLicenseState = LicenseState.LicenseStateAppEnabled Or LicenseState.LicenseStateCheckScrubber
                    End Select
                ' 102 and 104 are treated the same as 100: fully owned, no message.
                Case 102
                    '//= CODE_DISABLE_LICENSING
                    eLicenseState = LicenseState.LicenseStateFullyOwnedApplication
                Case 104
                    '//= CODE_ENABLE_LICENSING
                    eLicenseState = LicenseState.LicenseStateFullyOwnedApplication
                ' 500 and 508 both terminate with the same incorrect-system-time message.
                Case 500
                    '//= CODE_INSTALLATION_INCORRECT
                    eLicenseState = LicenseState.LicenseStateApplicationTerminate
                    MsgBox(My.Resources.resUIMessages.SYSTEM_TIME_NOT_CORRECT & vbCrLf & vbCrLf & String.Format(My.Resources.resUIMessages.LICENSE_ERROR_CODE, iReturnCode), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, My.Resources.resUIMessages.SOFTWARE_LICENSE)
                Case 503
                    '//= CODE_APP_EXPIRED_SHUTDOWN_APP
                    Select Case eLicenseBehaviour
                        Case LicenseBehaviour.StandardProduct
                            MsgBox(My.Resources.resUIMessages.LICENSE_IS_INVALID & vbCrLf & vbCrLf & String.Format(My.Resources.resUIMessages.LICENSE_ERROR_CODE, iReturnCode), MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.resUIMessages.SOFTWARE_LICENSE)
                            ' Only the nag flag is set here, without AppEnabled, for both
                            ' behaviours.
                            eLicenseState = LicenseState.LicenseStateNagScreen
                        Case LicenseBehaviour.ScrubberUtility
                            MsgBox(My.Resources.resUIMessages.SCRUBBER_UTILITY_EXPIRED & vbCrLf & vbCrLf & String.Format(My.Resources.resUIMessages.LICENSE_ERROR_CODE, iReturnCode), MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.resUIMessages.SOFTWARE_LICENSE)
                            eLicenseState = LicenseState.LicenseStateNagScreen
                    End Select
                Case 504
                    '//= CODE_LICENSE_VIOLATION
                    eLicenseState = LicenseState.LicenseStateApplicationTerminate
                    ' Both behaviours terminate on 504. Only the standard product tells the user
                    ' why.
                    Select Case eLicenseBehaviour
                        Case LicenseBehaviour.StandardProduct
                            MsgBox(My.Resources.resUIMessages.APPLICATION_INSTALL_CORRUPTED & vbCrLf & vbCrLf & String.Format(My.Resources.resUIMessages.LICENSE_ERROR_CODE, iReturnCode), MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.resUIMessages.SOFTWARE_LICENSE)
                        Case LicenseBehaviour.ScrubberUtility
                            'Don't give the user any error message here
                    End Select
                Case 508
                    '//= CODE_TIMEBOMB_VIOLATION
                    eLicenseState = LicenseState.LicenseStateApplicationTerminate
                    MsgBox(My.Resources.resUIMessages.SYSTEM_TIME_NOT_CORRECT & vbCrLf & vbCrLf & String.Format(My.Resources.resUIMessages.LICENSE_ERROR_CODE, iReturnCode), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, My.Resources.resUIMessages.SOFTWARE_LICENSE)
                Case 509
                    '//= CODE_APP_LICENSE_SIMULATION
                    eLicenseState = LicenseState.LicenseStateApplicationTerminate
                    MsgBox(My.Resources.resUIMessages.LICENSE_PERMANENTLY_DEACTIVATED & vbCrLf & vbCrLf & String.Format(My.Resources.resUIMessages.LICENSE_ERROR_CODE, iReturnCode), MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.resUIMessages.SOFTWARE_LICENSE)
                Case 513
                    '//= CODE_TIMEBOMB_EXPIRES
                    Select Case eLicenseBehaviour
                        Case LicenseBehaviour.StandardProduct
                            'Check for year Major defect in Protected Sentry
                            'Protected Sentry version 6.3.2.0
                            Dim DDExpBySent As DateTime
                            ' DDExpBySent starts at DateTime's default, 1 Jan 0001.
                            ' HandleDDException assigns it only when Sentry reports a time bomb
                            ' and the date can be built. So the test below actually checks whether
                            ' an expiry date was obtained.
                            Dim bIsGetExpRet As Boolean = HandleDDException(oSSCP, DDExpBySent)

                            ' No expiry date gives the plain nag screen. A real expiry date gives
                            ' NagScreenBadFP.
                            If DDExpBySent.Year = 1 AndAlso _
                               DDExpBySent.Month = 1 AndAlso _
                               DDExpBySent.Day = 1 Then
                                eLicenseState = LicenseState.LicenseStateNagScreen
                            Else
                                eLicenseState = LicenseState.LicenseStateNagScreenBadFP
                            End If

                        Case LicenseBehaviour.ScrubberUtility
                            ' 64 Or 32 = 96. The scrubber utility always gets NagScreenBadFP,
                            ' without the date check.
                            eLicenseState = LicenseState.LicenseStateNagScreenBadFP Or LicenseState.LicenseStateCheckScrubber
                    End Select
                Case 514
                    '//= CODE_CORRUPTED_LICENSE
                    eLicenseState = LicenseState.LicenseStateApplicationTerminate
                    MsgBox(My.Resources.resUIMessages.LICENSE_MUST_BE_RECOVERED & vbCrLf & vbCrLf & String.Format(My.Resources.resUIMessages.LICENSE_ERROR_CODE, iReturnCode), MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.resUIMessages.SOFTWARE_LICENSE)
                Case 517
                    '//= CODE_GO_ON_APP
                    Select Case eLicenseBehaviour
                        Case LicenseBehaviour.StandardProduct
                            eLicenseState = LicenseState.LicenseStateAppEnabled Or LicenseState.LicenseStateNagScreen
                        Case LicenseBehaviour.ScrubberUtility
                            ' 4 Or 8 Or 32 = 44.
                            eLicenseState = LicenseState.LicenseStateAppEnabled Or LicenseState.LicenseStateNagScreen Or LicenseState.LicenseStateCheckScrubber
                    End Select
                Case 518
                    '//= CODE_APP_CHANGE_MADE
                    eLicenseState = LicenseState.LicenseStateNagScreen
                    MsgBox(String.Format(My.Resources.resUIMessages.SYSTEM_TIME_CHANGE_DETECTED, vbCrLf & vbCrLf) & vbCrLf & vbCrLf & String.Format(My.Resources.resUIMessages.LICENSE_ERROR_CODE, iReturnCode), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, My.Resources.resUIMessages.SOFTWARE_LICENSE)
                Case 519
                    '//= CODE_APP_NAG_SCREEN
                    eLicenseState = LicenseState.LicenseStateNagScreen
                ' This range must match the 550 to 555 cases in HandleActivationReturnCode. That
                ' function sends every code it has no case for back to GetLicenseState. A code in
                ' this range with no case there would pass back and forth between the two
                ' functions until the stack overflows.
                Case 550 To 555
                    eLicenseState = LicenseState.LicenseStateApplicationTerminate
                    ' HandleActivationReturnCode shows the specific message for each of these
                    ' codes. The state stays Terminate whatever it returns.
                    Dim bSuccess As Boolean = HandleActivationReturnCode(oSSCP, iReturnCode, eLicenseBehaviour)
                Case 621
                    '//= CODE_APP_INVALID_KEY_TRY_AGAIN
                    If MsgBox(String.Format(My.Resources.resUIMessages.LICENSE_KEY_INVALID & vbCrLf & vbCrLf & String.Format(My.Resources.resUIMessages.LICENSE_ERROR_CODE, iReturnCode), vbCrLf & vbCrLf), MsgBoxStyle.YesNo, My.Resources.resUIMessages.SOFTWARE_LICENSE) = MsgBoxResult.Yes Then
                        eLicenseState = LicenseState.LicenseStateNagScreenKeyEdit
                    Else
                        eLicenseState = LicenseState.LicenseStateNagScreen
                    End If
                Case 623
                    '//= CODE_APP_LICENSE_NO_CONNECTION
                    eLicenseState = LicenseState.LicenseStateNagScreen
                    MsgBox(String.Format(My.Resources.resUIMessages.NO_CONNECTION_TO_CHECKPOINT & vbCrLf & vbCrLf & String.Format(My.Resources.resUIMessages.LICENSE_ERROR_CODE, iReturnCode), vbCrLf & vbCrLf), MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.resUIMessages.SOFTWARE_LICENSE)
                Case 624
                    '//= CODE_APP_NO_MORE_ACTIVATIONS
                    eLicenseState = LicenseState.LicenseStateNagScreen
                    MsgBox(String.Format(My.Resources.resUIMessages.LICENSE_KEY_NO_MORE_ACTIVATIONS & vbCrLf & vbCrLf & String.Format(My.Resources.resUIMessages.LICENSE_ERROR_CODE, iReturnCode), vbCrLf & vbCrLf), MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.resUIMessages.SOFTWARE_LICENSE)
                ' Any code not listed above stops the application. The code number is included in
                ' the message so it can be reported.
                Case Else
                    'Default behaviour for handling unspecified input values
                    eLicenseState = LicenseState.LicenseStateApplicationTerminate
                    MsgBox(String.Format(My.Resources.resUIMessages.LICENSE_GENERIC_ERR_MSG, CStr(iReturnCode), vbCrLf & vbCrLf), MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.resUIMessages.SOFTWARE_LICENSE)
            End Select

            Return eLicenseState

        Catch ex As Exception
            HandleException(ex)
            ' If anything fails while the code is being interpreted, the result is Terminate. An
            ' exception here never lets the application run.
            Return LicenseState.LicenseStateApplicationTerminate
        End Try

    End Function

    ''' <summary>
    ''' Handles the return code specified by Sentries during an activation attempt.
    ''' </summary>
    ''' <param name="oSSCP">A Sentry object created by GVCInit</param>
    ''' <param name="iReturnCode">The Activation Return Code Specified by Sentries</param>
    ''' <returns>Boolean [True = Go ahead and Activate]</returns>
    Public Function HandleActivationReturnCode(ByRef oSSCP As SSCProtector, _
                                               ByRef iReturnCode As Integer, ByVal eLicenseBehaviour As modPublic.LicenseBehaviour) As Boolean
        ' Returns True only for 100, and for 101 with ScrubberUtility. Every other code returns
        ' False, including 101 for the standard product.
        Try

            Dim bContinueOnReturnActivateCode As Boolean = False

            Select Case iReturnCode

                Case 100
                    MsgBox(My.Resources.resUIMessages.SOFTWARE_ACTIVATED, MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, My.Resources.resUIMessages.SOFTWARE_LICENSE)
                    bContinueOnReturnActivateCode = True

                Case 101

                    Select Case eLicenseBehaviour
                        Case LicenseBehaviour.ScrubberUtility
                            MsgBox(My.Resources.resUIMessages.SOFTWARE_ACTIVATED, MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, My.Resources.resUIMessages.SOFTWARE_LICENSE)
                            bContinueOnReturnActivateCode = True
                        ' The standard product shows nothing for 101 here, and the result stays
                        ' False.
                        Case LicenseBehaviour.StandardProduct

                    End Select

                ' 550 through 555 must stay listed here. GetLicenseState sends this range back to
                ' this function, and an unlisted code would go back through Case Else.
                Case 550
                    MsgBox(My.Resources.resUIMessages.CODE_SUPPLIED_BAD_ID & vbCrLf & vbCrLf & String.Format(My.Resources.resUIMessages.LICENSE_ERROR_CODE, iReturnCode), MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.resUIMessages.SOFTWARE_LICENSE)

                Case 551
                    MsgBox(My.Resources.resUIMessages.CODE_SUPPLIED_BAD_FINGERPRINT & vbCrLf & vbCrLf & String.Format(My.Resources.resUIMessages.LICENSE_ERROR_CODE, iReturnCode), MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.resUIMessages.SOFTWARE_LICENSE)

                Case 552
                    MsgBox(My.Resources.resUIMessages.CODE_SUPPLIED_SHELF_LIFE_EXPIRED & vbCrLf & vbCrLf & String.Format(My.Resources.resUIMessages.LICENSE_ERROR_CODE, iReturnCode), MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.resUIMessages.SOFTWARE_LICENSE)

                Case 553
                    MsgBox(My.Resources.resUIMessages.CODE_SUPPLIED_SINGLE_USE_ONLY & vbCrLf & vbCrLf & String.Format(My.Resources.resUIMessages.LICENSE_ERROR_CODE, iReturnCode), MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.resUIMessages.SOFTWARE_LICENSE)

                Case 554
                    MsgBox(My.Resources.resUIMessages.CODE_SUPPLIED_INCORRECT_FORMAT & vbCrLf & vbCrLf & String.Format(My.Resources.resUIMessages.LICENSE_ERROR_CODE, iReturnCode), MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.resUIMessages.SOFTWARE_LICENSE)

                Case 555
                    MsgBox(My.Resources.resUIMessages.CODE_SUPPLIED_INVALID_PASSWORD & vbCrLf & vbCrLf & String.Format(My.Resources.resUIMessages.LICENSE_ERROR_CODE, iReturnCode), MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.resUIMessages.SOFTWARE_LICENSE)

                ' Codes not listed here go to GetLicenseState so the user still sees its message.
                ' The result stays False whatever state it returns.
                Case Else
                    Dim LState As LicenseState = modPublic.GetLicenseState(oSSCP, iReturnCode, eLicenseBehaviour)

            End Select

            HandleActivationReturnCode = bContinueOnReturnActivateCode

        Catch ex As Exception
            HandleException(ex)
            HandleActivationReturnCode = False
        End Try

    End Function

    ''' <summary>
    ''' Compiles the email string for emailing the user's activation request
    ''' and then launches the user's default email client
    ''' </summary>
    ''' <param name="oSSCP">The Sentry object</param>
    ''' <param name="sRequestCode">The 168-bit request code (characters instead of binary)</param>
    ''' <param name="sLicenseKey">The license key (characters instead of binary)</param>
    ''' <param name="oGVCInit">The GVCInit object, in the event that product name is not available in the UI</param>
    ''' <returns>Boolean True if an email client successfully launched; False otherwise</returns>
    Public Function RequestEmailActivation(ByRef oSSCP As SSCProtector, ByRef sRequestCode As String, _
                                           ByVal sLicenseKey As String, oGVCInit as clsGVCInit) As Boolean
        ' sProductVersion is reused as the output buffer for several Sentry getters: user email,
        ' product name and company name. Each call overwrites the previous value, and the order of
        ' the steps below depends on that.
        Try

            Dim sProductVersion As String = String.Empty
            Dim bEmailSuccess As Boolean = False

            ' With no Sentry object, nothing is built, no mail client is started, and the function
            ' returns False.
            If oSSCP IsNot Nothing Then

                'Get User's Email Address for CC or User Information
                oSSCP.GetUserEMail(sProductVersion)
                ' The sender address is saved before sProductVersion is reused for the product
                ' name.
                modLaunchEmail.SenderEmailAddress = sProductVersion.Trim

                ' Grab our version from Sentry
                If oGVCInit Is Nothing OrElse _
                   String.IsNullOrEmpty(oGVCInit.ProductVersion) Then
                    ' Sentry's product name is used only when the caller supplied no
                    ' ProductVersion.
                    oSSCP.GetHostProductName(sProductVersion)
                Else
                    '======================================
                    'GVCInit.ProductVersion initialization
                    '======================================
                    'This will supercede the UI properties.
                    '=================================================
                    sProductVersion = oGVCInit.ProductVersion
                    ' Example: ProductVersion "4.2" with ProductBuildNumber "17" gives "4.2.17".
                    ' An empty build number leaves "4.2".
                    If Not String.IsNullOrEmpty(oGVCInit.ProductBuildNumber) Then
                        sProductVersion &= "." & oGVCInit.ProductBuildNumber
                    End If
                    '----------------------------------------------------------------------------
                    ' This is done to support model problems when using multiple installers. 
                    ' The software starts being version X for one order and later becomes version Y for other client. 
                    ' But the executable is not re-compiled, so the version and build number are kept current statically. 
                    ' Therefore, this changes address the problem. 
                    '----------------------------------------------------------------------------
                End If

                ' The subject is taken from sProductVersion here, before GetCoName replaces it
                ' with the company name.
                modLaunchEmail.EmailSubject = "Activation Request: " & sProductVersion.Trim

                ' Lines end with %0D%0A, the percent-encoded CR LF. The clipboard versions below
                ' build the same text with vbCrLf.
                Dim sEmailBody As String = _
                    "--------------------------------------------------------------%0D%0A"

                sEmailBody &= "Activation Request: " & sProductVersion.Trim & "%0D%0A"

                ' The serial number line is left out when the serial number is empty.
                If Not String.IsNullOrEmpty(oGVCInit.SerialNumber) Then
                    sEmailBody &= "Serial Number: " & oGVCInit.SerialNumber.Trim() & "%0D%0A"
                End If

                sEmailBody &= "--------------------------------------------------------------%0D%0A%0D%0A"

                ' This overwrites sProductVersion with the company name, which is why the product
                ' name is built again for the footer.
                oSSCP.GetCoName(sProductVersion)
                sEmailBody &= "Application Vendor: " & sProductVersion.Trim & "%0D%0A"

                sEmailBody &= "Activation Status: Not activated%0D%0A"

                ' Show the user how many days/uses are left if not "unlimited"
                Dim dtExpiresOn As DateTime
                Dim iUsesRemaining As Integer
                Dim bUsesLimited As Boolean

                If oGVCInit.ForceActivate Then
                    ' Setting the date to now makes the later-than-now test below fail, so no
                    ' expiration line is written under ForceActivate.
                    dtExpiresOn = DateTime.Now
                Else
                    ' Without a time bomb, dtExpiresOn keeps DateTime's default, 1 Jan 0001. That
                    ' is earlier than now, so the expiration line is left out.
                    HandleDDException(oSSCP, dtExpiresOn)
                End If

                If dtExpiresOn > DateTime.Now Then
                    sEmailBody &= "Expiration Date: " & dtExpiresOn.ToShortDateString & "%0D%0A"
                End If

                If oGVCInit.ForceActivate Then
                    ' bUsesLimited stays False under ForceActivate, so the line reads N/A and this
                    ' 0 is never printed.
                    iUsesRemaining = 0
                Else
                    oSSCP.GetExecutionsRemaining(iUsesRemaining, bUsesLimited)
                End If

                ' GetExecutionsRemaining decides whether the count is shown. Unlimited uses print
                ' N/A.
                If bUsesLimited = True Then
                    sEmailBody &= "Remaining Uses: " & iUsesRemaining & "%0D%0A%0D%0A"
                Else
                    sEmailBody &= "Remaining Uses: N/A%0D%0A%0D%0A"
                End If
                
                sEmailBody &= "License Key: " & sLicenseKey.Trim & "%0D%0A"
                sEmailBody &= "Request Code: " & sRequestCode.Trim & "%0D%0A"
                sEmailBody &= "Request Date: " & Date.Now.ToShortDateString & "%0D%0A%0D%0A"

                '======================================
                ' GVCInit.ProductVersion initialization
                '======================================
                'This will supercede the UI properties.
                '=================================================
                If (oGVCInit Is Nothing) OrElse (String.IsNullOrEmpty(oGVCInit.ProductVersion)) Then
                    oSSCP.GetHostProductName(sProductVersion)
                Else
                    sProductVersion = oGVCInit.ProductVersion
                    If Not String.IsNullOrEmpty(oGVCInit.ProductBuildNumber) Then
                        sProductVersion &= "." & oGVCInit.ProductBuildNumber
                    End If
                End If

                ' sProductVersion was rebuilt just above because GetCoName had replaced it. The
                ' footer repeats the header's product line.
                sEmailBody &= "--------------------------------------------------------------%0D%0A"
                sEmailBody &= "Activation Request: " & sProductVersion.Trim & "%0D%0A"
                sEmailBody &= "--------------------------------------------------------------"

                'Launch default mail client
                modLaunchEmail.EmailBody = sEmailBody
                ' The result is whatever LaunchDefaultMailClient reports, and it becomes the
                ' function's return value.
                bEmailSuccess = modLaunchEmail.LaunchDefaultMailClient()

            End If

            RequestEmailActivation = bEmailSuccess

        Catch ex As Exception
            HandleException(ex)
            RequestEmailActivation = False
        End Try

    End Function

    ''' <summary>
    ''' Compiles the email string for emailing the user's recovery request
    ''' and then launches the user's default email client
    ''' </summary>
    ''' <param name="oSSCP">The Sentry object</param>
    ''' <param name="sRequestCode">The 168-bit request code (characters instead of binary)</param>
    ''' <param name="sLicenseKey">The license key (characters instead of binary)</param>
    ''' <param name="oGVCInit">The Gas Veritas Initialization Object created in LaunchApplication.exe</param>
    ''' <returns>Boolean True if an email client successfully launched; False otherwise</returns>
    Public Function RequestEmailRecovery(ByRef oSSCP As SSCProtector, ByRef sRequestCode As String, _
                                         ByVal sLicenseKey As String, oGVCInit As clsGVCInit) As Boolean
        ' Same layout as the activation request, but with license status Corrupt and no expiration
        ' or remaining-uses lines. sVersion is reused as the buffer for several Sentry getters, so
        ' the order of the steps matters.
        Try

            Dim sVersion As String = String.Empty
            Dim bEmailSuccess As Boolean = False

            ' With no Sentry object, nothing is built and the function returns False.
            If oSSCP IsNot Nothing Then

                oSSCP.GetUserEMail(sVersion)
                ' The sender address is saved before sVersion is reused for the product name.
                modLaunchEmail.SenderEmailAddress = sVersion.Trim

                If oGVCInit Is Nothing OrElse _
                   String.IsNullOrEmpty(oGVCInit.ProductVersion) Then
                    oSSCP.GetHostProductName(sVersion)
                Else
                    '======================================
                    ' GVCInit.ProductVersion initialization
                    '======================================
                    ' This will supercede the UI properties.
                    '=================================================
                    sVersion = oGVCInit.ProductVersion
                    If Not String.IsNullOrEmpty(oGVCInit.ProductBuildNumber) Then
                        sVersion &= "." & oGVCInit.ProductBuildNumber
                    End If
                End If

                modLaunchEmail.EmailSubject = "Recovery Request: " & sVersion.Trim

                '--- Compile the return message ---
                Dim sEmailBody As String = _
                    "--------------------------------------------------------------%0D%0A"

                sEmailBody &= "Recovery Request: " & sVersion.Trim & "%0D%0A"
                ' The serial number line is always written here, unlike the activation request,
                ' which leaves out an empty one.
                sEmailBody &= "Serial Number: " & oGVCInit.SerialNumber.Trim & "%0D%0A"
                sEmailBody &= "--------------------------------------------------------------%0D%0A%0D%0A"

                ' This overwrites sVersion with the company name, so the product name is built
                ' again for the footer.
                oSSCP.GetCoName(sVersion)
                sEmailBody &= "Application Vendor: " & sVersion.Trim & "%0D%0A"

                sEmailBody &= "License Status: Corrupt%0D%0A%0D%0A"

                sEmailBody &= "License Key: " & sLicenseKey.Trim & "%0D%0A"
                sEmailBody &= "Request Code: " & sRequestCode.Trim & "%0D%0A"
                sEmailBody &= "Request Date: " & Date.Now.ToShortDateString & "%0D%0A%0D%0A"

                ' Grab our version from Sentry
                If oGVCInit Is Nothing OrElse _
                    String.IsNullOrEmpty(oGVCInit.ProductVersion) Then
                    oSSCP.GetHostProductName(sVersion)
                Else
                    '======================================
                    ' GVCInit.ProductVersion initialization
                    '======================================
                    ' This will supercede the UI properties.
                    '=================================================
                    sVersion = oGVCInit.ProductVersion
                    If Not String.IsNullOrEmpty(oGVCInit.ProductBuildNumber) Then
                        sVersion &= "." & oGVCInit.ProductBuildNumber
                    End If
                End If

                ' The footer repeats the product line from the header.
                sEmailBody &= "--------------------------------------------------------------%0D%0A"
                sEmailBody &= "Recovery Request: " & sVersion.Trim & "%0D%0A"
                sEmailBody &= "--------------------------------------------------------------"

                'Launch default mail client
                modLaunchEmail.EmailBody = sEmailBody
                ' The result is whatever LaunchDefaultMailClient reports.
                bEmailSuccess = modLaunchEmail.LaunchDefaultMailClient()

            End If

            RequestEmailRecovery = bEmailSuccess

        Catch ex As Exception
            HandleException(ex)
            RequestEmailRecovery = False
        End Try

    End Function

    ''' <summary>
    ''' Initiates the Deactivation Notification Process
    ''' </summary>
    ''' <param name="oSSCP">The Sentry object</param>
    ''' <param name="sConfirmationCode">The 168-bit request code (characters instead of binary)</param>
    ''' <param name="sLicenseKey">The license key (characters instead of binary)</param>
    ''' <param name="oGVCInit">The Gas Veritas Initialization Object created in LaunchApplication.exe</param>
    ''' <returns>Boolean True if an email client successfully launched; false otherwise</returns>
    Public Function SendDeactivateNotification(ByRef oSSCP As SSCProtector, ByRef sConfirmationCode As String, _
                                               ByVal sLicenseKey As String, oGVCInit as clsGVCInit) As Boolean
        Try
            Dim sVersion As String = String.Empty
            ' A Boolean without an initializer starts as False, so with no Sentry object the
            ' function returns False.
            Dim bEmailSuccess As Boolean

            If oSSCP IsNot Nothing Then

                oSSCP.GetUserEMail(sVersion)
                ' The sender address is saved before sVersion is reused for the product name.
                modLaunchEmail.SenderEmailAddress = sVersion.Trim

                ' Grab our version from Sentry
                If oGVCInit Is Nothing OrElse _
                    String.IsNullOrEmpty(oGVCInit.ProductVersion) Then
                    oSSCP.GetHostProductName(sVersion)
                Else
                    '======================================
                    'GVCInit.ProductVersion initialization
                    '======================================
                    'This will supercede the UI properties.
                    '=================================================
                    sVersion = oGVCInit.ProductVersion
                    If Not String.IsNullOrEmpty(oGVCInit.ProductBuildNumber) Then
                        sVersion &= "." & oGVCInit.ProductBuildNumber
                    End If
                End If

                modLaunchEmail.EmailSubject = "Deactivation Request: " & sVersion.Trim

                '--- Compile the return message ---
                Dim sEmailBody As String = _
                    "------------------------------------------------------------------------%0D%0A"

                sEmailBody &= "Deactivation Confirmation: " & sVersion.Trim & "%0D%0A"
                sEmailBody &= "Serial Number: " & oGVCInit.SerialNumber.Trim & "%0D%0A"
                sEmailBody &= "------------------------------------------------------------------------%0D%0A%0D%0A"

                ' This overwrites sVersion with the company name, so the product name is built
                ' again for the footer.
                oSSCP.GetCoName(sVersion)
                sEmailBody &= "Application Vendor: " & sVersion.Trim & "%0D%0A"

                sEmailBody &= "Activation Status: Deactivated%0D%0A%0D%0A"

                sEmailBody &= "License Key: " & sLicenseKey.Trim & "%0D%0A"
                ' The confirmation code passed in is written under the "Deactivation Code" label.
                sEmailBody &= "Deactivation Code: " & sConfirmationCode.Trim & "%0D%0A"
                sEmailBody &= "Notification Date: " & Date.Now.ToShortDateString & "%0D%0A%0D%0A"

                ' Grab our version from Sentry
                If oGVCInit Is Nothing OrElse _
                    String.IsNullOrEmpty(oGVCInit.ProductVersion) Then
                    oSSCP.GetHostProductName(sVersion)
                Else
                    '======================================
                    ' GVCInit.ProductVersion initialization
                    '======================================
                    ' This will supercede the UI properties.
                    '=================================================
                    sVersion = oGVCInit.ProductVersion
                    If Not String.IsNullOrEmpty(oGVCInit.ProductBuildNumber) Then
                        sVersion &= "." & oGVCInit.ProductBuildNumber
                    End If
                End If

                sEmailBody &= "------------------------------------------------------------------------%0D%0A"
                sEmailBody &= "Deactivation Confirmation: " & sVersion.Trim & "%0D%0A"
                sEmailBody &= "------------------------------------------------------------------------"

                'Launch default mail client
                modLaunchEmail.EmailBody = sEmailBody
                bEmailSuccess = modLaunchEmail.LaunchDefaultMailClient()

            End If

            SendDeactivateNotification = bEmailSuccess

        Catch ex As Exception
            HandleException(ex)
            SendDeactivateNotification = False
        End Try

    End Function

    ''' <summary>
    ''' Reads Sentry's time-bomb expiry. Returns True and sets dtExpiresOn only when Sentry reports
    ''' a time bomb and the parts form a valid date. Otherwise the result is False and dtExpiresOn
    ''' keeps whatever value the caller passed in.
    ''' </summary>
    Friend Function HandleDDException(ByRef oSSCP As SSCProtector, ByRef dtExpiresOn As DateTime) As Boolean
        Try
            Dim bSuccess As Boolean = False

            If oSSCP IsNot Nothing Then

                Dim iYear As Integer
                Dim iMonth As Integer
                Dim iDay As Integer
                Dim iHour As Integer
                Dim iMinute As Integer
                Dim bIsTimeBomb As Boolean

                'Analyzing time bomb
                oSSCP.GetExpirePeriodDate(iYear, iMonth, iDay, iHour, iMinute, bIsTimeBomb)

                If bIsTimeBomb = True Then

                    ' The DateTime constructor throws if any part is out of range, for example
                    ' month 0 or day 31 in a 30-day month. The catch then returns False and
                    ' dtExpiresOn stays unchanged. Seconds are always 0.
                    Dim expireOnDate As DateTime = New DateTime(iYear, iMonth, iDay, iHour, iMinute, 0)

                    ' The value built here has Unspecified kind, which ToLocalTime treats as UTC
                    ' and shifts by the local offset. For example, 12:00 becomes 14:00 on a
                    ' machine at UTC+2, and the shift can move the date across midnight.
                    dtExpiresOn = expireOnDate.ToLocalTime()
                    ' bIsTimeBomb is always True at this point, so the result is True whenever a
                    ' date was set.
                    bSuccess = bIsTimeBomb

                End If

            End If

            HandleDDException = bSuccess

        Catch ex As Exception
            HandleException(ex)
            HandleDDException = False
        End Try
    End Function

    ''' <summary>
    ''' Returns a random number from the minimum value up to, but not including, the maximum value.
    ''' </summary>
    ''' <returns>Declared Integer; value will be a random number in the range of the two values</returns>
    Public Function RandomNumber(ByVal iMinNumber As Integer, ByVal iMaxNumber As Integer) As Integer
        ' Returns a value from the lower bound up to, but not including, the upper bound. When
        ' both bounds are equal, that value is returned without using Random.
        Try

            'In the odd case that min and max are the SAME, just return max
            If (iMaxNumber = iMinNumber) Then Return iMaxNumber

            ' One generator serves every call, so calls in quick succession get different numbers.
            Static oRandom As New Random()

            Dim iTemp As Integer
            ' Example: (10, 3) becomes Next(3, 10), which gives 3 to 9. The larger bound is still
            ' excluded after the swap.
            If (iMinNumber > iMaxNumber) Then
                '' Flip variables so we don't get an argument exception
                iTemp = iMinNumber
                iMinNumber = iMaxNumber
                iMaxNumber = iTemp
            End If

            Return oRandom.Next(iMinNumber, iMaxNumber)

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Compiles the activation request body and then puts the string
    '''     in the clipboard so it can easily be pasted into an email
    ''' </summary>
    ''' <param name="oSSCP">The Sentry object</param>
    ''' <param name="sRequestCode">The 168-bit request code (characters instead of binary)</param>
    ''' <param name="sLicenseKey">The license key (characters instead of binary)</param>
    ''' <param name="oGVCInit">The Gas Veritas Initialization Object created in LaunchApplication.exe</param>
    ''' <param name="sBody">The activation request body</param>
    ''' <param name="sEmailAddress">The address to send the request to</param>
    ''' <returns>Boolean True if the data was successfully placed in the clipboard; false otherwise</returns>
    Public Function CopyActivationRequestToClipboard(ByRef oSSCP As SSCProtector, ByRef sRequestCode As String, _
                                                     ByVal sLicenseKey As String, oGVCInit As clsGVCInit, _
                                                     ByRef sBody As String, ByRef sEmailAddress As String) As Boolean
        ' Builds the same text as RequestEmailActivation, with vbCrLf line ends, and puts it on
        ' the clipboard. The text is returned through sBody and the user's address through
        ' sEmailAddress. With no Sentry object, both are left untouched and the result is False.
        Try

            Dim sVersion As String = String.Empty
            Dim bSuccess As Boolean = False

            If oSSCP IsNot Nothing Then

                ' Grab our version from Sentry
                If oGVCInit Is Nothing OrElse _
                    String.IsNullOrEmpty(oGVCInit.ProductVersion) Then
                    oSSCP.GetHostProductName(sVersion)
                Else
                    '======================================
                    ' GVCInit.ProductVersion initialization
                    '======================================
                    ' This will supercede the UI properties.
                    '=================================================
                    sVersion = oGVCInit.ProductVersion
                    If Not String.IsNullOrEmpty(oGVCInit.ProductBuildNumber) Then
                        sVersion &= "." & oGVCInit.ProductBuildNumber
                    End If
                End If

                sBody = "--------------------------------------------------------------" & vbCrLf
                sBody &= "Activation Request: " & sVersion.Trim & vbCrLf

                If Not String.IsNullOrEmpty(oGVCInit.SerialNumber) Then
                    sBody &= "Serial Number: " & oGVCInit.SerialNumber.Trim() & vbCrLf
                End If

                sBody &= "--------------------------------------------------------------" & vbCrLf & vbCrLf
                
                ' This overwrites sVersion with the company name, so the product name is built
                ' again for the footer.
                oSSCP.GetCoName(sVersion)
                sBody &= "Application Vendor: " & sVersion.Trim & vbCrLf

                sBody &= "Activation Status: Not activated" & vbCrLf

                ' Show the user how many days/uses are left if not "unlimited"
                Dim dtExpiresOn As DateTime
                Dim iUsesRemaining As Integer
                Dim bUsesLimited As Boolean

                If oGVCInit.ForceActivate Then
                    ' Under ForceActivate the date equals now, so no expiration line is written.
                    dtExpiresOn = DateTime.Now
                Else
                    HandleDDException(oSSCP, dtExpiresOn)
                End If

                If dtExpiresOn > DateTime.Now Then
                    sBody &= "Expiration Date: " & dtExpiresOn.ToShortDateString & vbCrLf
                End If

                If oGVCInit.ForceActivate Then
                    ' bUsesLimited stays False under ForceActivate, so the line reads N/A.
                    iUsesRemaining = 0
                Else
                    oSSCP.GetExecutionsRemaining(iUsesRemaining, bUsesLimited)
                End If

                If bUsesLimited = True Then
                    sBody &= "Remaining Uses: " & iUsesRemaining & vbCrLf & vbCrLf
                Else
                    sBody &= "Remaining Uses: N/A" & vbCrLf & vbCrLf
                End If

                sBody &= "License Key: " & sLicenseKey.Trim & vbCrLf
                sBody &= "Request Code: " & sRequestCode.Trim & vbCrLf
                sBody &= "Request Date: " & Date.Now.ToShortDateString & vbCrLf & vbCrLf

                ' Grab our version from Sentry
                If oGVCInit Is Nothing OrElse _
                    String.IsNullOrEmpty(oGVCInit.ProductVersion) Then
                    oSSCP.GetHostProductName(sVersion)
                Else
                    '======================================
                    ' GVCInit.ProductVersion initialization
                    '======================================
                    ' This will supercede the UI properties.
                    '=================================================
                    sVersion = oGVCInit.ProductVersion
                    If Not String.IsNullOrEmpty(oGVCInit.ProductBuildNumber) Then
                        sVersion &= "." & oGVCInit.ProductBuildNumber
                    End If
                End If

                sBody &= "--------------------------------------------------------------" & vbCrLf
                sBody &= "Activation Request: " & sVersion.Trim & vbCrLf
                sBody &= "--------------------------------------------------------------"

                ' Clipboard.SetText requires an STA thread and throws otherwise. The catch turns
                ' that into False, but sBody already holds the text.
                System.Windows.Forms.Clipboard.SetText(sBody)

                ' The address is read only after the clipboard call succeeds. If SetText throws,
                ' sEmailAddress is not filled.
                oSSCP.GetUserEMail(sEmailAddress)

                bSuccess = True

            End If

            CopyActivationRequestToClipboard = bSuccess

        Catch ex As Exception
            HandleException(ex)
            CopyActivationRequestToClipboard = False
        End Try

    End Function

    ''' <summary>
    ''' Compiles the data needed for the recovery request and
    '''     copies the data to the clipboard so it can be pasted into an email
    ''' </summary>
    ''' <param name="oSSCP">The Sentry object</param>
    ''' <param name="sRequestCode">The 168-bit request code (characters instead of binary)</param>
    ''' <param name="sLicenseKey">The license key (characters instead of binary)</param>
    ''' <param name="oGVCInit">The Gas Veritas Initialization Object created in LaunchApplication.exe</param>
    Public Function CopyRecoveryRequestToClipboard(ByRef oSSCP As SSCProtector, ByRef sRequestCode As String, _
                                                   ByVal sLicenseKey As String, oGVCInit As clsGVCInit, _
                                                   ByRef sBody As String, ByRef sEmailAddress As String) As Boolean
        ' Builds the recovery text with vbCrLf line ends, copies it to the clipboard, and returns
        ' it through sBody with the user's address in sEmailAddress. With no Sentry object, both
        ' are left untouched and the result is False.
        Try

            Dim sVersion As String = String.Empty
            Dim bSuccess As Boolean = False

            If oSSCP IsNot Nothing Then

                ' Grab our version from Sentry
                If oGVCInit Is Nothing OrElse _
                    String.IsNullOrEmpty(oGVCInit.ProductVersion) Then
                    oSSCP.GetHostProductName(sVersion)
                Else
                    '======================================
                    ' GVCInit.ProductVersion initialization
                    '======================================
                    ' This will supercede the UI properties.
                    '=================================================
                    sVersion = oGVCInit.ProductVersion
                    If Not String.IsNullOrEmpty(oGVCInit.ProductBuildNumber) Then
                        sVersion &= "." & oGVCInit.ProductBuildNumber
                    End If
                End If

                sBody = "--------------------------------------------------------------" & vbCrLf
                sBody &= "Recovery Request: " & sVersion.Trim & vbCrLf
                ' The serial number line is always written, as in the recovery email.
                sBody &= "Serial Number: " & oGVCInit.SerialNumber.Trim & vbCrLf
                sBody &= "--------------------------------------------------------------" & vbCrLf & vbCrLf

                ' This overwrites sVersion with the company name, so the product name is built
                ' again for the footer.
                oSSCP.GetCoName(sVersion)
                sBody &= "Application Vendor: " & sVersion.Trim & vbCrLf

                sBody &= "License Status: Corrupt" & vbCrLf & vbCrLf

                sBody &= "License Key: " & sLicenseKey.Trim & vbCrLf
                sBody &= "Request Code: " & sRequestCode.Trim & vbCrLf
                sBody &= "Request Date: " & Date.Now.ToShortDateString & vbCrLf & vbCrLf

                ' Grab our version from Sentry
                If oGVCInit Is Nothing OrElse _
                    String.IsNullOrEmpty(oGVCInit.ProductVersion) Then
                    oSSCP.GetHostProductName(sVersion)
                Else
                    '======================================
                    ' GVCInit.ProductVersion initialization
                    '======================================
                    ' This will supercede the UI properties.
                    '=================================================
                    sVersion = oGVCInit.ProductVersion
                    If Not String.IsNullOrEmpty(oGVCInit.ProductBuildNumber) Then
                        sVersion &= "." & oGVCInit.ProductBuildNumber
                    End If
                End If

                sBody = sBody & "--------------------------------------------------------------" & vbCrLf
                sBody = sBody & "Recovery Request: " & sVersion.Trim & vbCrLf
                sBody = sBody & "--------------------------------------------------------------"

                ' Clipboard.SetText requires an STA thread. If it throws, sBody already holds the
                ' text and the result is False.
                System.Windows.Forms.Clipboard.SetText(sBody)

                ' The address is read only after the clipboard call succeeds.
                oSSCP.GetUserEMail(sEmailAddress)

                bSuccess = True

            End If

            CopyRecoveryRequestToClipboard = bSuccess

        Catch ex As Exception
            HandleException(ex)
            CopyRecoveryRequestToClipboard = False
        End Try

    End Function

    ''' <summary>
    ''' Compiles the data for Deactivate notifications and copies the data
    '''     to the clipboard so it can be pasted into an email
    ''' </summary>
    ''' <param name="oSSCP">The Sentry object</param>
    ''' <param name="sConfirmationCode">The 168-bit request code (characters instead of binary)</param>
    ''' <param name="sLicenseKey">The license key (characters instead of binary)</param>
    ''' <param name="oGVCInit">The Gas Veritas Initialization Object created in LaunchApplication.exe</param>
    ''' <returns>Boolean True if successful; false otherwise</returns>
    Public Function CopyDeactivateNotificationToClipboard(ByRef oSSCP As SSCProtector, ByRef sConfirmationCode As String, _
                                                          ByVal sLicenseKey As String, oGVCInit As clsGVCInit, _
                                                          ByRef sBody As String, ByRef sEmailAddress As String) As Boolean
        ' Builds the deactivation text with vbCrLf line ends, copies it to the clipboard, and
        ' returns it through sBody with the user's address in sEmailAddress.
        Try

            ' The return value is assigned only on success. With no Sentry object, the function
            ' returns the default False and leaves sBody and sEmailAddress untouched.
            Dim sVersion As String = String.Empty

            If oSSCP IsNot Nothing Then

                ' Grab our version from Sentry
                If oGVCInit Is Nothing OrElse _
                    String.IsNullOrEmpty(oGVCInit.ProductVersion) Then
                    oSSCP.GetHostProductName(sVersion)
                Else
                    '======================================
                    ' GVCInit.ProductVersion initialization
                    '======================================
                    ' This will supercede the UI properties.
                    '=================================================
                    sVersion = oGVCInit.ProductVersion
                    If Not String.IsNullOrEmpty(oGVCInit.ProductBuildNumber) Then
                        sVersion &= "." & oGVCInit.ProductBuildNumber
                    End If
                End If

                sBody = "------------------------------------------------------------------------" & vbCrLf
                sBody &= "Deactivation Confirmation: " & sVersion.Trim & vbCrLf
                sBody &= "Serial Number: " & oGVCInit.SerialNumber.Trim & vbCrLf
                sBody &= "------------------------------------------------------------------------" & vbCrLf & vbCrLf

                ' This overwrites sVersion with the company name, so the product name is built
                ' again for the footer.
                oSSCP.GetCoName(sVersion)
                sBody &= "Application Vendor: " & sVersion.Trim & vbCrLf

                sBody &= "Activation Status: Deactivated" & vbCrLf & vbCrLf

                sBody &= "License Key: " & sLicenseKey.Trim & vbCrLf
                sBody &= "Deactivation Code: " & sConfirmationCode.Trim & vbCrLf
                sBody &= "Notification Date: " & Date.Now.ToShortDateString & vbCrLf & vbCrLf

                ' Grab our version from Sentry
                If oGVCInit Is Nothing OrElse _
                    String.IsNullOrEmpty(oGVCInit.ProductVersion) Then
                    oSSCP.GetHostProductName(sVersion)
                Else
                    '======================================
                    ' GVCInit.ProductVersion initialization
                    '======================================
                    ' This will supercede the UI properties.
                    '=================================================
                    sVersion = oGVCInit.ProductVersion
                    If Not String.IsNullOrEmpty(oGVCInit.ProductBuildNumber) Then
                        sVersion &= "." & oGVCInit.ProductBuildNumber
                    End If
                End If

                sBody = sBody & "------------------------------------------------------------------------" & vbCrLf
                sBody = sBody & "Deactivation Confirmation: " & sVersion.Trim & vbCrLf
                sBody = sBody & "------------------------------------------------------------------------"

                ' Clipboard.SetText requires an STA thread. If it throws, sBody already holds the
                ' text and the result is False.
                System.Windows.Forms.Clipboard.SetText(sBody)

                ' The address is read only after the clipboard call succeeds.
                oSSCP.GetUserEMail(sEmailAddress)

                CopyDeactivateNotificationToClipboard = True

            End If

        Catch ex As Exception
            HandleException(ex)
            CopyDeactivateNotificationToClipboard = False
        End Try

    End Function

#End Region


End Module
