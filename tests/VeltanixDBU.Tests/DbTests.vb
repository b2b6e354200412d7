Imports AlviLin

''' <summary>AlviLin's jobs on DB storage, against the SQL Server stand-in.</summary>
Public Class DbTests
    Inherits MainFormTest

    ''' <summary>
    ''' xUnit runs this constructor before every test, so each test starts from an empty
    ''' VeltanixData table in the VeltanixTest database that Main's DB settings now name.
    ''' </summary>
    Public Sub New()
        MyBase.New("DB")
        Main.REGSettingsDBserverConnString = TestEnv.DbConnString
        Main.REGSettingsDBname = "VeltanixTest"
        TestEnv.Sql("DELETE FROM [VeltanixTest].[dbo].[VeltanixData]")
    End Sub

    Private Shared Sub Store(code As String, lang As String, version As String)
        ' ItemName is made from the code, so code 1001234 gives "stored 1001234", and timestamp is
        ' left to the server's clock.
        TestEnv.Sql("INSERT INTO [VeltanixTest].[dbo].[VeltanixData] ([ProductCode], [Lang], [ItemName], [Version], [timestamp]) VALUES (@p0, @p1, @p2, @p3, CURRENT_TIMESTAMP)",
                    code, lang, "stored " & code, version)
    End Sub

    Private Shared Function Stored(code As String, lang As String) As DataRow()
        ' Callers end with Single(), which fails on zero or several rows, so an import that added
        ' a duplicate row would fail the test.
        Return TestEnv.Sql("SELECT * FROM [VeltanixTest].[dbo].[VeltanixData] WHERE [ProductCode] = @p0 AND [Lang] = @p1", code, lang).Select()
    End Function

    <Fact>
    Public Sub LocalDataShowsTheRawTable()
        Store("1001234", "sl", "15.07.2024")
        Store("204567", "sl", "01.09.2024")
        main.MBTN_GetDBData.PerformClick()
        Dim grid = main.DGV_MainTBL
        ' Local data shows the table as it is, so the grid's columns follow the table: 64 of them,
        ' with id first and ProductCode at index 2.
        Assert.Equal(64, grid.Columns.Count)
        Assert.Equal("id", grid.Columns(0).Name)
        Assert.Equal("ProductCode", grid.Columns(2).Name)
        ' Assert.Equal compares the two sequences in order, so the rows must come back in the
        ' order they were stored.
        Assert.Equal({"1001234", "204567"}, grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(2).Value.ToString()))
        Assert.Contains("Loading DB data", main.RTB_MainLog.Text)
    End Sub

    <Fact>
    Public Sub RefreshComparesWithTheTable()
        Store("1001234", "sl", "15.07.2024")
        Store("1001234", "en", "01.07.2024")
        main.MBTN_UpdateData.PerformClick()
        Assert.Contains("DB data loaded", main.RTB_MainLog.Text)
        ' The source version of 1001234 is 15.07.2024, which the update test below writes back, so
        ' the sl row stored with that version is Honeydew, the en row stored with 01.07.2024 is
        ' MistyRose, and 33300001 sl, never stored, stays White.
        Assert.Equal(Color.Honeydew, RowOf("1001234", "sl").DefaultCellStyle.BackColor)
        Assert.Equal(Color.MistyRose, RowOf("1001234", "en").DefaultCellStyle.BackColor)
        Assert.Equal(Color.White, RowOf("33300001", "sl").DefaultCellStyle.BackColor)
        Assert.Equal(Date.Today.ToString("dd.MM.yyyy"), RowOf("1001234", "en").Cells(7).Value)
    End Sub

    <Fact>
    Public Sub RowImportInsertsAndRowUpdateUpdates()
        Store("1001234", "en", "01.07.2024")
        main.MBTN_UpdateData.PerformClick()
        ' 204567 sl has no stored row, so Import must insert one filled from the source row, with
        ' lang_code and a server timestamp set.
        Choose(RowOf("204567", "sl"), "Import")
        Dim inserted = Stored("204567", "sl").Single()
        Assert.Equal("Čistilo za ploščice", inserted("ItemName"))
        Assert.Equal("02.09.2024", inserted("Version"))
        Assert.Equal("sl-SI", inserted("lang_code"))
        Assert.IsType(Of DateTime)(inserted("timestamp"))
        ' 1001234 en is stored with 01.07.2024, so Update must overwrite that row in place with
        ' the source values; Single() shows that no second row was added.
        Choose(RowOf("1001234", "en"), "Update")
        Dim updated = Stored("1001234", "en").Single()
        Assert.Equal("Degreaser Forte", updated("ItemName"))
        Assert.Equal("15.07.2024", updated("Version"))
        Assert.Equal("Apply to a cloth and wipe.", updated("Usage.names"))
        Assert.Equal(Color.Honeydew, RowOf("204567", "sl").DefaultCellStyle.BackColor)
        Assert.Equal(Color.Honeydew, RowOf("1001234", "en").DefaultCellStyle.BackColor)
    End Sub

    ''' <summary>The wizard's DB page (as its storage page leaves it): type, connection string, Test.</summary>
    Private Shared Function TestConnection(connString As String) As String
        Dim wizard As New InstallREG
        wizard.Show()
        ' Hiding the welcome panel and showing the DB panel jumps straight to that page without
        ' going through the earlier pages.
        wizard.PAN_SetupWellcome.Visible = False
        wizard.PAN_Setup3DB.Visible = True
        wizard.MCB_DBtype.SelectedItem = "MSSQL"
        wizard.MTB_ConnString.Text = connString
        Dim log As String = Nothing
        Dim finished = Date.Now.AddSeconds(30)
        TestEnv.WithDialogs(Sub() wizard.MBTN_TestDB.PerformClick(),
                            Sub(f)
                                Dim dialog = DirectCast(f, TestDBconnDialog)
                                ' The two prefixes match both "Connection test successful!" and
                                ' "Connection test failed!"; until one appears or 30 seconds pass,
                                ' the dialog is left open and log stays Nothing.
                                If dialog.RTB.Text.Contains("Connection test s") OrElse dialog.RTB.Text.Contains("Connection test f") OrElse Date.Now > finished Then
                                    log = dialog.RTB.Text
                                    dialog.MBTN_Exit.PerformClick()
                                End If
                            End Sub)
        wizard.Dispose()
        Return log
    End Function

    <Fact>
    Public Sub TestDbConnectionReportsDatabaseTableAndLastRecord()
        Store("1001234", "sl", "15.07.2024")
        Store("33300001", "en", "20.11.2024")
        Dim log = TestConnection(TestEnv.DbConnString)
        Assert.Contains("Recived DB name: VeltanixTest", log)
        Assert.Contains("Recived table name  VeltanixData", log)
        ' 33300001 was stored last, so it is the record reported as the last one.
        Assert.Contains("Recived last record (ProductID =  33300001)", log)
        Assert.Contains("Password=*****", log)
        Assert.Contains("Connection test successful!", log)
    End Sub

    <Fact>
    Public Sub TestDbConnectionFailsOnAWrongDatabase()
        ' Replace changes the string only if it holds exactly "Database=VeltanixTest"; otherwise
        ' this test would connect to the test database itself.
        Dim wrongDatabase = TestConnection(TestEnv.DbConnString.Replace("Database=VeltanixTest", "Database=NoSuchDb"))
        Assert.Contains("Cannot open database ""NoSuchDb""", wrongDatabase)
        Assert.Contains("Connection test failed!", wrongDatabase)
    End Sub
End Class
