' Compares product records from a remote HTTP search API with a local copy kept either in SQL
' Server or under the current user's registry, and lets the user import or refresh them from one
' grid. Settings are read at load from registry keys that are opened when the type is first used,
' and held in shared fields. A refresh fetches JSON with a bearer token and wraps it into a
' JArray. ProcData then reloads the local copy into the shared DBdata table, matches each remote
' product and language against it, and adds grid rows coloured by status. That colour drives the
' right-click menu, and the bulk buttons call LabelModel per row and then refresh. All log output
' goes through Inform into the rich text box.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Security.Principal
Imports Microsoft.Win32
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Class Main

    ''' <summary>
    ''' Prefix for every log line written by AppendBox: day.month.year followed by 24-hour time with
    ''' seconds.
    ''' </summary>
    Dim logDateFormat As String = "dd.MM.yyyy HH:mm:ss"
    ''' <summary>
    ''' Each key is opened read-only once, when the type is first used. A key that is absent at that
    ''' moment stays Nothing for the life of the process, even if it is created later.
    ''' </summary>
    Public Shared LocalRegSettings As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\VeltanixDBU\Settings\")
    Public Shared LocalRegSettingsDBserver As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\VeltanixDBU\Settings\DBServer\")
    Public Shared LocalRegSettingsDBtableMap As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\VeltanixDBU\Settings\DBTableMap\")
    Public Shared LocalRegSettingsDBUpdater As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\VeltanixDBU\Settings\DBUpdater\")
    Public Shared LocalRegSettingsEmailReporting As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\VeltanixDBU\Settings\EmailReport\")
    Public Shared LocalRegSettingsLogging As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\VeltanixDBU\Settings\Logging\")
    Public Shared LocalRegProducts As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\VeltanixDBU\Products\")

    ''' <summary>
    ''' Filled by CheckSettingReg. A missing string value becomes a placeholder text starting with
    ''' Default rather than Nothing, so later code always gets a non-empty string.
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
    Public Shared REGSettingsVeltanixSearchArgs As String
    Public Shared REGSettingsEmailReporting As Boolean
    Public Shared REGSettingsEmailAddress As String
    Public Shared REGSettingsLogging As Boolean
    Public Shared REGSettingsLogFilePath As String
    Public Shared Instance As Main
    Private content
    Private httpClient
    Private myTask
    Private result
    Private myRes
    ''' <summary>
    ''' The base URL ends in a question mark, and the search-arguments setting is appended to it as
    ''' is.
    ''' </summary>
    Dim apiUrl As String = "https://my.veltanix.net/api/v1/reports/product/search?"
    ''' <summary>
    ''' Holds the last successfully parsed response, so the three filter checkboxes can redraw the
    ''' grid without a new request.
    ''' </summary>
    Private VeltanixProducts As Newtonsoft.Json.Linq.JArray
    ''' <summary>
    ''' Set from the search-arguments setting only on an Update click. Any earlier call to
    ''' UpdateAllData sends the bare base URL.
    ''' </summary>
    Dim queryString As String
    ''' <summary>
    ''' Scratch field holding the product code of the record ProcData is processing at the moment.
    ''' </summary>
    Dim INC_ProductID As String
    Dim INC_Language As String
    ''' <summary>
    ''' Shared by RetrieveDataFromDB, RetrieveDataFromREG and MBTN_GetDBData_Click, each of which
    ''' clears its rows before refilling it. ProcData looks records up in it by ProductCode and
    ''' Lang.
    ''' </summary>
    Private DBdata As New DataTable

    Private contextMenu1 As ContextMenuStrip
    Private menuItem As ToolStripMenuItem
    Private MenuItem2 As ToolStripMenuItem

    Public Sub New()
        InitializeComponent()
        ' The handler also carries a Handles clause, so together with this line it runs twice for
        ' each click.
        AddHandler DGV_MainTBL.CellMouseClick, AddressOf DGV_MainTBL_CellMouseClick
        ' Mono hands every added row the row template's own cell style object, so one row's
        ' colour would recolour them all: each added row gets a copy of its own.
        AddHandler DGV_MainTBL.RowsAdded, Sub(sender, e) DGV_MainTBL.Rows(e.RowIndex).DefaultCellStyle = New DataGridViewCellStyle(DGV_MainTBL.RowTemplate.DefaultCellStyle)
    End Sub

    ''' <summary>
    ''' When the process lacks the Administrator role, relaunches the executable through the runas
    ''' verb with the same arguments joined by spaces, then asks the application to exit. A declined
    ''' UAC prompt makes Process.Start throw; the error is shown and logged, and the exit still
    ''' follows.
    ''' </summary>
    Private Sub CheckAndRunElevated()
        ' Check if the current process is running with elevated privileges
        Dim identity = WindowsIdentity.GetCurrent()
        Dim principal = New WindowsPrincipal(identity)
        Dim isElevated = principal.IsInRole(WindowsBuiltInRole.Administrator)

        If Not isElevated Then
            ' Try to restart the application with elevated privileges
            Dim processInfo As New ProcessStartInfo() With {
                .FileName = Application.ExecutablePath,
                .Verb = "runas", ' This triggers the UAC prompt for elevation
                .Arguments = String.Join(" ", Environment.GetCommandLineArgs().Skip(1))
            }

            Try
                Process.Start(processInfo)
            Catch ex As Exception
                MessageBox.Show("This application requires administrator privileges. Please run the application as an administrator.", "Elevation Required", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.Inform(Color.Red, "This application requires administrator privileges. Please run the application as an administrator." & ex.Message & " stack: " & ex.StackTrace)
            End Try
            Application.Exit()
        Else
            Me.Inform(Color.Black, "Application is running as administrator")
        End If
    End Sub
    ''' <summary>
    ''' Builds a fresh menu for each right-click on a data row; header clicks arrive with RowIndex
    ''' -1 and are ignored. The first item's text follows the row colour set in ProcData, so the
    ''' colours there and the comparisons here must change together. MistyRose gives Update, White
    ''' gives Import, and any other colour, such as Honeydew for up-to-date rows, gives Overwrite.
    ''' </summary>
    Private Sub DGV_MainTBL_CellMouseClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles DGV_MainTBL.CellMouseClick
        Try
            If e.Button = MouseButtons.Right AndAlso e.RowIndex >= 0 Then
                Dim rowColor As Color = DGV_MainTBL.Rows(e.RowIndex).DefaultCellStyle.BackColor

                Dim contextMenu As New ContextMenuStrip()
                Dim recordMenuItem As New ToolStripMenuItem()
                Dim viewMenuItem As New ToolStripMenuItem("View")

                If rowColor = Color.MistyRose Then
                    recordMenuItem.Text = "Update"
                ElseIf rowColor = Color.White Then
                    recordMenuItem.Text = "Import"
                Else
                    recordMenuItem.Text = "Overwrite"
                End If
                ' Kept in a field because SaveData reads this text after the grid has been
                ' rebuilt, to choose its success message.
                menuItem = recordMenuItem

                contextMenu.Items.Add(recordMenuItem)
                contextMenu.Items.Add(viewMenuItem)
                ' Mono leaves a menu open when another one is shown, as this handler does twice a click.
                DGV_MainTBL.ContextMenuStrip?.Close()
                DGV_MainTBL.ContextMenuStrip = contextMenu

                ' Both actions read SelectedRows(0), not e.RowIndex, so the clicked row is selected
                ' for them to act on.
                DGV_MainTBL.Rows(e.RowIndex).Selected = True
                ' SaveData and Viewdata take no arguments and work on SelectedRows(0), which is
                ' why the row was selected above.
                AddHandler recordMenuItem.Click, Sub()
                                                     SaveData()
                                                 End Sub
                AddHandler viewMenuItem.Click, Sub()
                                                   Viewdata()
                                               End Sub

                contextMenu.Show(Cursor.Position)
            End If
        Catch ex As Exception
            Me.Inform(Color.Red, "Error @ line " & GetLineNumber() & " while handling the cell mouse click event with message: " & ex.Message)
            Me.Inform(Color.Red, "Error @ line " & GetLineNumber() & " while handling the cell mouse click event with stack trace: " & ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' The order matters: CheckSettingReg must run before any refresh, because the HTTP call and
    ''' ProcData read the shared fields it sets.
    ''' </summary>
    Private Sub Main_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Any {0} and {1} in the label's designed text become the major and minor version numbers.
        Version.Text = String.Format(Version.Text, My.Application.Info.Version.Major, My.Application.Info.Version.Minor)
        CheckAndRunElevated()
        Me.Inform(Color.Black, "Application started")
        CheckSettingReg()

        ' ColumnHeaderMouseClick is also bound through a Handles clause, so this line adds a
        ' second call for each header click.
        AddHandler DGV_MainTBL.ColumnHeaderMouseClick, AddressOf DGV_MainTBL_ColumnHeaderMouseClick
    End Sub
    ''' <summary>
    ''' Sorts the clicked column, ascending unless the check below picks descending. Any exception
    ''' from Sort is logged, not rethrown.
    ''' </summary>
    Private Sub DGV_MainTBL_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles DGV_MainTBL.ColumnHeaderMouseClick
        Try
            Dim dgv As DataGridView = sender
            Dim sortDirection As ListSortDirection = ListSortDirection.Ascending

            ' Check if the column is already sorted
            If dgv.SortedColumn IsNot Nothing AndAlso dgv.SortedColumn.Index = e.ColumnIndex AndAlso dgv.SortOrder = System.Windows.Forms.SortOrder.None Then
                sortDirection = ListSortDirection.Descending
            End If

            ' Perform sorting on the specific column
            dgv.Sort(dgv.Columns(e.ColumnIndex), sortDirection)
        Catch ex As Exception
            Me.Inform(Color.Red, "Error @ line " & GetLineNumber() & " while sorting records with message: " & ex.Message)
            Me.Inform(Color.Red, "Error @ line " & GetLineNumber() & " while sorting records with stack trace: " & ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' Returns False when the root settings key was absent at type initialisation or when any read
    ''' throws; otherwise it returns True once every field is set. Only the root key is checked, so
    ''' a missing subkey such as DBServer leads to a call on Nothing that ends in the Catch. Fields
    ''' read before that point keep their new values and the rest keep their old ones. Because the
    ''' method is Shared, it logs through the default form instance My.Forms.Main.
    ''' </summary>
    Public Shared Function CheckSettingReg() As Boolean
        If Not LocalRegSettings Is Nothing Then
            Try
                REGSettingsAPIKey = If(LocalRegSettings.GetValue("APIKey"), "DefaultAPIKey").ToString()
                REGSettingsStorType = If(LocalRegSettings.GetValue("StorType"), "DefaultStorType").ToString()
                REGSettingsDataTable = If(LocalRegSettings.GetValue("DataTable"), "DefaultDataTable").ToString()
                REGSettingsDBname = If(LocalRegSettingsDBserver.GetValue("DBname"), "DefaultDBname").ToString()
                REGSettingsDBserverType = If(LocalRegSettingsDBserver.GetValue("DBserverType"), "DefaultDBserverType").ToString()
                REGSettingsDBserverConnString = If(LocalRegSettingsDBserver.GetValue("DBserverConnString"), "DefaultDBserverConnString").ToString()
                REGSettingsDBUpdater = If(LocalRegSettings.GetValue("AutoUpdate"), "DefaultAutoUpdate").ToString()
                REGSettingsDBUpdaterFRQ = If(LocalRegSettingsDBUpdater.GetValue("UpdateFrequency"), "DefaultUpdateFrequency").ToString()
                REGSettingsDBUpdaterIMP = If(LocalRegSettingsDBUpdater.GetValue("ImportRecords"), "DefaultImportRecords").ToString()
                REGSettingsDBUpdaterUPD = If(LocalRegSettingsDBUpdater.GetValue("UpdateRecords"), "DefaultUpdateRecords").ToString()
                REGSettingsDBUpdaterDAY = If(LocalRegSettingsDBUpdater.GetValue("DayOfWeek"), "DefaultDayOfWeek").ToString()
                ' EmailReporting and Logging must hold Boolean text; a missing one reads as False.
                REGSettingsEmailReporting = CBool(If(LocalRegSettings.GetValue("EmailReporting"), "False").ToString())
                REGSettingsEmailAddress = If(LocalRegSettingsEmailReporting.GetValue("EmailAddress"), "DefaultEmailAddress").ToString()
                REGSettingsLogging = CBool(If(LocalRegSettings.GetValue("Logging"), "False").ToString())
                REGSettingsLogFilePath = If(LocalRegSettingsLogging.GetValue("LogReportFile"), "DefaultLogReportFile").ToString()
                REGSettingsVeltanixSearchArgs = If(LocalRegSettings.GetValue("VeltanixSearchArgs"), "DefaultVeltanixSearchArgs").ToString()

                My.Forms.Main.Inform(Color.Black, "Settings loaded successfully. REGSettingsDBname = " + REGSettingsDBname)
            Catch ex As Exception
                My.Forms.Main.Inform(Color.Red, "Error @ line " & GetLineNumber() & " while saving records with message: " & ex.Message)
                My.Forms.Main.Inform(Color.Red, "Error @ line " & GetLineNumber() & " while saving records with stack trace: " & ex.StackTrace)
                Return False
            End Try
        Else
            Return False
        End If

        Return True
    End Function
    Private Sub MBTN_UpdateData_Click(sender As Object, e As EventArgs) Handles MBTN_UpdateData.Click
        Me.Inform(Color.Black, "Connecting to Veltanix ...")
        ' UpdateAllData reads queryString, so a refresh started elsewhere reuses the value from
        ' the last click here.
        queryString = REGSettingsVeltanixSearchArgs
        Me.Inform(Color.Black, "API url: " + apiUrl + queryString)
        ' Empty identifiers mean that no row is scrolled to or selected after the refresh.
        UpdateAllData("", "")
    End Sub
    ''' <summary>
    ''' Clears the grid columns so that ProcData recreates its eight columns, then fetches, parses
    ''' and redraws. When both identifiers are given, it scrolls to and selects each row whose
    ''' product code (column 0) and language (column 2) match them.
    ''' </summary>
    Public Sub UpdateAllData(ProductID As String, langID As String)
        'Clear grid
        DGV_MainTBL.Columns.Clear()
        Try
            Dim Retdata As String = ExecuteHttpGetRequest(apiUrl, queryString, REGSettingsAPIKey)
            ' The response is wrapped in brackets so a single JSON object becomes a one-element
            ' JArray for ProcData. After a failed request ExecuteHttpGetRequest returns "", which
            ' becomes "[]". ProcData still runs on that, lists nothing and disables both bulk
            ' buttons. The error text from a non-success status is not JSON, so parsing throws.
            ' VeltanixProducts then keeps the previous response, and the filter checkboxes keep
            ' redrawing it.
            Retdata = "[" & Retdata & "]"

            ' The text is always bracketed, so a parse that succeeds yields a JArray; the Nothing
            ' check only guards the cast.
            VeltanixProducts = TryCast(Newtonsoft.Json.JsonConvert.DeserializeObject(Retdata), JArray)

            If Not VeltanixProducts Is Nothing Then
                ProcData(VeltanixProducts)
            End If
        Catch ex As Exception
            Me.Inform(Color.Red, "ERROR 88: " & ex.Message)
            Me.Inform(Color.Red, "ERROR 88: " & ex.StackTrace)
        End Try
        Try
            If ProductID <> "" And langID <> "" Then
                For i As Integer = 0 To DGV_MainTBL.Rows.Count - 1
                    If DGV_MainTBL.Rows(i).Cells(0).Value.ToString = ProductID AndAlso DGV_MainTBL.Rows(i).Cells(2).Value.ToString = langID Then
                        ' Keeps about ten rows above the match in view. A match at row 25 makes
                        ' row 15 the first row shown, a match at row 4 makes it row 3, and a match
                        ' at row 0 stays at 0 through Math.Max.
                        If i > 10 Then
                            DGV_MainTBL.FirstDisplayedScrollingRowIndex = i - 10
                            DGV_MainTBL.Rows(i).Selected = True
                        Else
                            DGV_MainTBL.FirstDisplayedScrollingRowIndex = Math.Max(i - 1, 0)
                            DGV_MainTBL.Rows(i).Selected = True
                        End If
                    End If
                Next
            End If
            ' Written even when the request or parse above failed, because that failure was
            ' already caught in the first Try.
            Me.Inform(Color.DarkGreen, "Veltanix data recived and processed successfully.")
        Catch ex As Exception
            Me.Inform(Color.Red, "ERROR 221: " & ex.Message & " stack: " & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Each filter checkbox clears the columns and redraws from the cached response. ProcData also
    ''' reloads the local store, so local changes appear without a new HTTP request.
    ''' </summary>
    Private Sub MCB_Done_CheckedChanged(sender As Object, e As EventArgs) Handles MCB_Done.CheckedChanged
        If Not VeltanixProducts Is Nothing Then
            DGV_MainTBL.Columns.Clear()
            ProcData(VeltanixProducts)
        End If
    End Sub

    ''' <summary>
    ''' Same redraw as the Done filter; this checkbox controls the rows whose remote revision is
    ''' newer.
    ''' </summary>
    Private Sub MCB_Update_CheckedChanged(sender As Object, e As EventArgs) Handles MCB_Update.CheckedChanged
        If Not VeltanixProducts Is Nothing Then
            DGV_MainTBL.Columns.Clear()
            ProcData(VeltanixProducts)
        End If
    End Sub

    ''' <summary>
    ''' Same redraw as the Done filter; this checkbox controls remote records that have no local
    ''' row.
    ''' </summary>
    Private Sub MCB_Import_CheckedChanged(sender As Object, e As EventArgs) Handles MCB_Import.CheckedChanged
        If Not VeltanixProducts Is Nothing Then
            DGV_MainTBL.Columns.Clear()
            ProcData(VeltanixProducts)
        End If
    End Sub
    ''' <summary>
    ''' Clears the rows but keeps the columns, so after a registry load Fill maps any matching
    ''' column names and adds the rest. A connection or query failure is logged and the emptied
    ''' table is returned, and ProcData then treats every remote record as new.
    ''' </summary>
    Function RetrieveDataFromDB() As System.Data.DataTable
        DBdata.Clear()
        Me.Inform(Color.Black, "Connecting to local DB ...")
        Try

            ' The Using block closes the connection even when Fill throws.
            Using conToChemiuData As New SqlConnection(REGSettingsDBserverConnString)
            conToChemiuData.Open()
            ' The database name is bracket-quoted with any "]" doubled, so a name a]b becomes
            ' [a]]b]. The schema dbo and the table VeltanixData are fixed.
            Dim selectCommand = New SqlCommand("SELECT * FROM [" + Replace(REGSettingsDBname, "]", "]]") + "].[dbo].[VeltanixData]", conToChemiuData)
            Dim selectAdapter As New SqlDataAdapter(selectCommand)

            selectAdapter.Fill(DBdata)
            Me.Inform(Color.Black, "Processing results ...")
            End Using

        Catch ex As SqlException
            Me.Inform(Color.OrangeRed, "NCE021sql" + ex.Message)
        Catch ex As Exception
            Me.Inform(Color.Red, "NCE021ex" + ex.Message)
        End Try
        Return DBdata
    End Function
    ''' <summary>
    ''' Reads HKCU\Software\VeltanixDBU\Products\&lt;product code&gt;\&lt;language&gt; into DBdata,
    ''' using the column names ProcData reads from the database. Values missing from a key become
    ''' "". An exception stops the scan but keeps the rows already added.
    ''' </summary>
    Function RetrieveDataFromREG() As System.Data.DataTable
        DBdata.Clear()
        ' Unlike the database path, this also drops the columns, so the table ends up with exactly
        ' the columns declared below.
        DBdata.Columns.Clear()
        Me.Inform(Color.Black, "Reading local registry ...")

        ' In this class, ProcData reads only ProductCode, Lang, Version, timestamp and ItemName
        ' from these columns.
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

        Try
            Dim baseKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\VeltanixDBU\Products")

            If baseKey IsNot Nothing Then
                ' Iterate through the "Product" subkeys
                For Each productName As String In baseKey.GetSubKeyNames()
                    Dim productKey As Microsoft.Win32.RegistryKey = baseKey.OpenSubKey(productName)

                    ' Iterate through the "Lang" subkeys within each "Product" subkey
                    For Each langName As String In productKey.GetSubKeyNames()
                        Dim langKey As Microsoft.Win32.RegistryKey = productKey.OpenSubKey(langName)

                        ' Map the registry values to the DataTable columns
                        Dim row As DataRow = DBdata.NewRow()
                        ' Lang starts as the language subkey name and is overwritten further down
                        ' by the key's own Lang value, which is an empty string when absent.
                        ' ProcData matches on that final value.
                        row("ProductCode") = productName
                        row("Lang") = langName
                        row("UFI_Number") = langKey.GetValue("UFI_Number", "")
                        row("ProductCodeDetail") = langKey.GetValue("ProductCodeDetail", "")
                        row("ItemName") = langKey.GetValue("ItemName", "")
                        row("Contains.title") = langKey.GetValue("Contains.title", "")
                        row("Contains.names") = langKey.GetValue("Contains.names", "")
                        row("H_Phrases.title") = langKey.GetValue("H_Phrases.title", "")
                        row("H_Phrases.names") = langKey.GetValue("H_Phrases.names", "")
                        row("EUH_Phrases.title") = langKey.GetValue("EUH_Phrases.title", "")
                        row("EUH_Phrases.names") = langKey.GetValue("EUH_Phrases.names", "")
                        row("P_Phrases.title") = langKey.GetValue("P_Phrases.title", "")
                        row("P_Phrases.names") = langKey.GetValue("P_Phrases.names", "")
                        row("O_Phrases.title") = langKey.GetValue("O_Phrases.title", "")
                        row("O_Phrases.names") = langKey.GetValue("O_Phrases.names", "")
                        row("PPP_Phrases.title") = langKey.GetValue("PPP_Phrases.title", "")
                        row("PPP_Phrases.names") = langKey.GetValue("PPP_Phrases.names", "")
                        row("Links.url") = langKey.GetValue("Links.url", "")
                        row("Storage.title") = langKey.GetValue("Storage.title", "")
                        row("Storage.names") = langKey.GetValue("Storage.names", "")
                        row("Usage.title") = langKey.GetValue("Usage.title", "")
                        row("Usage.names") = langKey.GetValue("Usage.names", "")
                        row("UsageAgainst.title") = langKey.GetValue("UsageAgainst.title", "")
                        row("UsageAgainst.names") = langKey.GetValue("UsageAgainst.names", "")
                        row("voc.title") = langKey.GetValue("voc.title", "")
                        row("voc.names") = langKey.GetValue("voc.names", "")
                        row("MandatoryText.title") = langKey.GetValue("MandatoryText.title", "")
                        row("MandatoryText.names") = langKey.GetValue("MandatoryText.names", "")
                        row("LabelDescription.title") = langKey.GetValue("LabelDescription.title", "")
                        row("LabelDescription.names") = langKey.GetValue("LabelDescription.names", "")
                        row("LabelInstruction.title") = langKey.GetValue("LabelInstruction.title", "")
                        row("LabelInstruction.names") = langKey.GetValue("LabelInstruction.names", "")
                        row("LabelAdditionalInformation.title") = langKey.GetValue("LabelAdditionalInformation.title", "")
                        row("LabelAdditionalInformation.names") = langKey.GetValue("LabelAdditionalInformation.names", "")
                        row("LabelExpirationDate.title") = langKey.GetValue("LabelExpirationDate.title", "")
                        row("LabelExpirationDate.names") = langKey.GetValue("LabelExpirationDate.names", "")
                        row("DetergentsRegulation.title") = langKey.GetValue("DetergentsRegulation.title", "")
                        row("DetergentsRegulation.names") = langKey.GetValue("DetergentsRegulation.names", "")
                        row("Supplier.name") = langKey.GetValue("Supplier.name", "")
                        row("Supplier.address") = langKey.GetValue("Supplier.address", "")
                        row("Supplier.post_code") = langKey.GetValue("Supplier.post_code", "")
                        row("Supplier.city") = langKey.GetValue("Supplier.city", "")
                        row("Supplier.phone") = langKey.GetValue("Supplier.phone", "")
                        row("Supplier.country_code") = langKey.GetValue("Supplier.country_code", "")
                        row("Supplier.titles.country") = langKey.GetValue("Supplier.titles.country", "")
                        row("Supplier.titles.titleSupplier") = langKey.GetValue("Supplier.titles.titleSupplier", "")
                        row("Supplier.titles.titlePhone") = langKey.GetValue("Supplier.titles.titlePhone", "")
                        row("UN_NUmber") = langKey.GetValue("UN_NUmber", "")
                        row("IsDgrEnv") = langKey.GetValue("IsDgrEnv", "")
                        row("LimitedQuantity") = langKey.GetValue("LimitedQuantity", "")
                        row("HazardLabel") = langKey.GetValue("HazardLabel", "")
                        row("PackagingGroup") = langKey.GetValue("PackagingGroup", "")
                        row("TunnelCode") = langKey.GetValue("TunnelCode", "")
                        row("TransportCategory") = langKey.GetValue("TransportCategory", "")
                        row("StorageClass") = langKey.GetValue("StorageClass", "")
                        row("Pictograms") = langKey.GetValue("Pictograms", "")
                        row("SignalWords.name") = langKey.GetValue("SignalWords.name", "")
                        row("warnings.code") = langKey.GetValue("warnings.code", "")
                        row("warnings.message") = langKey.GetValue("warnings.message", "")
                        row("warnings.linkEntity") = langKey.GetValue("warnings.linkEntity", "")
                        row("Version") = langKey.GetValue("Version", "")
                        row("Lang") = langKey.GetValue("Lang", "")
                        row("lang_code") = langKey.GetValue("lang_code", "")
                        row("timestamp") = langKey.GetValue("timestamp", "")

                        ' Add the row to the DataTable
                        DBdata.Rows.Add(row)
                        ' Each subkey is closed after its row is added, so that only the base key
                        ' stays open across the scan.
                        langKey.Close()
                    Next
                    productKey.Close()
                Next
                baseKey.Close()
            End If
        Catch ex As Exception
            Me.Inform(Color.Red, "ERROR 1188: " & ex.Message)
        End Try
        Me.Inform(Color.Black, "Processing results ...")
        Return DBdata
    End Function
    ''' <summary>
    ''' Reloads the local store chosen by StorType, then walks each object's products array and each
    ''' language of each product. It adds one grid row per pair that passes the checkbox filter for
    ''' its status. The return value counts every accepted product-language pair, whether shown or
    ''' filtered out. An exception, such as a date in an unexpected format, abandons the rest of the
    ''' loop and skips the button updates, leaving the rows added so far.
    ''' </summary>
    Function ProcData(ByVal incData As Newtonsoft.Json.Linq.JArray) As Integer
        Dim ImportBTNEnable As Boolean = False
        Dim UpdateBTNEnable As Boolean = False
        ' StorType is compared case-sensitively. Any other value, including the placeholder for a
        ' missing setting, loads nothing and leaves DBdata as it was, so matching uses whatever
        ' the table held before.
        If REGSettingsStorType = "DB" Then
            RetrieveDataFromDB()
            Me.Inform(Color.Black, "DB data loaded")
        ElseIf REGSettingsStorType = "Local" Then
            RetrieveDataFromREG()
            Me.Inform(Color.Black, "Local data loaded")
        End If
        Dim recCounter As Integer = 0
        Try
            ' Unbinds any table that MBTN_GetDBData bound, because Rows.Add cannot be used on a
            ' data-bound grid.
            DGV_MainTBL.DataSource = Nothing
            ' Create DataGridView columns if they don't exist
            If DGV_MainTBL.Columns.Count = 0 Then
                DGV_MainTBL.Columns.Add("productCode", "Product Code")
                DGV_MainTBL.Columns.Add("itemName", "Product name")
                DGV_MainTBL.Columns.Add("languages", "Language")
                DGV_MainTBL.Columns.Add("dateCreated", "Date Created")
                DGV_MainTBL.Columns.Add("version", "Remote version")
                DGV_MainTBL.Columns.Add("revisionDate", "Remote revision date")
                DGV_MainTBL.Columns.Add("Version", "Local revision date")
                DGV_MainTBL.Columns.Add("lastUpdate", "Last updated")
                DGV_MainTBL.Columns(0).Width = 100
                DGV_MainTBL.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                DGV_MainTBL.Columns(2).Width = 75
                DGV_MainTBL.Columns(3).Width = 100
                DGV_MainTBL.Columns(4).Width = 75
                DGV_MainTBL.Columns(5).Width = 100
                DGV_MainTBL.Columns(6).Width = 150
                DGV_MainTBL.Columns(7).Width = 100
                DGV_MainTBL.Columns(0).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                DGV_MainTBL.Columns(1).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                DGV_MainTBL.Columns(2).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                DGV_MainTBL.Columns(3).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                DGV_MainTBL.Columns(4).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                DGV_MainTBL.Columns(5).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                DGV_MainTBL.Columns(6).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                DGV_MainTBL.Columns(7).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                DGV_MainTBL.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                DGV_MainTBL.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                DGV_MainTBL.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                DGV_MainTBL.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                DGV_MainTBL.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                DGV_MainTBL.Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                DGV_MainTBL.Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                DGV_MainTBL.Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                DGV_MainTBL.Columns(0).SortMode = DataGridViewColumnSortMode.Automatic
                DGV_MainTBL.Columns(1).SortMode = DataGridViewColumnSortMode.Automatic
                DGV_MainTBL.Columns(2).SortMode = DataGridViewColumnSortMode.Automatic
                DGV_MainTBL.Columns(3).SortMode = DataGridViewColumnSortMode.Automatic
                DGV_MainTBL.Columns(4).SortMode = DataGridViewColumnSortMode.Automatic
                DGV_MainTBL.Columns(5).SortMode = DataGridViewColumnSortMode.Automatic
                DGV_MainTBL.Columns(6).SortMode = DataGridViewColumnSortMode.Automatic
                DGV_MainTBL.Columns(7).SortMode = DataGridViewColumnSortMode.Automatic
            End If

            ' Process and filter the data
            For Each jsonobj As Newtonsoft.Json.Linq.JObject In incData
                'Get list of product attributes
                Dim children As Newtonsoft.Json.Linq.JArray = TryCast(jsonobj("products"), Newtonsoft.Json.Linq.JArray)
                'Process every product
                If Not children Is Nothing AndAlso children.Count > 0 Then
                    For Each child As Newtonsoft.Json.Linq.JObject In children
                        ' Check if "productCode" key exists and is not empty
                        Dim productCode As Object = child("productCode")
                        If Not productCode Is Nothing AndAlso Not String.IsNullOrEmpty(productCode.ToString()) Then
                            ' Process the product code
                            Dim cleanedProductCode As String = productCode.ToString()

                            ' Only product codes that consist of 6 to 8 digits are processed
                            If System.Text.RegularExpressions.Regex.IsMatch(cleanedProductCode, "^\d{6,8}$") Then
                                ' Keep the product code as it is
                                INC_ProductID = cleanedProductCode
                                Dim myLangs As Newtonsoft.Json.Linq.JArray = TryCast(child("languages"), Newtonsoft.Json.Linq.JArray)
                                If Not myLangs Is Nothing Then
                                    For Each lang As Newtonsoft.Json.Linq.JObject In myLangs
                                        ' The code and language are placed in single quotes inside
                                        ' the filter text. Only the first matching row is used
                                        ' below.
                                        Dim chkTODO() As DataRow = DBdata.Select("ProductCode = '" & INC_ProductID & "'" _
                                                                        & " AND Lang = '" & lang("lang").ToString() & "'")
                                        ' Both remote dates must be exact yyyy-MM-dd text after
                                        ' trimming, and they are shown as dd.MM.yyyy. Any other
                                        ' form throws and ends processing through the outer Catch.
                                        Dim parsedDateCreated As Date = DateTime.ParseExact(child("dateCreated").ToString().Trim(), "yyyy-MM-dd", Nothing)
                                        Dim parsedRevisionDate As Date = DateTime.ParseExact(child("revisionDate").ToString().Trim(), "yyyy-MM-dd", Nothing)
                                        Dim dateCreated As String = parsedDateCreated.ToString("dd.MM.yyyy")
                                        Dim revisionDate As String = parsedRevisionDate.ToString("dd.MM.yyyy")

                                        If chkTODO.Length > 0 Then
                                            Dim LCLVersion As String = "0"
                                            Dim LCLItemName As String = ""
                                            LCLVersion = chkTODO(0).Item("Version").ToString()
                                            Dim LCLTimestamp As String = chkTODO(0).Item("timestamp").ToString()
                                            LCLItemName = chkTODO(0).Item("ItemName").ToString()

                                            ' The local Version value must be a dd.MM.yyyy date,
                                            ' the same form as the displayed revision date that
                                            ' SaveData passes on. The timestamp may be any text
                                            ' that DateTime.Parse accepts under the current
                                            ' culture.
                                            Dim ParsedLCLVersion As Date = DateTime.ParseExact(LCLVersion, "dd.MM.yyyy", Nothing)
                                            Dim ParsedLCLTimestamp As Date = DateTime.Parse(LCLTimestamp)
                                            Dim FormatedParsedLCLTimestamp As String = ParsedLCLTimestamp.ToString("dd.MM.yyyy")

                                            ' Only a strictly later remote revision date counts as
                                            ' an update. A remote date one day after the local one
                                            ' gives a MistyRose row, and the same day gives a
                                            ' Honeydew row.
                                            If DateTime.Compare(parsedRevisionDate, ParsedLCLVersion) > 0 Then
                                                ' CHK Newer revision available from Veltanix
                                                If MCB_Update.Checked Then
                                                    DGV_MainTBL.Rows.Add(INC_ProductID, LCLItemName, lang("lang"), dateCreated, child("version"), revisionDate, LCLVersion, FormatedParsedLCLTimestamp)
                                                    DGV_MainTBL.Rows(DGV_MainTBL.Rows.Count - 1).DefaultCellStyle.BackColor = Color.MistyRose
                                                    UpdateBTNEnable = True
                                                End If
                                            Else
                                                ' CHK Revision up to date
                                                If MCB_Done.Checked Then
                                                    DGV_MainTBL.Rows.Add(INC_ProductID, LCLItemName, lang("lang"), dateCreated, child("version"), revisionDate, LCLVersion, FormatedParsedLCLTimestamp)
                                                    DGV_MainTBL.Rows(DGV_MainTBL.Rows.Count - 1).DefaultCellStyle.BackColor = Color.Honeydew
                                                    UpdateBTNEnable = False
                                                End If
                                            End If
                                        Else
                                            ' CHK New record fromVeltanix
                                            If MCB_Import.Checked Then
                                                ' A new record has no local name or dates, so
                                                ' columns 1, 6 and 7 hold empty strings.
                                                DGV_MainTBL.Rows.Add(INC_ProductID, "", lang("lang"), dateCreated, child("version"), revisionDate, "", "")
                                                DGV_MainTBL.Rows(DGV_MainTBL.Rows.Count - 1).DefaultCellStyle.BackColor = Color.White
                                                ImportBTNEnable = True
                                            End If
                                        End If
                                        recCounter += 1
                                    Next lang
                                End If
                            End If
                        End If
                    Next child
                End If
            Next jsonobj

            ' GetAll follows the new-record rows and UpdateAll follows the update rows. Both
            ' buttons then run ProcessAllRecords over every row in the grid.
            If ImportBTNEnable = True Then
                MBTN_GetAll.Enabled = True
            Else
                MBTN_GetAll.Enabled = False
            End If
            If UpdateBTNEnable = True Then
                MBTN_UpdateAll.Enabled = True
            Else
                MBTN_UpdateAll.Enabled = False
            End If
            Me.Inform(Color.Black, "Total results: " & recCounter)

        Catch ex As Exception
            Me.Inform(Color.Red, "EXE Error: " & ex.Message)
            Me.Inform(Color.Red, "EXE Stack: " & ex.StackTrace)
        End Try
        Return recCounter
    End Function

    ''' <summary>
    ''' While attached to the grid, paints selected cells yellow with red text.
    ''' </summary>
    Private Sub DGV_MainTBL_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs)
        If DirectCast(sender, DataGridView).Rows(e.RowIndex).Cells(e.ColumnIndex).Selected() Then
            e.CellStyle.BackColor = Color.Yellow
            e.CellStyle.ForeColor = Color.Red
        End If
    End Sub
    ''' <summary>
    ''' Sends one GET with a bearer token and blocks on .Result, so the calling UI thread waits for
    ''' the whole request. On a success status it returns the body. On a failure status it returns a
    ''' two-line error text after showing it in a message box. After any exception it writes to the
    ''' event log and returns an empty string.
    ''' </summary>
    Private Shared Function ExecuteHttpGetRequest(apiUrl As String, queryString As String, accessTok As String) As String
        Dim ImportResp As String = ""
        Dim RespBody As String
        Try
            Using httpClient As New HttpClient()
                httpClient.DefaultRequestHeaders.Authorization = New AuthenticationHeaderValue("Bearer", accessTok)
                ' Plain concatenation: the base URL already ends in a question mark, so the query
                ' string must not start with one.
                Dim requestUrl As String = apiUrl & queryString
                Dim response As HttpResponseMessage = httpClient.GetAsync(requestUrl).Result
                RespBody = response.Content.ReadAsStringAsync().Result

                If response.IsSuccessStatusCode Then
                    Return RespBody
                Else
                    Dim errorMessage As String = "Unknown"
                    Dim errorResponse As String = "No detailed message available."

                    Try
                        ' An error body is read as a JSON array whose first element carries code
                        ' and message. An object or any other shape keeps the Unknown defaults,
                        ' and a missing property gives Nothing through the ?. operator.
                        Dim jsonArray As JArray = TryCast(JsonConvert.DeserializeObject(RespBody), JArray)
                        If Not jsonArray Is Nothing AndAlso jsonArray.Count > 0 Then
                            errorMessage = jsonArray(0)("code")?.ToString()
                            errorResponse = jsonArray(0)("message")?.ToString()
                        End If
                    Catch ex As Exception
                        ' EventLog.WriteEntry registers the VeltanixDBUService source on first use
                        ' if it does not exist, and that needs administrator rights.
                        EventLog.WriteEntry("VeltanixDBUService", "Error parsing error response: " & ex.Message, EventLogEntryType.Error)
                    End Try

                    ImportResp = $"Import error code: {errorMessage}" & Environment.NewLine & $"Import error message: {errorResponse}"

                    EventLog.WriteEntry("VeltanixDBUService", "Error @ line " & GetLineNumber() & " while executing httpRequest with message: " & ImportResp, EventLogEntryType.Error)

                    MsgBox(ImportResp, MsgBoxStyle.Critical, "Import Error")
                    Return ImportResp
                End If
            End Using
        Catch ex As Exception
            EventLog.WriteEntry("VeltanixDBUService", "Error @ line " & GetLineNumber() & " executeHttpGet: " & ex.Message, EventLogEntryType.Error)
            MsgBox("An unexpected error occurred. Please check the Event Log for details.", MsgBoxStyle.Critical, "Unexpected Error")
            Return ImportResp
        End Try
    End Function
    ''' <summary>
    ''' Writes one timestamped line to the log box in the given colour. Every exception is
    ''' swallowed, so a logging failure never reaches the caller.
    ''' </summary>
    Public Function Inform(color As Color, ByVal Message As String) As Message
        Try
            ' The colour is set on the current selection, and AppendBox moves the caret to the end
            ' after each line, so the colour applies where the next text is appended.
            RTB_MainLog.SelectionColor = color
            AppendBox(RTB_MainLog, Message)
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' From a thread other than the box's own, it calls itself again on that thread through
    ''' AppendBoxDelegate. The scroll to the end sits in a separate Try, so a failed append still
    ''' scrolls.
    ''' </summary>
    Public Sub AppendBox(TB As RichTextBox, txt As String)
        Try
            If TB.InvokeRequired Then
                TB.Invoke(New AppendBoxDelegate(AddressOf AppendBox), New Object() {TB, txt})
            Else
                TB.AppendText(System.DateTime.Now.ToString(logDateFormat) & " | ")
                TB.AppendText(txt & vbCrLf)
            End If

        Catch ex As Exception

        End Try
        Try
            Dim len As Integer = TB.Text.Length
            TB.SelectionStart = len
            TB.ScrollToCaret()

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Has the same signature as AppendBox, which Control.Invoke needs to marshal the call.
    ''' </summary>
    Delegate Sub AppendBoxDelegate(TB As RichTextBox, txt As String)

    Private Sub MBTN_Exit_Click(sender As Object, e As EventArgs) Handles MBTN_Exit.Click
        Me.Inform(Color.Black, "Exiting ...")
        Me.Close()
    End Sub

    Private Sub MBTN_ImportAll_Click(sender As Object, e As EventArgs) Handles MBTN_ImportAll.Click
    End Sub

    ''' <summary>
    ''' Calls LabelModel for every row now in the grid, whatever its colour, with the product code,
    ''' the language and column 5, the remote revision date as dd.MM.yyyy text. DoEvents keeps the
    ''' progress dialog painting and lets its cancel flag change between rows; the flag is checked
    ''' before each row. Both outcomes end with a full refresh through the Update button.
    ''' </summary>
    Private Sub ProcessAllRecords()
        Dim updateDialog As New AutoUpdateDialog
        updateDialog.Show()
        Application.DoEvents() ' Ensure the dialog is shown immediately

        ' Calculate the total number of records to be processed
        Dim totalCount As Integer = DGV_MainTBL.Rows.Count
        Dim currentCount As Integer = 0

        For Each row As DataGridViewRow In DGV_MainTBL.Rows
            If updateDialog.CancelRequested Then Exit For ' Exit if cancellation is requested

            Try
                ' Extract the required values from the row
                Dim productId As String = row.Cells(0).Value.ToString()
                Dim languageId As String = row.Cells(2).Value.ToString()
                Dim remoteVersion As String = row.Cells(5).Value.ToString()

                ' Call the method to process the data
                SaveVeltanixData.LabelModel(productId, languageId, remoteVersion)

                ' Update progress
                currentCount += 1
                updateDialog.UpdateProgress(currentCount, totalCount)
                Application.DoEvents() ' Keep the UI responsive
            Catch ex As Exception
                ' The error is shown and the loop moves on to the next row rather than stopping.
                MessageBox.Show($"Error processing record {currentCount}: {ex.Message}", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Next

        updateDialog.Close()

        ' Check if the operation was cancelled
        If updateDialog.CancelRequested Then
            Me.Inform(Color.Black, "Operation cancelled by user.")
            ' PerformClick re-reads the search setting and rebuilds the grid, so row statuses
            ' reflect what has been saved.
            MBTN_UpdateData.PerformClick()
        Else
            Me.Inform(Color.DarkGreen, "All records processed successfully. Refreshing table ...")
            MBTN_UpdateData.PerformClick()
        End If
    End Sub

    Private Sub MBTN_UpdateAll_Click(sender As Object, e As EventArgs) Handles MBTN_UpdateAll.Click
        ' Same routine as the GetAll button; which rows it touches depends only on what the
        ' filters currently show.
        ProcessAllRecords()
    End Sub
    Private Sub MBTN_Reset_Click(sender As Object, e As EventArgs)

        ' Clear columns
        DGV_MainTBL.Columns.Clear()

        DGV_MainTBL.DataSource = Nothing
    End Sub

    ''' <summary>
    ''' Shows the raw VeltanixData table whatever StorType is set to. It fills the shared DBdata,
    ''' which ProcData reloads on its next run. The widths below assume at least seven columns. With
    ''' fewer, the code throws into the Catch after the data is already bound.
    ''' </summary>
    Private Sub MBTN_GetDBData_Click(sender As Object, e As EventArgs) Handles MBTN_GetDBData.Click
        ' Fills the same shared table that ProcData later reloads and matches against.
        DBdata.Clear()

        Try
            Using conToChemiuData As New SqlConnection(REGSettingsDBserverConnString)
            conToChemiuData.Open()
            Dim selectCommand = New SqlCommand("SELECT * FROM [" + Replace(REGSettingsDBname, "]", "]]") + "].[dbo].[VeltanixData]", conToChemiuData)
            Dim selectAdapter As New SqlDataAdapter(selectCommand)

            selectAdapter.Fill(DBdata)
            End Using

            DGV_MainTBL.Rows.Clear()
            DGV_MainTBL.Columns.Clear()
            DGV_MainTBL.RowsDefaultCellStyle.BackColor = Color.White
            ' Binding generates one grid column per table column, replacing the eight columns
            ' built by ProcData.
            DGV_MainTBL.DataSource = DBdata
            DGV_MainTBL.Columns(0).Width = 50
            DGV_MainTBL.Columns(1).Width = 200
            DGV_MainTBL.Columns(2).Width = 150
            DGV_MainTBL.Columns(3).Width = 50
            DGV_MainTBL.Columns(4).Width = 350
            DGV_MainTBL.Columns(5).Width = 50
            DGV_MainTBL.Columns(6).Width = 150
            Me.Inform(Color.Black, "Loading DB data")

        Catch ex As SqlException
            Me.Inform(Color.OrangeRed, "NCE021sql" + ex.Message)
        Catch ex As Exception
            Me.Inform(Color.Red, "NCE021ex" + ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Opens RecInfo modally with the eight cell texts of the first selected row, in grid column
    ''' order. It needs a selected row with at least eight cells whose values are not Nothing,
    ''' because Value.ToString on Nothing throws.
    ''' </summary>
    Public Function Viewdata()
        Me.Inform(Color.Black, "")
        Me.Inform(Color.Black, "Creating view for product: " & DGV_MainTBL.SelectedRows(0).Cells(0).Value.ToString & " " & DGV_MainTBL.SelectedRows(0).Cells(1).Value.ToString)

        Dim RecInfoDia As New RecInfo(DGV_MainTBL.SelectedRows(0).Cells(0).Value.ToString,
                                          DGV_MainTBL.SelectedRows(0).Cells(1).Value.ToString,
                                          DGV_MainTBL.SelectedRows(0).Cells(2).Value.ToString,
                                          DGV_MainTBL.SelectedRows(0).Cells(3).Value.ToString,
                                          DGV_MainTBL.SelectedRows(0).Cells(4).Value.ToString,
                                          DGV_MainTBL.SelectedRows(0).Cells(5).Value.ToString,
                                          DGV_MainTBL.SelectedRows(0).Cells(6).Value.ToString,
                                          DGV_MainTBL.SelectedRows(0).Cells(7).Value.ToString
                                          )
        RecInfoDia.ShowDialog()
        Return True
    End Function
    ''' <summary>
    ''' Calls LabelModel with the product code, the language and the remote revision date text. It
    ''' then refreshes through UpdateAllData with the same code and language, so the row is scrolled
    ''' back into view and selected with its new colour. The success message is picked from
    ''' menuItem's text as it was when the menu opened, and the Overwrite text logs none.
    ''' </summary>
    Public Function SaveData()

        Me.Inform(Color.Black, "")
        Me.Inform(Color.OrangeRed, "Importing record: " & DGV_MainTBL.SelectedRows(0).Cells(0).Value.ToString & " " & DGV_MainTBL.SelectedRows(0).Cells(1).Value.ToString)

        SaveVeltanixData.LabelModel(DGV_MainTBL.SelectedRows(0).Cells(0).Value.ToString,
                                   DGV_MainTBL.SelectedRows(0).Cells(2).Value.ToString,
                                   DGV_MainTBL.SelectedRows(0).Cells(5).Value.ToString
                                   )

        ' Read before UpdateAllData rebuilds the grid and replaces the selected row.
        Dim SelProductCode As String = DGV_MainTBL.SelectedRows(0).Cells(0).Value.ToString()
        Dim SelLangCode As String = DGV_MainTBL.SelectedRows(0).Cells(2).Value.ToString()
        UpdateAllData(DGV_MainTBL.SelectedRows(0).Cells(0).Value.ToString, DGV_MainTBL.SelectedRows(0).Cells(2).Value.ToString)

        If menuItem.Text = "Import" Then
            Me.Inform(Color.DarkGreen, "Record id:" & SelProductCode & " imported successfully")
        ElseIf menuItem.Text = "Update" Then
            Me.Inform(Color.DarkGreen, "Record id:" & SelProductCode & " updated successfully")
        End If
        Return True
    End Function
    'Setings section
    Private Sub MTB_Settings_Click(sender As Object, e As EventArgs) Handles MTB_Settings.Click
        Dim SettingsForm As New InstallREG
        SettingsForm.ShowDialog()
        ' Mono: the wizard's Application.Exit() closes every form but ends only the wizard's message
        ' loop, and the quit it posts goes to the closed main form's window: quit the main loop here.
        If Me.IsDisposed Then
            My.Application.ApplicationContext.MainForm = Nothing
            Application.Exit()
        End If
    End Sub

    Private Sub MetroButton1_Click(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' Closes the splash form when the main window closes; any exception from that is ignored.
    ''' </summary>
    Private Sub Main_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            My.Forms.SplashScreen.Close()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub MBTN_GetAll_Click(sender As Object, e As EventArgs) Handles MBTN_GetAll.Click
        Me.Inform(Color.Black, "Process all data start")
        ' Shares ProcessAllRecords with the UpdateAll button, so both process exactly the rows the
        ' grid shows.
        ProcessAllRecords()
    End Sub
    ''' <summary>
    ''' Reads the caller's frame (index 1) with file information. The result is 0 when no debug
    ''' symbols are available, so logged line numbers depend on symbols being shipped with the
    ''' build.
    ''' </summary>
    Public Shared Function GetLineNumber() As Integer
        Dim st As New StackFrame(1, True)
        Return (st.GetFileLineNumber())
    End Function
    Private Sub DGV_MainTBL_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_MainTBL.CellContentClick

    End Sub
End Class
