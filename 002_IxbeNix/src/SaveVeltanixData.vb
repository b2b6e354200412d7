Imports Newtonsoft.Json.Linq
Imports Microsoft.Win32

''' <summary>
''' Fetches the label report for one product and language from apiUrl and flattens the response into
''' a DataTable of text columns. Each row is then saved either to the VeltanixData table in SQL
''' Server or under a registry key per product and language, as
''' VeltanixDBUservice.REGSettingsStorType selects. LabelModel drives the whole path:
''' ExecuteHttpGetRequest supplies the body, GetLangCode maps the language and GetLineNumber tags
''' the log entries. All state is Shared, so the last response and the last query string belong to
''' the whole process rather than to one call.
''' </summary>
Public Class SaveVeltanixData
    ''' <summary>
    ''' The query string from LabelModel is appended to this base URL as it stands, so this value
    ''' must not end in "?" or "&amp;".
    ''' </summary>
    Private Shared apiUrl As String = "https://my.veltanix.net/api/v1/reports/product/label"
    ''' <summary>
    ''' Shared between calls. Each call to LabelModel overwrites it, and the product loop reads from
    ''' it.
    ''' </summary>
    Private Shared VeltanixProducts As JArray
    ''' <summary>
    ''' Shared between calls. It is kept so that the deserialization warning can quote the query
    ''' that produced the response.
    ''' </summary>
    Private Shared queryString As String
    ''' <summary>
    ''' Opened read-only once, when the class is first used. If the key was missing at that moment,
    ''' it stays Nothing for the life of the process, and GetLangCode then returns its input
    ''' unchanged.
    ''' </summary>
    Private Shared ReadOnly REG_Lang_codes As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\VeltanixDBU\lang_codes")

#Region "Model"
    ''' <summary>
    ''' Fetches the label report for one product and language. Each element of the response becomes
    ''' one DataTable row, and each row is stored in SQL Server or the registry depending on
    ''' REGSettingsStorType. Errors are logged to the event log, not thrown. The result is True
    ''' except when a duplicate database row stops the call, which returns the default False.
    ''' </summary>
    Public Shared Function LabelModel(productCodeValue As String, langCodeValue As String, versionValue As String) As Boolean
        ' Columns are added only when the response parses. With no columns there are no rows, and
        ' the storage loop below does nothing.
        Dim dataTable As New DataTable
        ' Everything from the request to the last stored row sits inside this Try. Only the inner
        ' Try blocks let processing go on after an error. An exception that escapes them skips
        ' every remaining step, and the function still returns True.
        Try
            ' The first two parameters are joined in as given. langType is always 1.
            queryString = "?productCode=" & productCodeValue & "&lang=" & langCodeValue & "&" & "langType=1"
            ' On a failed request this returns error text rather than JSON. Wrapped in brackets,
            ' that text does not parse, and the Catch below logs it as a warning.
            Dim response As String = ExecuteHttpGetRequest(apiUrl, queryString)
            ' The API answers with a single object. Wrapping it in brackets turns it into a
            ' one-element array, so the loops below can iterate it. For example, {"product":{...}}
            ' becomes [{"product":{...}}].
            Dim correctedJSON As String = "[" & response & "]"
            ' Only the parse is guarded here, and DeserializeObject throws for text that is not
            ' JSON. An empty body wraps to "[]", which parses to an empty array: the columns are
            ' added, no row is built, and nothing is stored or logged. A body of Nothing
            ' concatenates as "" and takes the same silent path.
            Try
                ' TryCast yields Nothing if the parsed value is not an array.
                VeltanixProducts = TryCast(Newtonsoft.Json.JsonConvert.DeserializeObject(correctedJSON), JArray)
            Catch ex As Exception
                ' The previous call's products must not be stored again under this call's codes.
                VeltanixProducts = Nothing
                ' This is logged as a Warning and the call carries on. Since VeltanixProducts is
                ' Nothing, no columns are added, the storage loop finds no rows, and the function
                ' still returns True.
                EventLog.WriteEntry("VeltanixDBUService", "Error while deserializing JSON response." & vbNewLine & "Error message: " & ex.Message & vbNewLine &
                                                          "Query string: " & queryString, EventLogEntryType.Warning)
            End Try
            ' Column names match the DataRow keys used below, the SQL column names, and the
            ' registry value names. Renaming one means renaming it in all four places.
            If VeltanixProducts IsNot Nothing Then

                ' Columns.Add with only a name creates a String column, so every value assigned to
                ' a row below is kept as text, and a column that no step assigns stays DBNull.
                ' Adding the same name twice would throw DuplicateNameException.
                dataTable.Columns.Add("UFI_Number")
                ' This column later supplies the first half of the storage key, both in the SQL
                ' WHERE clause and in the registry path.
                dataTable.Columns.Add("ProductCode")
                ' ProductCodeDetail is stored as text only and plays no part in finding an
                ' existing row.
                dataTable.Columns.Add("ProductCodeDetail")
                dataTable.Columns.Add("ItemName")
                ' Each title and names pair from here down to DetergentsRegulation is filled by
                ' one loop below, from an array of objects that each carry a "title" and a "names"
                ' key.
                dataTable.Columns.Add("Contains.title")
                dataTable.Columns.Add("Contains.names")
                dataTable.Columns.Add("H_Phrases.title")
                dataTable.Columns.Add("H_Phrases.names")
                dataTable.Columns.Add("EUH_Phrases.title")
                dataTable.Columns.Add("EUH_Phrases.names")
                dataTable.Columns.Add("P_Phrases.title")
                dataTable.Columns.Add("P_Phrases.names")
                dataTable.Columns.Add("O_Phrases.title")
                dataTable.Columns.Add("O_Phrases.names")
                dataTable.Columns.Add("PPP_Phrases.title")
                dataTable.Columns.Add("PPP_Phrases.names")
                ' Links has only a url column. Its loop reads no title and does no join.
                dataTable.Columns.Add("Links.url")
                dataTable.Columns.Add("Storage.title")
                dataTable.Columns.Add("Storage.names")
                dataTable.Columns.Add("Usage.title")
                dataTable.Columns.Add("Usage.names")
                dataTable.Columns.Add("UsageAgainst.title")
                dataTable.Columns.Add("UsageAgainst.names")
                ' The lower-case "voc" spelling is the same in the JSON key, the DataTable column,
                ' the SQL column and the registry value.
                dataTable.Columns.Add("voc.title")
                dataTable.Columns.Add("voc.names")
                dataTable.Columns.Add("MandatoryText.title")
                dataTable.Columns.Add("MandatoryText.names")
                dataTable.Columns.Add("LabelDescription.title")
                dataTable.Columns.Add("LabelDescription.names")
                dataTable.Columns.Add("LabelInstruction.title")
                dataTable.Columns.Add("LabelInstruction.names")
                dataTable.Columns.Add("LabelAdditionalInformation.title")
                dataTable.Columns.Add("LabelAdditionalInformation.names")
                dataTable.Columns.Add("LabelExpirationDate.title")
                dataTable.Columns.Add("LabelExpirationDate.names")
                dataTable.Columns.Add("DetergentsRegulation.title")
                dataTable.Columns.Add("DetergentsRegulation.names")

                ' The nine Supplier columns are set only when "Supplier" is a JSON object. The
                ' first six come from its own keys and the last three from its "titles" array.
                dataTable.Columns.Add("Supplier.name")
                dataTable.Columns.Add("Supplier.address")
                dataTable.Columns.Add("Supplier.post_code")
                dataTable.Columns.Add("Supplier.city")
                dataTable.Columns.Add("Supplier.phone")
                dataTable.Columns.Add("Supplier.country_code")
                dataTable.Columns.Add("Supplier.titles.country")
                dataTable.Columns.Add("Supplier.titles.titleSupplier")
                dataTable.Columns.Add("Supplier.titles.titlePhone")

                ' Eight of these ten columns come from keys directly on the product object.
                ' Pictograms and SignalWords.name are built from arrays.
                dataTable.Columns.Add("UN_NUmber")
                dataTable.Columns.Add("IsDgrEnv")
                dataTable.Columns.Add("LimitedQuantity")
                dataTable.Columns.Add("HazardLabel")
                dataTable.Columns.Add("PackagingGroup")
                dataTable.Columns.Add("TunnelCode")
                dataTable.Columns.Add("TransportCategory")
                dataTable.Columns.Add("StorageClass")
                ' Pictograms holds one text built from every element, unlike the grouped columns,
                ' which keep only the last element.
                dataTable.Columns.Add("Pictograms")
                dataTable.Columns.Add("SignalWords.name")

                ' The warning columns come from the element's top-level "warning" key, not from
                ' "product", so they can be filled even when the product part is missing.
                dataTable.Columns.Add("warnings.code")
                dataTable.Columns.Add("warnings.message")
                dataTable.Columns.Add("warnings.linkEntity")

                ' These last three columns come from the call's arguments and from GetLangCode,
                ' not from the response, so every row built in one call gets the same three
                ' values.
                dataTable.Columns.Add("Version")
                dataTable.Columns.Add("Lang")
                dataTable.Columns.Add("lang_code")

                ' Every array element must be a JObject, or the For Each cast throws and the outer
                ' Catch ends the whole call.
                For Each veltanixProduct As JObject In VeltanixProducts
                    ' Any column not set below stays DBNull. ToString turns that into "" in the
                    ' storage loop, while the INSERT sends it to SQL Server as NULL.
                    Dim veltanixProductRow As DataRow = dataTable.NewRow()

                    ' An element without a "product" object still produces a row, holding only the
                    ' warning, Version, Lang and lang_code fields.
                    Dim ProductDetails As JObject = TryCast(veltanixProduct("product"), JObject)

                    ' When this block is skipped, ProductCode stays DBNull and reads back as "".
                    ' In DB mode the ProductCode check then drops the row, while Local mode has no
                    ' such check.
                    If ProductDetails IsNot Nothing Then
                        ' The JObject indexer returns Nothing for a missing key. Every key read
                        ' with ToString here, and every array walked below, must therefore be
                        ' present, or the exception ends the whole call at the outer Catch before
                        ' anything is stored.
                        veltanixProductRow("UFI_Number") = ProductDetails("UFI_Number").ToString()
                        ' The ProductCode stored and used as the database and registry key is the
                        ' one in the response, not productCodeValue. A response that names another
                        ' code is therefore saved under that code.
                        veltanixProductRow("ProductCode") = ProductDetails("ProductCode").ToString()
                        ' ToString on a JSON string gives its text without quotes, a JSON null
                        ' gives "", and a number gives its usual text form.
                        veltanixProductRow("ProductCodeDetail") = ProductDetails("ProductCodeDetail").ToString()
                        ' An object or array under ItemName would be stored as its indented JSON
                        ' text, because ToString on a container formats it that way.
                        veltanixProductRow("ItemName") = ProductDetails("ItemName").ToString()

                        ' Each pass writes the same two columns, so the row keeps the title and
                        ' names of the last entry only.
                        For Each contains In ProductDetails("Contains")
                            ' Get title and names
                            Dim title As String = contains("title").ToString()
                            ' Contains names are joined with ", ". For example, ["a","b"] becomes
                            ' "a, b". Most phrase groups below use a single space instead.
                            Dim names As String = String.Join(", ", contains("names").Select(Function(n) n.ToString()))
                            ' Assign values to properties
                            veltanixProductRow("Contains.title") = title
                            ' An empty "Contains" array runs no pass, so both Contains columns
                            ' stay DBNull. The UPDATE then writes "" for them, and the INSERT
                            ' writes NULL.
                            veltanixProductRow("Contains.names") = names
                        Next

                        ' Only the last H_Phrases entry survives. Its names are space-joined, so
                        ' ["a","b"] becomes "a b".
                        For Each H_Phrases In ProductDetails("H_Phrases")
                            ' A missing "title" key throws. A JSON null title gives "" and still
                            ' overwrites whatever an earlier pass stored.
                            Dim title As String = H_Phrases("title").ToString()
                            ' Each element of "names" is turned into text before the join. An
                            ' empty "names" array gives "", so one entry can clear the names left
                            ' by the entry before it.
                            Dim names As String = String.Join(" ", H_Phrases("names").Select(Function(n) n.ToString()))
                            veltanixProductRow("H_Phrases.title") = title
                            veltanixProductRow("H_Phrases.names") = names
                        Next

                        ' A JSON null in place of the array runs no pass, because a null value has
                        ' no children to enumerate, and both columns stay DBNull. Only a missing
                        ' key throws. The same holds for every group loop in this block.
                        For Each EUH_Phrases In ProductDetails("EUH_Phrases")
                            Dim title As String = EUH_Phrases("title").ToString()
                            Dim names As String = String.Join(" ", EUH_Phrases("names").Select(Function(n) n.ToString()))
                            veltanixProductRow("EUH_Phrases.title") = title
                            veltanixProductRow("EUH_Phrases.names") = names
                        Next

                        ' Like H_Phrases, P_Phrases keeps only its last element, and its names are
                        ' space-joined, so ["x","y","z"] becomes "x y z".
                        For Each P_Phrases In ProductDetails("P_Phrases")
                            Dim title As String = P_Phrases("title").ToString()
                            Dim names As String = String.Join(" ", P_Phrases("names").Select(Function(n) n.ToString()))
                            veltanixProductRow("P_Phrases.title") = title
                            veltanixProductRow("P_Phrases.names") = names
                        Next

                        ' If "O_Phrases" holds plain strings rather than objects, indexing a
                        ' string value by "title" throws. The outer Catch then ends the call
                        ' before any row is stored.
                        For Each O_Phrases In ProductDetails("O_Phrases")
                            Dim title As String = O_Phrases("title").ToString()
                            Dim names As String = String.Join(" ", O_Phrases("names").Select(Function(n) n.ToString()))
                            veltanixProductRow("O_Phrases.title") = title
                            veltanixProductRow("O_Phrases.names") = names
                        Next

                        ' PPP_Phrases gets the same handling as the other phrase groups, so a
                        ' second entry replaces the first rather than being added to it.
                        For Each PPP_Phrases In ProductDetails("PPP_Phrases")
                            Dim title As String = PPP_Phrases("title").ToString()
                            Dim names As String = String.Join(" ", PPP_Phrases("names").Select(Function(n) n.ToString()))
                            veltanixProductRow("PPP_Phrases.title") = title
                            veltanixProductRow("PPP_Phrases.names") = names
                        Next

                        ' Only the last link's url is kept.
                        For Each link In ProductDetails("Links")
                            ' The url is read without a join, so a "url" holding an array would be
                            ' stored as its indented JSON text rather than as a list.
                            Dim urls As String = link("url").ToString()
                            ' Each pass overwrites Links.url, and an empty Links array leaves the
                            ' column DBNull.
                            veltanixProductRow("Links.url") = urls
                        Next

                        ' Storage names are only joined. Unlike Usage, line breaks inside a name
                        ' stay in the stored text.
                        For Each Storage In ProductDetails("Storage")
                            Dim title As String = Storage("title").ToString()
                            Dim names As String = String.Join(" ", Storage("names").Select(Function(n) n.ToString()))
                            veltanixProductRow("Storage.title") = title
                            veltanixProductRow("Storage.names") = names
                        Next

                        ' Usage is the only group whose joined names pass through a whitespace
                        ' collapse before being stored.
                        For Each Usage In ProductDetails("Usage")
                            Dim title As String = Usage("title").ToString()
                            Dim names As String = String.Join(" ", Usage("names").Select(Function(n) n.ToString()))
                            ' Collapses any run of whitespace, including CR, LF and tabs, into one
                            ' space. For example, "x" & vbCrLf & "  y" becomes "x y". This makes
                            ' the later vbNewLine replacement at the UPDATE find nothing.
                            names = Text.RegularExpressions.Regex.Replace(names, "\s+", " ")
                            ' The title is not collapsed, so any line break in Usage.title is
                            ' kept.
                            veltanixProductRow("Usage.title") = title
                            veltanixProductRow("Usage.names") = names
                        Next

                        ' UsageAgainst skips the whitespace collapse that Usage gets, so its names
                        ' keep any line breaks.
                        For Each UsageAgainst In ProductDetails("UsageAgainst")
                            Dim title As String = UsageAgainst("title").ToString()
                            Dim names As String = String.Join(" ", UsageAgainst("names").Select(Function(n) n.ToString()))
                            veltanixProductRow("UsageAgainst.title") = title
                            veltanixProductRow("UsageAgainst.names") = names
                        Next

                        ' voc keeps only its last entry, and its names are space-joined like the
                        ' phrase groups.
                        For Each voc In ProductDetails("voc")
                            Dim title As String = voc("title").ToString()
                            Dim names As String = String.Join(" ", voc("names").Select(Function(n) n.ToString()))
                            veltanixProductRow("voc.title") = title
                            veltanixProductRow("voc.names") = names
                        Next

                        ' MandatoryText is the last group to use the space join. The comma-joined
                        ' label groups begin after it.
                        For Each MandatoryText In ProductDetails("MandatoryText")
                            Dim title As String = MandatoryText("title").ToString()
                            Dim names As String = String.Join(" ", MandatoryText("names").Select(Function(n) n.ToString()))
                            veltanixProductRow("MandatoryText.title") = title
                            veltanixProductRow("MandatoryText.names") = names
                        Next

                        ' LabelDescription through DetergentsRegulation join names with ", "
                        ' rather than a space.
                        For Each LabelDescription In ProductDetails("LabelDescription")
                            ' With the ", " join, ["first","second"] becomes "first, second", and
                            ' a single name is stored with no separator.
                            Dim title As String = LabelDescription("title").ToString()
                            Dim names As String = String.Join(", ", LabelDescription("names").Select(Function(n) n.ToString()))
                            veltanixProductRow("LabelDescription.title") = title
                            veltanixProductRow("LabelDescription.names") = names
                        Next

                        ' LabelInstruction uses the same comma join, and again only the last
                        ' entry's title and names remain.
                        For Each LabelInstruction In ProductDetails("LabelInstruction")
                            Dim title As String = LabelInstruction("title").ToString()
                            Dim names As String = String.Join(", ", LabelInstruction("names").Select(Function(n) n.ToString()))
                            veltanixProductRow("LabelInstruction.title") = title
                            veltanixProductRow("LabelInstruction.names") = names
                        Next

                        ' LabelAdditionalInformation names are comma-joined. An entry with an
                        ' empty "names" array writes "" over any earlier value.
                        For Each LabelAdditionalInformation In ProductDetails("LabelAdditionalInformation")
                            Dim title As String = LabelAdditionalInformation("title").ToString()
                            Dim names As String = String.Join(", ", LabelAdditionalInformation("names").Select(Function(n) n.ToString()))
                            veltanixProductRow("LabelAdditionalInformation.title") = title
                            veltanixProductRow("LabelAdditionalInformation.names") = names
                        Next

                        ' LabelExpirationDate names are joined the same way and stored as text as
                        ' they arrive, with no date parsing.
                        For Each LabelExpirationDate In ProductDetails("LabelExpirationDate")
                            Dim title As String = LabelExpirationDate("title").ToString()
                            Dim names As String = String.Join(", ", LabelExpirationDate("names").Select(Function(n) n.ToString()))
                            veltanixProductRow("LabelExpirationDate.title") = title
                            veltanixProductRow("LabelExpirationDate.names") = names
                        Next

                        ' DetergentsRegulation is the last title and names group. The Supplier
                        ' block and the scalar fields follow it.
                        For Each DetergentsRegulation In ProductDetails("DetergentsRegulation")
                            Dim title As String = DetergentsRegulation("title").ToString()
                            Dim names As String = String.Join(", ", DetergentsRegulation("names").Select(Function(n) n.ToString()))
                            veltanixProductRow("DetergentsRegulation.title") = title
                            veltanixProductRow("DetergentsRegulation.names") = names
                        Next

                        ' Supplier may be absent or JSON null. Its nine columns then stay DBNull. If
                        ' it is an object, all six scalar keys and "titles" must exist.
                        If TypeOf ProductDetails("Supplier") Is JObject Then
                            ' The TypeOf test above has already shown that the value is a JObject,
                            ' so this TryCast cannot yield Nothing.
                            Dim Supplier As JObject = TryCast(ProductDetails("Supplier"), JObject)

                            ' A missing name, address, post_code, city, phone or country_code key
                            ' throws here. A JSON null value for one of them stores "".
                            veltanixProductRow("Supplier.name") = Supplier("name").ToString()
                            veltanixProductRow("Supplier.address") = Supplier("address").ToString()
                            veltanixProductRow("Supplier.post_code") = Supplier("post_code").ToString()
                            veltanixProductRow("Supplier.city") = Supplier("city").ToString()
                            veltanixProductRow("Supplier.phone") = Supplier("phone").ToString()
                            veltanixProductRow("Supplier.country_code") = Supplier("country_code").ToString()
                            ' Only the last titles entry is kept.
                            For Each titles As JToken In Supplier("titles")
                                ' Each titles element must be an object with all three keys. An
                                ' empty "titles" array leaves the three title columns DBNull.
                                veltanixProductRow("Supplier.titles.country") = titles("country").ToString()
                                veltanixProductRow("Supplier.titles.titleSupplier") = titles("titleSupplier").ToString()
                                veltanixProductRow("Supplier.titles.titlePhone") = titles("titlePhone").ToString()
                            Next
                        End If

                        ' "UN_NUmber" is the key spelling read from the JSON, and the same
                        ' spelling is used for the DataTable column and the registry value.
                        veltanixProductRow("UN_NUmber") = ProductDetails("UN_NUmber").ToString()
                        ' IsDgrEnv goes through ToString, so a JSON true or false becomes the text
                        ' "True" or "False".
                        veltanixProductRow("IsDgrEnv") = ProductDetails("IsDgrEnv").ToString()
                        ' These six fields are passed as JToken objects rather than through
                        ' ToString, and are converted when stored in the string column.
                        veltanixProductRow("LimitedQuantity") = ProductDetails("LimitedQuantity")
                        veltanixProductRow("HazardLabel") = ProductDetails("HazardLabel")
                        veltanixProductRow("PackagingGroup") = ProductDetails("PackagingGroup")
                        veltanixProductRow("TunnelCode") = ProductDetails("TunnelCode")
                        veltanixProductRow("TransportCategory") = ProductDetails("TransportCategory")
                        veltanixProductRow("StorageClass") = ProductDetails("StorageClass")

                        ' Each pictogram is put in front of what is already there, with ", " after
                        ' it. Concatenating with the initial DBNull adds nothing. For example,
                        ' ["A","B"] gives "A, " and then "B, A, ".
                        For Each Pictogram As JToken In ProductDetails("Pictograms")
                            veltanixProductRow("Pictograms") = Pictogram.ToString() & ", " & veltanixProductRow("Pictograms")
                        Next

                        ' SignalWords may be absent. If several are present, only the last name is
                        ' kept.
                        If ProductDetails("SignalWords") IsNot Nothing Then
                            ' SignalWords is checked for Nothing, so a missing key is allowed
                            ' here, unlike the arrays above. Each element must still be an object
                            ' with a "name" key.
                            For Each SignalWords As JToken In ProductDetails("SignalWords")
                                ' Only "name" is read from each signal word. Any other key on the
                                ' element is ignored.
                                veltanixProductRow("SignalWords.name") = SignalWords("name").ToString()
                            Next
                        End If
                    End If

                    ' This inner loop walks every element of VeltanixProducts, not only the
                    ' current one, so each row gets the warning of the last element that has one.
                    ' With the single wrapped object, both are the same element.
                    For Each warningProduct As JObject In VeltanixProducts
                        ' Each element must again be a JObject. A "warning" that is a string or an
                        ' array gives Nothing from TryCast and is skipped.
                        Dim warnings As JObject = TryCast(warningProduct("warning"), JObject)
                        ' If a warning object is present, its code, message and linkEntity keys
                        ' must all exist.
                        If warnings IsNot Nothing Then

                            Dim warningCode As String = warnings("code").ToString()
                            Dim warningMessage As String = warnings("message").ToString()
                            Dim warningLinkEntity As String = warnings("linkEntity").ToString()

                            ' Warning values are set after the product fields, so they are stored
                            ' the same way whether the product part was filled or left empty.
                            veltanixProductRow("warnings.code") = warningCode
                            veltanixProductRow("warnings.message") = warningMessage
                            veltanixProductRow("warnings.linkEntity") = warningLinkEntity
                        End If
                    Next
                    ' Version is stored as given and plays no part in finding an existing row, so
                    ' a new version of the same product and language updates that row.
                    veltanixProductRow("Version") = versionValue
                    ' Lang is the raw langCodeValue, so the same language passed with a different
                    ' spelling lands in a separate database row or registry key.
                    veltanixProductRow("Lang") = langCodeValue
                    ' Both the raw language and its mapped code are stored. Lang is part of the
                    ' database key, while lang_code is only data.
                    veltanixProductRow("lang_code") = GetLangCode(langCodeValue)

                    ' The wrapped response has one element, so at most one row is added per call.
                    ' The exception is a body holding several comma-separated top-level values,
                    ' such as {…},{…}, which wraps into a two-element array and gives two rows.
                    dataTable.Rows.Add(veltanixProductRow)
                Next
            End If


            ' Rows is not generic, so row is an Object and the row(...) lookups are late-bound.
            For Each row In dataTable.Rows
                ' The UPDATE and the registry write use these string copies, while the INSERT
                ' reads its values from row directly. This is why the two SQL paths differ on
                ' NULL.
                Dim UFI_Number As String = row("UFI_Number").ToString()
                Dim ProductCode As String = row("ProductCode").ToString()
                Dim ProductCodeDetail As String = row("ProductCodeDetail").ToString()
                Dim ItemName As String = row("ItemName").ToString()
                Dim Contains_title As String = row("Contains.title").ToString()
                Dim Contains_names As String = row("Contains.names").ToString()
                Dim H_Phrases_title As String = row("H_Phrases.title").ToString()
                Dim H_Phrases_names As String = row("H_Phrases.names").ToString()
                Dim EUH_Phrases_title As String = row("EUH_Phrases.title").ToString()
                Dim EUH_Phrases_names As String = row("EUH_Phrases.names").ToString()
                Dim P_Phrases_title As String = row("P_Phrases.title").ToString()
                Dim P_Phrases_names As String = row("P_Phrases.names").ToString()
                Dim O_Phrases_title As String = row("O_Phrases.title").ToString()
                Dim O_Phrases_names As String = row("O_Phrases.names").ToString()
                Dim PPP_Phrases_title As String = row("PPP_Phrases.title").ToString()
                Dim PPP_Phrases_names As String = row("PPP_Phrases.names").ToString()
                Dim Links_url As String = row("Links.url").ToString()
                Dim Storage_title As String = row("Storage.title").ToString()
                Dim Storage_names As String = row("Storage.names").ToString()
                Dim Usage_title As String = row("Usage.title").ToString()
                Dim Usage_names As String = row("Usage.names").ToString()
                Dim UsageAgainst_title As String = row("UsageAgainst.title").ToString()
                Dim UsageAgainst_names As String = row("UsageAgainst.names").ToString()
                Dim voc_title As String = row("voc.title").ToString()
                Dim voc_names As String = row("voc.names").ToString()
                Dim MandatoryText_title As String = row("MandatoryText.title").ToString()
                Dim MandatoryText_names As String = row("MandatoryText.names").ToString()
                Dim LabelDescription_title As String = row("LabelDescription.title").ToString()
                Dim LabelDescription_names As String = row("LabelDescription.names").ToString()
                Dim LabelInstruction_title As String = row("LabelInstruction.title").ToString()
                Dim LabelInstruction_names As String = row("LabelInstruction.names").ToString()
                Dim LabelAdditionalInformation_title As String = row("LabelAdditionalInformation.title").ToString()
                Dim LabelAdditionalInformation_names As String = row("LabelAdditionalInformation.names").ToString()
                Dim LabelExpirationDate_title As String = row("LabelExpirationDate.title").ToString()
                Dim LabelExpirationDate_names As String = row("LabelExpirationDate.names").ToString()
                Dim DetergentsRegulation_title As String = row("DetergentsRegulation.title").ToString()
                Dim DetergentsRegulation_names As String = row("DetergentsRegulation.names").ToString()
                ' Supplier fields read back as "" when the Supplier block was skipped, because
                ' those columns stayed DBNull.
                Dim Supplier_name As String = row("Supplier.name").ToString()
                Dim Supplier_address As String = row("Supplier.address").ToString()
                Dim Supplier_post_code As String = row("Supplier.post_code").ToString()
                Dim Supplier_city As String = row("Supplier.city").ToString()
                Dim Supplier_phone As String = row("Supplier.phone").ToString()
                Dim Supplier_country_code As String = row("Supplier.country_code").ToString()
                Dim Supplier_titles_country As String = row("Supplier.titles.country").ToString()
                Dim Supplier_titles_titleSupplier As String = row("Supplier.titles.titleSupplier").ToString()
                Dim Supplier_titles_titlePhone As String = row("Supplier.titles.titlePhone").ToString()
                ' The local variable is spelled UN_Number, but it reads the "UN_NUmber" column.
                Dim UN_Number As String = row("UN_NUmber").ToString()
                Dim IsDgrEnv As String = row("IsDgrEnv").ToString()
                ' LimitedQuantity and the next five columns were assigned JToken values, so these
                ' reads return the text that the String column holds for them.
                Dim LimitedQuantity As String = row("LimitedQuantity").ToString()
                Dim HazardLabel As String = row("HazardLabel").ToString()
                Dim PackagingGroup As String = row("PackagingGroup").ToString()
                Dim TunnelCode As String = row("TunnelCode").ToString()
                Dim TransportCategory As String = row("TransportCategory").ToString()
                Dim StorageClass As String = row("StorageClass").ToString()
                ' Pictograms keeps the trailing ", " built above, for example "B, A, ", in every
                ' store.
                Dim Pictograms As String = row("Pictograms").ToString()
                Dim SignalWords_name As String = row("SignalWords.name").ToString()
                ' The warning fields read back as "" when the response had no warning object.
                Dim Warnings_code As String = row("warnings.code").ToString()
                Dim Warnings_message As String = row("warnings.message").ToString()
                Dim warnings_linkEntity As String = row("warnings.linkEntity").ToString()
                ' Version and Lang read back the argument values that the row was built with.
                Dim Version As String = row("Version").ToString()
                Dim Lang As String = row("Lang").ToString()
                ' lang_code holds GetLangCode's result, which is the input language itself when no
                ' mapping is found.
                Dim lang_code As String = row("lang_code").ToString()

                ' Only the exact values "DB" and "Local" store anything. Any other setting fetches
                ' and parses but saves nothing.
                If VeltanixDBUservice.REGSettingsStorType = "DB" Then
                    ' This Try catches whatever the inner ones do not, such as a failure to open
                    ' the write connection, and logs it for this row only.
                    Try
                        ' In DB mode, rows without a ProductCode or Lang are skipped. The registry
                        ' branch has no such check.
                        If ProductCode <> "" And Lang <> "" Then
                            ' The connection string is read for each row. An empty or malformed
                            ' one makes the SqlConnection constructor or Open throw, which is
                            ' logged, and the row is skipped.
                            Dim connectionString As String = VeltanixDBUservice.REGSettingsDBserverConnString
                            Dim dbConnection As SqlClient.SqlConnection
                            Dim Command As SqlClient.SqlCommand
                            ' Exists is always set by the lookup before it is read, because every
                            ' other way out of that Try leaves the row through Continue For or
                            ' Exit Function.
                            Dim Exists As Boolean
                            ' connection serves only the existence check and is closed before the
                            ' write opens its own dbConnection.
                            Dim connection As SqlClient.SqlConnection
                            REM Try to create connection to DB and load values
                            Try
                                ' A new connection is made for each row. With SqlClient's default
                                ' pooling, closing it returns it to the pool.
                                connection = New SqlClient.SqlConnection(connectionString)
                                connection.Open()
                                ' The database name is bracket-quoted, with each "]" doubled, so
                                ' "a]b" becomes "[a]]b]". ProductCode and Lang are sent as
                                ' parameters.
                                Dim query As String = "SELECT [ProductCode], [Lang] FROM [" & Replace(VeltanixDBUservice.REGSettingsDBname, "]", "]]") & "].[dbo].[VeltanixData] WHERE [ProductCode] = @ProductCode AND [Lang] = @Lang;"
                                ' The query returns two columns per match, but only the number of
                                ' rows read matters here.
                                Dim cmd As New SqlClient.SqlCommand(query, connection)
                                ' AddWithValue infers the parameter type from the value, so a .NET
                                ' String is sent as NVARCHAR.
                                cmd.Parameters.AddWithValue("@ProductCode", ProductCode)
                                cmd.Parameters.AddWithValue("@Lang", Lang)
                                ' Every matching row is counted to tell none, one, or more apart.
                                ' ProductCode plus Lang is expected to identify at most one row.
                                Dim reader As SqlClient.SqlDataReader = cmd.ExecuteReader()
                                ' The count starts again at zero for each row, because it is
                                ' declared with an initializer inside this Try.
                                Dim rowCount As Integer = 0
                                While reader.Read()
                                    rowCount += 1
                                End While
                                ' Zero matches leads to the INSERT branch below.
                                If rowCount = 0 Then
                                    Exists = False
                                ElseIf rowCount = 1 Then
                                    ' Exactly one match leads to the UPDATE branch below.
                                    Exists = True
                                Else
                                    ' Duplicates stop the entire call. Rows already handled keep
                                    ' their saved data, later rows are not stored, the registry
                                    ' branch is skipped, and the function returns False.
                                    EventLog.WriteEntry("VeltanixDBUService", "More than one row found in the database for ProductCode: " & ProductCode & " and Lang: " & Lang, EventLogEntryType.Error)
                                    ' The reader is closed before its connection, and both before
                                    ' the function is left, so the Finally below finds the
                                    ' connection already closed.
                                    reader.Close()
                                    connection.Close()
                                    Exit Function
                                End If

                                ' The reader must be closed before the connection. The Finally
                                ' closes the connection again only if it is still open.
                                reader.Close()
                                connection.Close()

                            REM On error SQL
                            Catch sql_Esx As SqlClient.SqlException
                                ' When the lookup fails, whether the row exists is unknown, so the
                                ' row is skipped rather than inserted a second time.
                                EventLog.WriteEntry("VeltanixDBUService", "SQL Error @ line " & GetLineNumber() & " while retrieving data from SQLDB with message: " & sql_Esx.Message, EventLogEntryType.Error)
                                ' Continue For moves on to the next DataTable row and skips the
                                ' UPDATE or INSERT for this one.
                                Continue For
                            REM On error general
                            Catch ex As Exception
                                ' GetLineNumber reports the line of this WriteEntry call, not the
                                ' line that threw, so every entry from one Catch shows the same
                                ' number.
                                EventLog.WriteEntry("VeltanixDBUService", "Error @ line " & GetLineNumber() & " while retrieving data from SQLDB with message: " & ex.Message, EventLogEntryType.Error)
                                Continue For
                            Finally
                                ' Runs after both the normal path and the error path, so the
                                ' lookup connection is never left open here.
                                If connection IsNot Nothing AndAlso connection.State = ConnectionState.Open Then
                                    connection.Close()
                                End If
                            End Try

                            REM Check if we are updateing or adding new item to SQL DB
                            dbConnection = New SqlClient.SqlConnection(connectionString)
                            ' This open is outside the inner Try blocks. A failure here is logged
                            ' by the Catch at the end of this row's DB section, and the loop moves
                            ' on to the next row.
                            dbConnection.Open()
                            ' Exists is True only when the count above found exactly one row for
                            ' this ProductCode and Lang.
                            If Exists = True Then
                                ' The UPDATE writes every column, so fields absent from the new
                                ' response replace earlier values with "" rather than keeping
                                ' them.
                                Try
                                    ' The row is keyed on ProductCode and Lang. The timestamp is
                                    ' set by the server clock, not the service clock.
                                    Command = New SqlClient.SqlCommand("UPDATE [" & Replace(VeltanixDBUservice.REGSettingsDBname, "]", "]]") & "].[dbo].[VeltanixData] SET 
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
                                                    timestamp = CURRENT_TIMESTAMP WHERE [ProductCode] = @ProductCode AND [Lang] = @Lang;", dbConnection)
                                    ' UPDATE parameters are the ToString values, so absent fields
                                    ' are written as empty strings, not NULL.
                                    Command.Parameters.AddWithValue("@UFI_Number", UFI_Number)
                                    ' ProductCode and Lang appear both in SET and in WHERE with
                                    ' the same parameters, so the key columns are rewritten with
                                    ' the values they already hold.
                                    Command.Parameters.AddWithValue("@ProductCode", ProductCode)
                                    Command.Parameters.AddWithValue("@ProductCodeDetail", ProductCodeDetail)
                                    Command.Parameters.AddWithValue("@ItemName", ItemName)
                                    ' Parameters bind by name, so the order of these calls need
                                    ' not follow the order of the SET list.
                                    Command.Parameters.AddWithValue("@ContainsTitle", Contains_title)
                                    Command.Parameters.AddWithValue("@ContainsNames", Contains_names)
                                    Command.Parameters.AddWithValue("@H_PhrasesTitle", H_Phrases_title)
                                    Command.Parameters.AddWithValue("@H_PhrasesNames", H_Phrases_names)
                                    Command.Parameters.AddWithValue("@EUH_PhrasesTitle", EUH_Phrases_title)
                                    Command.Parameters.AddWithValue("@EUH_PhrasesNames", EUH_Phrases_names)
                                    Command.Parameters.AddWithValue("@P_PhrasesTitle", P_Phrases_title)
                                    Command.Parameters.AddWithValue("@P_PhrasesNames", P_Phrases_names)
                                    Command.Parameters.AddWithValue("@O_PhrasesTitle", O_Phrases_title)
                                    Command.Parameters.AddWithValue("@O_PhrasesNames", O_Phrases_names)
                                    Command.Parameters.AddWithValue("@PPP_PhrasesTitle", PPP_Phrases_title)
                                    Command.Parameters.AddWithValue("@PPP_PhrasesNames", PPP_Phrases_names)
                                    Command.Parameters.AddWithValue("@LinksUrl", Links_url)
                                    Command.Parameters.AddWithValue("@StorageTitle", Storage_title)
                                    Command.Parameters.AddWithValue("@StorageNames", Storage_names)
                                    Command.Parameters.AddWithValue("@UsageTitle", Usage_title)
                                    Command.Parameters.AddWithValue("@UsageNames", Usage_names.Replace(vbNewLine, " "))
                                    Command.Parameters.AddWithValue("@UsageAgainstTitle", UsageAgainst_title)
                                    Command.Parameters.AddWithValue("@UsageAgainstNames", UsageAgainst_names)
                                    Command.Parameters.AddWithValue("@VocTitle", voc_title)
                                    Command.Parameters.AddWithValue("@VocNames", voc_names)
                                    Command.Parameters.AddWithValue("@MandatoryTextTitle", MandatoryText_title)
                                    Command.Parameters.AddWithValue("@MandatoryTextNames", MandatoryText_names)
                                    Command.Parameters.AddWithValue("@LabelDescriptionTitle", LabelDescription_title)
                                    Command.Parameters.AddWithValue("@LabelDescriptionNames", LabelDescription_names)
                                    Command.Parameters.AddWithValue("@LabelInstructionTitle", LabelInstruction_title)
                                    Command.Parameters.AddWithValue("@LabelInstructionNames", LabelInstruction_names)
                                    Command.Parameters.AddWithValue("@LabelAdditionalInformationTitle", LabelAdditionalInformation_title)
                                    Command.Parameters.AddWithValue("@LabelAdditionalInformationNames", LabelAdditionalInformation_names)
                                    Command.Parameters.AddWithValue("@LabelExpirationDateTitle", LabelExpirationDate_title)
                                    Command.Parameters.AddWithValue("@LabelExpirationDateNames", LabelExpirationDate_names)
                                    Command.Parameters.AddWithValue("@DetergentsRegulationTitle", DetergentsRegulation_title)
                                    Command.Parameters.AddWithValue("@DetergentsRegulationNames", DetergentsRegulation_names)
                                    Command.Parameters.AddWithValue("@SupplierName", Supplier_name)
                                    Command.Parameters.AddWithValue("@SupplierAddress", Supplier_address)
                                    Command.Parameters.AddWithValue("@SupplierPostCode", Supplier_post_code)
                                    Command.Parameters.AddWithValue("@SupplierCity", Supplier_city)
                                    Command.Parameters.AddWithValue("@SupplierPhone", Supplier_phone)
                                    Command.Parameters.AddWithValue("@SupplierCountryCode", Supplier_country_code)
                                    Command.Parameters.AddWithValue("@SupplierCountry", Supplier_titles_country)
                                    Command.Parameters.AddWithValue("@SupplierTitleSupplier", Supplier_titles_titleSupplier)
                                    Command.Parameters.AddWithValue("@SupplierTitlePhone", Supplier_titles_titlePhone)
                                    Command.Parameters.AddWithValue("@UN_Number", UN_Number)
                                    Command.Parameters.AddWithValue("@IsDgrEnv", IsDgrEnv)
                                    Command.Parameters.AddWithValue("@LimitedQuantity", LimitedQuantity)
                                    Command.Parameters.AddWithValue("@HazardLabel", HazardLabel)
                                    Command.Parameters.AddWithValue("@PackagingGroup", PackagingGroup)
                                    Command.Parameters.AddWithValue("@TunnelCode", TunnelCode)
                                    Command.Parameters.AddWithValue("@TransportCategory", TransportCategory)
                                    Command.Parameters.AddWithValue("@StorageClass", StorageClass)
                                    Command.Parameters.AddWithValue("@Pictograms", Pictograms)
                                    Command.Parameters.AddWithValue("@SignalWordsName", SignalWords_name)
                                    Command.Parameters.AddWithValue("@WarningsCode", Warnings_code)
                                    Command.Parameters.AddWithValue("@WarningsMessage", Warnings_message)
                                    Command.Parameters.AddWithValue("@WarningsLinkEntity", warnings_linkEntity)
                                    Command.Parameters.AddWithValue("@Version", Version)
                                    ' @Lang is added once but used twice, in SET and in WHERE. SQL
                                    ' Server lets one parameter name appear any number of times in
                                    ' the statement text.
                                    Command.Parameters.AddWithValue("@Lang", Lang)
                                    Command.Parameters.AddWithValue("@lang_code", lang_code)
                                    ' Only one row is affected, since the count above found
                                    ' exactly one.
                                    Command.ExecuteNonQuery()

                                REM On error SQL
                                Catch sql_Esx As SqlClient.SqlException
                                    ' A failed UPDATE is logged and the loop goes on. The single
                                    ' statement either applies as a whole or not at all, so the
                                    ' row keeps its old stored values.
                                    EventLog.WriteEntry("VeltanixDBUService", "SQL Error @ line " & GetLineNumber() & " while updating records with message: " & sql_Esx.Message, EventLogEntryType.Error)
                                REM On error general
                                Catch ex As Exception
                                    EventLog.WriteEntry("VeltanixDBUService", "Error @ line " & GetLineNumber() & " while updating records with message: " & ex.Message, EventLogEntryType.Error)
                                Finally
                                    ' This Finally closes the write connection after the UPDATE,
                                    ' whether or not it succeeded.
                                    dbConnection.Close()
                                End Try
                            Else
                                ' This branch is reached only when the lookup counted zero rows. A
                                ' failed lookup never gets here, because its Catch moves on to the
                                ' next row.
                                Try
                                    ' The column list puts names before titles, but parameters
                                    ' bind by name, so the order of the AddWithValue calls below
                                    ' does not need to match it.
                                    Command = New SqlClient.SqlCommand("INSERT INTO [" & Replace(VeltanixDBUservice.REGSettingsDBname, "]", "]]") & "].[dbo].[VeltanixData] (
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
                                                        CURRENT_TIMESTAMP);", dbConnection)
                                    ' INSERT passes the raw DataRow values. Fields never set go in
                                    ' as NULL, unlike the empty strings the UPDATE writes.
                                    ' Contains.title is the exception, taken from the string
                                    ' variable, so it becomes "".
                                    Command.Parameters.AddWithValue("@UFI_Number", row("UFI_Number"))
                                    ' Values come straight from the DataRow, so DBNull fields
                                    ' become SQL NULL, and the JToken-assigned columns arrive as
                                    ' the strings the column holds.
                                    Command.Parameters.AddWithValue("@ProductCode", row("ProductCode"))
                                    Command.Parameters.AddWithValue("@ProductCodeDetail", row("ProductCodeDetail"))
                                    Command.Parameters.AddWithValue("@ItemName", row("ItemName"))
                                    Command.Parameters.AddWithValue("@ContainsTitle", row("Contains.title"))
                                    Command.Parameters.AddWithValue("@ContainsNames", row("Contains.names"))
                                    Command.Parameters.AddWithValue("@H_PhrasesTitle", row("H_Phrases.title"))
                                    Command.Parameters.AddWithValue("@H_PhrasesNames", row("H_Phrases.names"))
                                    Command.Parameters.AddWithValue("@EUH_PhrasesTitle", row("EUH_Phrases.title"))
                                    Command.Parameters.AddWithValue("@EUH_PhrasesNames", row("EUH_Phrases.names"))
                                    Command.Parameters.AddWithValue("@P_PhrasesTitle", row("P_Phrases.title"))
                                    Command.Parameters.AddWithValue("@P_PhrasesNames", row("P_Phrases.names"))
                                    Command.Parameters.AddWithValue("@O_PhrasesTitle", row("O_Phrases.title"))
                                    Command.Parameters.AddWithValue("@O_PhrasesNames", row("O_Phrases.names"))
                                    Command.Parameters.AddWithValue("@PPP_PhrasesTitle", row("PPP_Phrases.title"))
                                    Command.Parameters.AddWithValue("@PPP_PhrasesNames", row("PPP_Phrases.names"))
                                    Command.Parameters.AddWithValue("@LinksUrl", row("Links.url"))
                                    Command.Parameters.AddWithValue("@StorageTitle", row("Storage.title"))
                                    Command.Parameters.AddWithValue("@StorageNames", row("Storage.names"))
                                    Command.Parameters.AddWithValue("@UsageTitle", row("Usage.title"))
                                    ' Usage.names here is the same collapsed text that the UPDATE
                                    ' sends, because the collapse happened before the value was
                                    ' put in the row.
                                    Command.Parameters.AddWithValue("@UsageNames", row("Usage.names"))
                                    Command.Parameters.AddWithValue("@UsageAgainstTitle", row("UsageAgainst.title"))
                                    Command.Parameters.AddWithValue("@UsageAgainstNames", row("UsageAgainst.names"))
                                    Command.Parameters.AddWithValue("@VocTitle", row("voc.title"))
                                    Command.Parameters.AddWithValue("@VocNames", row("voc.names"))
                                    Command.Parameters.AddWithValue("@MandatoryTextTitle", row("MandatoryText.title"))
                                    Command.Parameters.AddWithValue("@MandatoryTextNames", row("MandatoryText.names"))
                                    Command.Parameters.AddWithValue("@LabelDescriptionTitle", row("LabelDescription.title"))
                                    Command.Parameters.AddWithValue("@LabelDescriptionNames", row("LabelDescription.names"))
                                    Command.Parameters.AddWithValue("@LabelInstructionTitle", row("LabelInstruction.title"))
                                    Command.Parameters.AddWithValue("@LabelInstructionNames", row("LabelInstruction.names"))
                                    Command.Parameters.AddWithValue("@LabelAdditionalInformationTitle", row("LabelAdditionalInformation.title"))
                                    Command.Parameters.AddWithValue("@LabelAdditionalInformationNames", row("LabelAdditionalInformation.names"))
                                    Command.Parameters.AddWithValue("@LabelExpirationDateTitle", row("LabelExpirationDate.title"))
                                    Command.Parameters.AddWithValue("@LabelExpirationDateNames", row("LabelExpirationDate.names"))
                                    Command.Parameters.AddWithValue("@DetergentsRegulationTitle", row("DetergentsRegulation.title"))
                                    Command.Parameters.AddWithValue("@DetergentsRegulationNames", row("DetergentsRegulation.names"))
                                    Command.Parameters.AddWithValue("@SupplierName", row("Supplier.name"))
                                    Command.Parameters.AddWithValue("@SupplierAddress", row("Supplier.address"))
                                    Command.Parameters.AddWithValue("@SupplierPostCode", row("Supplier.post_code"))
                                    Command.Parameters.AddWithValue("@SupplierCity", row("Supplier.city"))
                                    Command.Parameters.AddWithValue("@SupplierPhone", row("Supplier.phone"))
                                    Command.Parameters.AddWithValue("@SupplierCountryCode", row("Supplier.country_code"))
                                    Command.Parameters.AddWithValue("@SupplierCountry", row("Supplier.titles.country"))
                                    Command.Parameters.AddWithValue("@SupplierTitleSupplier", row("Supplier.titles.titleSupplier"))
                                    ' The three Supplier titles fields are NULL here when
                                    ' "Supplier" was not an object or its "titles" array was
                                    ' empty.
                                    Command.Parameters.AddWithValue("@SupplierTitlePhone", row("Supplier.titles.titlePhone"))
                                    ' The DataTable column is "UN_NUmber". Column lookup by name
                                    ' falls back to a case-insensitive match, so "UN_Number" finds
                                    ' it.
                                    Command.Parameters.AddWithValue("@UN_Number", row("UN_Number"))
                                    Command.Parameters.AddWithValue("@IsDgrEnv", row("IsDgrEnv"))
                                    Command.Parameters.AddWithValue("@LimitedQuantity", row("LimitedQuantity"))
                                    Command.Parameters.AddWithValue("@HazardLabel", row("HazardLabel"))
                                    Command.Parameters.AddWithValue("@PackagingGroup", row("PackagingGroup"))
                                    Command.Parameters.AddWithValue("@TunnelCode", row("TunnelCode"))
                                    Command.Parameters.AddWithValue("@TransportCategory", row("TransportCategory"))
                                    Command.Parameters.AddWithValue("@StorageClass", row("StorageClass"))
                                    Command.Parameters.AddWithValue("@Pictograms", row("Pictograms"))
                                    Command.Parameters.AddWithValue("@SignalWordsName", row("SignalWords.name"))
                                    Command.Parameters.AddWithValue("@WarningsCode", row("warnings.code"))
                                    Command.Parameters.AddWithValue("@WarningsMessage", row("warnings.message"))
                                    Command.Parameters.AddWithValue("@WarningsLinkEntity", row("warnings.linkEntity"))
                                    Command.Parameters.AddWithValue("@Version", row("Version"))
                                    ' Lang is never NULL here, because the DB branch only runs
                                    ' when Lang is not "".
                                    Command.Parameters.AddWithValue("@Lang", row("Lang"))
                                    Command.Parameters.AddWithValue("@lang_code", row("lang_code"))
                                    ' The timestamp column gets the server's CURRENT_TIMESTAMP
                                    ' from the statement text, so no parameter is added for it.
                                    Command.ExecuteNonQuery()
                                REM On error SQL
                                Catch sql_esX As SqlClient.SqlException
                                    ' A failed INSERT, for example from a column length or column
                                    ' name mismatch, is logged and the row is not stored. The loop
                                    ' then moves on.
                                    EventLog.WriteEntry("VeltanixDBUService", "SQL Error @ line " & GetLineNumber() & " while inserting records with message: " & sql_esX.Message, EventLogEntryType.Error)
                                Catch ex As Exception
                                    EventLog.WriteEntry("VeltanixDBUService", "Error @ line " & GetLineNumber() & " while inserting records with message: " & ex.Message, EventLogEntryType.Error)
                                Finally
                                    ' Closes the write connection after the INSERT on both the
                                    ' success and the error path.
                                    dbConnection.Close()
                                End Try
                            End If
                        End If

                    Catch sqlEx As SqlClient.SqlException
                        ' Reached, for example, when creating or opening dbConnection fails, since
                        ' the UPDATE and INSERT have their own handlers. The loop then moves on to
                        ' the next row.
                        EventLog.WriteEntry("VeltanixDBUService", "SQL Error @ line " & GetLineNumber() & " while processing records with message: " & sqlEx.Message, EventLogEntryType.Error)
                    Catch ex As Exception
                        ' Other errors in this row's DB section end here too, and processing
                        ' continues with the next row.
                        EventLog.WriteEntry("VeltanixDBUService", "Error @ line " & GetLineNumber() & " while processing records with message: " & ex.Message, EventLogEntryType.Error)
                    End Try
                End If

                REM Save records to registry if selected
                If VeltanixDBUservice.REGSettingsStorType = "Local" Then
                    ' Local mode has no ProductCode or Lang check, so rows are written whatever
                    ' those two hold.
                    Try
                        ' The Products key must already exist under HKCU. OpenSubKey returns
                        ' Nothing otherwise, the call throws, and the Catch below logs it.
                        ' CreateSubKey opens or creates the nested ProductCode\Lang key.
                        Using regProductsKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\VeltanixDBU\Products", True), regLocalProductsKey As RegistryKey = regProductsKey.CreateSubKey(ProductCode & "\" & Lang)
                        ' Every value is written as a string. Absent fields become "", and values
                        ' from a previous save are replaced.
                        regLocalProductsKey.SetValue("UFI_Number", UFI_Number)
                        ' For example, ProductCode "P100" and Lang "en" put these values under
                        ' HKCU\Software\VeltanixDBU\Products\P100\en.
                        regLocalProductsKey.SetValue("ProductCode", ProductCode)
                        regLocalProductsKey.SetValue("ProductCodeDetail", ProductCodeDetail)
                        regLocalProductsKey.SetValue("ItemName", ItemName)
                        ' SetValue with a String argument stores a REG_SZ value, so numbers and
                        ' flags are kept as text here too.
                        regLocalProductsKey.SetValue("Contains.title", Contains_title)
                        regLocalProductsKey.SetValue("Contains.names", Contains_names)
                        regLocalProductsKey.SetValue("H_Phrases.title", H_Phrases_title)
                        regLocalProductsKey.SetValue("H_Phrases.names", H_Phrases_names)
                        regLocalProductsKey.SetValue("EUH_Phrases.title", EUH_Phrases_title)
                        regLocalProductsKey.SetValue("EUH_Phrases.names", EUH_Phrases_names)
                        regLocalProductsKey.SetValue("P_Phrases.title", P_Phrases_title)
                        regLocalProductsKey.SetValue("P_Phrases.names", P_Phrases_names)
                        regLocalProductsKey.SetValue("O_Phrases.title", O_Phrases_title)
                        regLocalProductsKey.SetValue("O_Phrases.names", O_Phrases_names)
                        regLocalProductsKey.SetValue("PPP_Phrases.title", PPP_Phrases_title)
                        regLocalProductsKey.SetValue("PPP_Phrases.names", PPP_Phrases_names)
                        regLocalProductsKey.SetValue("Links.url", Links_url)
                        regLocalProductsKey.SetValue("Storage.title", Storage_title)
                        regLocalProductsKey.SetValue("Storage.names", Storage_names)
                        regLocalProductsKey.SetValue("Usage.title", Usage_title)
                        ' Usage.names is written with the whitespace already collapsed, so the
                        ' registry value holds a single line.
                        regLocalProductsKey.SetValue("Usage.names", Usage_names)
                        regLocalProductsKey.SetValue("UsageAgainst.title", UsageAgainst_title)
                        regLocalProductsKey.SetValue("UsageAgainst.names", UsageAgainst_names)
                        regLocalProductsKey.SetValue("voc.title", voc_title)
                        regLocalProductsKey.SetValue("voc.names", voc_names)
                        regLocalProductsKey.SetValue("MandatoryText.title", MandatoryText_title)
                        regLocalProductsKey.SetValue("MandatoryText.names", MandatoryText_names)
                        regLocalProductsKey.SetValue("LabelDescription.title", LabelDescription_title)
                        regLocalProductsKey.SetValue("LabelDescription.names", LabelDescription_names)
                        regLocalProductsKey.SetValue("LabelInstruction.title", LabelInstruction_title)
                        regLocalProductsKey.SetValue("LabelInstruction.names", LabelInstruction_names)
                        regLocalProductsKey.SetValue("LabelAdditionalInformation.title", LabelAdditionalInformation_title)
                        regLocalProductsKey.SetValue("LabelAdditionalInformation.names", LabelAdditionalInformation_names)
                        regLocalProductsKey.SetValue("LabelExpirationDate.title", LabelExpirationDate_title)
                        regLocalProductsKey.SetValue("LabelExpirationDate.names", LabelExpirationDate_names)
                        regLocalProductsKey.SetValue("DetergentsRegulation.title", DetergentsRegulation_title)
                        regLocalProductsKey.SetValue("DetergentsRegulation.names", DetergentsRegulation_names)
                        regLocalProductsKey.SetValue("Supplier.name", Supplier_name)
                        regLocalProductsKey.SetValue("Supplier.address", Supplier_address)
                        regLocalProductsKey.SetValue("Supplier.post_code", Supplier_post_code)
                        regLocalProductsKey.SetValue("Supplier.city", Supplier_city)
                        regLocalProductsKey.SetValue("Supplier.phone", Supplier_phone)
                        regLocalProductsKey.SetValue("Supplier.country_code", Supplier_country_code)
                        regLocalProductsKey.SetValue("Supplier.titles.country", Supplier_titles_country)
                        regLocalProductsKey.SetValue("Supplier.titles.titleSupplier", Supplier_titles_titleSupplier)
                        regLocalProductsKey.SetValue("Supplier.titles.titlePhone", Supplier_titles_titlePhone)
                        ' The registry value name keeps the "UN_NUmber" spelling, matching the
                        ' DataTable column rather than the INSERT column list.
                        regLocalProductsKey.SetValue("UN_NUmber", UN_Number)
                        regLocalProductsKey.SetValue("IsDgrEnv", IsDgrEnv)
                        regLocalProductsKey.SetValue("LimitedQuantity", LimitedQuantity)
                        regLocalProductsKey.SetValue("HazardLabel", HazardLabel)
                        regLocalProductsKey.SetValue("PackagingGroup", PackagingGroup)
                        regLocalProductsKey.SetValue("TunnelCode", TunnelCode)
                        regLocalProductsKey.SetValue("TransportCategory", TransportCategory)
                        regLocalProductsKey.SetValue("StorageClass", StorageClass)
                        ' Registry value names are not case-sensitive, and SetValue on an existing
                        ' name replaces its data.
                        regLocalProductsKey.SetValue("Pictograms", Pictograms)
                        regLocalProductsKey.SetValue("SignalWords.name", SignalWords_name)
                        regLocalProductsKey.SetValue("warnings.code", Warnings_code)
                        regLocalProductsKey.SetValue("warnings.message", Warnings_message)
                        regLocalProductsKey.SetValue("warnings.linkEntity", warnings_linkEntity)
                        regLocalProductsKey.SetValue("Version", Version)
                        regLocalProductsKey.SetValue("Lang", Lang)
                        ' lang_code is written exactly as GetLangCode returned it, which is the
                        ' raw language when no mapping exists.
                        regLocalProductsKey.SetValue("lang_code", lang_code)
                        ' Written in local time as "yyyy-MM-dd HH:mm:ss" with a 24-hour clock. The
                        ' database branch uses the server's CURRENT_TIMESTAMP instead.
                        regLocalProductsKey.SetValue("timestamp", System.DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
                        End Using

                    Catch ex As Exception
                        ' Registry failures, such as a missing Products key or no write access,
                        ' are logged for each row, and the loop goes on.
                        EventLog.WriteEntry("VeltanixDBUService", "Error @ line " & GetLineNumber() & " while saving records to the registry with message: " & ex.Message, EventLogEntryType.Error)
                    End Try
                End If
            Next
        Catch jsonEx As Newtonsoft.Json.JsonException
            ' Reached only for JSON errors outside the inner deserialization Try, such as reading
            ' a field whose token type does not allow indexing.
            EventLog.WriteEntry("VeltanixDBUService", "Error @ line " & GetLineNumber() & " while processing JSON with message: " & jsonEx.Message, EventLogEntryType.Error)
            ' The stack trace is logged as a second entry, so one JSON failure gives two Error
            ' entries.
            EventLog.WriteEntry("VeltanixDBUService", "Error @ line " & GetLineNumber() & " StackTrace: " & jsonEx.StackTrace, EventLogEntryType.Error)
        Catch ex As Exception
            ' Any exception here ends processing of all remaining rows. Rows stored before it stay
            ' stored.
            EventLog.WriteEntry("VeltanixDBUService", "Error @ line " & GetLineNumber() & " while saving records with message: " & ex.Message, EventLogEntryType.Error)
            ' As above, the message and the stack trace go into two entries, and GetLineNumber
            ' reports each WriteEntry call's own line.
            EventLog.WriteEntry("VeltanixDBUService", "Error @ line " & GetLineNumber() & " StackTrace: " & ex.StackTrace, EventLogEntryType.Error)
        End Try
        ' Logged failures do not change this result. Only the duplicate-row exit returns False.
        Return True
    End Function

    REM Function to removing special characters from information text
    Private Shared Function RemoveSpecialCharacters(input As String) As String
        ' Strips line feeds, tabs and carriage returns without putting anything in their place, so
        ' "a" & vbCrLf & "b" becomes "ab". The Usage collapse above instead turns such runs into
        ' one space.
        Dim regexPattern As String = "[\n\t\r]"
        ' Regex.Replace throws ArgumentNullException on Nothing, so callers must pass a string.
        Return System.Text.RegularExpressions.Regex.Replace(input, regexPattern, "")
    End Function

    ''' <summary>
    ''' Maps a language value to a code stored as a value named after it under
    ''' HKCU\Software\VeltanixDBU\lang_codes. If the name is not found, it logs an error and returns
    ''' the input. If the key itself is missing, it returns the input without logging.
    ''' </summary>
    Private Shared Function GetLangCode(inp As String) As String
        ' Any registry read error is logged and the input is returned, so a registry failure never
        ' ends LabelModel.
        Try
            ' The key is opened once for the class. Values added to lang_codes later are visible
            ' through it, but the key appearing later is not.
            If REG_Lang_codes IsNot Nothing Then
                ' For example, if lang_codes holds a value named "x" with data "y", an input of
                ' "x" returns "y". Registry value names are matched without regard to case.
                If REG_Lang_codes.GetValue(inp) IsNot Nothing Then
                    ' The value is read a second time here. A non-string value, such as a DWORD,
                    ' is returned as its ToString text.
                    Dim regValue As String = REG_Lang_codes.GetValue(inp).ToString()
                    Return regValue
                Else
                    ' A missing mapping is logged as an Error on every call with that language,
                    ' and then the input is returned.
                    EventLog.WriteEntry("VeltanixDBUService", "Error: Language code '" & inp & "' not found in registry.", EventLogEntryType.Error)
                    Return inp
                End If
            Else
                Return inp
            End If
        Catch ex As Exception
            ' Registry access errors, such as reading through a closed key, are logged, and the
            ' input is returned unchanged.
            EventLog.WriteEntry("VeltanixDBUService", "Error while accessing registry: " & ex.Message, EventLogEntryType.Error)
            Return inp
        End Try
    End Function

    REM Function execute http REST call
    Private Shared Function ExecuteHttpGetRequest(apiUrl As String, queryString As String) As String
        ' On success the body is returned. On failure the result is error text, or Nothing,
        ' returned in the same way as a body.
        Try
            ' A new client is created and disposed for each call.
            Using httpClient As New System.Net.Http.HttpClient()
                ' The token is read from the settings on every call, so a changed key takes effect
                ' on the next request.
                httpClient.DefaultRequestHeaders.Authorization = New System.Net.Http.Headers.AuthenticationHeaderValue("Bearer", VeltanixDBUservice.REGSettingsAPIKey)
                ' The query string is appended as it stands, so productCode "A1" and lang "en"
                ' give apiUrl & "?productCode=A1&lang=en&langType=1". Values containing "&" or "="
                ' must already be encoded before they reach LabelModel.
                Dim completeURL As String = apiUrl & queryString
                ' .Result blocks the service thread until the request and the body read both
                ' finish.
                Dim response As Net.Http.HttpResponseMessage = httpClient.GetAsync(completeURL).Result
                ' The body is read before the status is checked, because the error branch parses
                ' it too.
                Dim responseContent As String = response.Content.ReadAsStringAsync().Result
                ' Any 2xx status counts as success, and the body is then returned even if it is
                ' empty.
                If response.IsSuccessStatusCode Then
                    ' The caller turns an empty success body into "[]", which stores nothing.
                    Return responseContent
                Else
                    ' This default text is kept when the error body is not JSON, not an array, or
                    ' an empty array.
                    Dim errorMessage As String = "No detailed message available."

                    REM Parse the response content to extract the error message - In cases we have information about loading request
                    Try
                        ' Error bodies are expected as a JSON array whose first element carries
                        ' "code" and "message". Any other shape keeps the default text.
                        Dim jsonArray As JArray = TryCast(Newtonsoft.Json.JsonConvert.DeserializeObject(responseContent), JArray)
                        ' An error body that is a JSON object rather than an array gives Nothing
                        ' from TryCast and keeps the default text.
                        If jsonArray IsNot Nothing AndAlso jsonArray.Count > 0 Then
                            Dim errorCode As String = jsonArray(0)("code")?.ToString()
                            ' If the element has no "message", the null-conditional call leaves
                            ' errorMessage as Nothing.
                            errorMessage = jsonArray(0)("message")?.ToString()
                        End If
                    Catch ex As Exception
                        ' A non-JSON error body, such as an HTML page, makes DeserializeObject
                        ' throw. The failure is logged, and the default text is used.
                        EventLog.WriteEntry("VeltanixDBUService", "Error parsing error response: " & ex.Message, EventLogEntryType.Error)
                    End Try
                    ' result is either the API's message or the default text, or Nothing when the
                    ' first element had no "message".
                    Dim result As String = errorMessage
                    ' This is logged as a Warning, while the transport failures below are logged
                    ' as Errors.
                    EventLog.WriteEntry("VeltanixDBUService", result, EventLogEntryType.Warning)
                    ' The same text goes to the event log and the report, and is then returned as
                    ' if it were the body.
                    VeltanixDBUservice.WriteToReport("Warrning: " & result)
                    ' The caller parses this text as if it were a body. Plain text fails there and
                    ' is logged once more as a deserialization warning.
                    Return result
                End If
            End Using
        Catch ex As System.Net.Http.HttpRequestException
            ' Exceptions raised inside GetAsync surface from .Result wrapped in an
            ' AggregateException, which goes to the general Catch below rather than to this one.
            EventLog.WriteEntry("VeltanixDBUService", "Error EXEhhtp2d while executing httpRequest with message: " & ex.Message, EventLogEntryType.Error)
            ' Exception text is returned in place of a body, so it reaches the deserializer and
            ' fails to parse there.
            Return ex.Message
        Catch ex As Exception
            ' Timeouts and wrapped request failures end here. The message is logged as an Error
            ' and also returned in place of a body.
            EventLog.WriteEntry("VeltanixDBUService", "Error EXEhttp3d while executing httpRequest with message: " & ex.Message, EventLogEntryType.Error)
            ' As with the Catch above, the returned text then fails to parse in LabelModel and is
            ' logged again as a warning.
            Return ex.Message
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Returns the line number in the caller of this function, because frame 1 is the caller. It
    ''' returns 0 when no debug symbols are deployed, and every logged "@ line" then shows 0.
    ''' </summary>
    Public Shared Function GetLineNumber() As Integer
        ' The True argument asks for file information. Without it, GetFileLineNumber would always
        ' return 0.
        Return New StackFrame(1, True).GetFileLineNumber()
    End Function
End Class
