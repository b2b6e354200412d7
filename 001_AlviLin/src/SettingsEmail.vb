' Backs a dialog for the SMTP settings used to email reports. On load it copies values from a
' per-user registry key into the form's fields, and the test button sends a message built only
' from what is currently typed. Exit validates each field and writes it back to the same key, with
' the password passed through Crypto. All three paths share the one registry key field, which is
' reopened or created when it is Nothing.
Imports System.Net
Imports System.Net.Mail
Imports Microsoft.Win32

Public Class SettingsEmail

    ''' <summary>
    ''' Opened writable when the form is constructed; it is Nothing if the subkey does not exist
    ''' yet, which load, save and cancel each allow for.
    ''' </summary>
    Dim REGStoreEmailServer As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\VeltanixDBU\Settings\EmailReport", True)

    ''' <summary>
    ''' Any exception from loading is swallowed, so the dialog still opens with whatever fields were
    ''' filled before the failure.
    ''' </summary>
    Private Sub SettingsEmail_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            LoadEmailSettings()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub LoadEmailSettings()
        ' If the writable open failed, a read-only open is tried; if the subkey is absent this is
        ' also Nothing, the first GetValue throws into the empty Catch, and every field keeps its
        ' default.
        If REGStoreEmailServer Is Nothing Then
            REGStoreEmailServer = Registry.CurrentUser.OpenSubKey("Software\VeltanixDBU\Settings\EmailReport", False)
        End If

        Try

            ' With late binding, a missing value (Nothing) compares equal to "", so an absent
            ' value leaves the text box as designed.
            If REGStoreEmailServer.GetValue("EmailAddress") <> "" Then
                MTB_EmailServerTestAddress.Text = REGStoreEmailServer.GetValue("EmailAddress").ToString
            End If

            If REGStoreEmailServer.GetValue("EmailServerAddr") <> "" Then
                MTB_EmailServerAddr.Text = REGStoreEmailServer.GetValue("EmailServerAddr").ToString
            End If

            ' The port is saved as an integer rather than a string, so it is tested against
            ' Nothing and converted back through Int32, e.g. stored 587 shows as "587".
            If REGStoreEmailServer.GetValue("EmailServerPort") IsNot Nothing Then
                MTB_EmailServerPort.Text = Convert.ToInt32(REGStoreEmailServer.GetValue("EmailServerPort")).ToString
            End If

            If REGStoreEmailServer.GetValue("EmailServerSenderAddr") <> "" Then
                MTB_EmailServerSender.Text = REGStoreEmailServer.GetValue("EmailServerSenderAddr").ToString
            End If

            If REGStoreEmailServer.GetValue("EmailServerUsername") <> "" Then
                MTB_EmailServerUsername.Text = REGStoreEmailServer.GetValue("EmailServerUsername").ToString
            End If

            If REGStoreEmailServer.GetValue("EmailServerPass") <> "" Then
                ' The stored password is encrypted; DecryptPass reverses the EncryptPass applied
                ' in SaveEmailSettings so the box shows the typed text.
                MTB_EmailServerPass.Text = Crypto.DecryptPass(REGStoreEmailServer.GetValue("EmailServerPass").ToString)
            End If

            ' SSL is saved as the text "True" or "False"; any other stored text, or no value,
            ' leaves the box unchecked.
            If REGStoreEmailServer.GetValue("EmailServerSSL") <> "" Then
                If REGStoreEmailServer.GetValue("EmailServerSSL").ToString = "True" Then
                    MCB_EmailServerSSL.Checked = True
                Else
                    MCB_EmailServerSSL.Checked = False
                End If
            Else
                MCB_EmailServerSSL.Checked = False
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Uses the unsaved form values, so settings can be tried before Exit writes them.
    ''' </summary>
    Private Sub MBTN_Send_Click(sender As Object, e As EventArgs) Handles MBTN_Send.Click
        If MTB_EmailServerTestAddress.Text = "" Then
            MsgBox("Please enter an email address to send the test email to.")
            Return
        End If

        SendEmailReport("Task Completed", "Test email sent successfully." & vbCrLf & "Test BriritiaDBU", MTB_EmailServerTestAddress.Text)
    End Sub

    Private Sub SendEmailReport(subject As String, body As String, recipient As String)
        Try
            ' Retrieve settings from form fields
            Dim emailSettings = GetEmailSettingsFromForm()
            ' After a validation message GetEmailSettingsFromForm returns the default tuple, whose
            ' address is Nothing; stopping here avoids a second error message.
            If emailSettings.SmtpServerAddr Is Nothing Then
                Return
            End If

            ' Create the SMTP client configuration
            Using smtpClient As New SmtpClient(emailSettings.SmtpServerAddr, emailSettings.SmtpServerPort) With {
                .Credentials = New NetworkCredential(emailSettings.Username, emailSettings.Password),
                .EnableSsl = emailSettings.SSL
            }
            'Create the email message
            Using mailMessage As New MailMessage() With {
                .From = New MailAddress(emailSettings.SenderEmail),
                .Subject = subject,
                .Body = body
            }
            ' The recipient string is parsed by the collection; a malformed address throws and is
            ' reported by the Catch below.
            mailMessage.To.Add(recipient)

            ' Send the email
            smtpClient.Send(mailMessage)
            End Using
            End Using

            ' Reached only when Send returned without an exception; disposal of the client and
            ' message has already happened.
            MsgBox("Email report sent successfully.")
        Catch ex As Exception
            ' Also catches a non-numeric port from GetEmailSettingsFromForm and any SMTP or
            ' network failure.
            MsgBox("Error sending email: " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Checks address, port, sender, username and password in that order and stops at the first
    ''' empty one with a message; returning Nothing gives Nothing strings, port 0 and SSL False.
    ''' </summary>
    Private Function GetEmailSettingsFromForm() As (SmtpServerAddr As String, SmtpServerPort As Integer, SenderEmail As String, Username As String, Password As String, SSL As Boolean)
        ' Validate and retrieve SMTP server address
        If MTB_EmailServerAddr.Text = "" Then
            MsgBox("Please enter the email server address.")
            Return Nothing
        End If
        Dim smtpServerAddr As String = MTB_EmailServerAddr.Text

        ' Validate and retrieve SMTP server port
        If MTB_EmailServerPort.Text = "" Then
            MsgBox("Please enter the email server port.")
            Return Nothing
        End If
        ' Text such as "587" becomes 587; non-numeric text throws here and the exception reaches
        ' SendEmailReport's Catch.
        Dim smtpServerPort As Integer = Convert.ToInt32(MTB_EmailServerPort.Text)

        ' Validate and retrieve sender email address
        If MTB_EmailServerSender.Text = "" Then
            MsgBox("Please enter the sender email address.")
            Return Nothing
        End If
        Dim senderEmail As String = MTB_EmailServerSender.Text

        ' Validate and retrieve SMTP server username
        If MTB_EmailServerUsername.Text = "" Then
            MsgBox("Please enter the username.")
            Return Nothing
        End If
        Dim username As String = MTB_EmailServerUsername.Text

        ' Validate and retrieve SMTP server password
        If MTB_EmailServerPass.Text = "" Then
            MsgBox("Please enter the password.")
            Return Nothing
        End If
        Dim password As String = MTB_EmailServerPass.Text

        ' Check if SSL is enabled
        Dim isSSLEnabled As Boolean = If(MCB_EmailServerSSL.Checked, True, False)

        ' Return the settings tuple
        Return (smtpServerAddr, smtpServerPort, senderEmail, username, password, isSSLEnabled)
    End Function

    ''' <summary>
    ''' Builds the same tuple from the registry, using defaults for missing values: "" for text, 25
    ''' for the port and False for SSL.
    ''' </summary>
    Private Function GetEmailSettingsFromRegistry() As (SmtpServerAddr As String, SmtpServerPort As Integer, SenderEmail As String, Username As String, Password As String, SSL As Boolean)
        If REGStoreEmailServer Is Nothing Then
            ' Unlike LoadEmailSettings, no read-only reopen is attempted here.
            Throw New Exception("Email settings not found in the registry.")
        End If


        ' Retrieve each setting from the registry
        Dim smtpServerAddr As String = REGStoreEmailServer.GetValue("EmailServerAddr", "").ToString
        Dim smtpServerPort As Integer = Convert.ToInt32(REGStoreEmailServer.GetValue("EmailServerPort", 25)) ' Default to 25 if not found
        Dim senderEmail As String = REGStoreEmailServer.GetValue("EmailServerSenderAddr", "").ToString
        Dim username As String = REGStoreEmailServer.GetValue("EmailServerUsername", "").ToString
        Dim password As String = Crypto.DecryptPass(REGStoreEmailServer.GetValue("EmailServerPass", "").ToString)
        ' Convert.ToBoolean accepts the "True" and "False" strings SaveEmailSettings writes.
        Dim isSSLEnabled As Boolean = Convert.ToBoolean(REGStoreEmailServer.GetValue("EmailServerSSL", False))

        ' Shows every value read in a message box before returning them.
        MsgBox("Email Server: " & smtpServerAddr & vbCrLf &
               "Port: " & smtpServerPort & vbCrLf &
               "Sender Email: " & senderEmail & vbCrLf &
               "Username: " & username & vbCrLf &
               "Password: " & password & vbCrLf &
               "SSL: " & isSSLEnabled)

        ' Return the settings tuple
        Return (smtpServerAddr, smtpServerPort, senderEmail, username, password, isSSLEnabled)
    End Function

    ''' <summary>
    ''' Exit doubles as save; the Boolean result of SaveEmailSettings is not used.
    ''' </summary>
    Private Sub MBTN_Exit_Click(sender As Object, e As EventArgs) Handles MBTN_Exit.Click
        SaveEmailSettings()
    End Sub

    ''' <summary>
    ''' Validates in the same order as GetEmailSettingsFromForm but writes each field as soon as it
    ''' passes, so an empty later field leaves the earlier ones already stored; returns False after
    ''' a validation message.
    ''' </summary>
    Private Function SaveEmailSettings() As Boolean
        ' Open the registry key where email server settings will be stored
        If REGStoreEmailServer Is Nothing Then
            ' CreateSubKey opens the key writable, creating it first when it is missing.
            REGStoreEmailServer = Registry.CurrentUser.CreateSubKey("Software\VeltanixDBU\Settings\EmailReport")
        End If

        Try
            ' Validate and save the SMTP server address
            If MTB_EmailServerAddr.Text <> "" Then
                REGStoreEmailServer.SetValue("EmailServerAddr", MTB_EmailServerAddr.Text)
            Else
                MsgBox("Please enter the email server address.")
                Return False
            End If

            ' Validate and save the SMTP server port
            If MTB_EmailServerPort.Text <> "" Then
                ' Stored as an integer, which LoadEmailSettings and GetEmailSettingsFromRegistry
                ' convert back; non-numeric text throws into the Catch after the address has
                ' already been written.
                REGStoreEmailServer.SetValue("EmailServerPort", Convert.ToInt32(MTB_EmailServerPort.Text))
            Else
                MsgBox("Please enter the email server port.")
                Return False
            End If

            ' Validate and save the sender email address
            If MTB_EmailServerSender.Text <> "" Then
                REGStoreEmailServer.SetValue("EmailServerSenderAddr", MTB_EmailServerSender.Text)
            Else
                MsgBox("Please enter the sender email address.")
                Return False
            End If

            ' Validate and save the SMTP server username
            If MTB_EmailServerUsername.Text <> "" Then
                REGStoreEmailServer.SetValue("EmailServerUsername", MTB_EmailServerUsername.Text)
            Else
                MsgBox("Please enter the username.")
                Return False
            End If

            ' Validate and save the SMTP server password
            If MTB_EmailServerPass.Text <> "" Then
                ' Only the encrypted form is stored; LoadEmailSettings and
                ' GetEmailSettingsFromRegistry decrypt it.
                REGStoreEmailServer.SetValue("EmailServerPass", Crypto.EncryptPass(MTB_EmailServerPass.Text))
            Else
                MsgBox("Please enter the password.")
                Return False
            End If

            ' Save SSL setting
            If MCB_EmailServerSSL.Checked Then
                ' Stored as text so LoadEmailSettings can compare it with "True".
                REGStoreEmailServer.SetValue("EmailServerSSL", "True")
            Else
                REGStoreEmailServer.SetValue("EmailServerSSL", "False")
            End If

            ' Close the registry key after saving settings
            REGStoreEmailServer.Close()

            ' Inform user that settings were saved successfully
            MsgBox("Settings saved successfully.")
            ' Only a complete save closes the dialog; after a validation message or a save error
            ' it stays open with what was typed.
            Me.Close()
        Catch ex As Exception
            ' A registry write failure or a bad port lands here, and the dialog stays open.
            MsgBox("XX Error saving settings: " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace)
        End Try
    End Function

    ''' <summary>
    ''' Leaves the registry untouched; the null-conditional close covers a key that was never
    ''' opened.
    ''' </summary>
    Private Sub MBTN_Cancel_Click(sender As Object, e As EventArgs) Handles MBTN_Cancel.Click
        REGStoreEmailServer?.Close()
        Me.Close()
    End Sub


End Class
