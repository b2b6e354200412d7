' Runs a multi-step setup wizard that collects service logon credentials, a storage choice, an API
' key, update scheduling and email reporting options, then writes them under the current user's
' registry hive. Each panel's Next handler checks its inputs, copies them into the form's string
' fields and swaps panel visibility, so the fields are filled only as the panels are completed in
' order. SaveAllSettings is called from the eighth step's Next handler and reads every field at
' once, writing fixed defaults, the collected values and a language code table. Helper methods
' test registry access, pull a database name out of a connection string, and read SMTP settings
' back to send a report.
Imports System.DirectoryServices.AccountManagement
Imports System.IO
Imports System.Net.Mail
Imports System.Runtime.CompilerServices
Imports System.Security.Principal
Imports Microsoft.Win32
Public Class InstallREG
    ''' <summary>
    ''' The wizard state: each Next handler stores what its panel collected here, and
    ''' SaveAllSettings reads them all at the end. Flags such as autoUpdate and emailReporting hold
    ''' the strings "True" or "False" and are compared as strings, not Booleans.
    ''' </summary>
    Dim APIkey As String
    Dim domainUsername As String
    Dim domain As String
    Dim username As String
    ''' <summary>
    ''' Kept in plain text only until SaveAllSettings, which passes it through Crypto.EncryptPass
    ''' before it is written to the registry.
    ''' </summary>
    Dim password As String
    ''' <summary>
    ''' Holds the storage combo's item text; SaveAllSettings writes the database subkey values only
    ''' when this equals "DB".
    ''' </summary>
    Dim storageType As String
    Dim dbServerType As String
    Dim connString As String
    Dim datatableType As String
    Dim autoUpdate As String
    Dim updFrequency As String
    Dim dayWeek As String
    Dim updRecords As String
    Dim impRecords As String
    Dim emailReporting As String
    Dim emailTempReportFile As String
    Dim emailRecipient As String
    Dim emailServerAddr As String
    Dim emailServerPort As String
    Dim emailServerSenderAddr As String
    Dim emailServerUsername As String
    Dim emailServerPass As String
    Dim emailServerSSL As String

    ''' <summary>
    ''' Checks elevation first, then shows only the welcome panel; every other panel starts hidden
    ''' and is revealed by the Next handlers one at a time.
    ''' </summary>
    Private Sub InstallREG_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CheckAndRunElevated()

        Me.WindowState = FormWindowState.Normal
        Me.Activate()

        PAN_SetupWellcome.Visible = True
        PAN_Setup1.Visible = False
        PAN_Setup2.Visible = False
        PAN_Setup3Local.Visible = False
        PAN_Setup3DB.Visible = False
        PAN_Setup4.Visible = False
        PAN_Setup5.Visible = False
        PAN_Setup6.Visible = False
        PAN_Setup7.Visible = False
        PAN_Setup8.Visible = False
        PAN_Setup9.Visible = False

        MTB_DomainUser.Text = Environment.UserDomainName & "\" & Environment.UserName
    End Sub
    ''' <summary>
    ''' When the process is not in the Administrators role, it relaunches the same executable with
    ''' the "runas" verb and the original arguments, minus the executable path that
    ''' GetCommandLineArgs puts first. The current instance exits whether or not the relaunch
    ''' started, so a declined elevation prompt shows the message box and then closes the wizard.
    ''' </summary>
    Private Sub CheckAndRunElevated()
        Dim identity As WindowsIdentity = WindowsIdentity.GetCurrent()
        Dim principal As New WindowsPrincipal(identity)

        If Not principal.IsInRole(WindowsBuiltInRole.Administrator) Then
            Dim startInfo As New ProcessStartInfo()
            startInfo.FileName = Application.ExecutablePath
            startInfo.Verb = "runas"
            startInfo.Arguments = String.Join(" ", Environment.GetCommandLineArgs().Skip(1))

            Try
                Process.Start(startInfo)
            Catch ex As Exception
                MessageBox.Show("This application requires administrator privileges. Please run the application as an administrator.", "Elevation Required", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            Application.Exit()
        End If
    End Sub
    Private Sub MBTN_NextWellcome_Click(sender As Object, e As EventArgs) Handles MBTN_NextWellcome.Click
        PAN_SetupWellcome.Visible = False
        PAN_Setup1.Visible = True
    End Sub
    ''' <summary>
    ''' Accepts the credentials only after they validate against the machine or domain, and only
    ''' then stores them in the shared fields and moves to step 2; any failure leaves the user on
    ''' step 1.
    ''' </summary>
    Private Sub MBTN_Next1_Click(sender As Object, e As EventArgs) Handles MBTN_Next1.Click
        If MTB_DomainUser.Text = "" Then
            MessageBox.Show("Please enter a domain and username.", "Domain\Username Required", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        If MTB_UserPass.Text = "" Then
            MessageBox.Show("Please enter a password.", "Password Required", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Dim enteredDomainUser = MTB_DomainUser.Text
        Dim enteredPass = MTB_UserPass.Text

        ' Split the entered domain and username
        Dim parts = enteredDomainUser.Split("\"c)
        If parts.Length <> 2 Then
            MessageBox.Show("Invalid Domain\Username format.", "Authentication Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        domain = parts(0)
        username = parts(1)

        Try
            ' Validate credentials
            Using context As New PrincipalContext(If(String.Equals(domain, Environment.MachineName, StringComparison.OrdinalIgnoreCase), ContextType.Machine, ContextType.Domain), domain)
                ' A domain part that names this machine checks a local account; any other names
                ' the domain whose account is checked.
                If Not context.ValidateCredentials(username, enteredPass) Then
                    MessageBox.Show("The credentials you entered are invalid. Please double-check your username and password and try again.", "Invalid Credentials", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return
                End If
            End Using

            ' Set global variables
            domainUsername = enteredDomainUser
            password = enteredPass

            ' Proceed if valid
            PAN_Setup1.Visible = False
            PAN_Setup2.Visible = True
        Catch ex As Exception
            ' Exceptions from PrincipalContext, for example an unreachable domain, land here
            ' rather than in the invalid-credentials message, and the panel does not advance.
            MessageBox.Show("An error occurred while attempting to validate your credentials: " & ex.Message, "Validation Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Routes to the local or database branch of step 3 based on the combo's item text. Any other
    ''' item shows an error and stays on step 2, yet storageType is still set from it below.
    ''' </summary>
    Private Sub MBTN_Next2_Click(sender As Object, e As EventArgs) Handles MBTN_Next2.Click
        Try
            If MCB_StorType.SelectedIndex = -1 Then
                MessageBox.Show("Please select a storage type.", "Storage Type Required", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End If

            If MCB_StorType.SelectedItem = "Local" Then
                PAN_Setup2.Visible = False
                PAN_Setup3Local.Visible = True
                PAN_Setup3DB.Visible = False
            ElseIf MCB_StorType.SelectedItem = "DB" Then
                PAN_Setup2.Visible = False
                PAN_Setup3DB.Visible = True
                PAN_Setup3Local.Visible = False
            Else
                MessageBox.Show("An error occurred while attempting to validate your storage type." & vbNewLine & MCB_StorType.SelectedItem.ToString, "Validation Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            storageType = MCB_StorType.SelectedItem.ToString
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Tests whatever type and connection string are currently typed in, before step 3's Next
    ''' stores them; nothing is saved by the test.
    ''' </summary>
    Private Sub MBTN_TestDB_Click(sender As Object, e As EventArgs) Handles MBTN_TestDB.Click
        Dim testDialog As New TestDBconnDialog()
        testDialog.DatabaseType = MCB_DBtype.Text
        testDialog.DatabaseConnString = MTB_ConnString.Text
        testDialog.ShowDialog()
    End Sub
    Private Sub MBTN_TestLOC_Click(sender As Object, e As EventArgs) Handles MBTN_TestLOC.Click
        ' Only success is reported here, because every failing path inside
        ' CheckRegistryKeyAndReadWriteValues shows its own message, except a read-back mismatch,
        ' which returns False silently.
        If CheckRegistryKeyAndReadWriteValues("Software\VeltanixDBU", "TestValue", "TestValue") = True Then
            MessageBox.Show("Local registry is accessible", "Test complete", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    ''' <summary>
    ''' Returns True only after a full round trip in HKCU: the key opens writable, the test value is
    ''' written, read back equal and then deleted. A mismatch returns False and leaves the value in
    ''' place; permission and security failures are reported by message box and also return False.
    ''' </summary>
    Public Function CheckRegistryKeyAndReadWriteValues(keyPath As String, valueName As String, testValue As String) As Boolean
        Try
            ' OpenSubKey does not create the key. The test reports "does not exist" until
            ' Software\VeltanixDBU has been created, for example by an earlier save.
            Using regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(keyPath, True)
                If regKey IsNot Nothing Then
                    Try
                        ' Attempt to write a test value
                        regKey.SetValue(valueName, testValue, RegistryValueKind.String)

                        ' Attempt to read the test value
                        Dim retrievedValue As String = regKey.GetValue(valueName, Nothing).ToString()

                        ' Check if the retrieved value matches the test value
                        If retrievedValue = testValue Then
                            ' Clean up the test value
                            regKey.DeleteValue(valueName)
                            Return True ' Key exists, and value can be written and read
                        Else
                            Return False ' The retrieved value does not match the test value
                        End If

                    Catch ex As UnauthorizedAccessException
                        ' Error if write/read operation fails due to insufficient permissions
                        MessageBox.Show("The registry key exists but is not writable: " & ex.Message, "Test complete", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False ' The key exists, but it is not writable
                    Catch ex As Security.SecurityException
                        ' Error if write/read operation fails due to security restrictions
                        MessageBox.Show("Security exception occurred: " & ex.Message, "Test complete", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False ' The key exists, but we do not have sufficient permissions to modify it
                    End Try
                Else
                    MessageBox.Show("The registry key does not exist.", "Test complete", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False ' The key does not exist
                End If
            End Using
        Catch ex As Exception
            ' General error if something goes wrong during the key existence/access operation
            MessageBox.Show("An error occurred: " & ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Both a database type and a non-empty connection string are required before they are copied
    ''' to the fields that SaveAllSettings writes under the DBServer subkey.
    ''' </summary>
    Private Sub MBTN_Next3DB_Click(sender As Object, e As EventArgs) Handles MBTN_Next3DB.Click
        If MCB_DBtype.SelectedIndex = -1 Then
            MessageBox.Show("Please select a database type.", "Database Type Required", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        If MTB_ConnString.Text = "" Then
            MessageBox.Show("Please enter a connection string.", "Connection String Required", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        dbServerType = MCB_DBtype.Text
        connString = MTB_ConnString.Text

        PAN_Setup3DB.Visible = False
        PAN_Setup4.Visible = True
    End Sub
    ''' <summary>
    ''' The local branch collects nothing, so it only rejoins the database branch at step 4.
    ''' </summary>
    Private Sub MBTN_Next3Local_Click(sender As Object, e As EventArgs) Handles MBTN_Next3Local.Click
        PAN_Setup3Local.Visible = False
        PAN_Setup4.Visible = True
    End Sub
    Private Sub MBTN_Next4_Click(sender As Object, e As EventArgs) Handles MBTN_Next4.Click
        PAN_Setup4.Visible = False
        PAN_Setup5.Visible = True
        ' This step offers no choice; the data table type is always recorded as "Dedicated".
        datatableType = "Dedicated"
    End Sub
    ''' <summary>
    ''' A non-empty API key is required; it is stored as typed, with no format check.
    ''' </summary>
    Private Sub MBTN_Next5_Click(sender As Object, e As EventArgs) Handles MBTN_Next5.Click
        If MTB_APIKey.Text = "" Then
            MessageBox.Show("Please enter an API key.", "API Key Required", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        If MTB_APIKey.Text <> "" Then
            APIkey = MTB_APIKey.Text
            PAN_Setup5.Visible = False
            PAN_Setup6.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Always advances, then records the auto-update flag and enables or disables the schedule
    ''' combos to match. The schedule values are copied at this click, and only when auto-update is
    ''' checked; otherwise the earlier values remain, but SaveAllSettings ignores them because
    ''' autoUpdate is "False".
    ''' </summary>
    Private Sub MBTN_Next6_Click(sender As Object, e As EventArgs) Handles MBTN_Next6.Click
        PAN_Setup6.Visible = False
        PAN_Setup7.Visible = True

        If MCHB_DBUpdater.Checked = True Then
            autoUpdate = "True"
            MCB_UpdFrq.Enabled = True
            MCB_dayWeek.Enabled = True
            MCB_UpdCmd.Enabled = True
            MCB_ImpCmd.Enabled = True

            dayWeek = MCB_dayWeek.Text
            updFrequency = MCB_UpdFrq.Text
            updRecords = MCB_UpdCmd.Text
            impRecords = MCB_ImpCmd.Text
        Else

            autoUpdate = "False"
            MCB_UpdFrq.Enabled = False
            MCB_dayWeek.Enabled = False
            MCB_UpdCmd.Enabled = False
            MCB_ImpCmd.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' With reporting on, both a recipient and a report file are required before advancing. The
    ''' flag is set to "True" before those checks, but any later click recomputes it, so a failed
    ''' check causes no harm. With reporting off, the address and file are not read.
    ''' </summary>
    Private Sub MBTN_Next7_Click(sender As Object, e As EventArgs) Handles MBTN_Next7.Click
        If MCB_EmailReporting.Checked = True Then
            emailReporting = "True"
            If MTB_EmailAddr.Text = "" Then
                MessageBox.Show("Please enter an email address.", "Email Address Required", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End If
            emailRecipient = MTB_EmailAddr.Text

            If MCBReportFile.Text = "" Then
                MessageBox.Show("Please select a report file.", "Report File Required", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End If
            emailTempReportFile = MCBReportFile.Text

        Else
            emailReporting = "False"
        End If

        PAN_Setup7.Visible = False
        PAN_Setup8.Visible = True
    End Sub
    ''' <summary>
    ''' The final panel is shown before saving, so a save failure is reported by message box while
    ''' the user still reaches step 9.
    ''' </summary>
    Private Sub MBTN_Next8_Click(sender As Object, e As EventArgs) Handles MBTN_Next8.Click
        PAN_Setup8.Visible = False
        PAN_Setup9.Visible = True

        Try
            SaveAllSettings()
        Catch ex As Exception
            MsgBox("Error saving settings: " & ex.Message)
        End Try
    End Sub
    Private Sub MBTN_ServiceSetup_Click(sender As Object, e As EventArgs) Handles MBTN_ServiceSetup.Click
        Dim serSetDialog = New ServiceSetupDialog()
        serSetDialog.ShowDialog()
    End Sub
    ''' <summary>
    ''' Works in two phases. The first creates every subkey and writes fixed defaults. The second
    ''' writes the values collected by the wizard, so a collected value overwrites a default written
    ''' earlier in the same run. CreateSubKey opens existing keys as well, so running the wizard
    ''' again overwrites values rather than failing.
    ''' </summary>
    Public Function SaveAllSettings()
        Dim StorKey As Microsoft.Win32.RegistryKey
        Dim LangKey As Microsoft.Win32.RegistryKey
        Dim DBsrvKey As Microsoft.Win32.RegistryKey
        Dim TblMapKey As Microsoft.Win32.RegistryKey
        Dim SrvKey As Microsoft.Win32.RegistryKey
        Dim EmailKey As Microsoft.Win32.RegistryKey
        Dim LangSYS As Microsoft.Win32.RegistryKey
        Dim LogKey As Microsoft.Win32.RegistryKey

        ' Create the main settings key if it doesn't already exist
        Try
            StorKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\VeltanixDBU\Settings")
            ' This creates the Products key, but the variable is reassigned to the Language subkey
            ' a few lines below, and nothing is written to Products here.
            LangKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\VeltanixDBU\Products")
            LangSYS = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\VeltanixDBU\lang_codes")

            ' Create DBServer subkey within Settings
            DBsrvKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\VeltanixDBU\Settings\DBServer")
            TblMapKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\VeltanixDBU\Settings\DBTableMap")
            SrvKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\VeltanixDBU\Settings\DBUpdater")
            EmailKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\VeltanixDBU\Settings\EmailReport")
            LangKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\VeltanixDBU\Settings\Language")
            LogKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\VeltanixDBU\Settings\Logging")

            ' Save REST API settings
            StorKey.SetValue("VeltanixSearchUrl", "https://my.veltanix.example/api/v1/reports/product/search?")
            StorKey.SetValue("VeltanixSearchArgs", "revisionDateFrom=2024-06-03&revisionDateTo=2024-12-31&langType=1")

            ' Save DBUpdater settings
            SrvKey.SetValue("DayOfWeek", "")
            SrvKey.SetValue("UpdateTimeH", "00")
            SrvKey.SetValue("UpdateTimeM", "01")
        Catch ex As Exception
            MessageBox.Show("Error creating registry key: " & ex.Message)
        End Try
        Try
            ' Service logon account
            SrvKey.SetValue("ServiceUser", domainUsername)
            SrvKey.SetValue("ServiceUserPass", Crypto.EncryptPass(password))
            StorKey.SetValue("APIKey", APIkey)
            StorKey.SetValue("StorType", storageType)
            If storageType = "DB" Then
                DBsrvKey.SetValue("DBserverType", dbServerType)
                DBsrvKey.SetValue("DBserverConnString", connString)
                ' The database name is derived from the connection string rather than asked for;
                ' when neither a Database nor an Initial Catalog pair is found, an empty string is
                ' stored.
                Dim dbName As String = GetDatabaseNameFromConnectionString(connString)
                DBsrvKey.SetValue("DBname", dbName)
            End If

            StorKey.SetValue("DataTable", datatableType)
            StorKey.SetValue("EmailReporting", emailReporting)
            If emailReporting = "True" Then
                EmailKey.SetValue("EmailAddress", emailRecipient)
                ' The report file path goes under the Logging subkey, not EmailReport, so readers
                ' must look for it there.
                LogKey.SetValue("LogReportFile", emailTempReportFile)
            End If
            ' Logging is always written as off with empty targets, regardless of any earlier
            ' contents of these values.
            StorKey.SetValue("Logging", "False")
            LogKey.SetValue("LogFile", "")
            LogKey.SetValue("LogTable", "")
            If autoUpdate = "True" Then
                StorKey.SetValue("AutoUpdate", "True")

                ' Save DBUpdater settings
                SrvKey.SetValue("UpdateFrequency", updFrequency)
                SrvKey.SetValue("UpdateRecords", updRecords)
                SrvKey.SetValue("ImportRecords", impRecords)

                If updFrequency <> "Daily" Then
                    SrvKey.SetValue("DayOfWeek", dayWeek)
                End If
            Else
                StorKey.SetValue("AutoUpdate", "False")
            End If


            ' Rewrites the whole table of short codes and the culture names they map to on every
            ' save; its contents do not depend on any wizard input.
            LangSYS.SetValue("sl", "sl-SI")
            LangSYS.SetValue("en", "en-GB")
            LangSYS.SetValue("bg", "bg-BG")
            LangSYS.SetValue("e1", "en-IE")
            LangSYS.SetValue("es", "es-ES")
            LangSYS.SetValue("h2", "hr-BA")
            LangSYS.SetValue("pl", "pl-PL")
            LangSYS.SetValue("ro", "ro-RO")
            LangSYS.SetValue("de", "de-DE")
            LangSYS.SetValue("it", "it-IT")
            LangSYS.SetValue("d1", "de-AT")
            LangSYS.SetValue("cs", "cs-CZ")
            LangSYS.SetValue("sk", "sk-SK")
            LangSYS.SetValue("bs", "bs-BA")
            LangSYS.SetValue("s1", "sr-Cyrl-RS")
            LangSYS.SetValue("sr", "sr-Latn-RS")
            LangSYS.SetValue("hu", "hu-HU")
            LangSYS.SetValue("nl", "nl-NL")
            LangSYS.SetValue("m1", "mk-Cyrl-MK")
            LangSYS.SetValue("mk", "mk-Latn-MK")
            LangSYS.SetValue("sv", "sv-SE")
            LangSYS.SetValue("e6", "en-MT")
            LangSYS.SetValue("fr", "fr-FR")
            LangSYS.SetValue("da", "da-DK")
            LangSYS.SetValue("d4", "de-CH")
            LangSYS.SetValue("f4", "fr-CH")
            LangSYS.SetValue("i4", "it-CH")
            LangSYS.SetValue("e4", "en-IN")
            LangSYS.SetValue("el", "el-GR")
            LangSYS.SetValue("pt", "pt-PT")
            LangSYS.SetValue("hr", "hr-HR")
        Catch ex As Exception
            MsgBox("Error - ex: " & ex.Message & vbCrLf & " stack: " & ex.StackTrace)
        End Try
    End Function
    ''' <summary>
    ''' Splits the string on ';', then each piece on '=', and returns the trimmed value of the first
    ''' key that, compared case-insensitively, equals "database" or "initial catalog". For example,
    ''' "Server=s1;Initial Catalog=Stock;User Id=u" returns "Stock". A piece whose value contains
    ''' '=' splits into 3 parts and is skipped, and no match returns an empty string.
    ''' </summary>
    Public Function GetDatabaseNameFromConnectionString(connectionString As String) As String
        Dim database As String = String.Empty
        ' This split sits outside the Try, so a Nothing argument throws to the caller;
        ' SaveAllSettings catches that in its second phase.
        Dim dbpart = connectionString.Split(";"c)

        Try
            For Each part In dbpart
                Dim keyValue = part.Split("="c)
                If keyValue.Length = 2 Then
                    Dim key = keyValue(0).Trim().ToLower()
                    Dim value = keyValue(1).Trim()

                    If key = "database" OrElse key = "initial catalog" Then
                        database = value
                        Exit For
                    End If
                End If
            Next
        Catch ex As Exception
            MsgBox("Error 476 ex: " & ex.Message & vbCrLf & " stack: " & ex.StackTrace)
        End Try

        Return database
    End Function
    ''' <summary>
    ''' Repeats the role test in CheckAndRunElevated and returns it without relaunching anything.
    ''' </summary>
    Private Function IsUserAdministrator() As Boolean
        Dim identity = WindowsIdentity.GetCurrent()
        Dim principal = New WindowsPrincipal(identity)
        Return principal.IsInRole(WindowsBuiltInRole.Administrator)
    End Function

    ''' <summary>
    ''' "Daily" clears and disables the day combo, and "Weekly" enables it and preselects the first
    ''' day. Any other frequency text leaves the day combo as it was.
    ''' </summary>
    Private Sub MCB_UpdFrq_SelectedIndexChanged(sender As Object, e As EventArgs) Handles MCB_UpdFrq.SelectedIndexChanged
        If MCB_UpdFrq.Text = "Daily" Then
            MCB_dayWeek.SelectedIndex = -1
            MCB_dayWeek.Enabled = False
        ElseIf MCB_UpdFrq.Text = "Weekly" Then
            MCB_dayWeek.Enabled = True
            MCB_dayWeek.SelectedIndex = 0
        End If
    End Sub
    Private Sub MBTN_TestSend_Click(sender As Object, e As EventArgs) Handles MBTN_TestSend.Click
        Dim testDialog As New SettingsEmail()
        testDialog.ShowDialog()
    End Sub
    ''' <summary>
    ''' Sends one plain-text message to a single recipient, using the server, port, sender,
    ''' credentials and SSL flag read from the registry. Any failure, including a missing settings
    ''' key, is caught and shown rather than thrown.
    ''' </summary>
    Private Sub SendEmailReport(subject As String, body As String, recipient As String)
        Try
            Dim server As String
            Dim port As Integer
            Dim senderAddress As String
            Dim smtpUsername As String
            Dim smtpPass As String
            Dim useSSL As Boolean

            ' Retrieve email settings from the method
            Dim emailSettings = GetEmailSettingsFromRegistry()
            server = emailSettings.Item1
            port = emailSettings.Item2
            senderAddress = emailSettings.Item3
            smtpUsername = emailSettings.Item4
            smtpPass = emailSettings.Item5
            useSSL = emailSettings.Item6

            Dim client As New SmtpClient(server, port)
            client.Credentials = New Net.NetworkCredential(smtpUsername, smtpPass) ' Use provided settings
            client.EnableSsl = useSSL ' Use provided settings

            Dim message As New MailMessage()
            message.From = New MailAddress(senderAddress) ' Use sender address from method
            message.Subject = subject
            message.Body = body

            message.To.Add(recipient)

            client.Send(message)

            MsgBox("Email report sent successfully.")
        Catch ex As Exception
            MsgBox("Error sending email: " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the settings as a tuple in the order server, port, sender, username, password, SSL,
    ''' which SendEmailReport unpacks by Item1 to Item6. Missing values fall back to empty strings,
    ''' port 25 and SSL off. A missing key, or a stored port or SSL value that cannot be converted,
    ''' throws to the caller.
    ''' </summary>
    Private Function GetEmailSettingsFromRegistry() As (String, Integer, String, String, String, Boolean)
        Dim regKey As RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\VeltanixDBU\Settings\EmailReport", True)
        If regKey Is Nothing Then
            Throw New Exception("Email settings not found in the registry.")
        End If

        Dim serverAddress As String = regKey.GetValue("EmailServerAddr", "").ToString()
        ' Stored values are strings, so "587" converts to 587, while a non-numeric value throws a
        ' FormatException.
        Dim serverPort As Integer = Convert.ToInt32(regKey.GetValue("EmailServerPort", 25))
        Dim senderAddress As String = regKey.GetValue("EmailServerSenderAddr", "").ToString()
        Dim smtpUsername As String = regKey.GetValue("EmailServerUsername", "").ToString()
        Dim smtpPass As String = regKey.GetValue("EmailServerPass", "").ToString()
        Dim useSSL As Boolean = Convert.ToBoolean(regKey.GetValue("EmailServerSSL", False))

        regKey.Close()

        Return (serverAddress, serverPort, senderAddress, smtpUsername, smtpPass, useSSL)
    End Function
    ''' <summary>
    ''' The chosen path becomes the combo's text, which MBTN_Next7_Click requires when email
    ''' reporting is on. Any other dialog result, including a cancel, shows the error message and
    ''' leaves the text unchanged.
    ''' </summary>
    Private Sub MCBReportFile_ButtonClick(sender As Object, e As EventArgs) Handles MCBReportFile.ButtonClick
        Dim dialogF As New Microsoft.Win32.OpenFileDialog()

        ' Show the dialog once and make the result
        Dim result = dialogF.ShowDialog()

        If result = "-1" Then
            ' User clicked OK, dialog result is True
            MCBReportFile.Text = dialogF.FileName

        Else
            ' Dialog was canceled or failed to open
            MessageBox.Show("An error occurred while selecting the file." & vbCrLf & "Please try selecting the file again. " & vbCrLf & vbCrLf &
                            "If the issue persists, contact technical support for assistance.", "File Selection Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub
    ''' <summary>
    ''' Every cancel button ends the application straight away. Nothing has been written to the
    ''' registry before step 8, so cancelling earlier leaves no settings behind.
    ''' </summary>
    Private Sub MBTN_CancelWellcome_Click(sender As Object, e As EventArgs) Handles MBTN_CancelWellcome.Click
        Application.Exit()
    End Sub
    Private Sub MBTN_Cancel1_Click(sender As Object, e As EventArgs) Handles MBTN_Cancel1.Click
        Application.Exit()
    End Sub
    Private Sub MBTN_Cancel2_Click(sender As Object, e As EventArgs) Handles MBTN_Cancel2.Click
        Application.Exit()
    End Sub
    Private Sub MBTN_Cancel3Local_Click(sender As Object, e As EventArgs) Handles MBTN_Cancel3Local.Click
        Application.Exit()
    End Sub
    Private Sub MBTN_Cancel3DB_Click(sender As Object, e As EventArgs) Handles MBTN_Cancel3DB.Click
        Application.Exit()
    End Sub
    Private Sub MBTN_Cancel4_Click(sender As Object, e As EventArgs) Handles MBTN_Cancel4.Click
        Application.Exit()
    End Sub
    Private Sub MBTN_Cancel5_Click(sender As Object, e As EventArgs) Handles MBTN_Cancel5.Click
        Application.Exit()
    End Sub
    Private Sub MBTN_Cancel7_Click(sender As Object, e As EventArgs) Handles MBTN_Cancel7.Click
        Application.Exit()
    End Sub
    Private Sub MBTN_Cancel8_Click(sender As Object, e As EventArgs) Handles MBTN_Cancel8.Click
        Application.Exit()
    End Sub
    ''' <summary>
    ''' Closes the wizard from the final panel, after SaveAllSettings has already run.
    ''' </summary>
    Private Sub MBTN_Exit_Click(sender As Object, e As EventArgs) Handles MBTN_Exit.Click
        Application.Exit()
    End Sub
End Class
