' Runs a database connectivity test when the dialog is shown and logs each step as a timestamped,
' coloured line in a rich text box. The caller sets DatabaseType and DatabaseConnString before the
' form loads, and Load copies them into private fields. Shown waits briefly, then calls
' TestConnection, which sends the "MSSQL" case to RetrieveFromMSSQL on a pool thread. That method
' lists the base tables and then reads the newest row of one table. Inform and AppendBox carry
' every log line back to the box's UI thread.
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D

Public Class TestDBconnDialog

    Private DBtype As String
    Private DBconnString As String
    Public Delegate Sub AppendBoxDelegate(ByVal TB As RichTextBox, ByVal txt As String)
    Private logDateFormat As String = "dd.MM.yyyy HH:mm:ss"
    Private _databaseType As String

    Private _databaseConnString As String

    Public Property DatabaseType() As String
        Get
            Return _databaseType
        End Get
        Set(ByVal value As String)
            _databaseType = value
        End Set
    End Property

    Public Property DatabaseConnString() As String
        Get
            Return _databaseConnString
        End Get
        Set(ByVal value As String)
            _databaseConnString = value
        End Set
    End Property

    Private Sub TestDBconnDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        RTB.Clear()

        ' DatabaseType and DatabaseConnString must be set before the form loads.
        DBtype = _databaseType
        DBconnString = _databaseConnString
    End Sub

    ''' <summary>
    ''' Masks only a non-empty password by rebuilding the string through the builder, so
    ''' "Server=s;Password=abc" logs with Password=*****. A string the builder cannot parse yields
    ''' "", and the log line then shows no connection details.
    ''' </summary>
    Private Function HidePassword(ByVal connString As String) As String
        Try
            Dim builder As New SqlConnectionStringBuilder(connString)
            If builder.Password <> "" Then builder.Password = "*****"
            Return builder.ConnectionString
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Function RetrieveFromMSSQL() As Boolean
        Dim DBname As String
        Dim Tablename As String
        Dim Sqlconn1 As SqlConnection

        Inform(Color.Black, "Connecting to MSSQL using connection string: " & HidePassword(_databaseConnString))

        Try

            Dim ConnectionString As String

            ConnectionString = _databaseConnString

            Sqlconn1 = New SqlConnection(ConnectionString)
            Sqlconn1.Open()

            Dim query1 As String
            query1 = "SELECT DB_NAME() AS DatabaseName, TABLE_NAME FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_TYPE = 'BASE TABLE';"

            Dim Getdbdata As New SqlCommand(query1, Sqlconn1)
            Dim dbdatareader As SqlDataReader
            dbdatareader = Getdbdata.ExecuteReader()
            ' Each row overwrites DBname and Tablename, so only the last table listed is used
            ' afterwards. With no rows both stay Nothing, which VB treats as equal to "", so the
            ' checks below return False.
            If dbdatareader.HasRows() Then
                While dbdatareader.Read()
                    DBname = dbdatareader(0).ToString()
                    Inform(Color.Black, "Recived DB name: " & dbdatareader(0).ToString())
                    Tablename = dbdatareader(1).ToString()
                    Inform(Color.Black, "Recived table name  " & dbdatareader(1).ToString())
                End While
            End If
            dbdatareader.Close()
            Sqlconn1.Close()

            ' The second query runs on a new connection opened here, after the first reader and
            ' connection are closed.
            Sqlconn1 = New SqlConnection(ConnectionString)
            Sqlconn1.Open()

            If DBname = "" Then
                Inform(Color.Red, "No database name returned from the query")
                Return False
            ElseIf DBname <> "" Then
                If Tablename = "" Then
                    Inform(Color.Red, "No table name returned from the query")
                    Return False
                ElseIf Tablename <> "" Then
                    Dim query2 As String
                    ' Closing brackets are doubled so a name stays inside its brackets; a table
                    ' named a]b becomes [a]]b]. The query assumes the table has an id column, and
                    ' an SqlException is logged if it does not.
                    query2 = "SELECT TOP 1* FROM " & "[" & DBname.Replace("]", "]]") & "].[dbo].[" & Tablename.Replace("]", "]]") & "]" & " ORDER BY id DESC;"

                    Dim Getlastproductsalldata As New SqlCommand(query2, Sqlconn1)
                    Dim lastproductdatareader As SqlDataReader
                    lastproductdatareader = Getlastproductsalldata.ExecuteReader()
                    If lastproductdatareader.HasRows() Then
                        While lastproductdatareader.Read()
                            ' Reads the third column of the row by position and labels it as the
                            ' product ID.
                            Inform(Color.Black, "Recived last record (ProductID = " & " " & lastproductdatareader(2).ToString() & ")")
                        End While
                    End If
                    lastproductdatareader.Close()
                End If
            End If

        Catch ex As SqlException
            Inform(Color.OrangeRed, "NCE021sql" & ex.Message)
            Return False
        Catch ex As Exception
            Inform(Color.Red, "NCE021ex" & ex.Message)
            Return False
        Finally
            ' Closing the connection also closes a reader left open by an error.
            Sqlconn1?.Close()
        End Try

        ' If all went well, finish and return TRUE
        Inform(Color.Black, "Test complete")
        Return True
    End Function


    ''' <summary>
    ''' Errors are swallowed so a logging failure never aborts the test. The return value is always
    ''' Nothing. A call from the test's pool thread is run on the box's UI thread.
    ''' </summary>
    Function Inform(color As Color, Message As String) As Message

        Try
            If RTB.InvokeRequired Then
                RTB.Invoke(New Action(Sub() Inform(color, Message)))
                Return Nothing
            End If
            RTB.SelectionColor = color
            Call AppendBox(Me.RTB, Message)
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Off the UI thread, the text is appended by invoking this same method on the box's thread.
    ''' The caret is then moved to the end and scrolled into view so the newest line stays visible.
    ''' </summary>
    Public Sub AppendBox(ByVal TB As RichTextBox, ByVal txt As String)

        Try
            If TB.InvokeRequired Then
                TB.Invoke(New AppendBoxDelegate(AddressOf AppendBox), TB, txt)
            Else
                TB.AppendText(DateTime.Now.ToString(logDateFormat) & " | ")
                TB.AppendText(txt & vbNewLine)
            End If
        Catch ex As Exception
        End Try

        Try
            Dim length As Integer = TB.Text.Length
            TB.SelectionStart = length
            TB.ScrollToCaret()
        Catch ex As Exception
        End Try


    End Sub
    Private Sub MBTN_Exit_Click(sender As Object, e As EventArgs) Handles MBTN_Exit.Click
        Me.Close()
    End Sub
    Private Async Sub TestDBconnDialog_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Awaiting the delay gives control back to the message loop, so the dialog can appear
        ' before the test starts.
        Await Task.Delay(100)
        Await TestConnection()
    End Sub

    Public Async Function TestConnection() As Task


        Inform(Color.Black, "Testing connectivity ...")

        ' Any other value, including a type never set, is reported as unknown, and no connection
        ' is attempted.
        If DBtype = "MSSQL" Then

            Dim result1 As Boolean
            ' Runs on a pool thread so the dialog stays responsive while connecting. Inform is
            ' therefore called off the UI thread and hands its lines to it.
            result1 = Await Task.Run(Function() RetrieveFromMSSQL())

            If result1 Then
                Inform(Color.Green, "Connection test successful!")
            Else
                Inform(Color.Red, "Connection test failed!")
            End If

        Else

            Inform(Color.Red, "Unknown database type: " & DBtype)
            Inform(Color.Red, "Connection test failed!")

        End If

    End Function
End Class
