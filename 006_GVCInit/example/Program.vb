Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports GVCInit
Imports GVCInit.modPublic
Imports SSCProt

' Plays the host application: hands the licence helpers Sentry result codes and an activation request
' built from the command line (licence key, request code), answering each message box they show.
Module Program

    <STAThread>
    Sub Main(args As String())
        ' Built-in values stand in for missing command-line arguments, so the program runs with no
        ' arguments at all.
        Dim sKey = If(args.Length > 0, args(0), "KEY-1234-5678")
        Dim sRequest = If(args.Length > 1, args(1), "REQ-ABCDEF")
        ' The expiry is set a year ahead so the time bomb is still in the future, with 12 uses
        ' left.
        Dim oSSCP As New SSCProtector With {.UserEMail = "user@example.org", .CoName = "Example Vendor", .HostProductName = "Example Product",
                                           .IsTimeBomb = True, .ExpireYear = Date.Today.Year + 1, .ExpireMonth = 1, .ExpireDay = 31,
                                           .ExecutionsRemaining = 12, .ExecutionsLimited = True}
        Dim oInit As New clsGVCInit With {.ProductVersion = "4.2", .ProductBuildNumber = "17", .SerialNumber = "SN-0001"}

        ' Prints each open message box and answers it with No (OK-only boxes just close).
        Dim msgText = GetType(MessageBox).GetNestedType("MessageBoxForm", BindingFlags.NonPublic).GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        ' A Windows Forms timer ticks on this thread even while a modal message box runs its own
        ' loop, so it can answer boxes opened by the calls below.
        Dim answerer As New Timer With {.Interval = 200}
        AddHandler answerer.Tick, Sub()
                                      For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                          ' Only boxes with no result yet are printed, so each
                                          ' message appears once.
                                          If f.DialogResult = DialogResult.None Then Console.WriteLine("      [" & f.Text & "] " & CStr(msgText.GetValue(f)).Replace(vbCrLf, " "))
                                          ' Setting DialogResult closes a modal form; No makes
                                          ' Yes/No prompts take their declining branch.
                                          f.DialogResult = DialogResult.No
                                      Next
                                  End Sub
        answerer.Start()

        For Each iCode In {100, 101, 500, 503, 504, 509, 513, 514, 517, 518, 519, 552, 621, 623, 624, 700}
            Dim eState = GetLicenseState(oSSCP, iCode, LicenseBehaviour.StandardProduct)
            ' LicenseState is a flags value, so every member contained in eState is listed; a
            ' member whose value is zero would always match.
            Dim flags = [Enum].GetValues(GetType(LicenseState)).Cast(Of LicenseState).Where(Function(f) (eState And f) = f)
            ' Substring(12) cuts the 12-character "LicenseState" prefix, so LicenseStateNagScreen
            ' prints as NagScreen.
            Console.WriteLine("Code " & iCode & ": " & String.Join(" | ", flags.Select(Function(f) f.ToString().Substring(12))))
        Next
        Console.WriteLine("Activation code 100 lets the product go on: " & HandleActivationReturnCode(oSSCP, 100, LicenseBehaviour.StandardProduct))
        answerer.Stop()

        ' The xdg-open stand-in (stubs/bin on PATH) records the mailto: URL in XDG_OPEN_LOG.
        Dim sLog = Path.GetTempFileName()
        Environment.SetEnvironmentVariable("XDG_OPEN_LOG", sLog)
        Console.WriteLine("Mail client started: " & RequestEmailActivation(oSSCP, sRequest, sKey, oInit))
        ' The mail client runs as a separate process, so the log is polled for up to 5 seconds.
        For i = 1 To 50
            If File.ReadAllText(sLog) <> "" Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Console.WriteLine("Mail client was handed: " & File.ReadAllText(sLog).Trim())
        File.Delete(sLog)

        Dim sBody As String = Nothing, sAddress As String = Nothing
        ' The request body and the sender address come back through the ByRef arguments.
        Dim bCopied = CopyActivationRequestToClipboard(oSSCP, sRequest, sKey, oInit, sBody, sAddress)
        Console.WriteLine("Copied to the clipboard: " & bCopied & ", for " & sAddress)
        ' Clipboard access needs a single-threaded apartment, which is why Main is marked
        ' STAThread.
        Console.WriteLine(Clipboard.GetText())
    End Sub

End Module
