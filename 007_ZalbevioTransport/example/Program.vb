' Plays the COM host: opens the send wizard through Sender on the configuration file given (or on
' one it writes with two files), confirms it from a timer and prints the e-mail message and FTP session it handed back.
Module Program

    ''' <summary>
    ''' Writes two sample files and a send configuration into a temp sub-folder on every run, even
    ''' when a configuration path is passed in.
    ''' </summary>
    Sub Main(ByVal args() As String)
        Dim sFolder As String = Path.Combine(Path.GetTempPath, "ZalbevioTransportExample")
        Directory.CreateDirectory(sFolder)
        File.WriteAllText(Path.Combine(sFolder, "report.txt"), "Monthly report")
        File.WriteAllText(Path.Combine(sFolder, "data.csv"), "a;b" & vbLf & "1;2")
        Dim sConfig As String = Path.Combine(sFolder, "send.xml")
        ' The configuration sends report.txt and every .csv file in the folder without zipping,
        ' with both e-mail and FTP active, and its recipient list mixes comma and semicolon
        ' separators.
        File.WriteAllText(sConfig, _
            "<SendConfig><SendFiles ZipCompress=""False"">" & _
            "<SendFile>" & Path.Combine(sFolder, "report.txt") & "</SendFile><SendFile>" & Path.Combine(sFolder, "*.csv") & "</SendFile></SendFiles>" & _
            "<EmailSettings Active=""True""><EmailToList>ann@example.com, bob@example.com;carl@example.com</EmailToList>" & _
            "<EmailFrom>sender@example.com</EmailFrom><EmailSubject>Monthly files</EmailSubject>" & _
            "<EmailBody>{\rtf1\ansi Hello \b team\b0 ,\par the files are attached.}</EmailBody>" & _
            "<SMTPSettings Server=""127.0.0.1"" Port=""25"" /></EmailSettings>" & _
            "<FTPSettings Active=""True"" ServerAddress=""127.0.0.1"" TargetDirectory=""/incoming"" UserName=""ftpuser"" TransferType=""0"" FileExists=""0"" />" & _
            "</SendConfig>")
        ' A path given as the first argument replaces the written configuration.
        If args.Length > 0 Then sConfig = args(0)

        ' The Windows Forms timer ticks through the message loop, so it fires while the wizard is
        ' shown and confirms it after about one second.
        Dim oTimer As New Timer With {.Interval = 1000}
        AddHandler oTimer.Tick, Sub()
                                    ' Stopped first so the wizard is confirmed only once.
                                    oTimer.Stop()
                                    ' Setting DialogResult on the first open form, here the
                                    ' wizard, closes it with OK.
                                    Application.OpenForms(0).DialogResult = DialogResult.OK
                                End Sub
        oTimer.Start()

        Dim oSender As New Zalbevio.Transport.Sender
        Console.WriteLine("Confirmed: " & oSender.ShowWizard(sConfig))
        ' Each result is checked for Nothing before its details are printed.
        If oSender.EmailMessage IsNot Nothing Then
            With oSender.EmailMessage
                Console.WriteLine("To: " & String.Join(", ", .ToList.ToArray))
                Console.WriteLine("Subject: " & .Message.Subject)
                For Each oAttachment As System.Net.Mail.Attachment In .Message.Attachments
                    Console.WriteLine("Attachment: " & oAttachment.Name)
                Next
                Console.WriteLine(.Message.Body)
            End With
        End If
        If oSender.FTPSession IsNot Nothing Then
            With oSender.FTPSession
                Console.WriteLine("FTP server: " & .ServerAddress & ", folder: " & .TargetDirectory)
                For Each sFile As String In .SendFiles
                    Console.WriteLine("FTP file: " & sFile)
                Next
            End With
        End If
    End Sub

End Module
