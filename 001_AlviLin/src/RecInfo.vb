' Fetches one product's label report from a web API and shows its fields as bold headings with
' values under them in a rich text box, alongside the local and remote version and revision. The
' constructor stores the product code, language, versions and dates, and the Load handler does all
' the work. It builds the query, calls ExecuteHttpGetRequest synchronously, and wraps the body in
' brackets so a single JSON object parses as a JArray. It then flattens each record into a row of
' a DataTable and streams every cell through Inform, which sets the selection format before
' AppendBox writes the text. The update button passes the code, language and revision to
' SaveVeltanixData.LabelModel and closes the form.
Imports System.IO
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Text
Imports System.Text.RegularExpressions
Imports MetroFramework
Imports Microsoft.Win32
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Class RecInfo

    ''' <summary>
    ''' Set once by the constructor; Load builds the query from these, and the update button passes
    ''' code, language and revision on.
    ''' </summary>
    Dim _productCodeValue As String
    Dim _productName As String
    ''' <summary>
    ''' Assigned from a String, so VB converts the text with the current culture; text that cannot
    ''' be parsed as a date throws InvalidCastException in the constructor.
    ''' </summary>
    Dim _dateCreatedValue As Date
    Dim _versionRemoteValue As String
    ''' <summary>
    ''' Shown through the default Date-to-String conversion, but handed to LabelModel formatted as
    ''' dd.MM.yyyy, with two-digit day and month and a four-digit year.
    ''' </summary>
    Dim _revisionDateValue As Date
    Dim _versionLocalValue As String
    Dim _dateLocalValue As String
    Dim _lang_codeValue As String
    Dim VeltanixProducts As Newtonsoft.Json.Linq.JArray
    Dim logDateFormat As String = "dd.MM.yyyy HH:mm:ss"
    ''' <summary>
    ''' Opened once per form instance and is Nothing when the key is absent, a case GetLangCode
    ''' tests before reading.
    ''' </summary>
    Dim REG_Lang_codes As Microsoft.Win32.RegistryKey = Registry.CurrentUser.OpenSubKey("Software\VeltanixDBU\lang_codes")

    Dim values, content, httpClient, myTask, result, myRes
    'Misc
    Dim apiUrl As String = "https://my.veltanix.net/api/v1/reports/product/label"
    ''' <summary>
    ''' Read once per form instance. A missing APIKey value, or Settings key, is replaced by the
    ''' literal "DefaultAPIKey", so the request still goes out with that token.
    ''' </summary>
    Dim accessToken As String = If(Registry.CurrentUser.OpenSubKey("Software\VeltanixDBU\Settings")?.GetValue("APIKey"), "DefaultAPIKey").ToString()
    'Query variables
    Dim QueryCode As Integer
    Dim QueryLang As String
    Dim queryString As String

    Dim ItemName, ProductCodeVal, id_VeltanixVal, ProductCodeDetailVal, UFI_NumberVal, UN_NUmberVal, PackagingGroupVal, TunnelCodeVal, TransportCategoryVal,
        IsDgrEnvVal, HazardLabelVal, StorageClassVal, StorageTemperatureVal, IsAdrVal, SubstancesVal, NamesVal, H_PhrasesVal, P_PhrasesVal,
        EUH_PhrasesVal, O_PhrasesVal, PPP_PhrasesVal, ProperShippingNamesVal, SignalWordsVal, PictogramsVal, warningsVal As String

    ''' <summary>
    ''' InitializeComponent must run before anything touches the designer controls; the stored
    ''' values are only read later in Load and in the update button.
    ''' </summary>
    Public Sub New(productCode As String, productName As String, lang_code As String, dateCreated As String, versionRemote As String, revisionDate As String, versionLocal As String, dateLocal As String)

        InitializeComponent()

        _productCodeValue = productCode
        _productName = productName
        _dateCreatedValue = dateCreated
        _versionRemoteValue = versionRemote
        _revisionDateValue = revisionDate
        _versionLocalValue = versionLocal

        ' For a String, "= Nothing" is also true for "", so both a null and an empty dateLocal end
        ' up as "" in the local revision box.
        If dateLocal = Nothing Then
            _dateLocalValue = ""
        Else
            _dateLocalValue = dateLocal
        End If

        _lang_codeValue = lang_code

    End Sub

    Public ReadOnly Property ModifiedValue As String
        Get
        End Get
    End Property

    'BTN: Exit
    Private Sub MBTN_Exit_Click(sender As Object, e As EventArgs) Handles MBTN_Exit.Click
        ' DialogResult is set before Close so that a caller using ShowDialog receives OK from this
        ' button.
        DialogResult = DialogResult.OK
        Close()
    End Sub

    ''' <summary>
    ''' Looks up a registry value named after the code passed in; a code without one is returned as
    ''' it is, as SaveVeltanixData stores it.
    ''' </summary>
    Private Function GetLangCode(inp As String) As String
        ' With the key present, a value named after the code is returned, or the code itself when
        ' there is none; without the key the result is "sl" whatever the input.
        If REG_Lang_codes IsNot Nothing Then
            GetLangCode = If(REG_Lang_codes.GetValue(inp), inp).ToString()
        Else
            Return "sl"
        End If
    End Function


    ''' <summary>
    ''' Three outcomes: a null product code reports an error and leaves every label unchanged; a
    ''' null language skips the request but still fills the labels; otherwise the report is fetched
    ''' and listed before the labels are set.
    ''' </summary>
    Private Sub RecInfo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim Name As String

        If _productCodeValue IsNot Nothing Then
            If _lang_codeValue IsNot Nothing Then
                'Get values for query
                QueryCode = _productCodeValue
                QueryLang = _lang_codeValue
                ' QueryCode is an Integer, so the code text is converted before being
                ' concatenated: code "00123" and language "en" give
                ' "?productCode=123&lang=en&langType=1". This conversion is outside the Try, so a
                ' non-numeric code throws out of Load.
                queryString = "?productCode=" & QueryCode & "&lang=" & QueryLang & "&langType=1"

                'Execute query
                Try
                    ' Blocks the UI thread until the reply arrives. A failed status returns a
                    ' plain message rather than JSON, so after bracket-wrapping the parse throws
                    ' and the Catch below reports it.
                    Dim responseContent = ExecuteHttpGetRequest(apiUrl, queryString, accessToken)

                    'Put the result in package (need for single elements)
                    responseContent = "[" & responseContent & "]"

                    'Deserialize json do array
                    VeltanixProducts = TryCast(JsonConvert.DeserializeObject(responseContent), JArray)

                    'Check if object is not null
                    If VeltanixProducts IsNot Nothing Then

                        ' Create a DataTable to hold the flattened data
                        Dim dataTable As New DataTable()

                        ' Add columns to the DataTable
                        dataTable.Columns.Add("UFI_Number")
                        ' Columns are listed later in the order they are added here, so this order
                        ' is the display order of the headings.
                        dataTable.Columns.Add("ProductCode")
                        dataTable.Columns.Add("ProductCodeDetail")
                        dataTable.Columns.Add("ItemName")
                        dataTable.Columns.Add("Contains")
                        dataTable.Columns.Add("H_Phrases")
                        dataTable.Columns.Add("EUH_Phrases")
                        dataTable.Columns.Add("P_Phrases")
                        dataTable.Columns.Add("O_Phrases")
                        dataTable.Columns.Add("PPP_Phrases")
                        dataTable.Columns.Add("Links")
                        dataTable.Columns.Add("Storage")
                        dataTable.Columns.Add("Usage")
                        dataTable.Columns.Add("UsageAgainst")
                        dataTable.Columns.Add("voc")

                        dataTable.Columns.Add("MandatoryText")
                        dataTable.Columns.Add("LabelDescription")
                        dataTable.Columns.Add("LabelInstruction")
                        dataTable.Columns.Add("LabelAdditionalInformation")
                        dataTable.Columns.Add("LabelExpirationDate")
                        dataTable.Columns.Add("DetergentsRegulation")
                        dataTable.Columns.Add("UN_NUmber")
                        dataTable.Columns.Add("IsDgrEnv")
                        dataTable.Columns.Add("LimitedQuantity")

                        dataTable.Columns.Add("HazardLabel")
                        dataTable.Columns.Add("PackagingGroup")
                        dataTable.Columns.Add("TunnelCode")
                        dataTable.Columns.Add("TransportCategory")
                        dataTable.Columns.Add("StorageClass")
                        dataTable.Columns.Add("Pictograms")
                        dataTable.Columns.Add("SignalWords")
                        ' Dotted names are ordinary column names; these three are filled from a
                        ' "warning" object, not from "product".
                        dataTable.Columns.Add("warnings.code")
                        dataTable.Columns.Add("warnings.message")
                        dataTable.Columns.Add("warnings.linkEntity")

                        ' Loop through the JSON data and add rows to the DataTable
                        For Each record As JObject In VeltanixProducts

                            ' Cells that are never assigned stay DBNull; AddLine tests for that to
                            ' start a cell, and ToString shows it as empty text.
                            Dim row As DataRow = dataTable.NewRow()

                            ' TryCast gives Nothing when "product" is missing or not an object;
                            ' the row is still added, carrying only the warning columns.
                            Dim productObject As JObject = TryCast(record("product"), JObject)

                            If productObject IsNot Nothing Then

                                ' A missing key makes the indexer return Nothing, so ToString
                                ' throws here and the whole load jumps to the Catch. Each key read
                                ' with ToString or iterated below must be present; only Contains
                                ' and SignalWords are checked first.
                                row("UFI_Number") = productObject("UFI_Number").ToString()
                                row("ProductCode") = productObject("ProductCode").ToString()
                                row("ProductCodeDetail") = productObject("ProductCodeDetail").ToString()
                                row("ItemName") = productObject("ItemName").ToString()
                                ' With several records, Name keeps the item name of the last one
                                ' that has a product, and that becomes the form title.
                                Name = productObject("ItemName").ToString()

                                If productObject("Contains") IsNot Nothing Then
                                    ' Each entry adds a line of its own to the cell. The same
                                    ' applies to every loop below that writes one column. Here
                                    ' names are joined with ", ".
                                    For Each itemContains In productObject("Contains")

                                        Dim titleC As String = itemContains("title").ToString()
                                        ' A title "X" with names ["a","b"] adds the line "X a, b"
                                        ' to the Contains cell.
                                        Dim namesC As String = String.Join(", ", itemContains("names").Select(Function(n) n.ToString()))

                                        AddLine(row, "Contains", titleC & " " & namesC)
                                    Next
                                End If

                                ' Names within one phrase entry are joined with a space. Unlike
                                ' Contains, this key is not checked, so a missing array makes For
                                ' Each throw into the Catch.
                                For Each itemContains In productObject("H_Phrases")
                                    Dim namesC As String = String.Join(" ", itemContains("names").Select(Function(n) n.ToString()))
                                    AddLine(row, "H_Phrases", namesC)
                                Next

                                For Each itemContains In productObject("EUH_Phrases")
                                    Dim namesC As String = String.Join(" ", itemContains("names").Select(Function(n) n.ToString()))
                                    AddLine(row, "EUH_Phrases", namesC)
                                Next

                                For Each itemContains In productObject("P_Phrases")
                                    Dim namesC As String = String.Join(" ", itemContains("names").Select(Function(n) n.ToString()))
                                    AddLine(row, "P_Phrases", namesC)
                                Next

                                For Each itemContains In productObject("O_Phrases")
                                    Dim namesC As String = String.Join(" ", itemContains("names").Select(Function(n) n.ToString()))
                                    AddLine(row, "O_Phrases", namesC)
                                Next

                                For Each itemContains In productObject("PPP_Phrases")
                                    Dim namesC As String = String.Join(" ", itemContains("names").Select(Function(n) n.ToString()))
                                    AddLine(row, "PPP_Phrases", namesC)
                                Next

                                ' Each link's url on a line of its own.
                                For Each itemLink In productObject("Links")
                                    ' Each link entry must carry a "url" key.
                                    AddLine(row, "Links", itemLink("url").ToString())
                                Next

                                For Each itemContains In productObject("Storage")
                                    ' Storage lines prefix the title, as Contains does, but join
                                    ' the names with a space: title "X", names ["a","b"] give "X a
                                    ' b".
                                    Dim titleC As String = itemContains("title").ToString()
                                    Dim namesC As String = String.Join(" ", itemContains("names").Select(Function(n) n.ToString()))
                                    AddLine(row, "Storage", titleC & " " & namesC)
                                Next

                                For Each itemContains In productObject("Usage")
                                    Dim namesC As String = String.Join(" ", itemContains("names").Select(Function(n) n.ToString()))
                                    AddLine(row, "Usage", namesC)
                                Next

                                For Each itemContains In productObject("UsageAgainst")
                                    Dim namesC As String = String.Join(" ", itemContains("names").Select(Function(n) n.ToString()))
                                    AddLine(row, "UsageAgainst", namesC)
                                Next

                                For Each itemContains In productObject("voc")
                                    Dim namesC As String = String.Join(" ", itemContains("names").Select(Function(n) n.ToString()))
                                    AddLine(row, "voc", namesC)
                                Next

                                For Each itemContains In productObject("MandatoryText")
                                    Dim namesC As String = String.Join(" ", itemContains("names").Select(Function(n) n.ToString()))
                                    AddLine(row, "MandatoryText", namesC)
                                Next

                                For Each itemContains In productObject("LabelDescription")
                                    ' From here the label texts join names with ", " instead of a
                                    ' space.
                                    Dim namesC As String = String.Join(", ", itemContains("names").Select(Function(n) n.ToString()))
                                    AddLine(row, "LabelDescription", namesC)
                                Next

                                For Each itemContains In productObject("LabelInstruction")
                                    Dim namesC As String = String.Join(", ", itemContains("names").Select(Function(n) n.ToString()))
                                    AddLine(row, "LabelInstruction", namesC)
                                Next

                                For Each itemContains In productObject("LabelAdditionalInformation")
                                    Dim namesC As String = String.Join(", ", itemContains("names").Select(Function(n) n.ToString()))
                                    AddLine(row, "LabelAdditionalInformation", namesC)
                                Next

                                For Each itemContains In productObject("LabelExpirationDate")
                                    Dim namesC As String = String.Join(", ", itemContains("names").Select(Function(n) n.ToString()))
                                    AddLine(row, "LabelExpirationDate", namesC)
                                Next

                                For Each itemContains In productObject("DetergentsRegulation")
                                    Dim namesC As String = String.Join(", ", itemContains("names").Select(Function(n) n.ToString()))
                                    AddLine(row, "DetergentsRegulation", namesC)
                                Next

                                row("UN_NUmber") = productObject("UN_NUmber").ToString()
                                row("IsDgrEnv") = productObject("IsDgrEnv").ToString()
                                ' These scalar fields are assigned as JSON tokens directly,
                                ' without an explicit ToString.
                                row("LimitedQuantity") = productObject("LimitedQuantity")

                                row("HazardLabel") = productObject("HazardLabel")

                                row("PackagingGroup") = productObject("PackagingGroup")
                                row("TunnelCode") = productObject("TunnelCode")
                                row("TransportCategory") = productObject("TransportCategory")
                                row("StorageClass") = productObject("StorageClass")

                                For Each pic In productObject("Pictograms")
                                    ' Each pictogram is put in front of the text so far, and VB's
                                    ' & treats the initial DBNull as "". So ["A","B"] gives "A, "
                                    ' and then "B, A, ": reverse order with a trailing separator.
                                    row("Pictograms") = pic.ToString() & ", " & row("Pictograms")
                                Next

                                ' Optional key. Each signal word's name on a line of its own.
                                If productObject("SignalWords") IsNot Nothing Then
                                    For Each pic In productObject("SignalWords")
                                        ' Each signal word entry must carry a "name" key.
                                        AddLine(row, "SignalWords", pic("name").ToString())
                                    Next
                                End If

                            End If

                            ' Scans the whole array, not only the current record, so the last
                            ' element that has a warning sets these cells on every row. With the
                            ' single bracket-wrapped response, that element is the record itself.
                            For Each item As JObject In VeltanixProducts

                                Dim warningObject As JObject = TryCast(item("warning"), JObject)

                                If warningObject IsNot Nothing Then
                                    ' Access properties within the "warning" object
                                    Dim warningCode As String = warningObject("code").ToString()
                                    ' Once a warning object is present, code, message and
                                    ' linkEntity must all exist, or ToString throws into the
                                    ' Catch.
                                    Dim warningMessage As String = warningObject("message").ToString()
                                    Dim warningLinkEntity As String = warningObject("linkEntity").ToString()

                                    row("warnings.code") = warningCode
                                    row("warnings.message") = warningMessage
                                    row("warnings.linkEntity") = warningLinkEntity
                                End If

                            Next

                            dataTable.Rows.Add(row)
                        Next

                        ' Each row is written column by column: a bold heading from Inform(True),
                        ' then the value in regular text.
                        For Each dr In dataTable.Rows
                            For Each col In dataTable.Columns

                                If col.ColumnName = "HazardLabel" Then
                                    Inform(True, col.ColumnName.ToString())
                                    ' Split on commas so each part gets a line of its own; a value
                                    ' with no comma stays one line, and an empty cell gives one
                                    ' empty line.
                                    Dim hazards As String() = dr(col).ToString().Split(","c)
                                    For Each s As String In hazards
                                        Inform(False, s)
                                    Next

                                ElseIf col.ColumnName = "Pictograms" Then
                                    Inform(True, col.ColumnName.ToString())
                                    ' The pictogram text built above splits into one line per
                                    ' pictogram, plus a final part holding only a space after the
                                    ' trailing separator.
                                    Dim hazards As String() = dr(col).ToString().Split(","c)
                                    For Each s As String In hazards
                                        Inform(False, s)
                                    Next
                                Else
                                    Inform(True, col.ColumnName.ToString())
                                    Inform(False, dr(col).ToString())
                                End If

                            Next
                        Next

                    End If

                Catch ex As Exception
                    ' HTTP, parse and missing-key failures all end here; the table is abandoned,
                    ' but the title and version boxes below are still filled.
                    Main.Inform(Color.Red, "ERROR 90: " & ex.Message)
                    Main.Inform(Color.Red, "STACK 90: " & ex.StackTrace)
                End Try

            End If
        Else
            ' Exit Sub skips the label updates, so the title and version boxes keep their designer
            ' text.
            Main.Inform(Color.Red, "Product code error")
            Exit Sub
        End If

        ' Name is still Nothing when the language was null, no record had a product, or an error
        ' occurred first, which leaves the title empty.
        MLBL_Title.Text = Name
        ' The language shown comes from GetLangCode: the registry value for the code, the code
        ' itself, or "sl" when the key is absent.
        MLBL_SubTitle.Text = "Version: " & _versionRemoteValue & " / Revision: " & _revisionDateValue & "/ Lang_code: " & GetLangCode(_lang_codeValue)

        MTB_RemVer.Text = _versionRemoteValue
        MTB_LocVer.Text = _versionLocalValue
        MTB_LocRev.Text = _dateLocalValue
        MTB_RemRev.Text = _revisionDateValue

    End Sub


    ''' <summary>
    ''' The font and colour are set on the selection before appending, so the appended text takes
    ''' them. The second font assignment replaces the first with a copy of the box font in bold or
    ''' regular. Headings are black, values dark grey, and both are indented 10 pixels.
    ''' </summary>
    Public Function Inform(ByVal title As Boolean, ByVal Message As String) As System.Windows.Forms.Message

        If title Then
            RTB_Info.SelectionFont = New Font("Segoe UI", RTB_Info.Font.Size, RTB_Info.Font.Style, RTB_Info.Font.Unit)
            RTB_Info.SelectionFont() = New Font(RTB_Info.Font, FontStyle.Bold)
            RTB_Info.SelectionColor = Color.Black
            RTB_Info.SelectionIndent = 10
            AppendBox(RTB_Info, Message)

        Else
            RTB_Info.SelectionFont = New Font("Segoe UI", RTB_Info.Font.Size, RTB_Info.Font.Style, RTB_Info.Font.Unit)
            RTB_Info.SelectionFont() = New Font(RTB_Info.Font, FontStyle.Regular)
            RTB_Info.SelectionColor() = Color.FromArgb(50, 50, 50)
            RTB_Info.SelectionIndent = 10
            AppendBox(RTB_Info, Message)

        End If

    End Function

    ''' <summary>
    ''' Adds one entry of an array to its column, on a line of its own after the entries before it.
    ''' </summary>
    Private Shared Sub AddLine(row As DataRow, column As String, text As String)
        ' Starts the cell on DBNull and otherwise adds a line break first: "a" and then "b" give
        ' "a", then "a" & vbNewLine & "b".
        row(column) = If(row.IsNull(column), "", row(column) & vbNewLine) & text
    End Sub

    Delegate Sub AppendBoxDelegate(ByVal TB As RichTextBox, ByVal txt As String)

    ''' <summary>
    ''' Each call adds a trailing line break, so every heading and value ends on a line of its own.
    ''' </summary>
    Sub AppendBox(ByVal TB As RichTextBox, ByVal txt As String)
        Try
            ' When called from another thread, the call goes back through Invoke with the same
            ' arguments. On the UI thread it then takes the Else branch, so the append always
            ' happens on the control's thread.
            If TB.InvokeRequired Then
                Dim MyDelegate As New AppendBoxDelegate(AddressOf AppendBox)
                TB.Invoke(MyDelegate, New Object() {TB, txt})
            Else
                TB.AppendText(txt & vbNewLine)
            End If
        Catch ex As Exception
            Main.Inform(Color.Red, "ERROR 110: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns an RTF fragment embedding the image, or an empty string for Nothing or when the save
    ''' fails before anything is appended.
    ''' </summary>
    Function GetImageRTF(ByVal image As System.Drawing.Image) As String
        Dim SB As New StringBuilder
        Try
            If Not image Is Nothing Then
                Using MS As New MemoryStream
                    image.Save(MS, Drawing.Imaging.ImageFormat.Wmf)
                    Dim Bytes() As Byte = MS.ToArray
                    Dim SBbytes As New StringBuilder
                    For Each BYTE_ As Byte In Bytes
                        ' Every byte becomes two uppercase hex digits, the hexadecimal picture
                        ' data the RTF \pict group expects.
                        SBbytes.AppendFormat("{0:X2}", BYTE_)
                    Next
                    SB.Append("{\rtf1")
                    SB.Append("{\pict\wmetafile8")
                    ' Size is given in twips, at 15 per pixel (1440 per inch at 96 DPI): a 100 by
                    ' 40 image gives \picwgoal1500\pichgoal600.
                    SB.AppendFormat("\picwgoal{0}\pichgoal{1} ", image.Width * 15, image.Height * 15)
                    SB.Append(SBbytes.ToString)
                    SB.Append("}}")
                End Using
            End If
        Catch ex As Exception
            Main.Inform(Color.Red, "ERROR 120: " & ex.Message)
        End Try
        Return SB.ToString
    End Function


    'FUNC Execute Api
    Public Function ExecuteHttpGetRequest(apiUrl As String, queryString As String, accessToken As String) As String
        ' A new client is created and disposed for each call, and the token goes in the
        ' Authorization header under the Bearer scheme.
        Using httpClient As New HttpClient()
            ' Add the authentication header
            httpClient.DefaultRequestHeaders.Authorization =
        New AuthenticationHeaderValue("Bearer", accessToken)

            ' Make the HTTP GET request
            Dim response As HttpResponseMessage = httpClient.GetAsync(apiUrl & queryString).Result

            ' Process the response
            If response.IsSuccessStatusCode Then
                Dim responseContent As String = response.Content.ReadAsStringAsync().Result
                Return responseContent
            Else
                ' Handle the error response
                Dim errorMessage As String = $"HTTP request failed with status code {response.StatusCode}"
                Main.Inform(Color.Red, "Func err: " & errorMessage)
                ' The error text is returned in place of a body, for example "HTTP request failed
                ' with status code Unauthorized", so callers cannot tell it apart by type; Load's
                ' JSON parse rejects it.
                Return errorMessage
            End If
        End Using
    End Function

    'BTN: Update all
    Private Sub MBTN_UpdateAll_Click(sender As Object, e As EventArgs) Handles MBTN_UpdateAll.Click
        ' The revision goes out as dd.MM.yyyy. Close without setting DialogResult makes ShowDialog
        ' return Cancel, unlike the exit button's OK.
        SaveVeltanixData.LabelModel(_productCodeValue, _lang_codeValue, _revisionDateValue.ToString("dd.MM.yyyy"))
        Me.Close()
    End Sub


    ''' <summary>
    ''' VB strings have no escape sequences, so "\n" is a literal backslash followed by n and is
    ''' removed first; then the regex drops real CR, LF and tab characters, so "a\nb" and "a" &amp;
    ''' vbCrLf &amp; "b" both become "ab".
    ''' </summary>
    Function RemoveSpecialCharacters(input As String) As String
        ' Remove literal \n sequences
        input = input.Replace("\n", "")

        ' Remove ANSI special characters using a regular expression
        Dim ansiPattern As String = "[\r\n\t]"
        Return Regex.Replace(input, ansiPattern, "")
    End Function

End Class
