Imports System.Reflection
Imports IxbeNix

''' <summary>The service as its host drives it: OnStart, the timer's handler, OnStop.</summary>
Public Class TestService
    Inherits VeltanixDBUservice

    ''' <summary>
    ''' Calls the protected OnStart with no arguments, as the service host would.
    ''' </summary>
    Public Sub Start()
        OnStart(New String() {})
    End Sub

    Public Sub [Stop]()
        OnStop()
    End Sub

    ''' <summary>What the timer does when its minute is up.</summary>
    Public Sub Tick()
        ' OnTimedEvent is not public, so it is found by reflection; it is invoked with the service
        ' as sender and no event arguments, and runs on the test's thread until it returns.
        Dim handler = GetType(VeltanixDBUservice).GetMethod("OnTimedEvent", BindingFlags.NonPublic Or BindingFlags.Instance)
        handler.Invoke(Me, {Me, Nothing})
    End Sub
End Class

''' <summary>IxbeNix jobs 1 to 7, with the settings as the wizard saves them.</summary>
Public Class ServiceTests
    Implements IDisposable

    ''' <summary>
    ''' The report file the tests read; MissingSearchUrlOrApiKeyIsLoggedAndReported points the
    ''' service's log path at it directly.
    ''' </summary>
    Private ReadOnly report As String = IO.Path.Combine(IO.Path.GetTempPath(), "VeltanixDBUreport-test.txt")
    Private ReadOnly service As New TestService()

    Public Sub New()
        TestEnv.Init()
        ' Local products and the table are both emptied, so each test starts with nothing stored
        ' on either storage type.
        TestEnv.ClearProducts()
        TestEnv.Sql("DELETE FROM [VeltanixTest].[dbo].[VeltanixData]")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        service.Dispose()
        ' Rewrites the settings after the service is disposed, undoing registry changes the test
        ' made.
        TestEnv.WriteSettings()
    End Sub

    ''' <summary>Runs the update the first tick starts, and returns the event log entries it wrote.</summary>
    Private Function InitialUpdate() As List(Of String)
        Dim before = TestEnv.EventLogMessages().Count
        ' With firstStart set, the tick runs the initial update instead of checking the schedule.
        service.firstStart = True
        service.Tick()
        ' Only entries written after the count taken first are returned.
        Return TestEnv.EventLogMessages().Skip(before).ToList()
    End Function

    <Fact>
    Public Sub StartRunsTheInitialUpdateAfterAMinuteAndStopEndsIt()
        Dim before = TestEnv.EventLogMessages().Count
        ' Starts the real timer; the update it schedules is awaited below rather than called.
        service.Start()
        Assert.StartsWith("Starting VeltanixDBUService...", TestEnv.EventLogMessages().Last())
        Dim until = Date.Now.AddSeconds(90)
        ' Polls every 500 ms, for up to 90 seconds, for the first stored label, which shows the
        ' update has begun.
        While TestEnv.StoredValue("1001234", "sl", "Version") Is Nothing AndAlso Date.Now < until
            Threading.Thread.Sleep(500)
        End While
        ' Gives the running update one more second before OnStop.
        Threading.Thread.Sleep(1000)
        service.Stop()
        Dim written = TestEnv.EventLogMessages().Skip(before).ToList()
        Assert.Contains("Starting initial update procedure.", written)
        Assert.Equal("15.07.2024", TestEnv.StoredValue("1001234", "sl", "Version"))
        ' The stop message is the last entry written.
        Assert.Equal("Stopping VeltanixDBUservice ...", written.Last())
    End Sub

    <Fact>
    Public Sub UpdateOnLocalStorageSavesNewAndOutdatedLabels()
        TestEnv.StoreLocal("1001234", "sl", "15.07.2024")
        TestEnv.StoreLocal("1001234", "en", "01.07.2024")
        ' 1001234/sl is current and is skipped, 1001234/en is older and is rewritten, and the
        ' pairs with no local copy are inserted.
        Dim written = InitialUpdate()
        Assert.Equal("15.07.2024", TestEnv.StoredValue("1001234", "en", "Version"))
        Assert.Equal("20.11.2024", TestEnv.StoredValue("33300001", "en", "Version"))
        Assert.Equal("02.09.2024", TestEnv.StoredValue("204567", "sl", "Version"))
        Assert.Equal("Degreaser Forte", TestEnv.StoredValue("1001234", "en", "ItemName"))
        Assert.Contains("5 records processed successfully", written)
        Dim text = IO.File.ReadAllText(report)
        Assert.Contains("Report start", text)
        Assert.Contains("Processing 4 unique product codes ...", text)
        Assert.Contains("Record: 1001234, language: sl is up to date. RevDate: 15.07.2024", text)
        Assert.Contains("Updating existing record: 1001234, language: en", text)
        Assert.Contains("Inserting new record: 204567, language: sl", text)
        Assert.Contains("5 records processed successfully", text)
        Assert.Contains("Report complete", text)
        Assert.DoesNotContain("X-1002", text)
    End Sub

    <Fact>
    Public Sub UpdateOnDbStorageWritesTheTable()
        TestEnv.Write("\Settings", "StorType", "DB")
        ' An older row for 33300001/sl is put in the table first, so the update takes the update
        ' path for it.
        TestEnv.Sql("INSERT INTO [VeltanixTest].[dbo].[VeltanixData] ([ProductCode], [Lang], [Version]) VALUES (@p0, @p1, @p2)", "33300001", "sl", "01.07.2024")
        InitialUpdate()
        Dim rows = TestEnv.Sql("SELECT [ProductCode], [Lang], [Version], [ItemName] FROM [VeltanixTest].[dbo].[VeltanixData] ORDER BY [ProductCode], [Lang]").Select()
        ' ORDER BY sorts the codes as text, so "1001234" comes before "204567" and rows(4) is
        ' 33300001/sl.
        Assert.Equal({"1001234/en/15.07.2024", "1001234/sl/15.07.2024", "204567/sl/02.09.2024", "33300001/en/20.11.2024", "33300001/sl/20.11.2024"},
                     rows.Select(Function(r) r(0) & "/" & r(1) & "/" & r(2)))
        Assert.Contains("Updating existing record: 33300001, language: sl", IO.File.ReadAllText(report))
        Assert.Equal("Lak v spreju", rows(4)("ItemName"))
    End Sub

    Private Shared Sub UseEmail()
        TestEnv.Write("\Settings", "EmailReporting", "True")
        TestEnv.Write("\Settings\EmailReport", "EmailServerAddr", "127.0.0.1", "EmailServerSenderAddr", "service@example.test",
                      "EmailServerUsername", "svc", "EmailServerPass", IxbeNix.Crypto.EncryptPass("smtp-pass"), "EmailServerSSL", "False")
        ' The port is written as an Integer, which SetValue stores as a DWORD value.
        Registry.CurrentUser.OpenSubKey(TestEnv.Root & "\Settings\EmailReport\", True).SetValue("EmailServerPort", CInt(TestEnv.SmtpPort))
    End Sub

    <Fact>
    Public Sub UpdateOnLocalStorageMailsTheReportWithTheFileAttached()
        UseEmail()
        ' On Local storage the wizard writes no DBServer values, and a started service has read no settings yet.
        For Each name In {"DBname", "DBserverType", "DBserverConnString"}
            Registry.CurrentUser.OpenSubKey(TestEnv.Root & "\Settings\DBServer\", True).DeleteValue(name)
        Next
        VeltanixDBUservice.REGSettingsEmailReporting = Nothing
        VeltanixDBUservice.REGSettingsLogFilePath = Nothing
        ' Deleted so the report read below is the one this update wrote.
        IO.File.Delete(report)
        ' Mail already in the log is skipped by taking its length now.
        Dim mark = TestEnv.MailLog().Length
        Dim written = InitialUpdate()
        Assert.DoesNotContain(written, Function(m) m.StartsWith("ErrorDF"))
        Assert.Contains("Email report sent successfully.", written)
        Assert.Contains("Report complete", IO.File.ReadAllText(report))
        TestEnv.Pump(500)
        Dim mail = TestEnv.MailLog().Substring(mark)
        Assert.Contains("Subject: VeltanixDBUservice - Update completed", mail)
        Assert.Contains("To: report@example.test", mail)
        Assert.Contains("content-type: text/html", mail)
        ' All five pairs are new, so the mail counts five inserts.
        Assert.Contains("Records inserted:</strong> 5", mail)
        Assert.Contains("content-disposition: attachment; filename=VeltanixDBUreport-test.txt", mail)
    End Sub

    <Fact>
    Public Sub EachUpdateOfOneRunRewritesAndMailsItsOwnReport()
        UseEmail()
        service.firstStart = True
        ' A first update stores every pair and mails its report.
        service.Tick()
        ' What the next update does first: the mail just sent must have let the report go.
        IO.File.Open(report, IO.FileMode.Create).Dispose()
        Dim mark = TestEnv.MailLog().Length
        Dim written = InitialUpdate()
        ' The second update runs with everything stored, so its report lists up-to-date pairs and
        ' no inserts.
        Assert.DoesNotContain(written, Function(m) m.StartsWith("Error"))
        Dim text = IO.File.ReadAllText(report)
        Assert.Contains("Record: 204567, language: sl is up to date.", text)
        Assert.DoesNotContain("Inserting new record", text)
        TestEnv.Pump(500)
        ' The mailed attachment must match the second report exactly, not the first.
        Assert.Equal(text, Attachment(TestEnv.MailLog().Substring(mark)))
    End Sub

    ''' <summary>The text of the file attached to the first mail the SMTP server printed: base64 lines, each as b'...'.</summary>
    Private Shared Function Attachment(mail As String) As String
        ' Each line is trimmed and stripped of a leading b and the quotes around it, e.g. b'abc'
        ' becomes abc.
        Dim lines = mail.Split({vbLf}, StringSplitOptions.None).Select(Function(l) l.Trim().TrimStart("b"c).Trim("'"c)).ToList()
        ' Starts two lines below the attachment header, skipping the header and the line after it.
        Dim start = lines.FindIndex(Function(l) l.StartsWith("content-disposition: attachment")) + 2
        ' Lines up to the first empty one are joined, decoded from base64 and read as UTF-8.
        Return Text.Encoding.UTF8.GetString(Convert.FromBase64String(String.Concat(lines.Skip(start).TakeWhile(Function(l) l <> ""))))
    End Function

    <Fact>
    Public Sub ALabelThatFailsStoresNoEarlierOne()
        VeltanixDBUservice.REGSettingsStorType = "Local"
        VeltanixDBUservice.REGSettingsAPIKey = "test-api-key"
        ' LabelModel is called directly, with the storage type and key set above; the second call
        ' is for another code and language, and afterwards only the first pair has a stored
        ' version.
        IxbeNix.SaveVeltanixData.LabelModel("1001234", "en", "15.07.2024")
        IxbeNix.SaveVeltanixData.LabelModel("9999999", "sl", "01.01.2024")
        Assert.Equal("15.07.2024", TestEnv.StoredValue("1001234", "en", "Version"))
        Assert.Null(TestEnv.StoredValue("1001234", "sl", "Version"))
    End Sub

    <Fact>
    Public Sub AFailedUpdateMailsTheError()
        UseEmail()
        TestEnv.Write("\Settings", "StorType", "DB")
        ' With DB storage pointed at NoSuchDb, the update must log an error from record processing
        ' and mail an Error report.
        TestEnv.Write("\Settings\DBServer", "DBname", "NoSuchDb")
        ' A freshly started service has read no table yet, so the comparison has no columns.
        GetType(VeltanixDBUservice).GetField("DBdata", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, New DataTable())
        Dim mark = TestEnv.MailLog().Length
        Dim written = InitialUpdate()
        Assert.Contains(written, Function(m) m.StartsWith("Error @ line") AndAlso m.Contains("while processing records"))
        TestEnv.Pump(500)
        Assert.Contains("Subject: VeltanixDBUservice - Error", TestEnv.MailLog().Substring(mark))
    End Sub

    ''' <summary>Sets the schedule to the current minute and lets the timer's minute pass.</summary>
    Private Function TickAt(frequency As String, day As String) As List(Of String)
        Dim before = TestEnv.EventLogMessages().Count
        ' The tick must fall in the minute written here, so it is not written in a minute's last second.
        If Date.Now.Second = 59 Then Threading.Thread.Sleep(1500)
        Dim now = Date.Now
        TestEnv.Write("\Settings\DBUpdater", "UpdateFrequency", frequency, "DayOfWeek", day,
                      "UpdateTimeH", now.Hour.ToString("00"), "UpdateTimeM", now.Minute.ToString("00"))
        ' firstStart off makes the tick compare the schedule with the clock.
        service.firstStart = False
        service.Tick()
        Return TestEnv.EventLogMessages().Skip(before).ToList()
    End Function

    <Fact>
    Public Sub WeeklyScheduleRunsOnItsDayAndTime()
        ' Today's day name matches, so the update runs; tomorrow's does not, so the same time
        ' passes with no update.
        Dim written = TickAt("Weekly", Date.Now.DayOfWeek.ToString())
        Assert.Contains("Scheduled time reached. Starting database update.", written)
        Assert.Contains("5 records processed successfully", written)
        Dim otherDay = Date.Now.AddDays(1).DayOfWeek.ToString()
        Assert.DoesNotContain("Scheduled time reached. Starting database update.", TickAt("Weekly", otherDay))
    End Sub

    <Fact>
    Public Sub DailyScheduleRunsOnWorkdaysAtItsTime()
        Dim written = TickAt("Daily", "")
        ' Daily runs only Monday to Friday, so on a weekend the message must be absent.
        Dim workday = Date.Now.DayOfWeek <> DayOfWeek.Saturday AndAlso Date.Now.DayOfWeek <> DayOfWeek.Sunday
        Assert.Equal(workday, written.Contains("Scheduled time reached. Starting database update."))
        ' Only the minute moves 30 ahead, with the hour kept: at 10:40 it writes 10, so the stored
        ' 10:10 is not now and the tick writes nothing.
        TestEnv.Write("\Settings\DBUpdater", "UpdateTimeM", Date.Now.AddMinutes(30).Minute.ToString("00"))
        Dim before = TestEnv.EventLogMessages().Count
        service.Tick()
        Assert.Equal(before, TestEnv.EventLogMessages().Count)
    End Sub

    <Fact>
    Public Sub MissingSearchUrlOrApiKeyIsLoggedAndReported()
        ' The service logs to the report file, emptied first, so each exception text can be found
        ' in it.
        VeltanixDBUservice.REGSettingsLogFilePath = report
        IO.File.WriteAllText(report, "")
        For Each name In {"VeltanixSearchUrl", "APIKey"}
            ' Each value is removed in turn and restored by WriteSettings before the next.
            Registry.CurrentUser.OpenSubKey(TestEnv.Root & "\Settings\", True).DeleteValue(name)
            Dim before = TestEnv.EventLogMessages().Count
            ' UpdateAllData is called directly, without a tick.
            VeltanixDBUservice.UpdateAllData()
            Assert.Contains(TestEnv.EventLogMessages().Skip(before), Function(m) m.Contains("Registry value '" & name & "' not found."))
            Assert.Contains("Exception:  Registry value '" & name & "' not found.", IO.File.ReadAllText(report))
            TestEnv.WriteSettings()
        Next
        ' With both values restored, a full update succeeds.
        Dim written = InitialUpdate()
        Assert.Contains("5 records processed successfully", written)
    End Sub
End Class
