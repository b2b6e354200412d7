Imports AlviLin

''' <summary>AlviLin job 10: the setup wizard page by page, through its own buttons.</summary>
Public Class WizardTests
    Implements IDisposable

    Private ReadOnly wizard As InstallREG

    ''' <summary>
    ''' Each test gets its own wizard on the page it opens with.
    ''' </summary>
    Public Sub New()
        ' Init acts only on its first call; it must run before the wizard is built so the
        ' program's classes find the settings already written.
        TestEnv.Init()
        wizard = New InstallREG()
        wizard.Show()
    End Sub

    ''' <summary>Saving rewrites the settings: the other tests get theirs back.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' The wizard goes first; WriteSettings then restores values a test changed, such as the
        ' DBname deleted before a Local save, while values the wizard added, such as lang_codes
        ' hr, stay.
        wizard.Dispose()
        TestEnv.WriteSettings()
    End Sub

    ''' <summary>Clicks a button and returns the message boxes it opened.</summary>
    Private Shared Function Click(button As Button) As List(Of String)
        ' Without WithDialogs, a modal box opened by the click would block PerformClick until
        ' someone answered it; the timer closes each box and records it as "caption: text", so
        ' tests match with Contains.
        Return TestEnv.WithDialogs(Sub() button.PerformClick())
    End Function

    Private Function Page() As String
        ' Each page is one panel and the wizard shows one at a time; Single throws, failing the
        ' test, if navigation leaves no panel or two panels visible.
        Return wizard.Controls.OfType(Of Panel).Single(Function(p) p.Visible).Name
    End Function

    ''' <summary>
    ''' Ends on the storage page, using the account whose password Init wrote to the accounts file.
    ''' </summary>
    Private Sub PassAccountPage()
        wizard.MBTN_NextWellcome.PerformClick()
        wizard.MTB_DomainUser.Text = "TESTHOST\svc"
        wizard.MTB_UserPass.Text = "svc-pass"
        ' An empty list means the account check raised no message box.
        Assert.Empty(Click(wizard.MBTN_Next1))
        Assert.Equal("PAN_Setup2", Page())
    End Sub

    <Fact>
    Public Sub AccountPageRefusesWhatTheAccountCheckRefuses()
        wizard.MBTN_NextWellcome.PerformClick()
        Assert.Equal("PAN_Setup1", Page())
        ' Each case pairs the user and password fields with the box text the check must show.
        Dim cases = {({"", "x"}, "Please enter a domain and username."),
                     ({"TESTHOST\svc", ""}, "Please enter a password."),
                     ({"svc", "svc-pass"}, "Invalid Domain\Username format."),
                     ({"TESTHOST\svc", "wrong"}, "The credentials you entered are invalid."),
                     ({"TESTHOST\admin", "admin-pass"}, "The credentials you entered are invalid.")}
        For Each c In cases
            wizard.MTB_DomainUser.Text = c.Item1(0)
            wizard.MTB_UserPass.Text = c.Item1(1)
            Dim boxes = Click(wizard.MBTN_Next1)
            Assert.Contains(boxes, Function(b) b.Contains(c.Item2))
            ' No refused input may advance the page.
            Assert.Equal("PAN_Setup1", Page())
        Next
        ' TESTHOST\admin was refused above although the password matches the accounts file; the
        ' same account under this machine's own name is expected to pass.
        wizard.MTB_DomainUser.Text = Environment.MachineName & "\admin"
        wizard.MTB_UserPass.Text = "admin-pass"
        Assert.Empty(Click(wizard.MBTN_Next1))
        Assert.Equal("PAN_Setup2", Page())
    End Sub

    <Fact>
    Public Sub StoragePageLeadsToTheLocalTestOrTheDbPage()
        PassAccountPage()
        ' Next with no storage type selected must show a box.
        Assert.Contains(Click(wizard.MBTN_Next2), Function(b) b.Contains("Please select a storage type."))
        wizard.MCB_StorType.SelectedItem = "Local"
        wizard.MBTN_Next2.PerformClick()
        Assert.Equal("PAN_Setup3Local", Page())
        Assert.Contains(Click(wizard.MBTN_TestLOC), Function(b) b.Contains("Local registry is accessible"))
        ' Testing local access must leave no TestValue behind under Root.
        Assert.Null(Registry.CurrentUser.OpenSubKey(TestEnv.Root).GetValue("TestValue"))
        ' The panels are swapped by hand to return to the storage page.
        wizard.PAN_Setup3Local.Visible = False
        wizard.PAN_Setup2.Visible = True
        wizard.MCB_StorType.SelectedItem = "DB"
        wizard.MBTN_Next2.PerformClick()
        Assert.Equal("PAN_Setup3DB", Page())
        ' The DB page checks the database type before the connection string, so the boxes come in
        ' this order.
        Assert.Contains(Click(wizard.MBTN_Next3DB), Function(b) b.Contains("Please select a database type."))
        wizard.MCB_DBtype.SelectedItem = "MSSQL"
        Assert.Contains(Click(wizard.MBTN_Next3DB), Function(b) b.Contains("Please enter a connection string."))
        wizard.MTB_ConnString.Text = TestEnv.DbConnString
        ' A valid connection string to the tests' database moves on to the table page.
        wizard.MBTN_Next3DB.PerformClick()
        Assert.Equal("PAN_Setup4", Page())
    End Sub

    <Fact>
    Public Sub TableApiKeyAndScheduleBehaveAsThePagesSay()
        PassAccountPage()
        wizard.MCB_StorType.SelectedItem = "Local"
        wizard.MBTN_Next2.PerformClick()
        ' Local storage and the table page are passed with their defaults.
        wizard.MBTN_Next3Local.PerformClick()
        wizard.MBTN_Next4.PerformClick()
        Assert.Equal("PAN_Setup5", Page())
        ' The key is cleared so the empty-key check is reached.
        wizard.MTB_APIKey.Text = ""
        Assert.Contains(Click(wizard.MBTN_Next5), Function(b) b.Contains("Please enter an API key."))
        Assert.Equal("PAN_Setup5", Page())
        wizard.MTB_APIKey.Text = "test-api-key"
        wizard.MBTN_Next5.PerformClick()
        Assert.Equal("PAN_Setup6", Page())
        ' Weekly enables the day list with Monday chosen; Daily disables it and clears the choice
        ' to index -1.
        wizard.MCB_UpdFrq.SelectedItem = "Weekly"
        Assert.True(wizard.MCB_dayWeek.Enabled)
        Assert.Equal("Monday", wizard.MCB_dayWeek.Text)
        wizard.MCB_UpdFrq.SelectedItem = "Daily"
        Assert.False(wizard.MCB_dayWeek.Enabled)
        Assert.Equal(-1, wizard.MCB_dayWeek.SelectedIndex)
        wizard.MBTN_Next6.PerformClick()
        Assert.Equal("PAN_Setup7", Page())
    End Sub

    <Fact>
    Public Sub EmailPageNeedsRecipientAndReportFile()
        ' The panels are swapped to jump straight to the e-mail page.
        wizard.PAN_SetupWellcome.Visible = False
        wizard.PAN_Setup7.Visible = True
        ' With reporting on, both an address and a report file are required, checked in that
        ' order.
        wizard.MCB_EmailReporting.Checked = True
        wizard.MTB_EmailAddr.Text = ""
        Assert.Contains(Click(wizard.MBTN_Next7), Function(b) b.Contains("Please enter an email address."))
        wizard.MTB_EmailAddr.Text = "report@example.test"
        wizard.MCBReportFile.Text = ""
        Assert.Contains(Click(wizard.MBTN_Next7), Function(b) b.Contains("Please select a report file."))
        Assert.Equal("PAN_Setup7", Page())
        wizard.MCBReportFile.Text = "/tmp/report.txt"
        wizard.MBTN_Next7.PerformClick()
        Assert.Equal("PAN_Setup8", Page())
    End Sub

    ''' <summary>Goes through every page as a user does, with the tests' own settings.</summary>
    Private Sub SaveAll(storage As String)
        PassAccountPage()
        wizard.MCB_StorType.SelectedItem = storage
        wizard.MBTN_Next2.PerformClick()
        If storage = "DB" Then
            wizard.MCB_DBtype.SelectedItem = "MSSQL"
            wizard.MTB_ConnString.Text = TestEnv.DbConnString
            wizard.MBTN_Next3DB.PerformClick()
        Else
            wizard.MBTN_Next3Local.PerformClick()
        End If
        wizard.MBTN_Next4.PerformClick()
        wizard.MTB_APIKey.Text = "test-api-key"
        wizard.MBTN_Next5.PerformClick()
        ' Weekly with the day left at its Monday default; indices 1 and 2 are saved as "Update all
        ' records" and "Import all new".
        wizard.MCB_UpdFrq.SelectedItem = "Weekly"
        wizard.MCB_UpdCmd.SelectedIndex = 1
        wizard.MCB_ImpCmd.SelectedIndex = 2
        wizard.MBTN_Next6.PerformClick()
        wizard.MCB_EmailReporting.Checked = True
        wizard.MTB_EmailAddr.Text = "report@example.test"
        wizard.MCBReportFile.Text = "/tmp/VeltanixDBUreport-wizard.txt"
        wizard.MBTN_Next7.PerformClick()
        ' Next on the last settings page saves everything; it must raise no box and show the final
        ' page.
        Assert.Empty(Click(wizard.MBTN_Next8))
        Assert.Equal("PAN_Setup9", Page())
    End Sub

    Private Shared Function Value(path As String, name As String) As Object
        ' A missing key throws here rather than returning Nothing, so a path the wizard did not
        ' create fails the test.
        Return Registry.CurrentUser.OpenSubKey(TestEnv.Root & path).GetValue(name)
    End Function

    <Fact>
    Public Sub SavingOnLocalStorageWritesEverySetting()
        ' DBname is deleted first so the last assertion can show a Local save does not write it.
        Registry.CurrentUser.OpenSubKey(TestEnv.Root & "\Settings\DBServer", True).DeleteValue("DBname")
        SaveAll("Local")
        Assert.Equal("Local", Value("\Settings", "StorType"))
        Assert.Equal("test-api-key", Value("\Settings", "APIKey"))
        Assert.Equal("Dedicated", Value("\Settings", "DataTable"))
        Assert.Equal("True", Value("\Settings", "AutoUpdate"))
        Assert.Equal("True", Value("\Settings", "EmailReporting"))
        Assert.Equal("False", Value("\Settings", "Logging"))
        Assert.Equal("https://my.veltanix.example/api/v1/reports/product/search?", Value("\Settings", "VeltanixSearchUrl"))
        Assert.Equal("Weekly", Value("\Settings\DBUpdater", "UpdateFrequency"))
        Assert.Equal("Monday", Value("\Settings\DBUpdater", "DayOfWeek"))
        Assert.Equal("Update all records", Value("\Settings\DBUpdater", "UpdateRecords"))
        Assert.Equal("Import all new", Value("\Settings\DBUpdater", "ImportRecords"))
        Assert.Equal("TESTHOST\svc", Value("\Settings\DBUpdater", "ServiceUser"))
        Dim stored = CStr(Value("\Settings\DBUpdater", "ServiceUserPass"))
        ' The password is stored encrypted and must decrypt back to the one typed.
        Assert.NotEqual("svc-pass", stored)
        Assert.Equal("svc-pass", Crypto.DecryptPass(stored))
        Assert.Equal("report@example.test", Value("\Settings\EmailReport", "EmailAddress"))
        Assert.Equal("/tmp/VeltanixDBUreport-wizard.txt", Value("\Settings\Logging", "LogReportFile"))
        ' WriteSettings writes no hr code, so this value comes from the save.
        Assert.Equal("hr-HR", Value("\lang_codes", "hr"))
        Assert.Null(Value("\Settings\DBServer", "DBname"))
    End Sub

    <Fact>
    Public Sub SavingOnDbStorageWritesTheDatabaseSettings()
        SaveAll("DB")
        Assert.Equal("DB", Value("\Settings", "StorType"))
        Assert.Equal("MSSQL", Value("\Settings\DBServer", "DBserverType"))
        Assert.Equal(TestEnv.DbConnString, Value("\Settings\DBServer", "DBserverConnString"))
        ' Matches the Database part of DbConnString.
        Assert.Equal("VeltanixTest", Value("\Settings\DBServer", "DBname"))
        Assert.Equal("svc-pass", Crypto.DecryptPass(CStr(Value("\Settings\DBUpdater", "ServiceUserPass"))))
    End Sub

    <Fact>
    Public Sub DatabaseNameIsReadFromTheConnectionString()
        ' Connection-string examples cover the Database key, Initial Catalog, extra spaces, upper
        ' case and a missing name.
        Assert.Equal("Shop", wizard.GetDatabaseNameFromConnectionString("Server=localhost;Database=Shop;User=u"))
        ' Key names are matched without regard to case or surrounding spaces, and Initial Catalog,
        ' coming first, wins over the later Database.
        Assert.Equal("Db2", wizard.GetDatabaseNameFromConnectionString("Server=x; INITIAL CATALOG = Db2 ;Database=Other"))
        ' A value holding "=" and a trailing ";" do not disturb the parse.
        Assert.Equal("D", wizard.GetDatabaseNameFromConnectionString("Password=a=b;Database=D;"))
        ' With no database key the result is an empty string.
        Assert.Equal("", wizard.GetDatabaseNameFromConnectionString("Server=x;User=u"))
    End Sub

    <Fact>
    Public Sub CancelEndsTheApplication()
        Dim reason As CloseReason = CloseReason.None
        ' Application.Exit closes every form, so the wizard gets a thread of its own.
        Dim thread As New Threading.Thread(
            Sub()
                Using other As New InstallREG()
                    other.Show()
                    ' The handler is added before the click so it sees the reason the Cancel
                    ' button closes the form with.
                    AddHandler other.FormClosing, Sub(sender, e) reason = e.CloseReason
                    other.MBTN_CancelWellcome.PerformClick()
                End Using
            End Sub)
        ' Windows Forms needs a single-threaded apartment for the form's thread.
        thread.SetApartmentState(Threading.ApartmentState.STA)
        thread.Start()
        ' Join returns only after the Using block has disposed the form, so reason is set by then.
        thread.Join()
        ' ApplicationExitCall shows that Cancel ends the whole application rather than closing
        ' only the wizard.
        Assert.Equal(CloseReason.ApplicationExitCall, reason)
        ' Mono posts that quit to the first UI thread's queue: a short modal loop takes it up.
        TestEnv.WithDialogs(Sub() Call New Form().ShowDialog())
    End Sub
End Class
