Imports System.Collections.Specialized
Imports System.Data.Odbc
Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions
Imports System.Xml
Imports PELMEVEL.Web
Imports PELMEVEL.Web.Rendering
Imports PELMEVEL.Web.Security
Imports Xunit

''' <summary>The example site served once by the Host verb website (006_PELMEVEL/example-site on 127.0.0.1:8093) for the
''' web tests, its pages asked for and posted as a browser does, and its tables on MariaDB.</summary>
Public Class ExampleSite
    Implements IDisposable

    ''' <summary>
    ''' Every page request is built on this base, so its port must agree with the port argument in
    ''' _server's start line.
    ''' </summary>
    Public Const Url As String = "http://127.0.0.1:8093/"
    ''' <summary>
    ''' Starting the server is a field initializer, so it runs when xUnit constructs the fixture,
    ''' once for all tests of WebTests.
    ''' </summary>
    Private ReadOnly _server As Process = HostRun.Start("website", """" & Path.Combine(HostRun.Root, "006_PELMEVEL", "example-site") & """", "8093", "600")
    ''' <summary>
    ''' Fields initialize in declaration order, so the wait starts only after the process has
    ''' started; the body it returns is the home page checked later.
    ''' </summary>
    Public ReadOnly Home As String = WaitForHome()

    ''' <summary>
    ''' Polls Default.aspx once a second, up to 60 times; a WebException means the server isn't
    ''' answering yet, so it waits and tries again.
    ''' </summary>
    Private Shared Function WaitForHome() As String
        For attempt = 1 To 60
            Try
                Return New WebClient().DownloadString(Url & "Default.aspx")
            Catch ex As WebException
                Threading.Thread.Sleep(1000)
            End Try
        Next
        ' After 60 failures Home is Nothing, and the test that reads it fails there.
        Return Nothing
    End Function

    ''' <summary>
    ''' A new WebClient for each request, so nothing is kept between calls.
    ''' </summary>
    Public Function [Get](ByVal page As String) As String
        Return New WebClient().DownloadString(Url & page)
    End Function

    ''' <summary>Posts the form of the page given (its hidden fields) with the fields given; the answer after redirects.</summary>
    Public Function Post(ByVal page As String, ByVal form As String, ByVal ParamArray fields() As String) As String
        ' Collects the page's hidden inputs, which ASP.NET needs back on a postback, and then lays
        ' the given fields over them.
        Dim values As New NameValueCollection()
        ' The pattern expects the attributes in the exact order type, name, id, value; a hidden
        ' input written in any other way isn't sent back.
        For Each m As Match In Regex.Matches(form, "<input type=""hidden"" name=""([^""]+)"" id=""[^""]*"" value=""([^""]*)""")
            values(m.Groups(1).Value) = m.Groups(2).Value
        Next
        ' fields are name/value pairs. For example, "Code", code, "Name", "" sets Code and Name,
        ' and a name already taken from a hidden field is overwritten.
        For i = 0 To fields.Length - 1 Step 2
            values(fields(i)) = fields(i + 1)
        Next
        ' UploadValues sends a form-urlencoded POST. WebClient follows redirects, so the returned
        ' text is the final page, for example the list after a save.
        Return Text.Encoding.UTF8.GetString(New WebClient().UploadValues(Url & page, values))
    End Function

    ''' <summary>Runs SQL with ? parameters on the site's database; the first column of the first row.</summary>
    Public Shared Function Sql(ByVal text As String, ByVal ParamArray values() As Object) As Object
        ' A new connection for each call; it is opened after the parameters are added and closed
        ' when the Using block ends.
        Using connection As New OdbcConnection(HostRun.Db), command As New OdbcCommand(text, connection)
            For Each v In values
                ' ODBC binds ? markers by position, so values must come in marker order; the names
                ' p0, p1 and so on only keep them distinct.
                command.Parameters.AddWithValue("p" & command.Parameters.Count, v)
            Next
            connection.Open()
            ' INSERT and DELETE return no row, and their callers ignore the result.
            Return command.ExecuteScalar()
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Kill ends the server started in the field initializer; xUnit calls Dispose once all
        ' WebTests are done.
        _server.Kill()
        _server.Dispose()
    End Sub
End Class

''' <summary>The web application on the example site (Host verb website), and the table rendering and menu token
''' filtering its pages rest on.</summary>
Public Class WebTests
    Implements IClassFixture(Of ExampleSite)

    Private ReadOnly site As ExampleSite

    ''' <summary>
    ''' xUnit passes in the single shared ExampleSite, so every test talks to the same server and
    ''' database.
    ''' </summary>
    Public Sub New(ByVal site As ExampleSite)
        Me.site = site
    End Sub

    ''' <summary>
    ''' T plus 8 hex digits makes 9 characters, which fits the 10-character Code and keeps each
    ''' test's rows apart.
    ''' </summary>
    Private Shared Function NewCode() As String
        Return "T" & Guid.NewGuid().ToString("N").Substring(0, 8)
    End Function

    <Fact>
    Public Sub ExampleSiteServesTableChartAndTokenFilteredMenu()
        ' Uses the page fetched while waiting for startup rather than making a new request.
        Dim page As String = site.Home
        Assert.Contains("<div class=""p-pagetitle"">Overview</div>", page)
        Assert.Contains("<a href=""Customers.aspx?region=North"">North</a></td><td>120</td>", page)
        Assert.Contains(">Customers</a>", page)
        ' Token filtering leaves Customers in this page's menu and Administration out.
        Assert.DoesNotContain("Administration", page)
        ' The chart's address is taken from the page, so fetching it shows that the cache handler
        ' serves what the page links to.
        Dim img = Regex.Match(page, "<img src=""(ChartCache\.axd\?\w+)""").Groups(1).Value
        Dim png = New WebClient().DownloadData(ExampleSite.Url & img)
        ' Compares only the leading four bytes of the answer with the expected header.
        Assert.Equal(New Byte() {&H89, &H50, &H4E, &H47}, png.Take(4).ToArray())
        ' The \s* between tags allows any whitespace or line breaks in the island's XML.
        Assert.Matches("<xml id=""dsn_island"">\s*<overview>\s*<sales>\s*<Region>North</Region>\s*<Q1>120</Q1>", page)
        Assert.Contains("<table id=""dig_island"" classId=""island""", page)
    End Sub

    ''' <summary>The DataIslandGrid's paging links are whole calls of its paging script (served to a script-capable
    ''' browser), which finds the grid's table by the id given.</summary>
    <Fact>
    Public Sub DataIslandGridPagingLinksCallItsScript()
        Dim client As New WebClient()
        ' A client of its own with this User-Agent header, unlike site.Get, which sends no
        ' User-Agent.
        client.Headers.Add("User-Agent", "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.1)")
        Dim page = client.DownloadString(ExampleSite.Url & "Default.aspx")
        For Each link In {"_first_", "_previous_", "_next_", "_last_"}
            ' &#39; is the HTML-encoded apostrophe around each argument of the call written into
            ' href.
            Assert.Contains("<a href=""javascript:DIG_GotoPage(&#39;" & link & "&#39;, &#39;island&#39;)"">", page)
        Next
        ' The script looks the table up as 'dig_' + gridId, so gridId island reaches the table id
        ' dig_island asserted below.
        Assert.Contains("function DIG_GotoPage(page, gridId) {var gridNode = document.getElementById('dig_' + gridId);", page)
        Assert.Contains("<table id=""dig_island""", page)
    End Sub

    <Fact>
    Public Sub CustomersListShowsTheRowsOfTheDatabase()
        Dim code = NewCode()
        ' Inserted straight into the table, so the list page has to read it from the database; the
        ' balance must show as 77.25.
        ExampleSite.Sql("INSERT INTO web_customer (Code, Name, Balance, Active, GroupId) VALUES (?, ?, ?, 'true', 2)", code, "Listed " & code, 77.25D)
        Try
            Dim list = site.Get("Customers.aspx")
            ' The row's cells appear in column order Code, Name, Balance.
            Assert.Contains("<td align=""left"">" & code & "</td><td align=""left"">Listed " & code & "</td><td align=""left"">77.25</td>", list)
        Finally
            ' Deleted in Finally, so a failed assert leaves no row behind for other tests.
            ExampleSite.Sql("DELETE FROM web_customer WHERE Code = ?", code)
        End Try
    End Sub

    <Fact>
    Public Sub CustomerFormRequiresANameAndAddsTheRow()
        Dim code = NewCode()
        Try
            ' The form from this one GET, with its hidden fields, is posted both times.
            Dim form = site.Get("Customer.aspx")
            ' An empty Name posted with btnOK: the page comes back with the required-field message
            ' and the count stays 0.
            Dim refused = site.Post("Customer.aspx", form, "Code", code, "Name", "", "Balance", "3.5", "GroupId", "2", "btnOK", "Opslaan")
            Assert.Contains("<span style=""color:Red;"">Verplicht!</span>", refused)
            Assert.Equal(0L, Convert.ToInt64(ExampleSite.Sql("SELECT COUNT(*) FROM web_customer WHERE Code = ?", code)))

            ' A valid post saves the customer and redirects to the list, which Post follows.
            Dim list = site.Post("Customer.aspx", form, "Code", code, "Name", "Added " & code, "Balance", "3.5", "Active", "on", "GroupId", "2", "btnOK", "Opslaan")
            Assert.Contains("id=""list_GridList""", list)
            ' CONCAT_WS joins the columns with spaces: the posted 3.5 reads back as 3.50, and
            ' Active posted as "on" reads back as true.
            Assert.Equal("Added " & code & " 3.50 true 2", ExampleSite.Sql("SELECT CONCAT_WS(' ', Name, Balance, Active, GroupId) FROM web_customer WHERE Code = ?", code))
        Finally
            ExampleSite.Sql("DELETE FROM web_customer WHERE Code = ?", code)
        End Try
    End Sub

    ''' <summary>A row's edit opens that customer's form; its delete removes the row from the database and the list.</summary>
    <Fact>
    Public Sub CustomersListEditsAndDeletesARow()
        Dim code = NewCode()
        ExampleSite.Sql("INSERT INTO web_customer (Code, Name, Balance, Active, GroupId) VALUES (?, 'Row', 1, 'true', 1)", code)
        Try
            Dim list = site.Get("Customers.aspx")
            ' Finds this code's grid row by the link just before its Code cell. Group 1 is the
            ' row's control prefix ending in $, and ctl00 or ctl01 is appended to it to raise that
            ' row's edit or delete.
            Dim row = Regex.Match(list, "__doPostBack\(&#39;(list\$GridList\$ctl\d+\$)ctl01&#39;,&#39;&#39;\)""><image[^>]*></a></td><td align=""left"">" & code & "<")
            Assert.True(row.Success)
            ' Posting the edit control as __EVENTTARGET runs its postback, and the answer is that
            ' customer's form with Code filled in.
            Dim edit = site.Post("Customers.aspx", list, "__EVENTTARGET", row.Groups(1).Value & "ctl00")
            Assert.Contains("<input type=""text"" value=""" & code & """ maxlength=""10"" name=""Code""", edit)

            ' Posted from the same list markup as the edit, not from the edit form.
            Dim after = site.Post("Customers.aspx", list, "__EVENTTARGET", row.Groups(1).Value & "ctl01")
            Assert.Equal(0L, Convert.ToInt64(ExampleSite.Sql("SELECT COUNT(*) FROM web_customer WHERE Code = ?", code)))
            Assert.Contains("id=""list_GridList""", after)
            ' The code is gone from both the database and the rendered list.
            Assert.DoesNotContain(code, after)
        Finally
            ExampleSite.Sql("DELETE FROM web_customer WHERE Code = ?", code)
        End Try
    End Sub

    ''' <summary>The optional group's blank first entry, chosen and saved, clears the customer's group.</summary>
    <Fact>
    Public Sub CustomerFormClearsTheGroupByItsBlankEntry()
        Dim code = NewCode()
        ExampleSite.Sql("INSERT INTO web_customer (Code, Name, Balance, Active, GroupId) VALUES (?, 'Grouped', 1, 'true', 1)", code)
        Try
            ' CustomerId is read back so that the form can be opened by its id.
            Dim id = Convert.ToInt32(ExampleSite.Sql("SELECT CustomerId FROM web_customer WHERE Code = ?", code))
            Dim form = site.Get("Customer.aspx?id=" & id)
            ' The value of GroupId's empty first option is taken from the markup, whatever it is,
            ' and posted back.
            Dim blank = Regex.Match(form, "<select name=""GroupId""[^>]*>\s*<option value=""([^""]*)""></option>")
            Assert.True(blank.Success)
            site.Post("Customer.aspx?id=" & id, form, "Code", code, "Name", "Grouped", "Balance", "1", "Active", "on", "GroupId", blank.Groups(1).Value, "btnOK", "Opslaan")
            ' A null GroupId, not 0 or an empty string, shows that the blank entry was stored as
            ' no group.
            Assert.True(IsDBNull(ExampleSite.Sql("SELECT GroupId FROM web_customer WHERE Code = ?", code)))
        Finally
            ExampleSite.Sql("DELETE FROM web_customer WHERE Code = ?", code)
        End Try
    End Sub

    ''' <summary>Groups.aspx edits inside the list: Add shows the bound form in the list's place, Opslaan saves the group.</summary>
    <Fact>
    Public Sub GroupsListSavesAGroupAddedInsideTheList()
        Dim code = NewCode()
        Try
            ' Posting list$ctl01 as __EVENTTARGET answers with the form in the list's place, its
            ' inputs named with the list's prefix.
            Dim form = site.Post("Groups.aspx", site.Get("Groups.aspx"), "__EVENTTARGET", "list$ctl01")
            Assert.Contains("name=""list$Code""", form)
            ' The form's fields carry the list prefix, so Code and the button are posted as
            ' list$Code and list$btnOK.
            Dim list = site.Post("Groups.aspx", form, "list$Code", code, "list$btnOK", "Opslaan")
            Assert.Equal(1L, Convert.ToInt64(ExampleSite.Sql("SELECT COUNT(*) FROM web_group WHERE Code = ?", code)))
            Assert.Contains("<td align=""left"">" & code & "</td>", list)
        Finally
            ExampleSite.Sql("DELETE FROM web_group WHERE Code = ?", code)
        End Try
    End Sub

    Private Shared Function Page() As PELMEVELWebPage
        ' The renderer takes this page in its constructor, with an Html4Renderer already set.
        Dim p As New PELMEVELWebPage()
        p.HtmlRenderer = New Html4Renderer()
        Return p
    End Function

    Private Shared Function Table() As DataTable
        ' Three rows in order, a, b and c, with amounts 1.5, 2.25 and 3.
        Dim t As New DataTable("t")
        t.Columns.Add("Name", GetType(String))
        t.Columns.Add("Amount", GetType(Decimal))
        t.Rows.Add("a", 1.5D)
        t.Rows.Add("b", 2.25D)
        t.Rows.Add("c", 3D)
        Return t
    End Function

    <Fact>
    Public Sub TableRendererWritesMasksLinksTransformsAndAWindowOfRows()
        Dim r As New TableRenderer(Page())
        ' The link format's {0} takes the row's Name, so row a links to item.aspx?n=a.
        r.Columns.Add(New TableColumn("Name", "Name", "Name", "item.aspx?n={0}"))
        ' The format is applied to Amount, so 2.25 shows as "2.25 EUR".
        r.Columns.Add(New TableColumn("Amount", "Amount", "{0:0.00} EUR"))
        ' A computed column: the function gets the row and a value getter and returns the cell
        ' text, such as b=2.25.
        r.Columns.Add(New TableColumn("Both", Function(row, getValue) getValue(row, "Name").ToString() & "=" & getValue(row, "Amount").ToString()))
        ' No field and fixed text x, so each of the 3 rows shows x, which gives 3 matches of >x<.
        r.Columns.Add(New TableColumn("Fixed", "", "x"))
        Dim all = r.Render(Table())
        Assert.Contains("<a href=""item.aspx?n=a"">a</a>", all)
        Assert.Contains("2.25 EUR", all)
        Assert.Contains("b=2.25", all)
        Assert.Equal(3, Text.RegularExpressions.Regex.Matches(all, ">x<").Count)

        ' The asserts here and in the last-page test fit only a zero-based start and a count:
        ' start 1 and count 1 show row b alone, reported as row 2.
        Dim window = r.Render(Table(), 1, 1)
        Assert.Contains("Showing 1 elements of 3 starting at row 2", window)
        Assert.Contains("item.aspx?n=b", window)
        Assert.DoesNotContain("item.aspx?n=a", window)
        Assert.DoesNotContain("item.aspx?n=c", window)
    End Sub

    Private Shared Function Menu() As Menu
        Dim xml As New XmlDocument()
        ' home has no token and holds cust (token customers) and admin (token admin); cust holds
        ' edit (token edit).
        xml.LoadXml("<menu><item id=""home"" title=""Home""><item id=""cust"" token=""customers"" title=""Customers""><item id=""edit"" token=""edit"" title=""Edit"" /></item><item id=""admin"" token=""admin"" title=""Admin"" /></item></menu>")
        Return New Menu(xml.DocumentElement)
    End Function

    <Fact>
    Public Sub MenuKeepsOnlyItemsWhoseTokenTheSessionHolds()
        Dim manager As New BasicSecurityManager()
        manager.Tokens.Add("customers")
        ' The session holds only the customers token.
        Dim session = manager.CreateSession("")
        Dim filtered As New Menu(Menu(), session)
        Dim home = CType(filtered(0), MenuItem)
        ' home has no token and is kept; of its children only cust remains, and cust loses edit
        ' because the session lacks the edit token.
        Assert.Equal(1, home.Count)
        Assert.Equal("cust", CType(home(0), MenuItem).Id)
        Assert.Equal(0, CType(home(0), MenuItem).Count)

        ' Authorize returns True for an allowed item and throws AccessDeniedException for a known
        ' item whose token is missing, even edit under an allowed cust; for an id not in the menu
        ' it returns False.
        Assert.True(Menu().Authorize("cust", session))
        Assert.Throws(Of AccessDeniedException)(Function() Menu().Authorize("admin", session))
        Assert.Throws(Of AccessDeniedException)(Function() Menu().Authorize("edit", session))
        Assert.False(Menu().Authorize("nowhere", session))
    End Sub

    ' A comment among the sites is passed over; the sites around it are read.
    <Fact>
    Public Sub ConfigurationReadsTheSitesAroundAComment()
        Dim file = Path.GetTempFileName()
        ' The XML comment is a node among the site elements, and Sites("home") still gives the
        ' redir value.
        IO.File.WriteAllText(file, "<pelmevel><sites><!-- home --><site name=""home"" redir=""Default.aspx"" /></sites></pelmevel>")
        Assert.Equal("Default.aspx", New PELMEVELConfiguration(file).Sites("home"))
    End Sub

    ' The last page of a paged table counts the rows it shows; a value holding markup characters is shown as text.
    <Fact>
    Public Sub TableRendererCountsTheLastPageAndShowsMarkupCharactersAsText()
        Dim t = Table()
        ' Row c's Name holds &, < and >, which the renderer must encode.
        t.Rows(2)("Name") = "R&D <Sales>"
        Dim r As New TableRenderer(Page())
        r.Columns.Add(New TableColumn("Name", "Name", "Name", "item.aspx?n={0}"))
        ' Start 2 with count 2 leaves only row c, so the caption counts 1 element, not 2.
        Dim last = r.Render(t, 2, 2)
        Assert.Contains("Showing 1 elements of 3 starting at row 3", last)
        ' The value is encoded inside the link text, and the raw <Sales> must not appear.
        Assert.Contains(">R&amp;D &lt;Sales&gt;</a>", last)
        Assert.DoesNotContain("<Sales>", last)
    End Sub

    ''' <summary>A group of the example site's table, for a ListEdit on its own.</summary>
    Public Class StartGroup
        Inherits PELMEVEL.BLL.BOBase
        Public Shared ReadOnly Meta As PELMEVEL.MetaData.MetaObject = Define()
        Private Shared Function Define() As PELMEVEL.MetaData.MetaObject
            ' The crud uses the test database's connection string, the same one the Sql helper
            ' uses.
            Dim m As New PELMEVEL.MetaData.MetaObject("web_group", "Group", "Groups", New PELMEVEL.DAL.MySqlCrud(HostRun.Db))
            m.MetaFields.Add(New PELMEVEL.MetaData.MetaField("GroupId", "GroupId", "Id", PELMEVEL.MetaData.MetaType.AutoNumber, 10, True) With {.PrimaryKey = True})
            m.MetaFields.Add(New PELMEVEL.MetaData.MetaField("Code", "Code", "Code", PELMEVEL.MetaData.MetaType.VarChar, 10, 10, True))
            Return m
        End Function
        Public Sub New(ByVal id As Object, ByVal crud As PELMEVEL.DAL.CrudBase)
            MyBase.New(Meta, New PELMEVEL.BLL.OptionalInt(id), crud)
        End Sub
    End Class

    ''' <summary>Raises a row command on the first row, as the grid does on a postback.</summary>
    Private Class StartList
        Inherits PELMEVEL.Web.UI.WebControls.ListEdit
        ''' <summary>
        ''' Calls the list's Grid_ItemCommand with the first grid row and the given command name, as
        ''' a postback from that row would; FillGrid must have run first so that the grid has a row.
        ''' </summary>
        Public Sub Command(ByVal name As String)
            Dim grid = CType(FindControl("GridList"), System.Web.UI.WebControls.DataGrid)
            Grid_ItemCommand(grid, New System.Web.UI.WebControls.DataGridCommandEventArgs(grid.Items(0), grid, New System.Web.UI.WebControls.CommandEventArgs(name, Nothing)))
        End Sub
    End Class

    ' A row's Start raises FormStart with the row's key and leaves the record in the database.
    <Fact>
    Public Sub ListEditStartKeepsTheRowAndGivesItsKey()
        Dim code = NewCode()
        ExampleSite.Sql("INSERT INTO web_group (Code) VALUES (?)", code)
        Try
            Dim id = Convert.ToInt32(ExampleSite.Sql("SELECT GroupId FROM web_group WHERE Code = ?", code))
            Dim rows As New DataTable()
            rows.Columns.Add("GroupId", GetType(Integer))
            rows.Columns.Add("Code", GetType(String))
            rows.Rows.Add(id, code)
            Dim list As New StartList()
            ' The manager's MetaObject supplies the fields GroupId and Code; the rows shown come
            ' from the DataTable below, not from a query.
            list.Manager = New PELMEVEL.BLL.BOManager(GetType(StartGroup)) With {.MetaObject = StartGroup.Meta}
            list.StartVisible = True
            list.DataTable = rows
            list.FillGrid()
            Dim started As String = Nothing
            ' PKeyString is read inside the FormStart handler, at the moment the event fires.
            AddHandler list.FormStart, Sub() started = list.PKeyString
            list.Command("START")
            Assert.Equal(id.ToString(), started)
            ' Count 1: the row inserted above is still the only one with this code.
            Assert.Equal(1L, Convert.ToInt64(ExampleSite.Sql("SELECT COUNT(*) FROM web_group WHERE Code = ?", code)))
        Finally
            ExampleSite.Sql("DELETE FROM web_group WHERE Code = ?", code)
        End Try
    End Sub

End Class
