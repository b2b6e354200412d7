' Fetches label data for one product and language from a web API, flattens the JSON into one
' DataTable row per returned element, and saves each row either to a SQL Server table or under the
' current user's registry, as chosen by Main.REGSettingsStorType. LabelModel drives the whole
' flow: it reads the API key from the registry, gets the response text from ExecuteHttpGetRequest,
' and builds every row before the save loop starts, so an exception while building stops the call
' before anything is written. GetLangCode maps the language through a registry key opened once
' when the class initializes, and GetLineNumber tags each event log entry with the caller's line.
' The parsed response lives in a shared field that each call replaces.
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports System.Net.Http
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json
Imports System.Text
Imports System.Net.Http.Headers

''' <summary>
''' Every member is Shared, so the class keeps no per-instance state; the only state that lasts
''' between calls is the parsed response field and the language-code registry key opened at class
''' initialization.
''' </summary>
Public Class SaveVeltanixData

    ''' <summary>
    ''' Holds the array parsed by the latest LabelModel call and stays set after it returns; being
    ''' Shared, every caller reads and replaces the same array, and the warnings loop inside
    ''' LabelModel walks it again for each row it builds.
    ''' </summary>
    Private Shared VeltanixProducts As JArray
    ''' <summary>
    ''' Opened read-only once, when the class is first used, from the current user's hive, and
    ''' Nothing if the key does not exist at that moment. It is never reopened, so a key created
    ''' later is not seen by GetLangCode until the process restarts, and while it is Nothing every
    ''' language maps to the fixed code in GetLangCode.
    ''' </summary>
    Private Shared ReadOnly REG_Lang_codes As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\VeltanixDBU\lang_codes")
    ''' <summary>
    ''' Base address of the label report; ExecuteHttpGetRequest appends the query string to it with
    ''' plain concatenation, so the query must begin with the question mark that LabelModel
    ''' supplies.
    ''' </summary>
    Private Shared apiUrl As String = "https://my.veltanix.net/api/v1/reports/product/label"

    ''' <summary>
    ''' Fetches the label for one product code and language, turns each element of the response into
    ''' a row, and stores the rows in the place Main's storage type selects. It returns False only
    ''' when an exception reaches its outer handler, which covers response text that is not JSON and
    ''' product JSON lacking a required property; a failure while saving one row is logged, the loop
    ''' moves on, and the result is still True. The version value is copied into every row
    ''' unchanged.
    ''' </summary>
    Public Shared Function LabelModel(ByVal productCodeValue As String, ByVal langCodeValue As String, ByVal versionValue As String) As Boolean

        'varijables for the query
        Dim REG_ApiKey = Registry.CurrentUser.OpenSubKey("Software\VeltanixDBU\Settings")
        ' If the Settings key is missing, ?. yields Nothing, and if the key exists without an
        ' APIKey value GetValue also yields Nothing; in both cases If falls back to the literal
        ' default, so a bearer token is sent even when none is configured. The key is read again
        ' on every call, so a changed key takes effect on the next call.
        Dim APIKey As String = If(REG_ApiKey?.GetValue("APIKey"), "DefaultAPIKey").ToString()

        ' Local to the call, so rows from earlier calls never reach the save loop; Columns.Add
        ' with only a name creates String columns, and any cell not assigned below stays DBNull.
        Dim dt As New DataTable()

        ' The three values are appended as given and langType is always 1. For product code AB12
        ' and language en the text is ?productCode=AB12&lang=en&langType=1.
        Dim queryString As String = "?productCode=" & productCodeValue & "&lang=" & langCodeValue & "&langType=1"

        Try
            ' Wrapping the body in brackets turns a single JSON object into a one-element array,
            ' so the loop below can treat both alike. Three outcomes follow from
            ' ExecuteHttpGetRequest: a success body parses; its error text, starting Import error
            ' code, is not JSON, so parsing throws and the call returns False; and the empty
            ' string it returns after an exception becomes [], which gives no rows, so the method
            ' returns True with nothing saved.
            VeltanixProducts = TryCast(JsonConvert.DeserializeObject("[" & ExecuteHttpGetRequest(apiUrl, queryString, APIKey) & "]"), JArray)
            ' Text wrapped in brackets parses to a JArray whenever parsing succeeds, so this
            ' branch is the normal path; a parse failure has already thrown to the outer handler.
            If VeltanixProducts IsNot Nothing Then
                ' The column names copy the JSON paths with dots and are reused verbatim as SQL
                ' column names and registry value names below, so renaming one here means renaming
                ' it in the UPDATE, the INSERT, both parameter lists and the registry writes as
                ' well.
                dt.Columns.Add("UFI_Number")
                dt.Columns.Add("ProductCode")
                dt.Columns.Add("ProductCodeDetail")
                dt.Columns.Add("ItemName")
                dt.Columns.Add("Contains.title")
                dt.Columns.Add("Contains.names")
                dt.Columns.Add("H_Phrases.title")
                dt.Columns.Add("H_Phrases.names")
                dt.Columns.Add("EUH_Phrases.title")
                dt.Columns.Add("EUH_Phrases.names")
                dt.Columns.Add("P_Phrases.title")
                dt.Columns.Add("P_Phrases.names")
                dt.Columns.Add("O_Phrases.title")
                dt.Columns.Add("O_Phrases.names")
                dt.Columns.Add("PPP_Phrases.title")
                dt.Columns.Add("PPP_Phrases.names")
                dt.Columns.Add("Links.url")
                dt.Columns.Add("Storage.title")
                dt.Columns.Add("Storage.names")
                dt.Columns.Add("Usage.title")
                dt.Columns.Add("Usage.names")
                dt.Columns.Add("UsageAgainst.title")
                dt.Columns.Add("UsageAgainst.names")
                dt.Columns.Add("voc.title")
                dt.Columns.Add("voc.names")
                dt.Columns.Add("MandatoryText.title")
                dt.Columns.Add("MandatoryText.names")
                dt.Columns.Add("LabelDescription.title")
                dt.Columns.Add("LabelDescription.names")
                dt.Columns.Add("LabelInstruction.title")
                dt.Columns.Add("LabelInstruction.names")
                dt.Columns.Add("LabelAdditionalInformation.title")
                dt.Columns.Add("LabelAdditionalInformation.names")
                dt.Columns.Add("LabelExpirationDate.title")
                dt.Columns.Add("LabelExpirationDate.names")
                dt.Columns.Add("DetergentsRegulation.title")
                dt.Columns.Add("DetergentsRegulation.names")
                dt.Columns.Add("Supplier.name")
                dt.Columns.Add("Supplier.address")
                dt.Columns.Add("Supplier.post_code")
                dt.Columns.Add("Supplier.city")
                dt.Columns.Add("Supplier.phone")
                dt.Columns.Add("Supplier.country_code")
                dt.Columns.Add("Supplier.titles.country")
                dt.Columns.Add("Supplier.titles.titleSupplier")
                dt.Columns.Add("Supplier.titles.titlePhone")
                ' The doubled capital N has to match the JSON property exactly, because JObject
                ' property lookup is case-sensitive.
                dt.Columns.Add("UN_NUmber")
                dt.Columns.Add("IsDgrEnv")
                dt.Columns.Add("LimitedQuantity")
                dt.Columns.Add("HazardLabel")
                dt.Columns.Add("PackagingGroup")
                dt.Columns.Add("TunnelCode")
                dt.Columns.Add("TransportCategory")
                dt.Columns.Add("StorageClass")
                dt.Columns.Add("Pictograms")
                dt.Columns.Add("SignalWords.name")
                dt.Columns.Add("warnings.code")
                dt.Columns.Add("warnings.message")
                dt.Columns.Add("warnings.linkEntity")
                dt.Columns.Add("Version")
                dt.Columns.Add("Lang")
                ' lang_code receives the code mapped by GetLangCode, while Lang keeps the language
                ' exactly as the caller passed it; the database and registry keys use Lang.
                dt.Columns.Add("lang_code")

                ' Each top-level element must be a JSON object; anything else fails the As JObject
                ' cast and ends the whole call with False before any row is saved.
                For Each product As JObject In VeltanixProducts
                    Dim productRow As DataRow = dt.NewRow
                    ' An element with no object under product still yields a row holding only the
                    ' warning, version and language columns; every other column of that row stays
                    ' DBNull.
                    Dim productDetail As JObject = TryCast(product("product"), JObject)
                    If productDetail IsNot Nothing Then
                        ' Indexing a property the object lacks returns Nothing, and ToString on it
                        ' throws, so these four properties must be present or the call returns
                        ' False; a JSON null is a value token and gives an empty string instead.
                        productRow("UFI_Number") = productDetail("UFI_Number").ToString
                        productRow("ProductCode") = productDetail("ProductCode").ToString
                        productRow("ProductCodeDetail") = productDetail("ProductCodeDetail").ToString
                        productRow("ItemName") = productDetail("ItemName").ToString

                        ' Each of these arrays keeps only its last element, because every pass
                        ' overwrites the same two cells. For Contains [{title: A, names: [x, y]},
                        ' {title: B, names: [z]}] the row ends with title B and names z. An
                        ' element lacking title or names throws, and so does a missing array,
                        ' since For Each is then given Nothing; either way the call ends in the
                        ' outer handler.
                        For Each value As JToken In productDetail("Contains")
                            Dim containsTitle As String = value("title").ToString
                            ' Contains, and further down the Label groups and
                            ' DetergentsRegulation, join names with a comma and a space, so names
                            ' [x, y] become x, y.
                            Dim containsNames As String = String.Join(", ", value("names").Select(Function(n) n.ToString()))
                            productRow("Contains.title") = containsTitle
                            productRow("Contains.names") = containsNames
                        Next

                        For Each value As JToken In productDetail("H_Phrases")
                            Dim hTitle As String = value("title").ToString
                            ' The phrase groups, Storage, Usage, UsageAgainst, voc and
                            ' MandatoryText join with a single space instead, so names [p1, p2]
                            ' become p1 p2; a change of separator here alters what the stored text
                            ' looks like, not how it is matched later.
                            Dim hNames As String = String.Join(" ", value("names").Select(Function(n) n.ToString()))
                            productRow("H_Phrases.title") = hTitle
                            productRow("H_Phrases.names") = hNames
                        Next

                        ' Same pattern as the H phrases: last element wins, and a missing array or
                        ' a missing title or names property throws.
                        For Each value As JToken In productDetail("EUH_Phrases")
                            Dim euhTitle As String = value("title").ToString
                            Dim euhNames As String = String.Join(" ", value("names").Select(Function(n) n.ToString()))
                            productRow("EUH_Phrases.title") = euhTitle
                            productRow("EUH_Phrases.names") = euhNames
                        Next

                        For Each value As JToken In productDetail("P_Phrases")
                            Dim pTitle As String = value("title").ToString
                            Dim pNames As String = String.Join(" ", value("names").Select(Function(n) n.ToString()))
                            productRow("P_Phrases.title") = pTitle
                            productRow("P_Phrases.names") = pNames
                        Next

                        For Each value As JToken In productDetail("O_Phrases")
                            Dim oTitle As String = value("title").ToString
                            Dim oNames As String = String.Join(" ", value("names").Select(Function(n) n.ToString()))
                            productRow("O_Phrases.title") = oTitle
                            productRow("O_Phrases.names") = oNames
                        Next

                        For Each value As JToken In productDetail("PPP_Phrases")
                            Dim pppTitle As String = value("title").ToString
                            Dim pppNames As String = String.Join(" ", value("names").Select(Function(n) n.ToString()))
                            productRow("PPP_Phrases.title") = pppTitle
                            productRow("PPP_Phrases.names") = pppNames
                        Next

                        ' Only url is read from each link, and as with the groups above the last
                        ' link overwrites the earlier ones; a link without url throws through
                        ' ToString.
                        For Each value As JToken In productDetail("Links")
                            Dim linksUrl As String = value("url").ToString
                            productRow("Links.url") = linksUrl
                        Next

                        ' Same last-element rule and space separator as the phrase groups above.
                        For Each value As JToken In productDetail("Storage")
                            Dim storageTitle As String = value("title").ToString
                            Dim storageNames As String = String.Join(" ", value("names").Select(Function(n) n.ToString()))
                            productRow("Storage.title") = storageTitle
                            productRow("Storage.names") = storageNames
                        Next

                        For Each value As JToken In productDetail("Usage")
                            Dim usageTitle As String = value("title").ToString
                            Dim usageNames As String = String.Join(" ", value("names").Select(Function(n) n.ToString()))
                            ' Collapses every run of whitespace, line breaks and tabs included,
                            ' into one space, so Apply, a line break and three spaces, then thinly
                            ' becomes Apply thinly. Usage is the only group normalized this way,
                            ' and whitespace at either end survives as a single space.
                            usageNames = System.Text.RegularExpressions.Regex.Replace(usageNames, "\s+", " ")
                            productRow("Usage.title") = usageTitle
                            productRow("Usage.names") = usageNames
                        Next

                        For Each value As JToken In productDetail("UsageAgainst")
                            Dim usageAgainstTitle As String = value("title").ToString
                            Dim usageAgainstNames As String = String.Join(" ", value("names").Select(Function(n) n.ToString()))
                            productRow("UsageAgainst.title") = usageAgainstTitle
                            productRow("UsageAgainst.names") = usageAgainstNames
                        Next

                        For Each value As JToken In productDetail("voc")
                            Dim vocTitle As String = value("title").ToString
                            Dim vocNames As String = String.Join(" ", value("names").Select(Function(n) n.ToString()))
                            productRow("voc.title") = vocTitle
                            productRow("voc.names") = vocNames
                        Next

                        For Each value As JToken In productDetail("MandatoryText")
                            Dim mandatoryTitle As String = value("title").ToString
                            Dim mandatoryNames As String = String.Join(" ", value("names").Select(Function(n) n.ToString()))
                            productRow("MandatoryText.title") = mandatoryTitle
                            productRow("MandatoryText.names") = mandatoryNames
                        Next

                        ' From here down to DetergentsRegulation the groups join names with a
                        ' comma and space again, like Contains, and keep only their last element.
                        For Each value As JToken In productDetail("LabelDescription")
                            Dim labelDescriptionTitle As String = value("title").ToString
                            Dim labelDescriptionNames As String = String.Join(", ", value("names").Select(Function(n) n.ToString()))
                            productRow("LabelDescription.title") = labelDescriptionTitle
                            productRow("LabelDescription.names") = labelDescriptionNames
                        Next

                        For Each value As JToken In productDetail("LabelInstruction")
                            Dim labelInstructionTitle As String = value("title").ToString
                            Dim labelInstructionNames As String = String.Join(", ", value("names").Select(Function(n) n.ToString()))
                            productRow("LabelInstruction.title") = labelInstructionTitle
                            productRow("LabelInstruction.names") = labelInstructionNames
                        Next

                        For Each value As JToken In productDetail("LabelAdditionalInformation")
                            Dim labelAdditionalInformationTitle As String = value("title").ToString
                            Dim labelAdditionalInformationNames As String = String.Join(", ", value("names").Select(Function(n) n.ToString()))
                            productRow("LabelAdditionalInformation.title") = labelAdditionalInformationTitle
                            productRow("LabelAdditionalInformation.names") = labelAdditionalInformationNames
                        Next

                        For Each value As JToken In productDetail("LabelExpirationDate")
                            Dim labelExpirationDateTitle As String = value("title").ToString
                            Dim labelExpirationDateNames As String = String.Join(", ", value("names").Select(Function(n) n.ToString()))
                            productRow("LabelExpirationDate.title") = labelExpirationDateTitle
                            productRow("LabelExpirationDate.names") = labelExpirationDateNames
                        Next

                        For Each value As JToken In productDetail("DetergentsRegulation")
                            Dim detergentsRegulationTitle As String = value("title").ToString
                            Dim detergentsRegulationNames As String = String.Join(", ", value("names").Select(Function(n) n.ToString()))
                            productRow("DetergentsRegulation.title") = detergentsRegulationTitle
                            productRow("DetergentsRegulation.names") = detergentsRegulationNames
                        Next

                        If TypeOf productDetail("Supplier") Is JObject Then
                            ' A Supplier that is missing, JSON null or not an object leaves the
                            ' supplier columns DBNull.
                            Dim supplierDetail As JObject = TryCast(productDetail("Supplier"), JObject)
                            ' Inside an object Supplier all six of these properties must exist, or
                            ' ToString on Nothing throws and the call returns False.
                            productRow("Supplier.name") = supplierDetail("name").ToString
                            productRow("Supplier.address") = supplierDetail("address").ToString
                            productRow("Supplier.post_code") = supplierDetail("post_code").ToString
                            productRow("Supplier.city") = supplierDetail("city").ToString
                            productRow("Supplier.phone") = supplierDetail("phone").ToString
                            productRow("Supplier.country_code") = supplierDetail("country_code").ToString

                            ' titles is walked like the groups above, so the last entry supplies
                            ' all three cells; an object Supplier without titles hands Nothing to
                            ' For Each and throws.
                            For Each value As JToken In supplierDetail("titles")
                                productRow("Supplier.titles.country") = value("country").ToString
                                productRow("Supplier.titles.titleSupplier") = value("titleSupplier").ToString
                                productRow("Supplier.titles.titlePhone") = value("titlePhone").ToString
                            Next
                        End If

                        ' Read through ToString like the earlier fields, so a missing property
                        ' throws while a JSON null gives an empty string.
                        productRow("UN_NUmber") = productDetail("UN_NUmber").ToString
                        productRow("IsDgrEnv") = productDetail("IsDgrEnv").ToString
                        ' These six store the JToken itself rather than a ToString result; when
                        ' read back in the save loop the cell's ToString gives the text that is
                        ' saved.
                        productRow("LimitedQuantity") = productDetail("LimitedQuantity")
                        productRow("HazardLabel") = productDetail("HazardLabel")
                        productRow("PackagingGroup") = productDetail("PackagingGroup")
                        productRow("TunnelCode") = productDetail("TunnelCode")
                        productRow("TransportCategory") = productDetail("TransportCategory")
                        productRow("StorageClass") = productDetail("StorageClass")

                        ' Each pictogram is placed in front of the text built so far; on the first
                        ' pass the cell is DBNull, which the & operator treats as an empty string.
                        ' For [G1, G2] the cell becomes G1, and a trailing separator, then G2, G1,
                        ' and a trailing separator, so the order is reversed and a comma and space
                        ' always remain at the end. A missing Pictograms property throws, as with
                        ' the arrays above.
                        For Each value As JToken In productDetail("Pictograms")
                            productRow("Pictograms") = value.ToString & ", " & productRow("Pictograms")
                        Next

                        ' SignalWords alone among the arrays may be absent, since this check skips
                        ' the loop rather than letting For Each throw; when several are present
                        ' only the last name is kept.
                        If productDetail("SignalWords") IsNot Nothing Then
                            For Each value As JToken In productDetail("SignalWords")
                                productRow("SignalWords.name") = value("name").ToString
                            Next
                        End If
                    End If

                    ' This walks every top-level element again, not just the current one, and the
                    ' last element carrying a warning object supplies all three cells. With three
                    ' elements where only the second has a warning, all three rows get that
                    ' warning. Elements without one leave the cells untouched, so with no warning
                    ' anywhere they stay DBNull.
                    For Each warning As JObject In VeltanixProducts
                        Dim warningDetail As JObject = TryCast(warning("warning"), JObject)
                        If warningDetail IsNot Nothing Then
                            ' A warning object must have code, message and linkEntity; a missing
                            ' one throws through ToString and the call returns False.
                            Dim warningsCode As String = warningDetail("code").ToString
                            Dim warningsMessage As String = warningDetail("message").ToString
                            Dim warningsLinkEntity As String = warningDetail("linkEntity").ToString

                            productRow("warnings.code") = warningsCode
                            productRow("warnings.message") = warningsMessage
                            productRow("warnings.linkEntity") = warningsLinkEntity
                        End If
                    Next

                    productRow("Version") = versionValue
                    productRow("Lang") = langCodeValue
                    ' Looked up once per row even though the language is the same for the whole
                    ' call; a lookup failure is logged inside GetLangCode and never stops the row.
                    productRow("lang_code") = GetLangCode(langCodeValue)

                    ' The row joins the table only once all its cells are filled, so a row whose
                    ' filling throws is never added, and at that point no save has started.
                    dt.Rows.Add(productRow)
                Next
            End If

            ' Saving starts only after every element has become a row. rowValues comes from the
            ' non-generic DataRowCollection, so it is typed Object and its cells are reached by
            ' late binding.
            For Each rowValues In dt.Rows
                ' ToString turns DBNull cells into empty strings, so these locals never hold
                ' DBNull; the UPDATE and registry paths use these locals, while the INSERT reads
                ' the row cells directly.
                Dim UFI_Number = rowValues("UFI_Number").ToString
                Dim ProductCode = rowValues("ProductCode").ToString
                Dim ProductCodeDetail = rowValues("ProductCodeDetail").ToString
                Dim ItemName = rowValues("ItemName").ToString
                Dim ContainsTitle = rowValues("Contains.title").ToString
                Dim ContainsNames = rowValues("Contains.names").ToString
                Dim H_PhrasesTitle = rowValues("H_Phrases.title").ToString
                Dim H_PhrasesNames = rowValues("H_Phrases.names").ToString
                Dim EUH_PhrasesTitle = rowValues("EUH_Phrases.title").ToString
                Dim EUH_PhrasesNames = rowValues("EUH_Phrases.names").ToString
                Dim P_PhrasesTitle = rowValues("P_Phrases.title").ToString
                Dim P_PhrasesNames = rowValues("P_Phrases.names").ToString
                Dim O_PhrasesTitle = rowValues("O_Phrases.title").ToString
                Dim O_PhrasesNames = rowValues("O_Phrases.names").ToString
                Dim PPP_PhrasesTitle = rowValues("PPP_Phrases.title").ToString
                Dim PPP_PhrasesNames = rowValues("PPP_Phrases.names").ToString
                Dim LinksUrl = rowValues("Links.url").ToString
                Dim StorageTitle = rowValues("Storage.title").ToString
                Dim StorageNames = rowValues("Storage.names").ToString
                Dim UsageTitle = rowValues("Usage.title").ToString
                Dim UsageNames = rowValues("Usage.names").ToString
                Dim UsageAgainstTitle = rowValues("UsageAgainst.title").ToString
                Dim UsageAgainstNames = rowValues("UsageAgainst.names").ToString
                Dim VocTitle = rowValues("voc.title").ToString
                Dim VocNames = rowValues("voc.names").ToString
                Dim MandatoryTextTitle = rowValues("MandatoryText.title").ToString
                Dim MandatoryTextNames = rowValues("MandatoryText.names").ToString
                Dim LabelDescriptionTitle = rowValues("LabelDescription.title").ToString
                Dim LabelDescriptionNames = rowValues("LabelDescription.names").ToString
                Dim LabelInstructionTitle = rowValues("LabelInstruction.title").ToString
                Dim LabelInstructionNames = rowValues("LabelInstruction.names").ToString
                Dim LabelAdditionalInformationTitle = rowValues("LabelAdditionalInformation.title").ToString
                Dim LabelAdditionalInformationNames = rowValues("LabelAdditionalInformation.names").ToString
                Dim LabelExpirationDateTitle = rowValues("LabelExpirationDate.title").ToString
                Dim LabelExpirationDateNames = rowValues("LabelExpirationDate.names").ToString
                Dim DetergentsRegulationTitle = rowValues("DetergentsRegulation.title").ToString
                Dim DetergentsRegulationNames = rowValues("DetergentsRegulation.names").ToString
                Dim SupplierName = rowValues("Supplier.name").ToString
                Dim SupplierAddress = rowValues("Supplier.address").ToString
                Dim SupplierPostCode = rowValues("Supplier.post_code").ToString
                Dim SupplierCity = rowValues("Supplier.city").ToString
                Dim SupplierPhone = rowValues("Supplier.phone").ToString
                Dim SupplierCountryCode = rowValues("Supplier.country_code").ToString
                Dim SupplierCountry = rowValues("Supplier.titles.country").ToString
                Dim SupplierTitleSupplier = rowValues("Supplier.titles.titleSupplier").ToString
                Dim SupplierTitlePhone = rowValues("Supplier.titles.titlePhone").ToString
                Dim UN_Number = rowValues("UN_NUmber").ToString
                Dim IsDgrEnv = rowValues("IsDgrEnv").ToString
                Dim LimitedQuantity = rowValues("LimitedQuantity").ToString
                Dim HazardLabel = rowValues("HazardLabel").ToString
                Dim PackagingGroup = rowValues("PackagingGroup").ToString
                Dim TunnelCode = rowValues("TunnelCode").ToString
                Dim TransportCategory = rowValues("TransportCategory").ToString
                Dim StorageClass = rowValues("StorageClass").ToString
                Dim Pictograms = rowValues("Pictograms").ToString
                Dim SignalWords = rowValues("SignalWords.name").ToString
                Dim WarningsCode = rowValues("warnings.code").ToString
                Dim WarningsMessage = rowValues("warnings.message").ToString
                Dim WarningsLinkEntity = rowValues("warnings.linkEntity").ToString
                Dim Version = rowValues("Version").ToString
                Dim Lang = rowValues("Lang").ToString
                Dim lang_code = rowValues("lang_code").ToString


                ' Only the exact strings DB and Local select a store; any other value, an empty
                ' one included, skips both blocks, and the row is neither saved nor logged.
                If Main.REGSettingsStorType = "DB" Then
                    Try
                        ' A row with an empty product code or language is skipped without a log
                        ' entry, since the existence check and the WHERE clause match on
                        ' ProductCode and Lang together.
                        If ProductCode <> "" And Lang <> "" Then
                            'check if record exists && if not then insert
                            Dim REGSettingsDBserverConnString As String = Main.REGSettingsDBserverConnString
                            ' A failed existence check skips the row, as whether it exists is
                            ' unknown.
                            Dim recordExists As Boolean
                            ' Declared outside the Try so Finally can reach it whatever step
                            ' failed; if the constructor itself threw it is still Nothing, and the
                            ' check in Finally passes over it.
                            Dim checkConnection As SqlConnection

                            Try
                                checkConnection = New SqlConnection(REGSettingsDBserverConnString)
                                checkConnection.Open()
                                ' The database name is placed into the statement as text inside
                                ' brackets, while the two key values travel as parameters; the
                                ' table is VeltanixData in the dbo schema of that database.
                                Dim checkQuery As String = "SELECT [ProductCode], [Lang] FROM [" & Main.REGSettingsDBname & "].[dbo].[VeltanixData] WHERE [ProductCode] = @ProductCode AND [Lang] = @Lang;"
                                Dim checkCmd As New SqlCommand(checkQuery, checkConnection)
                                checkCmd.Parameters.AddWithValue("@ProductCode", ProductCode)
                                checkCmd.Parameters.AddWithValue("@Lang", Lang)

                                Dim reader As SqlDataReader = checkCmd.ExecuteReader()

                                ' Only whether any row matched is used; the selected columns are
                                ' never read, and two or more matches count the same as one.
                                If reader.HasRows Then
                                    recordExists = True
                                Else
                                    recordExists = False
                                End If

                                ' The reader is closed before its connection; the Finally below
                                ' closes the connection only when it is still open, which after
                                ' this line it is not.
                                reader.Close()
                                checkConnection.Close()
                            Catch ex As SqlException
                                System.Diagnostics.EventLog.WriteEntry("VeltanixDBUService", "SQL Error @ line " & GetLineNumber() & " while retriving data from SQLDB with message: " & ex.Message, EventLogEntryType.Error)
                                ' Continue For moves on to the next row; Finally still runs first
                                ' and closes the connection if the failure left it open.
                                Continue For
                            Catch ex As Exception
                                System.Diagnostics.EventLog.WriteEntry("VeltanixDBUService", "Error @ line " & GetLineNumber() & " while retriving data from SQLDB with message: " & ex.Message, EventLogEntryType.Error)
                                Continue For
                            Finally
                                If checkConnection IsNot Nothing AndAlso checkConnection.State = ConnectionState.Open Then
                                    checkConnection.Close()
                                End If
                            End Try


                            ' The write uses a second connection opened after the check connection
                            ' has closed. Opening it lies outside the inner Try blocks, so a
                            ' failure here is caught by the handlers at the end of the DB block,
                            ' logged, and the row is skipped.
                            Dim SQLConnection2 As New SqlConnection(REGSettingsDBserverConnString)
                            SQLConnection2.Open()

                            ' An existing product and language pair is overwritten in place and a
                            ' new pair gets a new record; both statements stamp the timestamp
                            ' column with the server's CURRENT_TIMESTAMP.
                            If recordExists Then
                                'Update
                                Try
                                    ' Every column is overwritten, the two key columns included,
                                    ' which receive the same values they are matched on. Values
                                    ' come from the string locals, so cells that were DBNull are
                                    ' written as empty strings, not NULL; for a product without a
                                    ' Supplier object the supplier columns become empty text.
                                    Dim MSSQLcommand As New SqlCommand("UPDATE [" & Main.REGSettingsDBname & "].[dbo].[VeltanixData] SET 
                                                    [UFI_Number] = @UFI_Number,
                                                    [ProductCode] = @ProductCode,
                                                    [ProductCodeDetail] = @ProductCodeDetail,
                                                    [ItemName] = @ItemName,
                                                    [Contains.title] = @ContainsTitle,
                                                    [Contains.names] = @ContainsNames,
                                                    [H_Phrases.title] = @H_PhrasesTitle,
                                                    [H_Phrases.names] = @H_PhrasesNames,
                                                    [EUH_Phrases.title] = @EUH_PhrasesTitle,
                                                    [EUH_Phrases.names] = @EUH_PhrasesNames,
                                                    [P_Phrases.title] = @P_PhrasesTitle,
                                                    [P_Phrases.names] = @P_PhrasesNames,
                                                    [O_Phrases.title] = @O_PhrasesTitle,
                                                    [O_Phrases.names] = @O_PhrasesNames,
                                                    [PPP_Phrases.title] = @PPP_PhrasesTitle,
                                                    [PPP_Phrases.names] = @PPP_PhrasesNames,
                                                    [Links.url] = @LinksUrl,
                                                    [Storage.title] = @StorageTitle,
                                                    [Storage.names] = @StorageNames,
                                                    [Usage.title] = @UsageTitle,
                                                    [Usage.names] = @UsageNames,
                                                    [UsageAgainst.title] = @UsageAgainstTitle,
                                                    [UsageAgainst.names] = @UsageAgainstNames,
                                                    [voc.title] = @VocTitle,
                                                    [voc.names] = @VocNames,
                                                    [MandatoryText.title] = @MandatoryTextTitle,
                                                    [MandatoryText.names] = @MandatoryTextNames,
                                                    [LabelDescription.title] = @LabelDescriptionTitle,
                                                    [LabelDescription.names] = @LabelDescriptionNames,
                                                    [LabelInstruction.title] = @LabelInstructionTitle,
                                                    [LabelInstruction.names] = @LabelInstructionNames,
                                                    [LabelAdditionalInformation.title] = @LabelAdditionalInformationTitle,
                                                    [LabelAdditionalInformation.names] = @LabelAdditionalInformationNames,
                                                    [LabelExpirationDate.title] = @LabelExpirationDateTitle,
                                                    [LabelExpirationDate.names] = @LabelExpirationDateNames,
                                                    [DetergentsRegulation.title] = @DetergentsRegulationTitle,
                                                    [DetergentsRegulation.names] = @DetergentsRegulationNames,
                                                    [Supplier.name] = @SupplierName,
                                                    [Supplier.address] = @SupplierAddress,
                                                    [Supplier.post_code] = @SupplierPostCode,
                                                    [Supplier.city] = @SupplierCity,
                                                    [Supplier.phone] = @SupplierPhone,
                                                    [Supplier.country_code] = @SupplierCountryCode,
                                                    [Supplier.titles.country] = @SupplierCountry,
                                                    [Supplier.titles.titleSupplier] = @SupplierTitleSupplier,
                                                    [Supplier.titles.titlePhone] = @SupplierTitlePhone,
                                                    [UN_NUmber] = @UN_Number,
                                                    [IsDgrEnv] = @IsDgrEnv,
                                                    [LimitedQuantity] = @LimitedQuantity,
                                                    [HazardLabel] = @HazardLabel,
                                                    [PackagingGroup] = @PackagingGroup,
                                                    [TunnelCode] = @TunnelCode,
                                                    [TransportCategory] = @TransportCategory,
                                                    [StorageClass] = @StorageClass,
                                                    [Pictograms] = @Pictograms,
                                                    [SignalWords.name] = @SignalWordsName,
                                                    [warnings.code] = @WarningsCode,
                                                    [warnings.message] = @WarningsMessage,
                                                    [warnings.linkEntity] = @WarningsLinkEntity,
                                                    [Version] = @Version,
                                                    [Lang] = @Lang,
                                                    [lang_code] = @lang_code,
                                                    timestamp = CURRENT_TIMESTAMP WHERE [ProductCode] = @ProductCode AND [Lang] = @Lang;", SQLConnection2)
                                    ' SqlClient binds these by parameter name, so their order need
                                    ' not follow the SET list; each name the statement uses must
                                    ' be added here.
                                    MSSQLcommand.Parameters.AddWithValue("@UFI_Number", UFI_Number)
                                    MSSQLcommand.Parameters.AddWithValue("@ProductCode", ProductCode)
                                    MSSQLcommand.Parameters.AddWithValue("@ProductCodeDetail", ProductCodeDetail)
                                    MSSQLcommand.Parameters.AddWithValue("@ItemName", ItemName)
                                    MSSQLcommand.Parameters.AddWithValue("@ContainsTitle", ContainsTitle)
                                    MSSQLcommand.Parameters.AddWithValue("@ContainsNames", ContainsNames)
                                    MSSQLcommand.Parameters.AddWithValue("@H_PhrasesTitle", H_PhrasesTitle)
                                    MSSQLcommand.Parameters.AddWithValue("@H_PhrasesNames", H_PhrasesNames)
                                    MSSQLcommand.Parameters.AddWithValue("@EUH_PhrasesTitle", EUH_PhrasesTitle)
                                    MSSQLcommand.Parameters.AddWithValue("@EUH_PhrasesNames", EUH_PhrasesNames)
                                    MSSQLcommand.Parameters.AddWithValue("@P_PhrasesTitle", P_PhrasesTitle)
                                    MSSQLcommand.Parameters.AddWithValue("@P_PhrasesNames", P_PhrasesNames)
                                    MSSQLcommand.Parameters.AddWithValue("@O_PhrasesTitle", O_PhrasesTitle)
                                    MSSQLcommand.Parameters.AddWithValue("@O_PhrasesNames", O_PhrasesNames)
                                    MSSQLcommand.Parameters.AddWithValue("@PPP_PhrasesTitle", PPP_PhrasesTitle)
                                    MSSQLcommand.Parameters.AddWithValue("@PPP_PhrasesNames", PPP_PhrasesNames)
                                    MSSQLcommand.Parameters.AddWithValue("@LinksUrl", LinksUrl)
                                    MSSQLcommand.Parameters.AddWithValue("@StorageTitle", StorageTitle)
                                    MSSQLcommand.Parameters.AddWithValue("@StorageNames", StorageNames)
                                    MSSQLcommand.Parameters.AddWithValue("@UsageTitle", UsageTitle)
                                    ' The whitespace collapse applied while the row was built has
                                    ' already turned any line breaks in this value into single
                                    ' spaces.
                                    MSSQLcommand.Parameters.AddWithValue("@UsageNames", UsageNames.Replace(vbCrLf, " "))
                                    MSSQLcommand.Parameters.AddWithValue("@UsageAgainstTitle", UsageAgainstTitle)
                                    MSSQLcommand.Parameters.AddWithValue("@UsageAgainstNames", UsageAgainstNames)
                                    MSSQLcommand.Parameters.AddWithValue("@VocTitle", VocTitle)
                                    MSSQLcommand.Parameters.AddWithValue("@VocNames", VocNames)
                                    MSSQLcommand.Parameters.AddWithValue("@MandatoryTextTitle", MandatoryTextTitle)
                                    MSSQLcommand.Parameters.AddWithValue("@MandatoryTextNames", MandatoryTextNames)
                                    MSSQLcommand.Parameters.AddWithValue("@LabelDescriptionTitle", LabelDescriptionTitle)
                                    MSSQLcommand.Parameters.AddWithValue("@LabelDescriptionNames", LabelDescriptionNames)
                                    MSSQLcommand.Parameters.AddWithValue("@LabelInstructionTitle", LabelInstructionTitle)
                                    MSSQLcommand.Parameters.AddWithValue("@LabelInstructionNames", LabelInstructionNames)
                                    MSSQLcommand.Parameters.AddWithValue("@LabelAdditionalInformationTitle", LabelAdditionalInformationTitle)
                                    MSSQLcommand.Parameters.AddWithValue("@LabelAdditionalInformationNames", LabelAdditionalInformationNames)
                                    MSSQLcommand.Parameters.AddWithValue("@LabelExpirationDateTitle", LabelExpirationDateTitle)
                                    MSSQLcommand.Parameters.AddWithValue("@LabelExpirationDateNames", LabelExpirationDateNames)
                                    MSSQLcommand.Parameters.AddWithValue("@DetergentsRegulationTitle", DetergentsRegulationTitle)
                                    MSSQLcommand.Parameters.AddWithValue("@DetergentsRegulationNames", DetergentsRegulationNames)
                                    MSSQLcommand.Parameters.AddWithValue("@SupplierName", SupplierName)
                                    MSSQLcommand.Parameters.AddWithValue("@SupplierAddress", SupplierAddress)
                                    MSSQLcommand.Parameters.AddWithValue("@SupplierPostCode", SupplierPostCode)
                                    MSSQLcommand.Parameters.AddWithValue("@SupplierCity", SupplierCity)
                                    MSSQLcommand.Parameters.AddWithValue("@SupplierPhone", SupplierPhone)
                                    MSSQLcommand.Parameters.AddWithValue("@SupplierCountryCode", SupplierCountryCode)
                                    MSSQLcommand.Parameters.AddWithValue("@SupplierCountry", SupplierCountry)
                                    MSSQLcommand.Parameters.AddWithValue("@SupplierTitleSupplier", SupplierTitleSupplier)
                                    MSSQLcommand.Parameters.AddWithValue("@SupplierTitlePhone", SupplierTitlePhone)
                                    MSSQLcommand.Parameters.AddWithValue("@UN_Number", UN_Number)
                                    MSSQLcommand.Parameters.AddWithValue("@IsDgrEnv", IsDgrEnv)
                                    MSSQLcommand.Parameters.AddWithValue("@LimitedQuantity", LimitedQuantity)
                                    MSSQLcommand.Parameters.AddWithValue("@HazardLabel", HazardLabel)
                                    MSSQLcommand.Parameters.AddWithValue("@PackagingGroup", PackagingGroup)
                                    MSSQLcommand.Parameters.AddWithValue("@TunnelCode", TunnelCode)
                                    MSSQLcommand.Parameters.AddWithValue("@TransportCategory", TransportCategory)
                                    MSSQLcommand.Parameters.AddWithValue("@StorageClass", StorageClass)
                                    MSSQLcommand.Parameters.AddWithValue("@Pictograms", Pictograms)
                                    MSSQLcommand.Parameters.AddWithValue("@SignalWordsName", SignalWords)
                                    MSSQLcommand.Parameters.AddWithValue("@WarningsCode", WarningsCode)
                                    MSSQLcommand.Parameters.AddWithValue("@WarningsMessage", WarningsMessage)
                                    MSSQLcommand.Parameters.AddWithValue("@WarningsLinkEntity", WarningsLinkEntity)
                                    MSSQLcommand.Parameters.AddWithValue("@Version", Version)
                                    MSSQLcommand.Parameters.AddWithValue("@Lang", Lang)
                                    MSSQLcommand.Parameters.AddWithValue("@lang_code", lang_code)
                                    MSSQLcommand.ExecuteNonQuery()
                                    ' One Information entry is written for every updated row.
                                    System.Diagnostics.EventLog.WriteEntry("VeltanixDBUService", "Record updated successfully", EventLogEntryType.Information)
                                    Exit Try
                                Catch ex As SqlException
                                    System.Diagnostics.EventLog.WriteEntry("VeltanixDBUService", "SQL Error @ line " & GetLineNumber() & " while updating records with message: " & ex.Message, EventLogEntryType.Error)
                                Catch ex As Exception
                                    System.Diagnostics.EventLog.WriteEntry("VeltanixDBUService", "Error @ line " & GetLineNumber() & " while updating records with message: " & ex.Message, EventLogEntryType.Error)
                                Finally
                                    ' Runs after success and after either Catch, and Exit Try still
                                    ' passes through it, so the connection is closed either way.
                                    SQLConnection2.Close()
                                End Try

                            Else
                                'Insert
                                Try
                                    ' The column list puts each group's names before its title,
                                    ' and VALUES follows that same order, so a column added or
                                    ' moved here must be moved in VALUES too; the parameters below
                                    ' are bound by name, so their own order is free.
                                    Dim MSSQLcommand As New SqlCommand("INSERT INTO [" & Main.REGSettingsDBname & "].[dbo].[VeltanixData] (
                                                 [UFI_Number]
                                                ,[ProductCode]
                                                ,[ProductCodeDetail]
                                                ,[ItemName]
                                                ,[Contains.names]
                                                ,[Contains.title]
                                                ,[H_Phrases.names]
                                                ,[H_Phrases.title]
                                                ,[EUH_Phrases.names]
                                                ,[EUH_Phrases.title]
                                                ,[P_Phrases.names]
                                                ,[P_Phrases.title]
                                                ,[O_Phrases.names]
                                                ,[O_Phrases.title]
                                                ,[PPP_Phrases.names]
                                                ,[PPP_Phrases.title]
                                                ,[Links.url]
                                                ,[Storage.names]
                                                ,[Storage.title]
                                                ,[Usage.names]
                                                ,[Usage.title]
                                                ,[UsageAgainst.names]
                                                ,[UsageAgainst.title]
                                                ,[voc.names]
                                                ,[voc.title]
                                                ,[MandatoryText.names]
                                                ,[MandatoryText.title]
                                                ,[LabelDescription.names]
                                                ,[LabelDescription.title]
                                                ,[LabelInstruction.names]
                                                ,[LabelInstruction.title]
                                                ,[LabelAdditionalInformation.names]
                                                ,[LabelAdditionalInformation.title]
                                                ,[LabelExpirationDate.names]
                                                ,[LabelExpirationDate.title]
                                                ,[DetergentsRegulation.names]
                                                ,[DetergentsRegulation.title]
                                                ,[Supplier.name]
                                                ,[Supplier.address]
                                                ,[Supplier.post_code]
                                                ,[Supplier.city]
                                                ,[Supplier.phone]
                                                ,[Supplier.country_code]
                                                ,[Supplier.titles.country]
                                                ,[Supplier.titles.titleSupplier]
                                                ,[Supplier.titles.titlePhone]
                                                ,[UN_Number]
                                                ,[IsDgrEnv]
                                                ,[LimitedQuantity]
                                                ,[HazardLabel]
                                                ,[PackagingGroup]
                                                ,[TunnelCode]
                                                ,[TransportCategory]
                                                ,[StorageClass]
                                                ,[Pictograms]
                                                ,[SignalWords.name]
                                                ,[warnings.code]
                                                ,[warnings.message]
                                                ,[warnings.linkEntity]
                                                ,[Version]
                                                ,[Lang]
                                                ,[lang_code]
                                                ,[timestamp]) 
                                                VALUES (@UFI_Number, 
                                                        @ProductCode, 
                                                        @ProductCodeDetail,
                                                        @ItemName,
                                                        @ContainsNames,
                                                        @ContainsTitle,  
                                                        @H_PhrasesNames,
                                                        @H_PhrasesTitle, 
                                                        @EUH_PhrasesNames,
                                                        @EUH_PhrasesTitle, 
                                                        @P_PhrasesNames,
                                                        @P_PhrasesTitle, 
                                                        @O_PhrasesNames,
                                                        @O_PhrasesTitle, 
                                                        @PPP_PhrasesNames,
                                                        @PPP_PhrasesTitle, 
                                                        @LinksUrl, 
                                                        @StorageNames,
                                                        @StorageTitle,  
                                                        @UsageNames,
                                                        @UsageTitle,
                                                        @UsageAgainstNames,
                                                        @UsageAgainstTitle, 
                                                        @VocNames,
                                                        @VocTitle,
                                                        @MandatoryTextNames, 
                                                        @MandatoryTextTitle, 
                                                        @LabelDescriptionNames, 
                                                        @LabelDescriptionTitle, 
                                                        @LabelInstructionNames, 
                                                        @LabelInstructionTitle, 
                                                        @LabelAdditionalInformationNames,
                                                        @LabelAdditionalInformationTitle, 
                                                        @LabelExpirationDateNames, 
                                                        @LabelExpirationDateTitle, 
                                                        @DetergentsRegulationNames,
                                                        @DetergentsRegulationTitle,
                                                        @SupplierName,
                                                        @SupplierAddress,
                                                        @SupplierPostCode,
                                                        @SupplierCity,
                                                        @SupplierPhone,
                                                        @SupplierCountryCode,
                                                        @SupplierCountry,
                                                        @SupplierTitleSupplier,
                                                        @SupplierTitlePhone,
                                                        @UN_Number, 
                                                        @IsDgrEnv, 
                                                        @LimitedQuantity, 
                                                        @HazardLabel, 
                                                        @PackagingGroup, 
                                                        @TunnelCode, 
                                                        @TransportCategory, 
                                                        @StorageClass, 
                                                        @Pictograms, 
                                                        @SignalWordsName, 
                                                        @WarningsCode,
                                                        @WarningsMessage, 
                                                        @WarningsLinkEntity, 
                                                        @Version, 
                                                        @Lang, 
                                                        @lang_code, 
                                                        CURRENT_TIMESTAMP);", SQLConnection2)
                                    ' Values here come straight from the row, so cells never
                                    ' filled stay DBNull and AddWithValue sends them as SQL NULL,
                                    ' whereas the UPDATE path writes empty strings for the same
                                    ' data. A product without a Supplier object therefore gets
                                    ' NULL supplier columns when first inserted and empty strings
                                    ' once it is updated.
                                    MSSQLcommand.Parameters.AddWithValue("@UFI_Number", rowValues("UFI_Number"))
                                    MSSQLcommand.Parameters.AddWithValue("@ProductCode", rowValues("ProductCode"))
                                    MSSQLcommand.Parameters.AddWithValue("@ProductCodeDetail", rowValues("ProductCodeDetail"))
                                    MSSQLcommand.Parameters.AddWithValue("@ItemName", rowValues("ItemName"))
                                    MSSQLcommand.Parameters.AddWithValue("@ContainsTitle", rowValues("Contains.title"))
                                    MSSQLcommand.Parameters.AddWithValue("@ContainsNames", rowValues("Contains.names"))
                                    MSSQLcommand.Parameters.AddWithValue("@H_PhrasesTitle", rowValues("H_Phrases.title"))
                                    MSSQLcommand.Parameters.AddWithValue("@H_PhrasesNames", rowValues("H_Phrases.names"))
                                    MSSQLcommand.Parameters.AddWithValue("@EUH_PhrasesTitle", rowValues("EUH_Phrases.title"))
                                    MSSQLcommand.Parameters.AddWithValue("@EUH_PhrasesNames", rowValues("EUH_Phrases.names"))
                                    MSSQLcommand.Parameters.AddWithValue("@P_PhrasesTitle", rowValues("P_Phrases.title"))
                                    MSSQLcommand.Parameters.AddWithValue("@P_PhrasesNames", rowValues("P_Phrases.names"))
                                    MSSQLcommand.Parameters.AddWithValue("@O_PhrasesTitle", rowValues("O_Phrases.title"))
                                    MSSQLcommand.Parameters.AddWithValue("@O_PhrasesNames", rowValues("O_Phrases.names"))
                                    MSSQLcommand.Parameters.AddWithValue("@PPP_PhrasesTitle", rowValues("PPP_Phrases.title"))
                                    MSSQLcommand.Parameters.AddWithValue("@PPP_PhrasesNames", rowValues("PPP_Phrases.names"))
                                    MSSQLcommand.Parameters.AddWithValue("@LinksUrl", rowValues("Links.url"))
                                    MSSQLcommand.Parameters.AddWithValue("@StorageTitle", rowValues("Storage.title"))
                                    MSSQLcommand.Parameters.AddWithValue("@StorageNames", rowValues("Storage.names"))
                                    MSSQLcommand.Parameters.AddWithValue("@UsageTitle", rowValues("Usage.title"))
                                    ' Sent as stored in the row, already whitespace-collapsed,
                                    ' without the extra line-break replacement that the UPDATE
                                    ' applies to the same value.
                                    MSSQLcommand.Parameters.AddWithValue("@UsageNames", rowValues("Usage.names"))
                                    MSSQLcommand.Parameters.AddWithValue("@UsageAgainstTitle", rowValues("UsageAgainst.title"))
                                    MSSQLcommand.Parameters.AddWithValue("@UsageAgainstNames", rowValues("UsageAgainst.names"))
                                    MSSQLcommand.Parameters.AddWithValue("@VocTitle", rowValues("voc.title"))
                                    MSSQLcommand.Parameters.AddWithValue("@VocNames", rowValues("voc.names"))
                                    MSSQLcommand.Parameters.AddWithValue("@MandatoryTextTitle", rowValues("MandatoryText.title"))
                                    MSSQLcommand.Parameters.AddWithValue("@MandatoryTextNames", rowValues("MandatoryText.names"))
                                    MSSQLcommand.Parameters.AddWithValue("@LabelDescriptionTitle", rowValues("LabelDescription.title"))
                                    MSSQLcommand.Parameters.AddWithValue("@LabelDescriptionNames", rowValues("LabelDescription.names"))
                                    MSSQLcommand.Parameters.AddWithValue("@LabelInstructionTitle", rowValues("LabelInstruction.title"))
                                    MSSQLcommand.Parameters.AddWithValue("@LabelInstructionNames", rowValues("LabelInstruction.names"))
                                    MSSQLcommand.Parameters.AddWithValue("@LabelAdditionalInformationTitle", rowValues("LabelAdditionalInformation.title"))
                                    MSSQLcommand.Parameters.AddWithValue("@LabelAdditionalInformationNames", rowValues("LabelAdditionalInformation.names"))
                                    MSSQLcommand.Parameters.AddWithValue("@LabelExpirationDateTitle", rowValues("LabelExpirationDate.title"))
                                    MSSQLcommand.Parameters.AddWithValue("@LabelExpirationDateNames", rowValues("LabelExpirationDate.names"))
                                    MSSQLcommand.Parameters.AddWithValue("@DetergentsRegulationTitle", rowValues("DetergentsRegulation.title"))
                                    MSSQLcommand.Parameters.AddWithValue("@DetergentsRegulationNames", rowValues("DetergentsRegulation.names"))
                                    MSSQLcommand.Parameters.AddWithValue("@SupplierName", rowValues("Supplier.name"))
                                    MSSQLcommand.Parameters.AddWithValue("@SupplierAddress", rowValues("Supplier.address"))
                                    MSSQLcommand.Parameters.AddWithValue("@SupplierPostCode", rowValues("Supplier.post_code"))
                                    MSSQLcommand.Parameters.AddWithValue("@SupplierCity", rowValues("Supplier.city"))
                                    MSSQLcommand.Parameters.AddWithValue("@SupplierPhone", rowValues("Supplier.phone"))
                                    MSSQLcommand.Parameters.AddWithValue("@SupplierCountryCode", rowValues("Supplier.country_code"))
                                    MSSQLcommand.Parameters.AddWithValue("@SupplierCountry", rowValues("Supplier.titles.country"))
                                    MSSQLcommand.Parameters.AddWithValue("@SupplierTitleSupplier", rowValues("Supplier.titles.titleSupplier"))
                                    MSSQLcommand.Parameters.AddWithValue("@SupplierTitlePhone", rowValues("Supplier.titles.titlePhone"))
                                    ' The row column is named UN_NUmber; this lookup still finds
                                    ' it because DataTable column lookup falls back to a
                                    ' case-insensitive match when no exact name exists.
                                    MSSQLcommand.Parameters.AddWithValue("@UN_Number", rowValues("UN_Number"))
                                    MSSQLcommand.Parameters.AddWithValue("@IsDgrEnv", rowValues("IsDgrEnv"))
                                    MSSQLcommand.Parameters.AddWithValue("@LimitedQuantity", rowValues("LimitedQuantity"))
                                    MSSQLcommand.Parameters.AddWithValue("@HazardLabel", rowValues("HazardLabel"))
                                    MSSQLcommand.Parameters.AddWithValue("@PackagingGroup", rowValues("PackagingGroup"))
                                    MSSQLcommand.Parameters.AddWithValue("@TunnelCode", rowValues("TunnelCode"))
                                    MSSQLcommand.Parameters.AddWithValue("@TransportCategory", rowValues("TransportCategory"))
                                    MSSQLcommand.Parameters.AddWithValue("@StorageClass", rowValues("StorageClass"))
                                    MSSQLcommand.Parameters.AddWithValue("@Pictograms", rowValues("Pictograms"))
                                    MSSQLcommand.Parameters.AddWithValue("@SignalWordsName", rowValues("SignalWords.name"))
                                    MSSQLcommand.Parameters.AddWithValue("@WarningsCode", rowValues("warnings.code"))
                                    MSSQLcommand.Parameters.AddWithValue("@WarningsMessage", rowValues("warnings.message"))
                                    MSSQLcommand.Parameters.AddWithValue("@WarningsLinkEntity", rowValues("warnings.linkEntity"))
                                    MSSQLcommand.Parameters.AddWithValue("@Version", rowValues("Version"))
                                    MSSQLcommand.Parameters.AddWithValue("@Lang", rowValues("Lang"))
                                    MSSQLcommand.Parameters.AddWithValue("@lang_code", rowValues("lang_code"))
                                    MSSQLcommand.ExecuteNonQuery()
                                    ' One Information entry is written for every inserted row,
                                    ' matching the update branch.
                                    System.Diagnostics.EventLog.WriteEntry("VeltanixDBUService", "Record inserted successfully", EventLogEntryType.Information)
                                    Exit Try
                                Catch ex As SqlException
                                    System.Diagnostics.EventLog.WriteEntry("VeltanixDBUService", "SQL Error @ line " & GetLineNumber() & " while inserting records with message: " & ex.Message, EventLogEntryType.Error)
                                Catch ex As Exception
                                    System.Diagnostics.EventLog.WriteEntry("VeltanixDBUService", "Error @ line " & GetLineNumber() & " while inserting records with message: " & ex.Message, EventLogEntryType.Error)
                                Finally
                                    ' As with the update, the connection is closed either way.
                                    SQLConnection2.Close()
                                End Try
                            End If

                        End If
                    Catch ex As SqlException
                        ' These outer handlers catch a failure to open the write connection and
                        ' anything else in the DB block the inner handlers do not, log it and move
                        ' to the next row, so such an error costs that row only.
                        System.Diagnostics.EventLog.WriteEntry("VeltanixDBUService", "SQL Error @ line " & GetLineNumber() & " while processing records with message: " & ex.Message, EventLogEntryType.Error)
                        Continue For
                    Catch ex As Exception
                        System.Diagnostics.EventLog.WriteEntry("VeltanixDBUService", "Error @ line " & GetLineNumber() & " while processing records with message: " & ex.Message, EventLogEntryType.Error)
                        Continue For
                    End Try
                End If

                ' A separate If rather than ElseIf, but the storage type cannot equal both
                ' strings, so at most one block runs for each row.
                If Main.REGSettingsStorType = "Local" Then
                    ' Called once for every row, before the registry save of that row is
                    ' attempted.
                    Main.Inform(Color.Green, "Saving records to the registry...")
                    Try

                        ' The Products key must already exist: if it does not, OpenSubKey returns
                        ' Nothing, CreateSubKey then throws, and the error is logged for this row
                        ' only. Both keys are closed by the Using blocks even when a write throws.
                        Using REG_Products = Registry.CurrentUser.OpenSubKey("Software\VeltanixDBU\Products", True)
                        ' CreateSubKey opens the key when it exists and creates any missing
                        ' levels, so product AB12 in language en always lands in Products\AB12\en
                        ' and a later save overwrites its values. Unlike the DB path, no check for
                        ' an empty product code or language is made first.
                        Using REG_Product = REG_Products.CreateSubKey(ProductCode & "\" & Lang)

                        ' Every local is a String, so every value is stored as a registry string,
                        ' and cells that were DBNull become empty strings.
                        REG_Product.SetValue("UFI_Number", UFI_Number)
                        REG_Product.SetValue("ProductCode", ProductCode)
                        REG_Product.SetValue("ProductCodeDetail", ProductCodeDetail)
                        REG_Product.SetValue("ItemName", ItemName)
                        REG_Product.SetValue("Contains.title", ContainsTitle)
                        REG_Product.SetValue("Contains.names", ContainsNames)
                        REG_Product.SetValue("H_Phrases.title", H_PhrasesTitle)
                        REG_Product.SetValue("H_Phrases.names", H_PhrasesNames)
                        REG_Product.SetValue("EUH_Phrases.title", EUH_PhrasesTitle)
                        REG_Product.SetValue("EUH_Phrases.names", EUH_PhrasesNames)
                        REG_Product.SetValue("P_Phrases.title", P_PhrasesTitle)
                        REG_Product.SetValue("P_Phrases.names", P_PhrasesNames)
                        REG_Product.SetValue("O_Phrases.title", O_PhrasesTitle)
                        REG_Product.SetValue("O_Phrases.names", O_PhrasesNames)
                        REG_Product.SetValue("PPP_Phrases.title", PPP_PhrasesTitle)
                        REG_Product.SetValue("PPP_Phrases.names", PPP_PhrasesNames)
                        REG_Product.SetValue("Links.url", LinksUrl)
                        REG_Product.SetValue("Storage.title", StorageTitle)
                        REG_Product.SetValue("Storage.names", StorageNames)
                        REG_Product.SetValue("Usage.title", UsageTitle)
                        REG_Product.SetValue("Usage.names", UsageNames)
                        REG_Product.SetValue("UsageAgainst.title", UsageAgainstTitle)
                        REG_Product.SetValue("UsageAgainst.names", UsageAgainstNames)
                        REG_Product.SetValue("voc.title", VocTitle)
                        REG_Product.SetValue("voc.names", VocNames)
                        REG_Product.SetValue("MandatoryText.title", MandatoryTextTitle)
                        REG_Product.SetValue("MandatoryText.names", MandatoryTextNames)
                        REG_Product.SetValue("LabelDescription.title", LabelDescriptionTitle)
                        REG_Product.SetValue("LabelDescription.names", LabelDescriptionNames)
                        REG_Product.SetValue("LabelInstruction.title", LabelInstructionTitle)
                        REG_Product.SetValue("LabelInstruction.names", LabelInstructionNames)
                        REG_Product.SetValue("LabelAdditionalInformation.title", LabelAdditionalInformationTitle)
                        REG_Product.SetValue("LabelAdditionalInformation.names", LabelAdditionalInformationNames)
                        REG_Product.SetValue("LabelExpirationDate.title", LabelExpirationDateTitle)
                        REG_Product.SetValue("LabelExpirationDate.names", LabelExpirationDateNames)
                        REG_Product.SetValue("DetergentsRegulation.title", DetergentsRegulationTitle)
                        REG_Product.SetValue("DetergentsRegulation.names", DetergentsRegulationNames)
                        REG_Product.SetValue("Supplier.name", SupplierName)
                        REG_Product.SetValue("Supplier.address", SupplierAddress)
                        REG_Product.SetValue("Supplier.post_code", SupplierPostCode)
                        REG_Product.SetValue("Supplier.city", SupplierCity)
                        REG_Product.SetValue("Supplier.phone", SupplierPhone)
                        REG_Product.SetValue("Supplier.country_code", SupplierCountryCode)
                        REG_Product.SetValue("Supplier.titles.country", SupplierCountry)
                        REG_Product.SetValue("Supplier.titles.titleSupplier", SupplierTitleSupplier)
                        REG_Product.SetValue("Supplier.titles.titlePhone", SupplierTitlePhone)
                        REG_Product.SetValue("UN_NUmber", UN_Number)
                        REG_Product.SetValue("IsDgrEnv", IsDgrEnv)
                        REG_Product.SetValue("LimitedQuantity", LimitedQuantity)
                        REG_Product.SetValue("HazardLabel", HazardLabel)
                        REG_Product.SetValue("PackagingGroup", PackagingGroup)
                        REG_Product.SetValue("TunnelCode", TunnelCode)
                        REG_Product.SetValue("TransportCategory", TransportCategory)
                        REG_Product.SetValue("StorageClass", StorageClass)
                        REG_Product.SetValue("Pictograms", Pictograms)
                        REG_Product.SetValue("SignalWords.name", SignalWords)
                        REG_Product.SetValue("warnings.code", WarningsCode)
                        REG_Product.SetValue("warnings.message", WarningsMessage)
                        REG_Product.SetValue("warnings.linkEntity", WarningsLinkEntity)
                        REG_Product.SetValue("Version", Version)
                        REG_Product.SetValue("Lang", Lang)
                        REG_Product.SetValue("lang_code", lang_code)
                        ' The registry receives the machine's local time formatted as text, while
                        ' both database statements use the server's CURRENT_TIMESTAMP.
                        REG_Product.SetValue("timestamp", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
                        End Using
                        End Using

                    Catch ex As Exception
                        ' A failed registry save is logged and the loop moves to the next row; the
                        ' call still returns True.
                        System.Diagnostics.EventLog.WriteEntry("VeltanixDBUService", "Error @ line " & GetLineNumber() & " while saving records to the registry with message: " & ex.Message, EventLogEntryType.Error)
                    End Try
                End If

            Next

        Catch ex As Exception
            ' Reached when fetching, parsing or building the table throws, and for a throw in the
            ' save loop outside the per-row handlers, such as from Main.Inform; the message and
            ' the stack trace go to two separate entries. Rows saved before the failure stay
            ' saved, since no transaction spans them.
            System.Diagnostics.EventLog.WriteEntry("VeltanixDBUService", "Error @ line " & GetLineNumber() & " while saving records with ex message: " & ex.Message, EventLogEntryType.Error)
            System.Diagnostics.EventLog.WriteEntry("VeltanixDBUService", "Error @ line " & GetLineNumber() & " while saving records with ex Stacktrace: " & ex.StackTrace, EventLogEntryType.Error)
            Return False
        End Try

        ' A request or response that fails ends in the handler above with False. A row whose save
        ' fails is recorded only in the event log.
        Return True
    End Function

    ''' <summary>
    ''' Deletes line feeds, tabs and carriage returns outright instead of replacing them with
    ''' spaces, so a, a line break, then b becomes ab, unlike the one-space collapse used for Usage.
    ''' A Nothing input makes Regex.Replace throw.
    ''' </summary>
    Private Shared Function RemoveSpecialCharacters(input As String) As String
        Dim pattern As String = "[\n\t\r]"
        Return System.Text.RegularExpressions.Regex.Replace(input, pattern, "")
    End Function

    ''' <summary>
    ''' Maps a language to the code stored under it in the lang_codes key: with the key present, the
    ''' value named after the language is returned as text; with the key absent when the class
    ''' initialized, every language maps to the fixed code below.
    ''' </summary>
    Private Shared Function GetLangCode(ByVal inp As String) As String
        Dim langCode As String
        If REG_Lang_codes IsNot Nothing Then
            Try
                ' GetValue returns Nothing for a name that is not present. ToString then throws,
                ' the error is logged, and the language itself is returned, as the service does.
                langCode = REG_Lang_codes.GetValue(inp).ToString
            Catch ex As Exception
                System.Diagnostics.EventLog.WriteEntry("VeltanixDBUService", "Error @ line " & GetLineNumber() & " while getting lang code with message: " & ex.Message, EventLogEntryType.Error)
                langCode = inp
            End Try
        Else
            ' Used only when the lang_codes key was missing at class initialization; the input
            ' language is ignored in that case.
            langCode = "sl"
        End If
        Return langCode
    End Function

    'import functions
    Private Shared Function ExecuteHttpGetRequest(ByVal apiUrl As String, ByVal queryString As String, ByVal accessTok As String) As String
        ' Returns the body text on success, a two-line error text after a non-success status, and
        ' usually an empty string when anything throws; LabelModel tells these apart only by
        ' whether the text parses as JSON. Both failure paths also write an event log entry and
        ' show a modal message box.
        Dim errorMessage As String = ""
        Try
            ' A new HttpClient is created and disposed for each request, and the bearer token is
            ' set on that client's default headers only.
            Using client As New HttpClient()
                client.DefaultRequestHeaders.Authorization = New AuthenticationHeaderValue("Bearer", accessTok)

                ' queryString already begins with the question mark, so plain concatenation forms
                ' the full address, ending in label?productCode=AB12&lang=en&langType=1 for the
                ' earlier example.
                Dim combinedUrl As String = apiUrl + queryString

                ' Result blocks the calling thread until the response arrives, making the method
                ' synchronous; a network failure or timeout surfaces as an AggregateException,
                ' caught by the outer handler below.
                Dim response As HttpResponseMessage = client.GetAsync(combinedUrl).Result

                ' The body is read before the status is checked, because both branches need it.
                Dim responseContent As String = response.Content.ReadAsStringAsync().Result

                If response.IsSuccessStatusCode Then
                    Return responseContent
                Else
                    Dim errorCode As String = "Unknown"
                    Dim errorDetailedMessage As String = "No detailed message available."

                    Try
                        ' The error body is read as an array whose first element carries code and
                        ' message. For [{code: E1, message: bad}] the text becomes Import error
                        ' code: E1 and Import error message: bad on two lines. An object body or
                        ' an empty array keeps Unknown and the no-detail text, and a body that is
                        ' not JSON is logged below and keeps them too.
                        Dim errorResponse As JArray = TryCast(JsonConvert.DeserializeObject(responseContent), JArray)
                        If errorResponse IsNot Nothing AndAlso errorResponse.Count > 0 Then
                            ' With ?. a missing property gives Nothing, which replaces the default
                            ' and prints as empty, so an element with only a message yields an
                            ' error code line with nothing after the colon.
                            errorCode = errorResponse(0)("code")?.ToString()
                            errorDetailedMessage = errorResponse(0)("message")?.ToString()
                        End If
                    Catch ex As Exception
                        ' A parse failure here is only logged; the default code and message are
                        ' kept and the method still returns the error text.
                        EventLog.WriteEntry("VeltanixDBUService", "Error parsing error response: " & ex.Message, EventLogEntryType.Error)
                    End Try

                    ' Environment.NewLine splits the text into two lines; the event log entry and
                    ' the message box both carry this same text.
                    errorMessage = $"Import error code: {errorCode}" & Environment.NewLine & $"Import error message: {errorDetailedMessage}"

                    EventLog.WriteEntry("VeltanixDBUService", "Error @ line " & GetLineNumber() & " while executing httpRequest with message: " & errorMessage, EventLogEntryType.Error)
                    ' The box shows the query string, not the full address, and waits for the user
                    ' to close it before the method returns.
                    MsgBox(errorMessage & vbCrLf & "url: " & queryString, vbCritical, "Import Error")
                    ' This text is not JSON, so LabelModel's parse of it throws and that call
                    ' returns False.
                    Return errorMessage
                End If
            End Using
        Catch ex As Exception
            EventLog.WriteEntry("VeltanixDBUService", "Error @ line " & GetLineNumber() & " executeHttpGet: " & ex.Message, EventLogEntryType.Error)
            MsgBox("An unexpected error occurred. Please check the Event Log for details.", vbCritical, "Unexpected Error")
            ' For a failure in the request itself errorMessage has not been set, so LabelModel
            ' parses [] and returns True with no rows; it is non-empty only when a throw happens
            ' after the error text was built.
            Return errorMessage
        End Try
    End Function
    ''' <summary>
    ''' Returns the source line of the method that called it, taken from stack frame 1 with file
    ''' information; without debug symbols the number is 0. Since each handler calls it while
    ''' building its message, the line reported is that of the logging statement, not of the
    ''' statement that threw.
    ''' </summary>
    Public Shared Function GetLineNumber() As Integer
        Dim st As New System.Diagnostics.StackFrame(1, True)
        GetLineNumber = st.GetFileLineNumber()
    End Function
End Class
