Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
<Assembly: TestFramework("VeltanixDBU.Tests.SettingsFirst", "VeltanixDBU.Tests")>

''' <summary>
''' Writes the settings as soon as xunit loads the tests, before it compiles any test class. Mono
''' runs the Shared constructor of a class such as Main when it compiles a method that touches its
''' Shared fields, so a test's constructor would open Main's keys before its own Init call.
''' </summary>
Public Class SettingsFirst
    Inherits Sdk.XunitTestFramework

    Public Sub New(messageSink As Abstractions.IMessageSink)
        MyBase.New(messageSink)
        TestEnv.Init()
    End Sub
End Class

''' <summary>
''' What every test shares: the program's registry settings, written once before any class of the
''' program opens its registry keys, and a way to answer the modal boxes a job opens.
''' </summary>
Public Module TestEnv
    Public Const Root As String = "Software\VeltanixDBU"
    Private _ready As Boolean

    ''' <summary>
    ''' Writes the settings, empties the product store and only then lets the program's classes
    ''' open their registry keys, as they do when a user starts the program after the wizard.
    ''' </summary>
    Public Sub Init()
        If _ready Then Return
        _ready = True
        WriteSettings()
        ClearProducts()
        Dim accounts = IO.Path.Combine(IO.Path.GetTempPath(), "veltanix-accounts-test.txt")
        IO.File.WriteAllLines(accounts, {"TESTHOST\svc:svc-pass", "admin:admin-pass"})
        Environment.SetEnvironmentVariable("ACCOUNTS_FILE", accounts)
        strayBoxCloser = New Timer(AddressOf CloseStrayBoxes, Nothing, 2000, 2000)
        For Each type In {GetType(AlviLin.Main), GetType(AlviLin.SaveVeltanixData), GetType(IxbeNix.VeltanixDBUservice), GetType(IxbeNix.SaveVeltanixData)}
            Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(type.TypeHandle)
        Next
    End Sub

    ''' <summary>
    ''' Writes the settings as the wizard saves them on Local storage, with the DB values of the
    ''' tests' SQL Server stand-in. Mono keeps written values in memory for a few seconds and keeps
    ''' one copy per spelling of a key's path; flushing writes them out for the keys the program
    ''' opens under other spellings.
    ''' </summary>
    Public Sub WriteSettings()
        Write("\Settings", "APIKey", "test-api-key", "StorType", "Local", "DataTable", "Dedicated", "AutoUpdate", "True",
              "EmailReporting", "False", "Logging", "False",
              "VeltanixSearchUrl", "https://my.veltanix.example/api/v1/reports/product/search?",
              "VeltanixSearchArgs", "revisionDateFrom=2024-06-03&revisionDateTo=2024-12-31&langType=1")
        Write("\Settings\DBServer", "DBserverType", "MSSQL", "DBserverConnString", DbConnString, "DBname", "VeltanixTest")
        Write("\Settings\DBTableMap")
        Write("\Settings\DBUpdater", "UpdateFrequency", "Daily", "UpdateRecords", "", "ImportRecords", "", "DayOfWeek", "",
              "UpdateTimeH", "00", "UpdateTimeM", "01", "ServiceUser", "TESTHOST\svc", "ServiceUserPass", AlviLin.Crypto.EncryptPass("svc-pass"))
        Write("\Settings\EmailReport", "EmailAddress", "report@example.test")
        Write("\Settings\Logging", "LogReportFile", IO.Path.Combine(IO.Path.GetTempPath(), "VeltanixDBUreport-test.txt"))
        Write("\Settings\Language")
        Write("\lang_codes", "sl", "sl-SI", "en", "en-GB")
    End Sub

    Private ReadOnly openKeys As New List(Of RegistryKey)
    Private strayBoxCloser As Timer
    Private ReadOnly boxesSeen As New Dictionary(Of Form, Date)

    ''' <summary>
    ''' A message box that no test answers would block the run: one left open for 20 seconds is
    ''' closed, and the test that opened it fails on what follows.
    ''' </summary>
    Private Sub CloseStrayBoxes(state As Object)
        SyncLock boxesSeen
            For Each f In Application.OpenForms.Cast(Of Form).ToList()
                If f.GetType().Assembly IsNot GetType(Form).Assembly OrElse Not f.Modal Then Continue For
                If Not boxesSeen.ContainsKey(f) Then boxesSeen(f) = Date.Now
                If Date.Now - boxesSeen(f) > TimeSpan.FromSeconds(20) Then f.BeginInvoke(New MethodInvoker(AddressOf f.Close))
            Next
        End SyncLock
    End Sub

    ''' <summary>
    ''' Sets name/value pairs under Root &amp; path, spelt with and without the trailing "\" that
    ''' the program's long-lived keys use, and flushes them to disk. The keys stay open: under
    ''' Mono, closing one would mark the program's keys on the same path deleted.
    ''' </summary>
    Public Sub Write(path As String, ParamArray pairs As String())
        For Each spelling In {Root & path, Root & path & "\"}
            Dim key = Registry.CurrentUser.CreateSubKey(spelling)
            For i = 0 To pairs.Length - 2 Step 2
                key.SetValue(pairs(i), pairs(i + 1))
            Next
            key.Flush()
            openKeys.Add(key)
        Next
    End Sub

    ''' <summary>Empties the registry's product store.</summary>
    Public Sub ClearProducts()
        Registry.CurrentUser.DeleteSubKeyTree(Root & "\Products", False)
        Registry.CurrentUser.CreateSubKey(Root & "\Products").Close()
    End Sub

    ''' <summary>A label in the registry's store as SaveVeltanixData leaves it: Version is the revision date.</summary>
    Public Sub StoreLocal(code As String, lang As String, version As String)
        Using key = Registry.CurrentUser.CreateSubKey(Root & "\Products\" & code & "\" & lang)
            key.SetValue("ItemName", "stored " & code)
            key.SetValue("Version", version)
            key.SetValue("Lang", lang)
            key.SetValue("timestamp", "2024-12-01 10:00:00")
        End Using
    End Sub

    Public Function StoredValue(code As String, lang As String, name As String) As Object
        Return Registry.CurrentUser.OpenSubKey(Root & "\Products\" & code & "\" & lang)?.GetValue(name)
    End Function

    Public ReadOnly Property SmtpPort As String
        Get
            Return If(Environment.GetEnvironmentVariable("SMTP_PORT"), "2525")
        End Get
    End Property

    ''' <summary>What the SMTP server printed of the mails it received.</summary>
    Public Function MailLog() As String
        Dim path = Environment.GetEnvironmentVariable("SMTP_LOG")
        Return If(path IsNot Nothing AndAlso IO.File.Exists(path), IO.File.ReadAllText(path), "")
    End Function

    Public ReadOnly Property DbConnString As String
        Get
            Return "Server=127.0.0.1," & If(Environment.GetEnvironmentVariable("TDS_PORT"), "1433") & ";Database=VeltanixTest;User Id=sa;Password=test-pass"
        End Get
    End Property

    ''' <summary>
    ''' Runs an action on this thread while a timer on the same thread watches the modal forms it
    ''' opens: each message box is noted and closed; a form of the program is handed to answer on
    ''' every tick until answer closes it (without answer it is closed). Returns the message boxes'
    ''' captions and texts.
    ''' </summary>
    Public Function WithDialogs(action As Action, Optional answer As Action(Of Form) = Nothing) As List(Of String)
        Dim seen As New List(Of String)
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 150}
        AddHandler timer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                    If Not f.Visible OrElse Not f.Modal Then Continue For
                    If f.GetType().Assembly Is GetType(Form).Assembly Then
                        seen.Add(f.Text & ": " & MessageText(f))
                        f.Close()
                    ElseIf answer IsNot Nothing Then
                        answer(f)
                    Else
                        f.Close()
                    End If
                Next
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Stop()
            timer.Dispose()
        End Try
        Return seen
    End Function

    ''' <summary>Mono's message box keeps its text in a field of its own form.</summary>
    Private Function MessageText(f As Form) As String
        Dim field = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return If(field Is Nothing, "", " " & CStr(field.GetValue(f)))
    End Function

    ''' <summary>Runs one statement, with @p0, @p1 … for the values, on the tests' own database of the SQL Server stand-in.</summary>
    Public Function Sql(statement As String, ParamArray values As Object()) As DataTable
        Dim table As New DataTable
        Using connection As New SqlClient.SqlConnection(DbConnString)
            connection.Open()
            Using command As New SqlClient.SqlCommand(statement, connection)
                For i = 0 To values.Length - 1
                    command.Parameters.AddWithValue("@p" & i, values(i))
                Next
                table.Load(command.ExecuteReader())
            End Using
        End Using
        Return table
    End Function

    ''' <summary>The messages of the event log's Application entries, oldest first.</summary>
    Public Function EventLogMessages() As List(Of String)
        ' The log comes into being with its first entry.
        If Not EventLog.Exists("Application") Then Return New List(Of String)
        ' Another process (a started service) may be writing an entry right now: read again.
        For attempt = 1 To 20
            Try
                Using log As New EventLog("Application")
                    Return log.Entries.Cast(Of EventLogEntry).Select(Function(e) e.Message).ToList()
                End Using
            Catch ex As Exception When attempt < 20
                Thread.Sleep(100)
            End Try
        Next
        Return Nothing
    End Function

    ''' <summary>Waits up to 20 s for an entry after the first skip ones that starts with text.</summary>
    Public Function WaitForEventLog(skip As Integer, text As String) As Boolean
        Dim until = Date.Now.AddSeconds(20)
        Do
            If EventLogMessages().Skip(skip).Any(Function(m) m.StartsWith(text)) Then Return True
            Thread.Sleep(200)
        Loop While Date.Now < until
        Return False
    End Function

    ''' <summary>Lets the forms process their messages for a while.</summary>
    Public Sub Pump(milliseconds As Integer)
        Dim until = DateTime.Now.AddMilliseconds(milliseconds)
        While DateTime.Now < until
            Application.DoEvents()
            Thread.Sleep(20)
        End While
    End Sub
End Module
