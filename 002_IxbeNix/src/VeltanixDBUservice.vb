' Runs as a Windows service that, on a daily or weekly schedule kept in the registry, downloads
' product label data from a web service and reconciles it with records stored in a SQL Server
' table or a registry tree. A one-minute timer drives OnTimedEvent, whose schedule methods cache
' settings through CheckSettingReg into Shared fields and then call UpdateAllData, which fetches
' JSON via ExecuteHttpGetRequest and passes it to ProcData. ProcData loads stored records into the
' Shared DBdata table, sorts each product and language into current, outdated or new, and hands
' the last two to SaveVeltanixData.LabelModel. Results go to a report file, the event log and
' optionally an HTML email.
Imports System.Data.SqlClient
Imports System.Net
Imports System.Net.Mail
Imports System.Runtime.InteropServices
Imports System.ServiceProcess
Imports System.Timers
Imports System.Threading
Imports Microsoft.Win32
Imports Newtonsoft.Json.Linq
Imports System.Text.RegularExpressions

''' <summary>
''' The scheduling members belong to the service instance, but everything from UpdateAllData on is
''' Shared and works only on Shared fields. The values an instance call to CheckSettingReg caches
''' are therefore the ones ProcData, the report writers and SendEmailReport later read.
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Public Class VeltanixDBUservice
    Inherits System.ServiceProcess.ServiceBase

    ''' <summary>
    ''' Holds the records already stored, for ProcData's Select lookups. The same table object is
    ''' reused on every run and refilled by RetrieveDataFromDB or RetrieveDataFromREG before each
    ''' comparison pass.
    ''' </summary>
    Private Shared DBdata As New DataTable
    ''' <summary>
    ''' Created in OnStart and disposed in OnStop; it stays Nothing if the service never started.
    ''' </summary>
    Private timer As Timers.Timer
    Private logDateFormat As String = "dd.MM.yyyy HH:mm:ss"
    ''' <summary>
    ''' These keys are opened once, when the class is first used, as read-only keys from the
    ''' current-user hive of the account the service process runs as. Each one is Nothing if its
    ''' path did not exist then. Several callers read them without a Nothing check, so a missing
    ''' subkey shows up as a NullReferenceException in whichever method reads it first.
    ''' </summary>
    Private Shared LocalRegSettings As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\VeltanixDBU\Settings\")
    Public Shared LocalRegSettingsDBserver As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\VeltanixDBU\Settings\DBServer\")
    Public Shared LocalRegSettingsDBtableMap As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\VeltanixDBU\Settings\DBTableMap\")
    Public Shared LocalRegSettingsDBUpdater As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\VeltanixDBU\Settings\DBUpdater\")
    Public Shared LocalRegSettingsEmailReporting As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\VeltanixDBU\Settings\EmailReport\")
    Public Shared LocalRegSettingsLogging As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\VeltanixDBU\Settings\Logging\")
    Public Shared LocalRegProducts As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\VeltanixDBU\Products\")
    Private Shared VeltanixProducts As JArray
    ''' <summary>
    ''' These fields are filled only by CheckSettingReg and stay Nothing until a read reaches them.
    ''' Because they are Shared, a later read that fails partway leaves the values from an earlier
    ''' run in place.
    ''' </summary>
    Public Shared REGSettingsAPIKey As String
    Public Shared REGSettingsStorType As String
    Public Shared REGSettingsDBname As String
    Public Shared REGSettingsDBserverType As String
    Public Shared REGSettingsDBserverConnString As String
    Public Shared REGSettingsDataTable As String
    Public Shared REGSettingsDBUpdater As String
    Public Shared REGSettingsDBUpdaterFRQ As String
    Public Shared REGSettingsDBUpdaterDAY As String
    Public Shared REGSettingsDBUpdaterIMP As String
    Public Shared REGSettingsDBUpdaterUPD As String
    Public Shared REGSettingsEmailReporting As String
    Public Shared REGSettingsEmailAddress As String
    ''' <summary>
    ''' Declared Boolean although the registry holds text, so CheckSettingReg's assignment converts
    ''' it and WriteToLogFile compares it with the text True.
    ''' </summary>
    Public Shared REGSettingsLogging As Boolean
    Public Shared REGSettingsLogFilePath As String
    ''' <summary>
    ''' Forces one update on the first timer tick, whatever the configured time. Whichever schedule
    ''' method runs first clears it.
    ''' </summary>
    Public firstStart As Boolean
    Private components As System.ComponentModel.IContainer

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' No update runs here. The first one waits for the first timer tick, so a failure in the
    ''' update path never blocks service startup.
    ''' </summary>
    Protected Overrides Sub OnStart(ByVal args() As String)
        ' Set firstStart to true to indicate the first start of the service
        firstStart = True

        ' Initialize the timer with the desired interval (e.g., 1 minute)
        timer = New Timers.Timer With {.Interval = 60000}

        ' Add an event handler for the Elapsed event
        AddHandler timer.Elapsed, AddressOf OnTimedEvent

        ' Start the timer
        timer.Start()

        ' Log the start of the service
        EventLog.WriteEntry("VeltanixDBUService", "Starting VeltanixDBUService... " & vbCrLf & "The initial update will begin 60 seconds after the service has successfully started.", EventLogEntryType.Information)
    End Sub


    ''' <summary>
    ''' The frequency is read from the live registry on every tick. A value other than Daily or
    ''' Weekly, or no value, means nothing runs, and that includes the forced first update.
    ''' </summary>
    Private Sub OnTimedEvent(ByVal source As Object, ByVal e As Timers.ElapsedEventArgs)
        ' Local time, so the configured hour and minute are read as local clock time.
        Dim currentDateTime As DateTime = DateTime.Now

        ' Check if it's time to perform the update based on the registry settings
        If LocalRegSettingsDBUpdater.GetValue("UpdateFrequency") = "Daily" Then
            UpdateDataDaily(currentDateTime)
        ElseIf LocalRegSettingsDBUpdater.GetValue("UpdateFrequency") = "Weekly" Then
            UpdateDataWeekly(currentDateTime)
        End If
    End Sub

    ''' <summary>
    ''' Triggers an update at the configured hour and minute on weekdays only, or unconditionally on
    ''' the first tick after start.
    ''' </summary>
    Private Sub UpdateDataDaily(ByVal currentTime As DateTime)
        ' Check if the scheduled time has been reached and it's a weekday (Monday to Friday)
        If currentTime.Hour = LocalRegSettingsDBUpdater.GetValue("UpdateTimeH") AndAlso currentTime.Minute = LocalRegSettingsDBUpdater.GetValue("UpdateTimeM") AndAlso (currentTime.DayOfWeek <> DayOfWeek.Saturday AndAlso currentTime.DayOfWeek <> DayOfWeek.Sunday) OrElse firstStart Then

            ' The Try covers only event-source setup and the settings read. The update itself runs
            ' in Finally.
            Try
                ' Log event source existence
                If Not EventLog.SourceExists("VeltanixDBUService") Then
                    ' Creating an event source needs administrative rights. Once it exists, later
                    ' ticks only check for it.
                    EventLog.CreateEventSource("VeltanixDBUService", "Application")
                End If
                ' CheckSettingReg catches its own exceptions, so a failed settings read does not
                ' reach the Catch below. Its Boolean result is not used here.
                CheckSettingReg()

            Catch ex As Exception
                EventLog.WriteEntry("VeltanixDBUService", "ErrorX @ line " & GetLineNumber() & " while starting service: " & ex.Message, EventLogEntryType.Error)
                ' On the first run this can happen before CheckSettingReg has cached
                ' EmailReporting. SendEmailReport then finds the field unset and only logs that
                ' reporting is disabled.
                SendEmailReport("Task Error VeltanixDBU", "ErrorX msg: " & ex.Message & vbCrLf & "Update Briritia data ended with error" & vbCrLf & vbCrLf & "This is a system error. Please contact technical support.", LocalRegSettingsEmailReporting.GetValue("EmailAddress"))
            Finally
                ' Finally makes the update run even when the settings read failed. It then uses
                ' whatever the Shared fields hold from this or an earlier read.
                If firstStart Then
                    ' Log a message to indicate the start of the initial update
                    EventLog.WriteEntry("VeltanixDBUService", "Starting initial update procedure.", EventLogEntryType.Information)
                    ' Cleared before UpdateAllData starts. Timers.Timer raises Elapsed on pool
                    ' threads even while an earlier handler is still running, so a long first
                    ' update cannot let an overlapping tick start a second initial run.
                    firstStart = False
                    UpdateAllData()
                Else
                    ' Log the start of the scheduled update
                    EventLog.WriteEntry("VeltanixDBUService", "Scheduled time reached. Starting database update.", EventLogEntryType.Information)
                    ' The scheduled path runs the same update as the initial one; only the event
                    ' log text differs.
                    UpdateAllData()

                End If
            End Try

        End If
    End Sub

    ''' <summary>
    ''' The parentheses keep firstStart as an override here too. DayOfWeek holds the day's name as
    ''' the wizard stores it ("Monday" ...), compared with the name of the current day.
    ''' </summary>
    Private Sub UpdateDataWeekly(ByVal currentTime As DateTime)
        ' Check if the scheduled day and time have been reached
        If (currentTime.DayOfWeek.ToString() = LocalRegSettingsDBUpdater.GetValue("DayOfWeek") AndAlso
                  currentTime.Hour = LocalRegSettingsDBUpdater.GetValue("UpdateTimeH") AndAlso
                  currentTime.Minute = LocalRegSettingsDBUpdater.GetValue("UpdateTimeM")) OrElse firstStart Then

            ' Follows the same sequence as UpdateDataDaily: event source, cached settings, then
            ' the update in Finally whether or not the settings read succeeded. Weekly runs have
            ' no weekday filter beyond the configured day.
            Try
                ' Check if the event source exists and create it if needed
                If Not EventLog.SourceExists("VeltanixDBUService") Then
                    EventLog.CreateEventSource("VeltanixDBUService", "Application")
                End If
                CheckSettingReg()

            Catch ex As Exception
                ' Log the error message
                EventLog.WriteEntry("VeltanixDBUService", "Error @ line " & GetLineNumber() & " while starting service: " & ex.Message, EventLogEntryType.Error)
                SendEmailReport("Task Error VeltanixDBU", "Error msg: " & ex.Message & vbCrLf & "Update Briritia data ended with error" & vbCrLf & vbCrLf & "This is a system error. Please contact technical support.", LocalRegSettingsEmailReporting.GetValue("EmailAddress"))
            Finally
                If firstStart Then
                    ' Log the event if it's the first start
                    EventLog.WriteEntry("VeltanixDBUService", "Starting initial update procedure.", EventLogEntryType.Information)
                    ' Cleared before the update for the same overlap reason as in UpdateDataDaily.
                    firstStart = False

                    UpdateAllData()
                Else
                    ' Log the start of the database update
                    EventLog.WriteEntry("VeltanixDBUService", "Scheduled time reached. Starting database update.", EventLogEntryType.Information)

                    UpdateAllData()

                End If
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Fetches the current product list from the web service and passes it to ProcData. The three
    ''' request values are read fresh from the registry, not taken from the cached fields. Any
    ''' missing one ends the run before a request is made.
    ''' </summary>
    Public Shared Sub UpdateAllData()
        Dim searchArgs As String = ""
        Dim apiKey As String = ""
        Dim searchUrl As String = ""

        Try
            ' Retrieve the registry settings
            Dim settingsKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\VeltanixDBU\Settings\")

            ' Check if settingsKey is null
            If settingsKey Is Nothing Then
                ' The exceptions thrown in this block exist only to reach the Catch below, which
                ' logs them and returns.
                Throw New Exception("Registry path 'Software\VeltanixDBU\Settings\' does not exist.")
            End If

            ' Check if VeltanixSearchArgs exists
            If settingsKey.GetValue("VeltanixSearchArgs") Is Nothing Then
                Throw New Exception("Registry value 'VeltanixSearchArgs' not found.")
            Else
                searchArgs = settingsKey.GetValue("VeltanixSearchArgs").ToString()
            End If

            ' Check if APIKey exists
            If settingsKey.GetValue("APIKey") Is Nothing Then
                Throw New Exception("Registry value 'APIKey' not found.")
            Else
                apiKey = settingsKey.GetValue("APIKey").ToString()
            End If

            ' Check if VeltanixSearchUrl exists
            If settingsKey.GetValue("VeltanixSearchUrl") Is Nothing Then
                Throw New Exception("Registry value 'VeltanixSearchUrl' not found.")
            Else
                searchUrl = settingsKey.GetValue("VeltanixSearchUrl").ToString()
            End If


        Catch ex As Exception
            ' The same text also goes to the report file, but only if CheckSettingReg has already
            ' cached a report path.
            EventLog.WriteEntry("VeltanixDBUService", "ErrorVF1 @ line 154 " & GetLineNumber() & " Exception: " & ex.Message & vbCrLf & " Stack: " & ex.StackTrace & vbCrLf, EventLogEntryType.Error)
            WriteToReport("Error @ line " & GetLineNumber() & " Exception:  " & ex.Message & vbCrLf & " Stack: " & ex.StackTrace)
            ' Handle the error as needed
            Return
        End Try

        ' Result blocks the timer thread until the request completes. ExecuteHttpGetRequest does
        ' not throw for HTTP or network failures; it returns the error text, which usually fails
        ' to parse below and lands in this Catch.
        Try
            ' Execute the HTTP GET request
            Dim result As String = ExecuteHttpGetRequest(searchUrl, searchArgs, apiKey).Result

            ' Process the result as needed
            Dim responseJson As String = "[" & result & "]"
            ' The brackets make a single JSON object a one-element array, so ProcData can loop
            ' over the response however many objects it has.
            Dim jsonArray As Newtonsoft.Json.Linq.JArray = TryCast(Newtonsoft.Json.JsonConvert.DeserializeObject(responseJson), JArray)

            ' A successful parse of bracketed text gives a JArray, so this mainly guards the cast
            ' before ProcData.
            If jsonArray IsNot Nothing Then
                ProcData(jsonArray)
            End If

        Catch ex As Exception
            ' Logging here covers both parse failures and any exception ProcData lets escape.
            EventLog.WriteEntry("VeltanixDBUService", "ErrorVF2 @ line 160 " & GetLineNumber() & " Exception: " & ex.Message & vbCrLf & " Stack: " & ex.StackTrace & vbCrLf, EventLogEntryType.Error)
            WriteToReport("Error @ line " & GetLineNumber() & " Exception:  " & ex.Message & vbCrLf & " Stack: " & ex.StackTrace)
            ' Handle the error as needed
        End Try

    End Sub

    ''' <summary>
    ''' The DBServer values, which the wizard writes only for DB storage, are skipped when missing.
    ''' Every other value read here must exist: GetValue returns Nothing for a missing value and
    ''' calling ToString on it throws, so reading stops there. The fields after it keep what an
    ''' earlier call stored, or Nothing on the first run. Only the Settings key itself is checked
    ''' for Nothing; the DBServer, DBUpdater, EmailReport and Logging subkeys are assumed present.
    ''' </summary>
    Private Function CheckSettingReg() As Boolean
        Try
            ' Reading Veltanix Access Settings
            If LocalRegSettings IsNot Nothing Then
                If LocalRegSettings.GetValue("APIKey").ToString IsNot Nothing Then
                    REGSettingsAPIKey = LocalRegSettings.GetValue("APIKey").ToString
                End If
                If LocalRegSettings.GetValue("StorType").ToString IsNot Nothing Then
                    REGSettingsStorType = LocalRegSettings.GetValue("StorType").ToString
                End If
                If LocalRegSettings.GetValue("DataTable").ToString IsNot Nothing Then
                    REGSettingsDataTable = LocalRegSettings.GetValue("DataTable").ToString
                End If
                If LocalRegSettingsDBserver.GetValue("DBname") IsNot Nothing Then
                    REGSettingsDBname = LocalRegSettingsDBserver.GetValue("DBname").ToString
                End If
                If LocalRegSettingsDBserver.GetValue("DBserverType") IsNot Nothing Then
                    REGSettingsDBserverType = LocalRegSettingsDBserver.GetValue("DBserverType").ToString
                End If
                If LocalRegSettingsDBserver.GetValue("DBserverConnString") IsNot Nothing Then
                    REGSettingsDBserverConnString = LocalRegSettingsDBserver.GetValue("DBserverConnString").ToString
                End If
                If LocalRegSettings.GetValue("AutoUpdate").ToString IsNot Nothing Then
                    REGSettingsDBUpdater = LocalRegSettings.GetValue("AutoUpdate").ToString
                End If
                If LocalRegSettingsDBUpdater.GetValue("UpdateFrequency").ToString IsNot Nothing Then
                    REGSettingsDBUpdaterFRQ = LocalRegSettingsDBUpdater.GetValue("UpdateFrequency").ToString
                End If
                If LocalRegSettingsDBUpdater.GetValue("DayOfWeek").ToString IsNot Nothing Then
                    REGSettingsDBUpdaterDAY = LocalRegSettingsDBUpdater.GetValue("DayOfWeek").ToString
                End If
                If LocalRegSettingsDBUpdater.GetValue("ImportRecords").ToString IsNot Nothing Then
                    REGSettingsDBUpdaterIMP = LocalRegSettingsDBUpdater.GetValue("ImportRecords").ToString
                End If
                If LocalRegSettingsDBUpdater.GetValue("UpdateRecords").ToString IsNot Nothing Then
                    REGSettingsDBUpdaterUPD = LocalRegSettingsDBUpdater.GetValue("UpdateRecords").ToString
                End If
                If LocalRegSettings.GetValue("EmailReporting").ToString IsNot Nothing Then
                    REGSettingsEmailReporting = LocalRegSettings.GetValue("EmailReporting").ToString
                End If
                If LocalRegSettingsEmailReporting.GetValue("EmailAddress").ToString IsNot Nothing Then
                    REGSettingsEmailAddress = LocalRegSettingsEmailReporting.GetValue("EmailAddress").ToString
                End If
                If LocalRegSettings.GetValue("Logging").ToString IsNot Nothing Then
                    ' The text is converted to Boolean. True or False in any letter case convert,
                    ' and so does numeric text; any other text throws here and ends the read.
                    REGSettingsLogging = LocalRegSettings.GetValue("Logging").ToString
                End If
                If LocalRegSettingsLogging.GetValue("LogReportFile").ToString IsNot Nothing Then
                    REGSettingsLogFilePath = LocalRegSettingsLogging.GetValue("LogReportFile").ToString
                End If
                ' True is returned only when the Settings key exists and every required value was
                ' read.
                Return True
            End If
        Catch ex As Exception
            EventLog.WriteEntry("VeltanixDBUService", "ErrorDF @ line " & GetLineNumber() & " while reading registry: " & ex.Message & " stack: " & ex.StackTrace, EventLogEntryType.Error)
            ' The recipient is read straight from the registry. Whether a mail goes out still
            ' depends on the cached REGSettingsEmailReporting field.
            SendEmailReport("Task Error VeltanixDBU", "Error @ line " & GetLineNumber() & " while reading registry: " & ex.Message & vbCrLf & "Update Briritia data ended with error" & vbCrLf & vbCrLf & "This is a system error. Please contact technical support.", LocalRegSettingsEmailReporting.GetValue("EmailAddress"))
        End Try
        ' False covers both a missing Settings key and an exception while reading.
        Return False
    End Function

    ''' <summary>
    ''' Reloads the stored records from SQL Server into DBdata. ProcData ignores the return value
    ''' and reads DBdata directly.
    ''' </summary>
    Private Shared Function RetrieveDataFromDB() As DataTable
        ' Clear removes rows but keeps columns, so columns from an earlier run, including a
        ' registry-based one, stay in the schema.
        DBdata.Clear() ' Clear existing data

        ' Configure the SqlDataAdapter with your database connection and query
        Try
            ' The database name comes from the registry and is bracket-quoted with any ] doubled;
            ' for example, a]b becomes [a]]b]. Schema dbo and table VeltanixData are fixed.
            Using connection As New SqlConnection(REGSettingsDBserverConnString)
                ' Uses the connection string cached by CheckSettingReg. If none was cached,
                ' opening fails and the general Catch logs it.
                connection.Open()

                ' Retrieve existing data from the database
                Using selectCommand As New SqlCommand("SELECT * FROM [" & Replace(REGSettingsDBname, "]", "]]") & "].[dbo].[VeltanixData]", connection)
                    Using adapter As New SqlDataAdapter(selectCommand)
                        ' Fill appends the rows and adds any result-set column that DBdata does
                        ' not have yet.
                        adapter.Fill(DBdata)
                    End Using
                End Using
            End Using
        Catch ex As SqlException
            ' Errors are only logged. DBdata then stays empty, ProcData finds no stored match, and
            ' every incoming record is treated as new.
            EventLog.WriteEntry("VeltanixDBUService", "SQL Error @ line " & GetLineNumber() & " with message: " & ex.Message, EventLogEntryType.Error)
        Catch ex As Exception
            EventLog.WriteEntry("VeltanixDBUService", "Error @ line " & GetLineNumber() & " while retriving data from database with message: " & ex.Message, EventLogEntryType.Error)
        End Try
        ' The Shared table is returned whether or not the query succeeded.
        Return DBdata
    End Function

    ''' <summary>
    ''' Builds the stored-record table from the registry instead of a database. It produces one row
    ''' per product-and-language subkey, with columns named like the dotted JSON paths.
    ''' </summary>
    Private Shared Function RetrieveDataFromREG() As DataTable
        DBdata.Clear()
        ' Columns are cleared as well so that a schema left by a database load does not mix with
        ' this fixed column set. Every column added below is a String column.
        DBdata.Columns.Clear()

        ' Add columns based on your registry data structure
        DBdata.Columns.Add("ProductCode")
        DBdata.Columns.Add("Lang")
        DBdata.Columns.Add("UFI_Number")
        DBdata.Columns.Add("ProductCodeDetail")
        DBdata.Columns.Add("ItemName")
        DBdata.Columns.Add("Contains.title")
        DBdata.Columns.Add("Contains.names")
        DBdata.Columns.Add("H_Phrases.title")
        DBdata.Columns.Add("H_Phrases.names")
        DBdata.Columns.Add("EUH_Phrases.title")
        DBdata.Columns.Add("EUH_Phrases.names")
        DBdata.Columns.Add("P_Phrases.title")
        DBdata.Columns.Add("P_Phrases.names")
        DBdata.Columns.Add("O_Phrases.title")
        DBdata.Columns.Add("O_Phrases.names")
        DBdata.Columns.Add("PPP_Phrases.title")
        DBdata.Columns.Add("PPP_Phrases.names")
        DBdata.Columns.Add("Links.url")
        DBdata.Columns.Add("Storage.title")
        DBdata.Columns.Add("Storage.names")
        DBdata.Columns.Add("Usage.title")
        DBdata.Columns.Add("Usage.names")
        DBdata.Columns.Add("UsageAgainst.title")
        DBdata.Columns.Add("UsageAgainst.names")
        DBdata.Columns.Add("voc.title")
        DBdata.Columns.Add("voc.names")
        DBdata.Columns.Add("MandatoryText.title")
        DBdata.Columns.Add("MandatoryText.names")
        DBdata.Columns.Add("LabelDescription.title")
        DBdata.Columns.Add("LabelDescription.names")
        DBdata.Columns.Add("LabelInstruction.title")
        DBdata.Columns.Add("LabelInstruction.names")
        DBdata.Columns.Add("LabelAdditionalInformation.title")
        DBdata.Columns.Add("LabelAdditionalInformation.names")
        DBdata.Columns.Add("LabelExpirationDate.title")
        DBdata.Columns.Add("LabelExpirationDate.names")
        DBdata.Columns.Add("DetergentsRegulation.title")
        DBdata.Columns.Add("DetergentsRegulation.names")
        DBdata.Columns.Add("Supplier.name")
        DBdata.Columns.Add("Supplier.address")
        DBdata.Columns.Add("Supplier.post_code")
        DBdata.Columns.Add("Supplier.city")
        DBdata.Columns.Add("Supplier.phone")
        DBdata.Columns.Add("Supplier.country_code")
        DBdata.Columns.Add("Supplier.titles.country")
        DBdata.Columns.Add("Supplier.titles.titleSupplier")
        DBdata.Columns.Add("Supplier.titles.titlePhone")
        DBdata.Columns.Add("UN_NUmber")
        DBdata.Columns.Add("IsDgrEnv")
        DBdata.Columns.Add("LimitedQuantity")
        DBdata.Columns.Add("HazardLabel")
        DBdata.Columns.Add("PackagingGroup")
        DBdata.Columns.Add("TunnelCode")
        DBdata.Columns.Add("TransportCategory")
        DBdata.Columns.Add("StorageClass")
        DBdata.Columns.Add("Pictograms")
        DBdata.Columns.Add("SignalWords.name")
        DBdata.Columns.Add("warnings.code")
        DBdata.Columns.Add("warnings.message")
        DBdata.Columns.Add("warnings.linkEntity")
        DBdata.Columns.Add("Version")
        DBdata.Columns.Add("lang_code")
        DBdata.Columns.Add("timestamp")

        ' Retrieve data from the registry
        Try
            ' Expected layout: Products, then a subkey per product code, then a subkey per
            ' language, whose values are named exactly like the columns.
            Dim productsKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\VeltanixDBU\Products")
            If productsKey IsNot Nothing Then
                ' A product-code key with no language subkeys contributes no rows.
                Dim productCodeNames As String() = productsKey.GetSubKeyNames()
                For Each productCode As String In productCodeNames
                    Dim productCodeKey As RegistryKey = productsKey.OpenSubKey(productCode)
                    Dim languageNames As String() = productCodeKey.GetSubKeyNames()
                    For Each language As String In languageNames
                        Dim languageKey As RegistryKey = productCodeKey.OpenSubKey(language)
                        Dim newRow As DataRow = DBdata.NewRow()
                        newRow("ProductCode") = productCode
                        newRow("Lang") = language
                        ' GetValue with a default returns an empty string for any value that is
                        ' absent, so rows never hold Nothing.
                        newRow("UFI_Number") = languageKey.GetValue("UFI_Number", "")
                        newRow("ProductCodeDetail") = languageKey.GetValue("ProductCodeDetail", "")
                        newRow("ItemName") = languageKey.GetValue("ItemName", "")
                        newRow("Contains.title") = languageKey.GetValue("Contains.title", "")
                        newRow("Contains.names") = languageKey.GetValue("Contains.names", "")
                        newRow("H_Phrases.title") = languageKey.GetValue("H_Phrases.title", "")
                        newRow("H_Phrases.names") = languageKey.GetValue("H_Phrases.names", "")
                        newRow("EUH_Phrases.title") = languageKey.GetValue("EUH_Phrases.title", "")
                        newRow("EUH_Phrases.names") = languageKey.GetValue("EUH_Phrases.names", "")
                        newRow("P_Phrases.title") = languageKey.GetValue("P_Phrases.title", "")
                        newRow("P_Phrases.names") = languageKey.GetValue("P_Phrases.names", "")
                        newRow("O_Phrases.title") = languageKey.GetValue("O_Phrases.title", "")
                        newRow("O_Phrases.names") = languageKey.GetValue("O_Phrases.names", "")
                        newRow("PPP_Phrases.title") = languageKey.GetValue("PPP_Phrases.title", "")
                        newRow("PPP_Phrases.names") = languageKey.GetValue("PPP_Phrases.names", "")
                        newRow("Links.url") = languageKey.GetValue("Links.url", "")
                        newRow("Storage.title") = languageKey.GetValue("Storage.title", "")
                        newRow("Storage.names") = languageKey.GetValue("Storage.names", "")
                        newRow("Usage.title") = languageKey.GetValue("Usage.title", "")
                        newRow("Usage.names") = languageKey.GetValue("Usage.names", "")
                        newRow("UsageAgainst.title") = languageKey.GetValue("UsageAgainst.title", "")
                        newRow("UsageAgainst.names") = languageKey.GetValue("UsageAgainst.names", "")
                        newRow("voc.title") = languageKey.GetValue("voc.title", "")
                        newRow("voc.names") = languageKey.GetValue("voc.names", "")
                        newRow("MandatoryText.title") = languageKey.GetValue("MandatoryText.title", "")
                        newRow("MandatoryText.names") = languageKey.GetValue("MandatoryText.names", "")
                        newRow("LabelDescription.title") = languageKey.GetValue("LabelDescription.title", "")
                        newRow("LabelDescription.names") = languageKey.GetValue("LabelDescription.names", "")
                        newRow("LabelInstruction.title") = languageKey.GetValue("LabelInstruction.title", "")
                        newRow("LabelInstruction.names") = languageKey.GetValue("LabelInstruction.names", "")
                        newRow("LabelAdditionalInformation.title") = languageKey.GetValue("LabelAdditionalInformation.title", "")
                        newRow("LabelAdditionalInformation.names") = languageKey.GetValue("LabelAdditionalInformation.names", "")
                        newRow("LabelExpirationDate.title") = languageKey.GetValue("LabelExpirationDate.title", "")
                        newRow("LabelExpirationDate.names") = languageKey.GetValue("LabelExpirationDate.names", "")
                        newRow("DetergentsRegulation.title") = languageKey.GetValue("DetergentsRegulation.title", "")
                        newRow("DetergentsRegulation.names") = languageKey.GetValue("DetergentsRegulation.names", "")
                        newRow("Supplier.name") = languageKey.GetValue("Supplier.name", "")
                        newRow("Supplier.address") = languageKey.GetValue("Supplier.address", "")
                        newRow("Supplier.post_code") = languageKey.GetValue("Supplier.post_code", "")
                        newRow("Supplier.city") = languageKey.GetValue("Supplier.city", "")
                        newRow("Supplier.phone") = languageKey.GetValue("Supplier.phone", "")
                        newRow("Supplier.country_code") = languageKey.GetValue("Supplier.country_code", "")
                        newRow("Supplier.titles.country") = languageKey.GetValue("Supplier.titles.country", "")
                        newRow("Supplier.titles.titleSupplier") = languageKey.GetValue("Supplier.titles.titleSupplier", "")
                        newRow("Supplier.titles.titlePhone") = languageKey.GetValue("Supplier.titles.titlePhone", "")
                        newRow("UN_NUmber") = languageKey.GetValue("UN_NUmber", "")
                        newRow("IsDgrEnv") = languageKey.GetValue("IsDgrEnv", "")
                        newRow("LimitedQuantity") = languageKey.GetValue("LimitedQuantity", "")
                        newRow("HazardLabel") = languageKey.GetValue("HazardLabel", "")
                        newRow("PackagingGroup") = languageKey.GetValue("PackagingGroup", "")
                        newRow("TunnelCode") = languageKey.GetValue("TunnelCode", "")
                        newRow("TransportCategory") = languageKey.GetValue("TransportCategory", "")
                        newRow("StorageClass") = languageKey.GetValue("StorageClass", "")
                        newRow("Pictograms") = languageKey.GetValue("Pictograms", "")
                        newRow("SignalWords.name") = languageKey.GetValue("SignalWords.name", "")
                        newRow("warnings.code") = languageKey.GetValue("warnings.code", "")
                        newRow("warnings.message") = languageKey.GetValue("warnings.message", "")
                        newRow("warnings.linkEntity") = languageKey.GetValue("warnings.linkEntity", "")
                        ' ProcData compares this Version text with a revision date formatted as
                        ' dd.MM.yyyy. Any other stored format never counts as current and is
                        ' always treated as outdated.
                        newRow("Version") = languageKey.GetValue("Version", "")
                        newRow("lang_code") = languageKey.GetValue("lang_code", "")
                        newRow("timestamp") = languageKey.GetValue("timestamp", "")

                        ' Add the row to DBdata
                        DBdata.Rows.Add(newRow)
                        ' Each key is closed right after its row is added, so handles do not pile
                        ' up across many products.
                        languageKey.Close()
                    Next
                    productCodeKey.Close()
                Next
                productsKey.Close()
            End If
        Catch ex As Exception
            ' An exception stops the walk, but rows added before it stay in DBdata and are still
            ' returned.
            EventLog.WriteEntry("VeltanixDBUService", "Error @ line " & GetLineNumber() & " while reading registry: " & ex.Message, EventLogEntryType.Error)
            WriteToReport("Error @ line " & GetLineNumber() & " while reading registry: " & ex.Message)
        End Try
        Return DBdata
    End Function

    ''' <summary>
    ''' FileMode.Create truncates an existing file to zero length or creates it. Any IO error
    ''' propagates to the caller.
    ''' </summary>
    Private Shared Sub EmptyReportFile(filePath As String)
        Using fileStream As IO.FileStream = IO.File.Open(filePath, IO.FileMode.Create)
            ' The file is now empty
        End Using
    End Sub

    ''' <summary>
    ''' Returns the number of language entries visited, including duplicates and entries whose
    ''' processing threw. It returns 0 when the storage type is unknown.
    ''' </summary>
    Private Shared Function ProcData(ByVal incData As JArray) As Integer

        Try
            ' The report is restarted for each run. Without a cached path, nothing is truncated
            ' and WriteToReport writes nothing either.
            If Not String.IsNullOrEmpty(REGSettingsLogFilePath) Then
                EmptyReportFile(REGSettingsLogFilePath)
            End If
        Catch ex As Exception
            EventLog.WriteEntry("VeltanixDBUService", "Error @ line " & GetLineNumber() & " while clearing log/report file: " & ex.Message & " stack: " & ex.StackTrace, EventLogEntryType.Error)
        Finally

            ' Written from Finally, so it is appended even if truncation failed, in which case it
            ' follows the previous run's content.
            WriteToReport("Report start")
        End Try

        ' Starts at 0. The early Exit Function below returns that value.
        Dim pulledFromDBCounter As Integer

        ' Only the exact texts DB and Local select a source; comparison is case-sensitive.
        If REGSettingsStorType = "DB" Then
            RetrieveDataFromDB()
        ElseIf REGSettingsStorType = "Local" Then
            RetrieveDataFromREG()
        Else
            EventLog.WriteEntry("VeltanixDBUService", "Error @ line " & GetLineNumber() & " while reading registry: Storage type not defined or have value: " & REGSettingsStorType, EventLogEntryType.Error)
            WriteToReport("Error @ line " & GetLineNumber() & " while reading registry: Storage type not defined.")
            ' Without stored records there is nothing to compare against, so no incoming data is
            ' processed.
            Exit Function
        End If

        Dim upToDateCounter As Integer = 0
        Dim updatedCounter As Integer = 0
        Dim insertedCounter As Integer = 0

        Try

            ' Each array element is cast to JObject. A non-object element throws and the outer
            ' Catch ends the whole run.
            For Each productType As JObject In incData
                ' TryCast yields Nothing when products is absent or not an array, and then the
                ' element is skipped without a report line.
                Dim productCodes As JArray = TryCast(productType("products"), JArray)

                If productCodes IsNot Nothing AndAlso productCodes.Count > 0 Then
                    EventLog.WriteEntry("VeltanixDBUService", "Processing " & productCodes.Count.ToString & " unique product codes ...", EventLogEntryType.Information)
                    WriteToReport("Processing " & productCodes.Count.ToString & " unique product codes ...")

                    For Each productObj As JObject In productCodes
                        ' Entries without a product code are skipped silently and are not counted.
                        If productObj("productCode") IsNot Nothing AndAlso Not String.IsNullOrEmpty(productObj("productCode").ToString()) Then
                            Dim productCode As String = productObj("productCode").ToString()

                            ' Accepts only 6 to 8 digits, for example 1234567. Codes such as 12345
                            ' or A123456 are skipped without a report line.
                            If System.Text.RegularExpressions.Regex.IsMatch(productCode, "^\d{6,8}$") Then
                                Dim finProdCode As String = productCode
                                Dim languages As JArray = TryCast(productObj("languages"), JArray)
                                ' A product without a languages array contributes nothing.
                                If languages IsNot Nothing Then
                                    For Each languageObj As JObject In languages
                                        ' DateTime.Parse follows the current culture. It runs
                                        ' outside the inner Try, so a missing or unparseable
                                        ' revisionDate ends the whole run in the outer Catch
                                        ' rather than skipping this entry.
                                        Dim dateTimePickerValue As DateTime = DateTime.Parse(productObj("revisionDate").ToString)
                                        Dim finDateTime As String = dateTimePickerValue.ToString("dd.MM.yyyy")
                                        ' The filter is a DataTable expression. Quotes in the
                                        ' language are doubled so they stay inside the literal.
                                        ' The product code needs no escaping because the regex
                                        ' limits it to digits, and the date holds only digits and
                                        ' dots.
                                        Dim existingRows As DataRow() = DBdata.Select("ProductCode = '" & finProdCode & "' AND Lang = '" & languageObj("lang").ToString.Replace("'", "''") & "' AND Version = '" & finDateTime & "'")
                                        ' Rows for the same product and language whose Version
                                        ' differs from the incoming revision are the candidates
                                        ' for an update.
                                        Dim existingRows_Outdated As DataRow() = DBdata.Select("ProductCode = '" & finProdCode & "' AND Lang = '" & languageObj("lang").ToString.Replace("'", "''") & "' AND Version <> '" & finDateTime & "'")
                                        Try
                                            ' One exact row plus one older row is not a duplicate.
                                            ' Two exact rows, or two older rows with different
                                            ' versions, are, and the entry is reported and
                                            ' skipped.
                                            If existingRows.Length > 1 OrElse existingRows_Outdated.Length > 1 Then
                                                ' Multiple records found for the same product code and language, indicating duplicate data
                                                ' Handle the duplicate data error
                                                WriteToReport("Multiple records found for ProductCode: " & finProdCode & ", Language: " & languageObj("lang").ToString & ", Version: " & finDateTime & ". Please check the Veltanix data for duplicates.")
                                                ' Counted here because Continue For skips the
                                                ' increment at the end of the loop body, so each
                                                ' entry is counted exactly once.
                                                pulledFromDBCounter = pulledFromDBCounter + 1
                                                Continue For
                                            End If
                                            ' Check if the revision date from JSON is newer than the existing revision date in the database
                                            Dim dateTimePickerJReviD As DateTime = DateTime.ParseExact(productObj("revisionDate").ToString.Trim, "yyyy-MM-dd", Nothing)
                                            ' ParseExact needs a bare yyyy-MM-dd text. A revision
                                            ' date that DateTime.Parse accepted but that has
                                            ' another shape, such as one with a time part, throws
                                            ' here and goes to the inner Catch.
                                            Dim finDateTimeJReviD As String = dateTimePickerJReviD.ToString("dd.MM.yyyy")

                                            ' An exact version match wins over older rows. Missing
                                            ' and outdated rows both go to
                                            ' SaveVeltanixData.LabelModel with the same arguments;
                                            ' only the log text and counter differ here.
                                            If existingRows.Length > 0 Then
                                                WriteToReport("Record: " & finProdCode & ", language: " & languageObj("lang").ToString & " is up to date. RevDate: " & finDateTime)
                                                EventLog.WriteEntry("VeltanixDBUService", "Record: " & finProdCode & ", language: " & languageObj("lang").ToString & " is up to date. RevDate: " & finDateTime, EventLogEntryType.Information)
                                                ' Up-to-date records are only reported and counted;
                                                ' nothing is written.
                                                upToDateCounter = upToDateCounter + 1
                                            ElseIf existingRows_Outdated.Length > 0 Then
                                                ' Update the existing record
                                                SaveVeltanixData.LabelModel(finProdCode, CStr(languageObj("lang")), finDateTimeJReviD)
                                                ' Logged after the LabelModel call, so an exception
                                                ' from that call skips this log line and the counter
                                                ' and goes to the inner Catch.
                                                EventLog.WriteEntry("VeltanixDBUService", "Updating existing record: " & finProdCode & ", language: " & languageObj("lang").ToString, EventLogEntryType.Information)
                                                WriteToReport("Updating existing record: " & finProdCode & ", language: " & languageObj("lang").ToString)
                                                updatedCounter = updatedCounter + 1
                                            Else
                                                ' Insert a new record
                                                SaveVeltanixData.LabelModel(finProdCode, CStr(languageObj("lang")), finDateTimeJReviD)
                                                ' As with updates, the log line and counter come
                                                ' only after LabelModel returns.
                                                EventLog.WriteEntry("VeltanixDBUService", "Inserting new record: " & finProdCode & ", language: " & languageObj("lang").ToString, EventLogEntryType.Information)
                                                WriteToReport("Inserting new record: " & finProdCode & ", language: " & languageObj("lang").ToString)
                                                insertedCounter = insertedCounter + 1
                                            End If

                                        Catch ex As Exception
                                            ' The error is only logged. The entry is still counted
                                            ' below but falls into none of the three outcome
                                            ' counters.
                                            EventLog.WriteEntry("VeltanixDBUService", "Error @ line " & GetLineNumber() & " while sub-processing records with message: " & ex.Message & vbCrLf & " and stack:" & ex.StackTrace, EventLogEntryType.Error)
                                            ' Handle other potential errors if necessary
                                        End Try
                                        ' Counts every entry that reached the inner Try, whatever
                                        ' its outcome.
                                        pulledFromDBCounter = pulledFromDBCounter + 1
                                    Next
                                End If
                            End If
                        End If
                    Next

                    ' Sum up the processed records
                    Dim totalOfRecordsInDB As Integer = upToDateCounter + updatedCounter + insertedCounter
                    ' This count can be larger than the total written to the report. For example,
                    ' 3 current, 1 updated and 1 duplicate give 5 here but 4 in the report line.
                    EventLog.WriteEntry("VeltanixDBUService", pulledFromDBCounter.ToString & " records processed successfully", EventLogEntryType.Information)
                    WriteToReport(totalOfRecordsInDB & " records processed successfully")
                    WriteToReport("Report complete")

                    ' Read from the live registry here, while SendEmailReport separately checks
                    ' the cached REGSettingsEmailReporting. A mail is sent only when both are
                    ' True.
                    If LocalRegSettings.GetValue("EmailReporting") = "True" Then
                        Dim Body As String = "<html><body style='font-family: Arial, sans-serif; color: #333; background-color: #f4f4f4; padding: 20px;'>" &
                             "<div style='max-width: 600px; margin: auto; background-color: #ffffff; border: 1px solid #e0e0e0; padding: 20px; box-shadow: 0 0 10px rgba(0, 0, 0, 0.1);'>" &
                             "<h2 style='color: #0056b3; text-align: center;'>VeltanixDBUservice</h2>" &
                             "<hr style='border: none; border-top: 2px solid #0056b3; margin: 20px 0;'>" &
                             "<p style='font-size: 14px;'>The <strong>VeltanixDBUservice</strong> has successfully completed its update process. Below is a summary of the operation:</p>" &
                             "<ul style='font-size: 14px; line-height: 1.6;'>" &
                             "<li><strong>Total unique product codes processed:</strong> " & productCodes.Count.ToString() & "</li>" &
                             "<li><strong>Total records in database:</strong> " & totalOfRecordsInDB.ToString & "</li>" &
                             "<li><strong>Records up to date:</strong> " & upToDateCounter.ToString() & "</li>" &
                             "<li><strong>Records updated:</strong> " & updatedCounter.ToString() & "</li>" &
                             "<li><strong>Records inserted:</strong> " & insertedCounter.ToString() & "</li>" &
                             "</ul>" &
                             "<p style='font-size: 14px;'>For a detailed report, please refer to the attached file.</p>" &
                             "<p style='font-style: italic; font-size: 14px;'>Task successfully completed on " & DateTime.Now.ToString("dd.MM.yyyy HH:mm") & ".</p>" &
                             "<hr style='border: none; border-top: 1px solid #e0e0e0; margin: 20px 0;'>" &
                             "<p style='text-align: center; font-size: 12px; color: #888;'>This is an automated message from VeltanixDBUservice. Please do not reply to this email.</p>" &
                             "</div></body></html>"
                        ' The report file is passed as the attachment. SendEmailReport attaches it
                        ' only if the path is set and the file exists.
                        SendEmailReport("VeltanixDBUservice - Update completed", Body, LocalRegSettingsEmailReporting.GetValue("EmailAddress").ToString, LocalRegSettingsLogging.GetValue("LogReportFile"))
                    End If
                End If
            Next

        Catch ex As Exception
            ' An exception that reaches here abandons every remaining product and product type in
            ' this run.
            EventLog.WriteEntry("VeltanixDBUService", "Error @ line " & GetLineNumber() & " while processing records with message: " & ex.Message & vbCrLf & " and stack:" & ex.StackTrace, EventLogEntryType.Error)
            ' WriteToLogFile writes only when logging is enabled, unlike the WriteToReport calls
            ' elsewhere, so this error may reach only the event log.
            WriteToLogFile("Error @ line " & GetLineNumber() & " while processing records with message: " & ex.Message)
            If LocalRegSettings.GetValue("EmailReporting") = "True" Then
                Dim ErrBody As String = "<html><body style='font-family: Arial, sans-serif; color: #333; background-color: #f4f4f4; padding: 20px;'>" &
                       "<div style='max-width: 600px; margin: auto; background-color: #ffffff; border: 1px solid #e0e0e0; padding: 20px; box-shadow: 0 0 10px rgba(0, 0, 0, 0.1);'>" &
                       "<h2 style='color: #b30000; text-align: center;'>VeltanixDBUservice - Error Report</h2>" &
                       "<hr style='border: none; border-top: 2px solid #b30000; margin: 20px 0;'>" &
                       "<p style='font-size: 14px;'>An error occurred during the <strong>VeltanixDBUservice</strong> update process. Below are the details:</p>" &
                       "<ul style='font-size: 14px; line-height: 1.6;'>" &
                       "<li><strong>Error message:</strong> " & ex.Message & "</li>" &
                       "<li><strong>Line number:</strong> " & GetLineNumber() & "</li>" &
                       "<li><strong>Stack trace:</strong><br><pre style='background-color: #f8f8f8; padding: 10px; border: 1px solid #e0e0e0; white-space: pre-wrap;'>" & ex.StackTrace & "</pre></li>" &
                       "</ul>" &
                       "<p style='font-size: 14px;'>Please review the details above and take appropriate action to resolve the issue.</p>" &
                       "<p style='font-style: italic; font-size: 14px;'>Error occurred on " & DateTime.Now.ToString("dd.MM.yyyy HH:mm") & ".</p>" &
                       "<hr style='border: none; border-top: 1px solid #e0e0e0; margin: 20px 0;'>" &
                       "<p style='text-align: center; font-size: 12px; color: #888;'>This is an automated error report from VeltanixDBUservice. Please do not reply to this email.</p>" &
                       "</div></body></html>"

                ' The error mail carries no attachment.
                SendEmailReport("VeltanixDBUservice - Error", ErrBody, LocalRegSettingsEmailReporting.GetValue("EmailAddress").ToString, "")
            End If
        End Try
        ' UpdateAllData does not use this count.
        Return pulledFromDBCounter
    End Function

    ''' <summary>
    ''' Appends a timestamped line to the report file whatever the Logging setting, retrying when
    ''' the file is busy, for example while a mail attachment still holds it.
    ''' </summary>
    Public Shared Sub WriteToReport(message As String)
        Dim maxAttempts As Integer = 5
        Dim delay As Integer = 100 ' milliseconds

        ' Attempts 1 to 4 sleep 100 ms after an IOException, at most 400 ms in all. An IOException
        ' on attempt 5 falls through to the general Catch and is logged.
        For attempt = 1 To maxAttempts
            Try
                ' With no cached path the loop exits on the first pass without writing.
                If Not String.IsNullOrEmpty(REGSettingsLogFilePath) Then
                    Using writer As New IO.StreamWriter(REGSettingsLogFilePath, True)
                        ' DateTime.Now is formatted by the current culture, so the timestamp
                        ' format depends on the service account's settings.
                        writer.WriteLine($"{DateTime.Now}: {message}")
                    End Using
                End If
                ' Exit For is reached after a successful write and also when no path is set.
                Exit For ' If successful, exit the loop
            Catch ex As IO.IOException When attempt < maxAttempts
                ' If it's an IOException and we haven't reached max attempts, wait and try again
                Thread.Sleep(delay)
            Catch ex As Exception
                EventLog.WriteEntry("VeltanixDBUService", "Error @ line " & GetLineNumber() & " while WriteToReport with message: " & ex.Message, EventLogEntryType.Error)
                Exit For ' If it's any other exception, exit the loop
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Writes to the same file as WriteToReport, with the same retry rule, but only when logging is
    ''' enabled.
    ''' </summary>
    Private Shared Sub WriteToLogFile(message As String)
        Dim maxAttempts As Integer = 5
        Dim delay As Integer = 100 ' milliseconds

        For attempt = 1 To maxAttempts
            Try
                ' REGSettingsLogging is Boolean, so the text True is converted before comparing.
                ' An unset field is False and nothing is written.
                If REGSettingsLogging = "True" AndAlso Not String.IsNullOrEmpty(REGSettingsLogFilePath) Then
                    Using writer As New IO.StreamWriter(REGSettingsLogFilePath, True)
                        writer.WriteLine($"{DateTime.Now}: {message}")
                    End Using
                End If
                Exit For ' If successful, exit the loop
            Catch ex As IO.IOException When attempt < maxAttempts
                ' If it's an IOException and we haven't reached max attempts, wait and try again
                Thread.Sleep(delay)
            Catch ex As Exception
                EventLog.WriteEntry("VeltanixDBUService", "Error @ line " & GetLineNumber() & " while WriteToReport with message: " & ex.Message, EventLogEntryType.Error)
                Exit For ' If it's any other exception, exit the loop
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Only the timer is stopped. A handler that is already running is not waited for.
    ''' </summary>
    Protected Overrides Sub OnStop()
        ' Stop the timer when the service stops
        If timer IsNot Nothing Then
            ' Logged only when OnStart created a timer.
            EventLog.WriteEntry("VeltanixDBUService", "Stopping VeltanixDBUservice ...", EventLogEntryType.Information)
            timer.Stop()
            timer.Dispose()
        End If
    End Sub

    ' This method returns the line number of the calling code in the VB.NET source
    Public Shared Function GetLineNumber() As Integer
        ' Frame 1 is the caller of this method. File line numbers are available only when debug
        ' symbols are deployed with the binary; otherwise this returns 0.
        Dim callerFrame As New StackFrame(1, True)
        Return callerFrame.GetFileLineNumber
    End Function

    ''' <summary>
    ''' Sends an HTML mail with an optional attachment. It is gated by the cached
    ''' REGSettingsEmailReporting, which stays unset until CheckSettingReg has read it.
    ''' </summary>
    Private Shared Sub SendEmailReport(subject As String, body As String, recipient As String, Optional attachmentPath As String = "")
        ' Read email settings from the registry
        If REGSettingsEmailReporting = "True" Then
            Try
                ' The tuple holds the server, port, sender, user name, password and SSL flag, in
                ' that order.
                Dim emailSettings As (String, Integer, String, String, String, Boolean) = GetEmailSettingsFromRegistry()

                ' Configure the email message
                Dim mailClient As New SmtpClient(emailSettings.Item1, emailSettings.Item2)
                ' Credentials are set even when user name and password are empty strings.
                mailClient.Credentials = New NetworkCredential(emailSettings.Item4, emailSettings.Item5)
                mailClient.EnableSsl = emailSettings.Item6

                Dim reportMessage As New MailMessage With {
            .From = New MailAddress(emailSettings.Item3),
            .Subject = subject,
            .Body = body,
            .IsBodyHtml = True
        }
                ' MailAddressCollection.Add accepts a comma-separated list, so the registry value
                ' may name several recipients.
                reportMessage.To.Add(recipient)

                ' Add attachment if attachment path is provided and file exists
                If Not String.IsNullOrEmpty(attachmentPath) AndAlso IO.File.Exists(attachmentPath) Then
                    ' The Attachment opens the file at this point. The Finally below releases it
                    ' so the next run can truncate the report.
                    Dim reportAttachment As New Attachment(attachmentPath)
                    reportMessage.Attachments.Add(reportAttachment)
                End If
                ' Send the email
                Try
                    mailClient.Send(reportMessage)
                Finally
                    ' Lets the report file go for the next update, sent or not (Mono's
                    ' MailMessage.Dispose leaves the attachments open).
                    reportMessage.Attachments.Dispose()
                    reportMessage.Dispose()
                    mailClient.Dispose()
                End Try

                ' Logged only when Send returned without throwing.
                EventLog.WriteEntry("VeltanixDBUService", "Email report sent successfully.", EventLogEntryType.Information)
            Catch ex As Exception
                ' Mail failures are only logged; the calling update carries on.
                EventLog.WriteEntry("VeltanixDBUService", "Error @ line " & GetLineNumber() & " while sending email report with message: " & ex.Message, EventLogEntryType.Error)
            End Try
        Else
            EventLog.WriteEntry("VeltanixDBUService", "Email reporting is not enabled.", EventLogEntryType.Information)
        End If
    End Sub

    ''' <summary>
    ''' Collects the SMTP settings from the EmailReport subkey. Absent values fall back to defaults,
    ''' and the method throws only when the subkey itself is missing.
    ''' </summary>
    Private Shared Function GetEmailSettingsFromRegistry() As (String, Integer, String, String, String, Boolean)

        If LocalRegSettingsEmailReporting Is Nothing Then
            Throw New Exception("Email settings not found in the registry.")
        End If

        Dim smtpServer As String = LocalRegSettingsEmailReporting.GetValue("EmailServerAddr", "").ToString()
        ' Defaults to port 25 when the value is absent. Non-numeric text throws.
        Dim smtpPort As Integer = Convert.ToInt32(LocalRegSettingsEmailReporting.GetValue("EmailServerPort", 25))
        Dim senderEmail As String = LocalRegSettingsEmailReporting.GetValue("EmailServerSenderAddr", "").ToString()
        Dim senderUsername As String = LocalRegSettingsEmailReporting.GetValue("EmailServerUsername", "").ToString()
        ' The stored password text goes through Crypto.DecryptPass before use.
        Dim senderPassword As String = Crypto.DecryptPass(LocalRegSettingsEmailReporting.GetValue("EmailServerPass", "").ToString())
        ' Text such as True or False in any letter case converts; other text throws.
        Dim useSSL As Boolean = Convert.ToBoolean(LocalRegSettingsEmailReporting.GetValue("EmailServerSSL", False))

        Return (smtpServer, smtpPort, senderEmail, senderUsername, senderPassword, useSSL)
    End Function

    ''' <summary>
    ''' Releases the designer component container before the base service cleanup.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If disposing Then
                If components IsNot Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            ' The base Dispose runs from Finally, so it still runs if disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ''' <summary>
    ''' Process entry point. ServiceBase.Run hands the instance to the service control manager and
    ''' returns only when the service has stopped.
    ''' </summary>
    <MTAThread()>
    <System.Diagnostics.DebuggerNonUserCode()>
    Public Shared Sub Main()
        ServiceBase.Run(New ServiceBase() {New VeltanixDBUservice()})
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Me.ServiceName = "VeltanixDBUservice"
    End Sub

    ''' <summary>
    ''' Sends an authenticated GET request and always returns text. On success that text is the
    ''' response body; on an HTTP error status or exception it is a message, never an exception.
    ''' </summary>
    Private Shared Async Function ExecuteHttpGetRequest(apiUrl As String, queryString As String, accessTok As String) As Threading.Tasks.Task(Of String)
        Dim response As Net.Http.HttpResponseMessage
        Dim result As String
        Try
            ' A new HttpClient is created and disposed on each call.
            Using client As New Net.Http.HttpClient()
                ' Set the authorization header with the access token
                client.DefaultRequestHeaders.Authorization = New Net.Http.Headers.AuthenticationHeaderValue("Bearer", accessTok)

                ' Build the full request URL
                Dim fullUrl As String = apiUrl & queryString

                ' Execute the HTTP GET request
                response = Await client.GetAsync(fullUrl)

                ' Get the result
                result = Await response.Content.ReadAsStringAsync()

                ' Handle the response as needed
                If response.IsSuccessStatusCode Then
                    ' Successful response
                    Return result
                Else
                    ' Error response
                    Dim errorCode As String = "Unknown"
                    ' These defaults stay in place when the error body cannot be read as a JSON
                    ' array.
                    Dim errorMessage As String = "No detailed message available."

                    Try
                        ' Only a JSON array body is used, taking the first element's code and
                        ' message. An object or non-JSON body keeps the defaults.
                        Dim errorResponse As JArray = TryCast(Newtonsoft.Json.JsonConvert.DeserializeObject(result), JArray)
                        If errorResponse IsNot Nothing AndAlso errorResponse.Count > 0 Then
                            ' The ?. gives Nothing when a field is absent, and that Nothing
                            ' replaces the default in the message.
                            errorCode = errorResponse(0)("code")?.ToString()
                            errorMessage = errorResponse(0)("message")?.ToString()
                        End If
                    Catch ex As Exception
                        EventLog.WriteEntry("VeltanixDBUService", "Error parsing error response: " & ex.Message, EventLogEntryType.Error)
                    End Try

                    ' The caller gets this text in place of a body, wraps it in brackets and tries
                    ' to parse it as JSON.
                    Dim errorMsg = $"HTTP request failed with status code {response.StatusCode}. Error code: {errorCode}, Error message: {errorMessage}"
                    EventLog.WriteEntry("VeltanixDBUService", "Error EXEhttp1s while executing httpRequest with message: " & errorMsg, EventLogEntryType.Error)
                    Return errorMsg
                End If
            End Using
        Catch ex As Net.Http.HttpRequestException
            ' Network-level failures, such as DNS or connection errors, return the exception text
            ' in the same way.
            EventLog.WriteEntry("VeltanixDBUService", "Error EXEhhtp2s while executing httpRequest with message: " & ex.Message, EventLogEntryType.Error)
            Return ex.Message
        Catch ex As Exception
            ' Any other exception, such as an invalid URL, is also turned into returned text
            ' rather than rethrown.
            EventLog.WriteEntry("VeltanixDBUService", "Error EXEhttp3s while executing httpRequest with message: " & ex.Message, EventLogEntryType.Error)
            Return ex.Message

        End Try
    End Function
End Class
