Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Npgsql

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' A browser's session with the running program (APP_URL), signed in through stubs/SignIn.aspx.
Public Class AppClient
    ''' <summary>
    ''' Every PostBack and PageMethod call is sent to this one page, relative to APP_URL.
    ''' </summary>
    Public Const PagePath As String = "/PharmacyStore/MonthlyStockProcess.aspx"
    ''' <summary>
    ''' The cookie container keeps the cookies set by the sign-in request, so later calls run in
    ''' that same session.
    ''' </summary>
    Private ReadOnly http As HttpClient
    ''' <summary>
    ''' Holds the text of the last page this client fetched or posted. PostBack takes its hidden
    ''' state from here, so it must hold the page before a post.
    ''' </summary>
    Public Html As String

    Public Sub New(ByVal userCode As String, ByVal hoCode As String, Optional ByVal userName As String = Nothing)
        ' APP_URL must be set to an absolute address, or building the Uri fails here.
        http = New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer}) With {
            .BaseAddress = New Uri(Environment.GetEnvironmentVariable("APP_URL"))}
        ' When no user name is given, the user code is used for it too. The values are joined into
        ' the query unencoded, so they should contain no '&', '=' or spaces.
        Html = GetText("/SignIn.aspx?UserCode=" & userCode & "&UserName=" & If(userName, userCode) & "&HoCode=" & hoCode & "&StoreCounter=1")
    End Sub

    ' A new user with the page's Add right in the hospital, signed in there.
    Public Shared Function SignedInWithAddRight(ByVal mhCode As String) As AppClient
        Dim user As String = Db.NewCode("U")
        ' Grants the right to the new user only in the given hospital. Its code is fresh, so no
        ' earlier test's rights apply to it.
        Db.Scalar("INSERT INTO UserRights VALUES ($1, 'PS', 'MONSTCKPROCESS', $2, true)", user, mhCode)
        Return New AppClient(user, mhCode)
    End Function

    Public Function GetText(ByVal path As String) As String
        ' Blocks on the task, and the call throws on a non-success status.
        Return http.GetStringAsync(path).Result
    End Function

    ' Posts the page back as its form does: its hidden state plus the fields given.
    Public Function PostBack(ByVal fields As Dictionary(Of String, String)) As String
        Dim form As New Dictionary(Of String, String)
        ' Only hidden inputs whose name starts with "__" and whose id equals the name, in this
        ' exact attribute order, are copied back.
        For Each m As Match In Regex.Matches(Html, "<input type=""hidden"" name=""(__\w+)"" id=""\1"" value=""([^""]*)""")
            form(m.Groups(1).Value) = WebUtility.HtmlDecode(m.Groups(2).Value)
        Next
        ' Given fields are added after the hidden state, so one with the same name replaces it.
        For Each field In fields
            form(field.Key) = field.Value
        Next
        ' Keys go out unencoded and values URL-encoded. For example, {"__EVENTTARGET": "btn$Go"}
        ' becomes "__EVENTTARGET=btn%24Go".
        Dim body As String = String.Join("&", form.Select(Function(f) f.Key & "=" & WebUtility.UrlEncode(f.Value)))
        ' Keeping the reply in Html lets the next PostBack carry the new hidden state.
        Html = http.PostAsync(PagePath, New StringContent(body, Text.Encoding.UTF8, "application/x-www-form-urlencoded")).Result.Content.ReadAsStringAsync().Result
        Return Html
    End Function

    ' Calls a page method as ASP.NET AJAX does and returns its answer ("d").
    Public Function PageMethod(ByVal name As String, ByVal paramData As Dictionary(Of String, String)) As String
        Dim json As New Web.Script.Serialization.JavaScriptSerializer()
        ' The anonymous object serializes as {"paramData": {...}}, so the page method needs a
        ' parameter named paramData.
        Dim body As New StringContent(json.Serialize(New With {paramData}), Text.Encoding.UTF8, "application/json")
        Dim answer As String = http.PostAsync(PagePath & "/" & name, body).Result.Content.ReadAsStringAsync().Result
        ' ASP.NET AJAX wraps the method's return value in "d".
        Return CStr(json.Deserialize(Of Dictionary(Of String, Object))(answer)("d"))
    End Function

    ' The list's rows: each row's cells as text, joined with "|" (no., name, opened, last month, month to close, hospital).
    Public Shared Function Rows(ByVal html As String) As List(Of String)
        Dim result As New List(Of String)
        For Each tr As Match In Regex.Matches(html, "<tr>(.*?)</tr>", RegexOptions.Singleline)
            ' Only data rows, which carry a chkRowData checkbox, are kept, so header and pager
            ' rows are skipped.
            If Not tr.Value.Contains("chkRowData") Then Continue For
            Dim cells = From td As Match In Regex.Matches(tr.Value, "<td[^>]*>(.*?)</td>", RegexOptions.Singleline)
                        Select Regex.Replace(td.Groups(1).Value, "<[^>]*>", "").Trim()
            result.Add(String.Join("|", cells.Take(6)))
        Next
        Return result
    End Function
End Class

' The program's database: the rows each test makes.
Public Class Db
    ''' <summary>
    ''' Read once, from the web.config beside the test binaries, on the first use of Db. It fails if
    ''' no &lt;add name="CAS"&gt; element exists.
    ''' </summary>
    Private Shared ReadOnly ConnectionString As String = XDocument.Load(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "web.config")).
        Descendants("add").First(Function(e) e.@name = "CAS").@connectionString

    Public Shared Function NewCode(ByVal prefix As String) As String
        ' Gives the prefix plus 7 uppercase hex characters from a new GUID, for example "H"
        ' followed by 7 characters. This keeps each test's rows apart.
        Return prefix & Guid.NewGuid().ToString("N").Substring(0, 7).ToUpper()
    End Function

    Public Shared Function Scalar(ByVal sql As String, ByVal ParamArray values() As Object) As Object
        Using con As NpgsqlConnection = Open()
            Dim cmd As New NpgsqlCommand(sql, con)
            For Each value As Object In values
                ' Parameters are unnamed, so they bind to $1, $2, … in the order the values are
                ' given.
                cmd.Parameters.Add(New NpgsqlParameter() With {.Value = value})
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>
    ''' The caller owns the open connection and must dispose it.
    ''' </summary>
    Public Shared Function Open() As NpgsqlConnection
        Dim con As New NpgsqlConnection(ConnectionString)
        con.Open()
        Return con
    End Function

    Public Shared Function Hospital(ByVal name As String) As String
        Dim code As String = NewCode("H")
        ' Appending the code to the name keeps hospital names distinct between tests.
        Scalar("INSERT INTO Hospital VALUES ($1, $2)", code, name & " " & code)
        Return code
    End Function

    Public Shared Sub Store(ByVal code As String, ByVal mhCode As String, ByVal openDate As Date, Optional ByVal lastMonth As Object = Nothing)
        Scalar("INSERT INTO Store VALUES ($1, $2)", code, "Store " & code)
        ' With no last month, DBNull makes the column NULL. A Pstparam row is written for every
        ' store.
        Scalar("INSERT INTO Pstparam VALUES ($1, $2, $3, $4::date)", code, mhCode, openDate, If(lastMonth, DBNull.Value))
    End Sub

    Public Shared Sub Outlet(ByVal code As String, ByVal mhCode As String, ByVal openDate As Date, Optional ByVal lastMonth As Object = Nothing)
        Scalar("INSERT INTO Outlet VALUES ($1, $2, $3, $4)", code, "Outlet " & code, mhCode, openDate)
        ' The OutletProcess row is written only when a last month is given, so an outlet without
        ' one has no row there at all.
        If lastMonth IsNot Nothing Then Scalar("INSERT INTO OutletProcess VALUES ($1, $2, $3)", code, mhCode, lastMonth)
    End Sub

    Public Shared Sub Movement(ByVal type As String, ByVal place As String, ByVal mhCode As String, ByVal item As String, ByVal day As Date, ByVal qty As Decimal, Optional ByVal kind As String = "RECEIPT", Optional ByVal marked As Boolean = False)
        ' Columns are listed explicitly. By default the movement is kind RECEIPT and not marked.
        Scalar("INSERT INTO StockMovement (Mv_Type, Mv_Place, Mv_Mhcode, It_Code, Mv_Date, Mv_Qty, Mv_Kind, Mv_Marked) VALUES ($1, $2, $3, $4, $5, $6, $7, $8)",
               type, place, mhCode, item, day, qty, kind, marked)
    End Sub
End Class
