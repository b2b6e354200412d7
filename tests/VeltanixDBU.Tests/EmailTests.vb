Imports AlviLin

''' <summary>AlviLin job 10, e-mail reporting: SettingsEmail's load, save and test mail.</summary>
Public Class EmailTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance for each test and disposes it afterwards, so Init runs before and
    ''' WriteSettings after every test, whether it passes or fails.
    ''' </summary>
    Public Sub New()
        TestEnv.Init()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        TestEnv.WriteSettings()
    End Sub

    ''' <summary>
    ''' Fill gives every required field a valid value aimed at the local SMTP server on
    ''' TestEnv.SmtpPort, without SSL; it leaves the test address as it is, so callers set or blank
    ''' that themselves.
    ''' </summary>
    Private Shared Sub Fill(dialog As SettingsEmail)
        dialog.MTB_EmailServerAddr.Text = "127.0.0.1"
        dialog.MTB_EmailServerPort.Text = TestEnv.SmtpPort
        dialog.MTB_EmailServerSender.Text = "dbu@example.test"
        dialog.MTB_EmailServerUsername.Text = "dbu"
        dialog.MTB_EmailServerPass.Text = "smtp-pass"
        dialog.MCB_EmailServerSSL.Checked = False
    End Sub

    <Fact>
    Public Sub LoadShowsTheStoredSettings()
        TestEnv.Write("\Settings\EmailReport", "EmailServerAddr", "smtp.example.test", "EmailServerSenderAddr", "dbu@example.test",
                      "EmailServerUsername", "dbu", "EmailServerPass", Crypto.EncryptPass("smtp-pass"), "EmailServerSSL", "True")
        ' The port is written separately as an Integer, so the registry holds a number, the same
        ' kind the save test expects back for EmailServerPort.
        Registry.CurrentUser.OpenSubKey(TestEnv.Root & "\Settings\EmailReport", True).SetValue("EmailServerPort", 587)
        Using dialog As New SettingsEmail()
            dialog.Show()
            Assert.Equal("report@example.test", dialog.MTB_EmailServerTestAddress.Text)
            Assert.Equal("smtp.example.test", dialog.MTB_EmailServerAddr.Text)
            Assert.Equal("587", dialog.MTB_EmailServerPort.Text)
            Assert.Equal("dbu@example.test", dialog.MTB_EmailServerSender.Text)
            Assert.Equal("dbu", dialog.MTB_EmailServerUsername.Text)
            ' The field shows the plain password, so loading must pass the stored value through
            ' Crypto.DecryptPass.
            Assert.Equal("smtp-pass", dialog.MTB_EmailServerPass.Text)
            Assert.True(dialog.MCB_EmailServerSSL.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub SaveStoresTheSettingsAndCloses()
        Dim dialog As New SettingsEmail()
        dialog.Show()
        Fill(dialog)
        Dim boxes = TestEnv.WithDialogs(Sub() dialog.MBTN_Exit.PerformClick())
        Assert.Contains(boxes, Function(b) b.Contains("Settings saved successfully."))
        ' Exit saves and then closes the dialog; either disposing or hiding it counts as closed.
        Assert.True(dialog.IsDisposed OrElse Not dialog.Visible)
        Dim key = Registry.CurrentUser.OpenSubKey(TestEnv.Root & "\Settings\EmailReport")
        Assert.Equal("127.0.0.1", key.GetValue("EmailServerAddr"))
        Assert.Equal(CInt(TestEnv.SmtpPort), key.GetValue("EmailServerPort"))
        Assert.Equal("dbu", key.GetValue("EmailServerUsername"))
        Assert.Equal("False", key.GetValue("EmailServerSSL"))
        ' EncryptPass starts each text with a random IV, so the stored value cannot be matched
        ' against a fixed string; it is checked by decrypting it instead.
        Dim stored = CStr(key.GetValue("EmailServerPass"))
        Assert.NotEqual("smtp-pass", stored)
        Assert.Equal("smtp-pass", Crypto.DecryptPass(stored))
    End Sub

    <Fact>
    Public Sub EachEmptyFieldIsRefused()
        Dim dialog As New SettingsEmail()
        dialog.Show()
        Dim fields = {(dialog.MTB_EmailServerAddr, "Please enter the email server address."),
                      (dialog.MTB_EmailServerPort, "Please enter the email server port."),
                      (dialog.MTB_EmailServerSender, "Please enter the sender email address."),
                      (dialog.MTB_EmailServerUsername, "Please enter the username."),
                      (dialog.MTB_EmailServerPass, "Please enter the password.")}
        For Each field In fields
            ' Fill runs each round, so exactly one field is blank, and the test address is set so
            ' that the blank field, not the address, is the one reported.
            Fill(dialog)
            dialog.MTB_EmailServerTestAddress.Text = "to@example.test"
            field.Item1.Text = ""
            Assert.Contains(TestEnv.WithDialogs(Sub() dialog.MBTN_Send.PerformClick()), Function(b) b.Contains(field.Item2))
        Next
        Fill(dialog)
        dialog.MTB_EmailServerTestAddress.Text = ""
        Assert.Contains(TestEnv.WithDialogs(Sub() dialog.MBTN_Send.PerformClick()), Function(b) b.Contains("Please enter an email address to send the test email to."))
        Fill(dialog)
        dialog.MTB_EmailServerPass.Text = ""
        ' A blank password also blocks Exit: the dialog shows the message and stays open and
        ' undisposed instead of saving.
        Assert.Contains(TestEnv.WithDialogs(Sub() dialog.MBTN_Exit.PerformClick()), Function(b) b.Contains("Please enter the password."))
        Assert.False(dialog.IsDisposed)
        Assert.True(dialog.Visible)
        dialog.Dispose()
    End Sub

    <Fact>
    Public Sub WizardTestSendMailsTheSmtpServer()
        ' A fresh recipient per run ties the lines found in the mail log to this run's message
        ' only.
        Dim recipient = "test-" & Guid.NewGuid().ToString("N").Substring(0, 8) & "@example.test"
        Using wizard As New InstallREG()
            wizard.Show()
            wizard.PAN_SetupWellcome.Visible = False
            wizard.PAN_Setup7.Visible = True
            Dim boxes As List(Of String) = Nothing
            Dim sent As Boolean
            Dim outer = TestEnv.WithDialogs(
                Sub() wizard.MBTN_TestSend.PerformClick(),
                Sub(f)
                    Dim dialog = DirectCast(f, SettingsEmail)
                    ' The sent flag limits filling and sending to the first call, while Cancel is
                    ' clicked on every call to close the dialog.
                    If Not sent Then
                        sent = True
                        Fill(dialog)
                        dialog.MTB_EmailServerTestAddress.Text = recipient
                        boxes = TestEnv.WithDialogs(Sub() dialog.MBTN_Send.PerformClick())
                    End If
                    dialog.MBTN_Cancel.PerformClick()
                End Sub)
            Assert.Contains(boxes, Function(b) b.Contains("Email report sent successfully."))
        End Using
        TestEnv.Pump(500)
        Dim log = TestEnv.MailLog()
        Assert.Contains("To: " & recipient, log)
        Assert.Contains("Subject: Task Completed", log)
        Assert.Contains("Test email sent successfully.", log)
    End Sub
End Class
