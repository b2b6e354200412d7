Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What every test shares: the program's registry settings, written once before any class of the
''' program opens its registry keys, and a way to answer the modal boxes a job opens.
''' </summary>
Public Module TestEnv
    Public Const Root As String = "Software\VeltanixDBU"
    Private _ready As Boolean

    ''' <summary>
    ''' Writes the settings as the wizard saves them on Local storage, with the DB values of the
    ''' SQL Server stand-in, and empties the product store.
    ''' </summary>
    Public Sub Init()
        If _ready Then Return
        _ready = True
        Registry.CurrentUser.DeleteSubKeyTree(Root, False)
        Dim settings = Registry.CurrentUser.CreateSubKey(Root & "\Settings")
        settings.SetValue("APIKey", "test-api-key")
        settings.SetValue("StorType", "Local")
        settings.SetValue("DataTable", "Dedicated")
        settings.SetValue("AutoUpdate", "True")
        settings.SetValue("EmailReporting", "False")
        settings.SetValue("Logging", "False")
        settings.SetValue("VeltanixSearchUrl", "https://my.veltanix.example/api/v1/reports/product/search?")
        settings.SetValue("VeltanixSearchArgs", "revisionDateFrom=2024-06-03&revisionDateTo=2024-12-31&langType=1")
        Dim db = Registry.CurrentUser.CreateSubKey(Root & "\Settings\DBServer")
        db.SetValue("DBserverType", "MSSQL")
        db.SetValue("DBserverConnString", DbConnString)
        db.SetValue("DBname", "VeltanixTest")
        Registry.CurrentUser.CreateSubKey(Root & "\Settings\DBTableMap")
        Dim upd = Registry.CurrentUser.CreateSubKey(Root & "\Settings\DBUpdater")
        upd.SetValue("UpdateFrequency", "Daily")
        upd.SetValue("UpdateRecords", "")
        upd.SetValue("ImportRecords", "")
        upd.SetValue("DayOfWeek", "")
        upd.SetValue("UpdateTimeH", "00")
        upd.SetValue("UpdateTimeM", "01")
        upd.SetValue("ServiceUser", "TESTHOST\svc")
        upd.SetValue("ServiceUserPass", AlviLin.Crypto.EncryptPass("svc-pass"))
        Dim mail = Registry.CurrentUser.CreateSubKey(Root & "\Settings\EmailReport")
        mail.SetValue("EmailAddress", "report@example.test")
        Dim logging = Registry.CurrentUser.CreateSubKey(Root & "\Settings\Logging")
        logging.SetValue("LogReportFile", IO.Path.Combine(IO.Path.GetTempPath(), "VeltanixDBUreport-test.txt"))
        Registry.CurrentUser.CreateSubKey(Root & "\Settings\Language")
        Registry.CurrentUser.CreateSubKey(Root & "\Products")
        Dim langs = Registry.CurrentUser.CreateSubKey(Root & "\lang_codes")
        langs.SetValue("sl", "sl-SI")
        langs.SetValue("en", "en-GB")
        ' Mono keeps written values in memory for a few seconds; closing writes them out, so that
        ' keys the program opens under other spellings of the path read them.
        For Each key In {settings, db, upd, mail, logging, langs}
            key.Close()
        Next
    End Sub

    ''' <summary>Empties the registry's product store.</summary>
    Public Sub ClearProducts()
        Registry.CurrentUser.DeleteSubKeyTree(Root & "\Products", False)
        Registry.CurrentUser.CreateSubKey(Root & "\Products").Close()
    End Sub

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

    ''' <summary>Lets the forms process their messages for a while.</summary>
    Public Sub Pump(milliseconds As Integer)
        Dim until = DateTime.Now.AddMilliseconds(milliseconds)
        While DateTime.Now < until
            Application.DoEvents()
            Thread.Sleep(20)
        End While
    End Sub
End Module
