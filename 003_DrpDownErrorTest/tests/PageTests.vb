' The page served by the test command's server (SITE_PORT, default 8080) and its list helpers.
Public Class PageTests

    Private Shared ReadOnly PageUrl As String =
        "http://127.0.0.1:" & If(Environment.GetEnvironmentVariable("SITE_PORT"), "8080") & "/DrpdwnProvider1.aspx"

    ''' <summary>
    ''' Sends a GET when form is Nothing and a urlencoded POST otherwise; reusing one
    ''' CookieContainer across calls carries the session cookie from the first response into the
    ''' postback, and the body text is returned only after a 200 status is asserted.
    ''' </summary>
    Private Shared Function Fetch(cookies As CookieContainer, Optional form As String = Nothing) As String
        Dim request = CType(WebRequest.Create(PageUrl), HttpWebRequest)
        request.CookieContainer = cookies
        If form IsNot Nothing Then
            request.Method = "POST"
            request.ContentType = "application/x-www-form-urlencoded"
            Dim body = Encoding.UTF8.GetBytes(form)
            request.GetRequestStream().Write(body, 0, body.Length)
        End If
        Using response = CType(request.GetResponse(), HttpWebResponse)
            Assert.Equal(HttpStatusCode.OK, response.StatusCode)
            Return New StreamReader(response.GetResponseStream()).ReadToEnd()
        End Using
    End Function

    ''' <summary>
    ''' Returns each element's inner text in document order, prefixed "hidden:" when its attributes
    ''' contain display:none, so `&lt;td style="display:none"&gt;1&lt;/td&gt;` yields "hidden:1"; an
    ''' element whose content holds any markup never matches and is left out entirely.
    ''' </summary>
    Private Shared Function Cells(html As String, tag As String) As List(Of String)
        Dim found As New List(Of String)
        For Each m As Match In Regex.Matches(html, "<" & tag & "(?<hidden>[^>]*display:none)?[^>]*>(?<text>[^<]*)</" & tag & ">")
            found.Add(If(m.Groups("hidden").Success, "hidden:", "") & m.Groups("text").Value)
        Next
        Return found
    End Function

    <Fact>
    Public Sub PageShowsGridWithEditorsAndHiddenFields()
        Dim html = Fetch(New CookieContainer())

        Assert.Equal({"DBName", "DBType", "Delete", "hidden:PK", "hidden:DATACHANGED", "hidden:Identity"}, Cells(html, "th"))
        Dim rows = Cells(html, "td")
        ' Cells from both rows come back as one flat list, five per row.
        Assert.Equal({"ABCDB", "AType", "hidden:", "hidden:", "hidden:1", "XYZDB", "XType", "hidden:", "hidden:", "hidden:2"}, rows)
        ' Row with key 1 must be rendered before row with key 2.
        Assert.Matches("<tr data-key=""1"">[\s\S]*<tr data-key=""2"">", html)
        For Each name In {"hdnDropDownProvider0", "hdnDropDownProvider1"}
            Assert.Matches("name=""[^""]*" & name & """[^>]*value=""Drop Down""", html)
        Next
        For Each editor In {"DropDownProvider0", "DropDownProvider1"}
            ' Lazy match stops at the first closing select, and the id only has to end with "_"
            ' plus the editor name, whatever prefix comes before it.
            Dim list = Regex.Match(html, "<select id=""[^""]*_" & editor & """[\s\S]*?</select>").Value
            ' Group 1 is the value attribute and group 2 the option text with surrounding
            ' whitespace trimmed.
            Dim items = Regex.Matches(list, "<option value=""([^""]*)"">\s*([^<]*?)\s*</option>")
            Assert.Equal(200, items.Count)
            Assert.Equal("Item 1", items(0).Groups(2).Value)
            Assert.Equal("Item 200", items(199).Groups(1).Value)
        Next
        Assert.Matches("<textarea[^>]*id=""[^""]*txtSQL1""", html)
    End Sub

    <Fact>
    Public Sub PostBackRendersTheSameGridOnce()
        Dim cookies As New CookieContainer()
        Dim first = Fetch(cookies)
        Dim fields As New List(Of String)
        ' Lookahead accepts type="hidden" anywhere in the tag, but name must come before value or
        ' the input is skipped; values are HTML-decoded, then percent-escaped to rebuild the form
        ' body.
        For Each m As Match In Regex.Matches(first, "<input(?=[^>]*type=""hidden"")[^>]*name=""([^""]*)""[^>]*value=""([^""]*)""")
            fields.Add(Uri.EscapeDataString(m.Groups(1).Value) & "=" & Uri.EscapeDataString(WebUtility.HtmlDecode(m.Groups(2).Value)))
        Next
        ' Without __VIEWSTATE the POST would not be treated as an ASP.NET postback.
        Assert.Contains(fields, Function(f) f.StartsWith("__VIEWSTATE="))

        Dim html = Fetch(cookies, String.Join("&", fields))

        Assert.Equal(Cells(first, "th"), Cells(html, "th"))
        Assert.Equal(Cells(first, "td"), Cells(html, "td"))
        ' Exactly two lists means the postback did not render the editors again.
        Assert.Equal(2, Regex.Matches(html, "<select id=").Count)
    End Sub

    Public Class Db
        Public Property Name As String
        Public Property Size As Integer
    End Class

    <Fact>
    Public Sub ListsBecomeTables()
        Dim items As New List(Of Db) From {New Db With {.Name = "ABCDB", .Size = 1}, New Db With {.Name = "XYZDB", .Size = 2}}
        Dim page As New DrpDownErrorTest.DrpdwnProvider1()

        ' Both converters must give the same columns and values for the same list.
        For Each table In {DrpDownErrorTest.DrpdwnProvider1.ConvertToDataTable(items), page.ListToDataTable(items)}
            Assert.Equal({"Name", "Size"}, From c As DataColumn In table.Columns Select c.ColumnName)
            Assert.Equal(2, table.Rows.Count)
            Assert.Equal("XYZDB", table.Rows(1)("Name"))
            Assert.Equal("2", table.Rows(1)("Size").ToString())
        Next
        Assert.Equal(GetType(Integer), DrpDownErrorTest.DrpdwnProvider1.ConvertToDataTable(items).Columns("Size").DataType)

        ' For an empty list, ConvertToDataTable yields no columns, while ListToDataTable still
        ' builds both columns from the element type.
        Assert.Equal(0, DrpDownErrorTest.DrpdwnProvider1.ConvertToDataTable(New List(Of Db)).Columns.Count)
        Dim empty = page.ListToDataTable(New List(Of Db))
        Assert.Equal(2, empty.Columns.Count)
        Assert.Equal(0, empty.Rows.Count)
    End Sub
End Class
