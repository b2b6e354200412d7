Imports System.Reflection
Imports AlviLin

''' <summary>
''' The main form as the application framework makes it, on one storage type, and what a user's
''' mouse does on its grid.
''' </summary>
Public MustInherit Class MainFormTest

    Protected ReadOnly main As Main

    Protected Sub New(storType As String)
        TestEnv.Init()
        TestEnv.ClearProducts()
        ' Assigning Nothing drops any form a previous test left in the default instance, so the
        ' read on the next line creates a new Main rather than reusing one with old rows and
        ' filter states.
        AlviLin.My.MyProject.Forms.Main = Nothing
        main = AlviLin.My.MyProject.Forms.Main
        main.Show()
        ' Set after Show, so whatever runs while the form loads comes first; the button and menu
        ' handlers the tests click run later and see these values.
        Main.REGSettingsStorType = storType
        Main.REGSettingsAPIKey = "test-api-key"
        ' All three filter boxes start checked so every listed pair is shown; the filter tests
        ' expect that unchecking Import hides pairs with no local copy, Done hides up-to-date ones
        ' and Update hides outdated ones.
        main.MCB_Done.Checked = True
        main.MCB_Update.Checked = True
        main.MCB_Import.Checked = True
    End Sub

    ''' <summary>
    ''' Read anew on each call, so assertions see the grid as it is after the last redraw.
    ''' </summary>
    Protected Function Rows() As List(Of DataGridViewRow)
        Return main.DGV_MainTBL.Rows.Cast(Of DataGridViewRow).ToList()
    End Function

    Protected Function Listed() As List(Of String)
        ' Each row as code/language from columns 0 and 2, in display order, e.g. "1001234/en"; the
        ' assertions compare order as well as content.
        Return Rows().Select(Function(r) r.Cells(0).Value.ToString() & "/" & r.Cells(2).Value.ToString()).ToList()
    End Function

    Protected Function RowOf(code As String, lang As String) As DataGridViewRow
        ' Single throws when the pair is missing or listed twice, so a test fails at once on
        ' either.
        Return Rows().Single(Function(r) r.Cells(0).Value.ToString() = code AndAlso r.Cells(2).Value.ToString() = lang)
    End Function

    ''' <summary>What a user's mouse does: the grid raises its own mouse events.</summary>
    Protected Sub GridMouse(method As String, column As Integer, row As Integer, button As MouseButtons)
        ' Column and row pick the cell, with row -1 meaning the header row as the sort test uses
        ' it; the point (5, 5) and click count 1 describe one click inside it.
        Dim args As New DataGridViewCellMouseEventArgs(column, row, 5, 5, New MouseEventArgs(button, 1, 5, 5, 0))
        ' The protected On... method is reached by reflection; calling it raises the grid's event,
        ' so the form's own handlers run as they would for a real click.
        GetType(DataGridView).GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(main.DGV_MainTBL, {args})
    End Sub

    ''' <summary>Selects the row, right-clicks it and clicks the menu item with that text; returns the menus the right-click opened.</summary>
    Protected Function Choose(row As DataGridViewRow, item As String) As List(Of ContextMenuStrip)
        Dim menus As New List(Of ContextMenuStrip)
        ' Records the grid's ContextMenuStrip each time the form changes it, which is how the test
        ' learns which menus the right-click opened.
        Dim opened As EventHandler = Sub() menus.Add(main.DGV_MainTBL.ContextMenuStrip)
        AddHandler main.DGV_MainTBL.ContextMenuStripChanged, opened
        ' The row is selected first, as a user's left click would do;
        ' RowMenuActsOnTheRowItWasOpenedOn checks that the menu acts on the right-clicked row when
        ' another is selected.
        row.Selected = True
        GridMouse("OnCellMouseClick", 0, row.Index, MouseButtons.Right)
        ' Detached before the item is clicked, so only menus assigned by the right-click are
        ' returned, not any set while the item's handler runs.
        RemoveHandler main.DGV_MainTBL.ContextMenuStripChanged, opened
        ' Single throws if no item, or more than one, has this text; PerformClick runs the item's
        ' handler before returning.
        main.DGV_MainTBL.ContextMenuStrip.Items.Cast(Of ToolStripItem).Single(Function(i) i.Text = item).PerformClick()
        Return menus
    End Function

    ''' <summary>Clicks the progress dialog's Cancel once it has counted the given number of rows.</summary>
    Protected Function ProcessAll(button As Button, Optional cancelAfter As Integer = -1) As List(Of String)
        Dim progress As New List(Of String)
        ' A Forms timer ticks on this thread only while messages are pumped, so it samples only
        ' while the button's handler pumps them, such as while the progress dialog is shown.
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 10}
        AddHandler timer.Tick,
            Sub()
                Dim dialog = Application.OpenForms.OfType(Of AutoUpdateDialog).FirstOrDefault()
                ' Ticks before the dialog opens or after it closes do nothing.
                If dialog Is Nothing Then Return
                ' Each new progress text is kept once, skipping repeats of the last; with 10 ms
                ' ticks a text shown only briefly can be missed.
                If progress.LastOrDefault() <> dialog.MLBL_Progress.Text Then progress.Add(dialog.MLBL_Progress.Text)
                ' The default -1 never cancels; with cancelAfter 1 the click comes once the bar
                ' reaches 1, and it is repeated on later ticks while the dialog stays open.
                If cancelAfter >= 0 AndAlso dialog.PB_Progress.Value >= cancelAfter Then dialog.MBTN_Cancel.PerformClick()
            End Sub
        timer.Start()
        button.PerformClick()
        ' Stops the sampling once the button's handler has returned.
        timer.Dispose()
        Return progress
    End Function

End Class

''' <summary>AlviLin jobs 2 to 8 on Local storage, through the main form's own buttons and menu.</summary>
Public Class MainTests
    Inherits MainFormTest

    Public Sub New()
        MyBase.New("Local")
    End Sub

    <Fact>
    Public Sub RefreshListsEveryRemotePairAsNew()
        ' Nothing is stored locally, so every pair is White; GetAll is enabled and UpdateAll is
        ' not, as no pair is outdated.
        main.MBTN_UpdateData.PerformClick()
        Assert.Equal({"1001234/sl", "1001234/en", "204567/sl", "33300001/sl", "33300001/en"}, Listed())
        Assert.All(Rows(), Sub(r) Assert.Equal(Color.White, r.DefaultCellStyle.BackColor))
        Assert.Equal("15.07.2024", RowOf("1001234", "sl").Cells(5).Value)
        Assert.Contains("Total results: 5", main.RTB_MainLog.Text)
        Assert.True(main.MBTN_GetAll.Enabled)
        Assert.False(main.MBTN_UpdateAll.Enabled)
    End Sub

    <Fact>
    Public Sub RefreshColoursEachPairByItsLocalRevision()
        TestEnv.StoreLocal("1001234", "sl", "15.07.2024")   ' same day as the remote revision: up to date
        TestEnv.StoreLocal("1001234", "en", "01.07.2024")   ' older: update
        TestEnv.StoreLocal("33300001", "sl", "01.12.2024")  ' newer than remote: up to date
        main.MBTN_UpdateData.PerformClick()
        ' Honeydew marks a pair stored at or after the remote revision, MistyRose one stored
        ' before it, White one not stored at all.
        Assert.Equal(Color.Honeydew, RowOf("1001234", "sl").DefaultCellStyle.BackColor)
        Assert.Equal(Color.MistyRose, RowOf("1001234", "en").DefaultCellStyle.BackColor)
        Assert.Equal(Color.Honeydew, RowOf("33300001", "sl").DefaultCellStyle.BackColor)
        Assert.Equal(Color.White, RowOf("204567", "sl").DefaultCellStyle.BackColor)
        ' Column 6 shows the revision stored locally for the pair.
        Assert.Equal("01.07.2024", RowOf("1001234", "en").Cells(6).Value)
        Assert.Equal("01.12.2024", RowOf("1001234", "en").Cells(7).Value)
        Assert.Equal("stored 1001234", RowOf("1001234", "en").Cells(1).Value)
    End Sub

    <Fact>
    Public Sub FilterBoxesRedrawFromTheCachedAnswer()
        TestEnv.StoreLocal("1001234", "sl", "15.07.2024")
        TestEnv.StoreLocal("1001234", "en", "01.07.2024")
        main.MBTN_UpdateData.PerformClick()
        ' The log is cleared so the last assertion can tell whether any filter change went back to
        ' the server.
        main.RTB_MainLog.Clear()
        ' Import off leaves only the two stored pairs, and GetAll is disabled.
        main.MCB_Import.Checked = False
        Assert.Equal({"1001234/sl", "1001234/en"}, Listed())
        Assert.False(main.MBTN_GetAll.Enabled)
        ' Done off also hides the up-to-date 1001234/sl; the outdated pair that is left enables
        ' UpdateAll.
        main.MCB_Done.Checked = False
        Assert.Equal({"1001234/en"}, Listed())
        Assert.True(main.MBTN_UpdateAll.Enabled)
        ' With only Import on, the three unstored pairs show: 204567/sl, 33300001/sl and
        ' 33300001/en.
        main.MCB_Update.Checked = False
        main.MCB_Import.Checked = True
        Assert.Equal(3, Rows().Count)
        Assert.DoesNotContain("Connecting to Veltanix", main.RTB_MainLog.Text)
    End Sub

    <Fact>
    Public Sub ColumnHeaderClickSortsByThatColumn()
        main.MBTN_UpdateData.PerformClick()
        ' Column 5 holds the remote revision; the expected order puts "02.09.2024" before
        ' "15.07.2024", so the values sort as text, not as dates.
        GridMouse("OnColumnHeaderMouseClick", 5, -1, MouseButtons.Left)
        Dim shown = Rows().Select(Function(r) r.Cells(5).Value.ToString()).ToList()
        Assert.Equal({"02.09.2024", "15.07.2024", "15.07.2024", "20.11.2024", "20.11.2024"}, shown)
        Assert.Same(main.DGV_MainTBL.Columns(5), main.DGV_MainTBL.SortedColumn)
    End Sub

    <Fact>
    Public Sub RowImportStoresTheLabelAndReselectsTheRow()
        main.MBTN_UpdateData.PerformClick()
        Dim menus = Choose(RowOf("1001234", "en"), "Import")
        ' Every menu the right-click opened is hidden again once its item is clicked.
        Assert.All(menus, Sub(m) Assert.False(m.Visible))
        Assert.Equal("Degreaser Forte", TestEnv.StoredValue("1001234", "en", "ItemName"))
        Assert.Equal("15.07.2024", TestEnv.StoredValue("1001234", "en", "Version"))
        Assert.Equal("en", TestEnv.StoredValue("1001234", "en", "Lang"))
        Assert.Equal("en-GB", TestEnv.StoredValue("1001234", "en", "lang_code"))
        Assert.Equal("acetone, ethanol", TestEnv.StoredValue("1001234", "en", "Contains.names"))
        Assert.Equal("Apply to a cloth and wipe.", TestEnv.StoredValue("1001234", "en", "Usage.names"))
        ' The pictogram codes are stored joined, each followed by ", ".
        Assert.Equal("GHS07, GHS02, ", TestEnv.StoredValue("1001234", "en", "Pictograms"))
        Assert.Equal("Kemika d.o.o.", TestEnv.StoredValue("1001234", "en", "Supplier.name"))
        Assert.NotNull(TestEnv.StoredValue("1001234", "en", "timestamp"))
        Dim row = RowOf("1001234", "en")
        ' After the import the row is redrawn as up to date and is still selected.
        Assert.Equal(Color.Honeydew, row.DefaultCellStyle.BackColor)
        Assert.True(row.Selected)
        Assert.Contains("Record id:1001234 imported successfully", main.RTB_MainLog.Text)
    End Sub

    <Fact>
    Public Sub RowMenuActsOnTheRowItWasOpenedOn()
        main.MBTN_UpdateData.PerformClick()
        RowOf("204567", "sl").Selected = True
        ' A different row is selected, but the right-click is on 1001234/en, so only that pair is
        ' stored.
        GridMouse("OnCellMouseClick", 0, RowOf("1001234", "en").Index, MouseButtons.Right)
        main.DGV_MainTBL.ContextMenuStrip.Items.Cast(Of ToolStripItem).Single(Function(i) i.Text = "Import").PerformClick()
        Assert.Equal("15.07.2024", TestEnv.StoredValue("1001234", "en", "Version"))
        Assert.Null(TestEnv.StoredValue("204567", "sl", "Version"))
        Assert.Contains("Record id:1001234 imported successfully", main.RTB_MainLog.Text)
    End Sub

    <Fact>
    Public Sub RowUpdateRewritesAnOutdatedLabel()
        ' The local copy is older than the remote 20.11.2024 revision, so the row is outdated and
        ' Update applies.
        TestEnv.StoreLocal("33300001", "sl", "01.07.2024")
        main.MBTN_UpdateData.PerformClick()
        Choose(RowOf("33300001", "sl"), "Update")
        Assert.Equal("20.11.2024", TestEnv.StoredValue("33300001", "sl", "Version"))
        Assert.Equal("W-REV", TestEnv.StoredValue("33300001", "sl", "warnings.code"))
        Assert.Equal(Color.Honeydew, RowOf("33300001", "sl").DefaultCellStyle.BackColor)
        Assert.Contains("Record id:33300001 updated successfully", main.RTB_MainLog.Text)
    End Sub

    <Fact>
    Public Sub ViewShowsTheLabelAndItsUpdateStoresIt()
        main.MBTN_UpdateData.PerformClick()
        Dim shown As String = Nothing
        TestEnv.WithDialogs(Sub() Choose(RowOf("33300001", "en"), "View"),
                            Sub(f)
                                Dim info = DirectCast(f, RecInfo)
                                shown = info.MLBL_Title.Text & "|" & info.MLBL_SubTitle.Text & "|" & info.MTB_RemVer.Text & "|" & info.RTB_Info.Text
                                info.MBTN_UpdateAll.PerformClick()
                            End Sub)
        Assert.StartsWith("Spray lacquer|Version: 2 / Revision: ", shown)
        ' The subtitle ends with the mapped language code, and the remote version field shows 2.
        Assert.Contains("Lang_code: en-GB|2|", shown)
        Assert.Contains("EUH066", shown)
        Assert.Contains("Contains: xylene", shown)
        Assert.Contains("Contains less than 1 %: butanone", shown)
        Assert.Contains("A newer safety data sheet is being prepared.", shown)
        Assert.Equal("20.11.2024", TestEnv.StoredValue("33300001", "en", "Version"))
        ' A second refresh reads the stored copy and shows the pair as up to date.
        main.MBTN_UpdateData.PerformClick()
        Assert.Equal(Color.Honeydew, RowOf("33300001", "en").DefaultCellStyle.BackColor)
    End Sub

    <Fact>
    Public Sub ALanguageTheCodeMapLacksIsShownAndStoredAsItsOwnCode()
        ' Without an "en" entry in lang_codes, the language itself is expected to be shown and
        ' stored as the code.
        Registry.CurrentUser.OpenSubKey(TestEnv.Root & "\lang_codes", True).DeleteValue("en")
        Try
            main.MBTN_UpdateData.PerformClick()
            Dim shown As String = Nothing
            TestEnv.WithDialogs(Sub() Choose(RowOf("33300001", "en"), "View"),
                                Sub(f)
                                    Dim info = DirectCast(f, RecInfo)
                                    shown = info.MLBL_SubTitle.Text
                                    info.MBTN_UpdateAll.PerformClick()
                                End Sub)
            Assert.EndsWith("Lang_code: en", shown)
            Assert.Equal("en", TestEnv.StoredValue("33300001", "en", "lang_code"))
        Finally
            ' Restored in Finally so a failing assertion here does not change later tests.
            TestEnv.Write("\lang_codes", "en", "en-GB")
        End Try
    End Sub

    <Fact>
    Public Sub GetAllStoresEveryListedRow()
        main.MBTN_UpdateData.PerformClick()
        Dim progress = ProcessAll(main.MBTN_GetAll)
        ' Some sampled progress text ends with " of 5", one step per listed row.
        Assert.Contains(progress, Function(p) p.EndsWith(" of 5"))
        Assert.All(Rows(), Sub(r) Assert.Equal(Color.Honeydew, r.DefaultCellStyle.BackColor))
        Assert.Equal("Čistilo za ploščice", TestEnv.StoredValue("204567", "sl", "ItemName"))
        Assert.Contains("All records processed successfully", main.RTB_MainLog.Text)
    End Sub

    <Fact>
    Public Sub GetAllStopsBetweenRowsOnCancel()
        main.MBTN_UpdateData.PerformClick()
        ' Cancel is clicked once one row is counted; the run stops between rows, so at least one
        ' but not all five pairs are stored, and the last listed pair never is.
        ProcessAll(main.MBTN_GetAll, cancelAfter:=1)
        Assert.Contains("Operation cancelled by user.", main.RTB_MainLog.Text)
        Assert.InRange(Rows().Where(Function(r) r.DefaultCellStyle.BackColor = Color.Honeydew).Count(), 1, 4)
        Assert.Null(TestEnv.StoredValue("33300001", "en", "Version"))
    End Sub

    <Fact>
    Public Sub UpdateAllSavesTheRowsTheFiltersShow()
        TestEnv.StoreLocal("1001234", "en", "01.07.2024")
        TestEnv.StoreLocal("33300001", "sl", "01.07.2024")
        main.MBTN_UpdateData.PerformClick()
        ' Only Update stays checked, so the grid shows the two outdated pairs and UpdateAll acts
        ' on just those.
        main.MCB_Done.Checked = False
        main.MCB_Import.Checked = False
        Assert.True(main.MBTN_UpdateAll.Enabled)
        ProcessAll(main.MBTN_UpdateAll)
        Assert.Equal("15.07.2024", TestEnv.StoredValue("1001234", "en", "Version"))
        Assert.Equal("20.11.2024", TestEnv.StoredValue("33300001", "sl", "Version"))
        Assert.Null(TestEnv.StoredValue("204567", "sl", "Version"))
        ' Both pairs are now up to date and 204567/sl was never stored, so with Update the only
        ' box checked nothing is listed.
        Assert.Empty(Rows())
    End Sub

    <Fact>
    Public Sub WrongApiKeyIsShownAndLoggedAndStoresNothing()
        ' The form's API key is replaced before the refresh; the refresh must fail with an error
        ' box and a log entry and leave the Products key empty.
        Main.REGSettingsAPIKey = "wrong-key"
        Dim boxes = TestEnv.WithDialogs(Sub() main.MBTN_UpdateData.PerformClick())
        Assert.Contains(boxes, Function(b) b.Contains("Import error code: UNAUTHORIZED"))
        Assert.Contains("ERROR 88", main.RTB_MainLog.Text)
        Assert.Empty(Registry.CurrentUser.OpenSubKey(TestEnv.Root & "\Products").GetSubKeyNames())
    End Sub
End Class
