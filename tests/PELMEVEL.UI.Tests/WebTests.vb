Imports System.IO
Imports System.Net
Imports System.Xml
Imports PELMEVEL.Web
Imports PELMEVEL.Web.Rendering
Imports PELMEVEL.Web.Security
Imports Xunit

''' <summary>The web application on the example site (Host verb website), and the table rendering and menu token
''' filtering its pages rest on.</summary>
Public Class WebTests

    <Fact>
    Public Sub ExampleSiteServesTableChartAndTokenFilteredMenu()
        Dim site = Path.Combine(HostRun.Root, "006_PELMEVEL", "example-site")
        Using server = HostRun.Start("website", """" & site & """", "8093", "100")
            Try
                Dim page As String = Nothing
                For attempt = 1 To 60
                    Try
                        page = New WebClient().DownloadString("http://127.0.0.1:8093/Default.aspx")
                        Exit For
                    Catch ex As WebException
                        Threading.Thread.Sleep(1000)
                    End Try
                Next
                Assert.Contains("<div class=""p-pagetitle"">Overview</div>", page)
                Assert.Contains("<a href=""Customers.aspx?region=North"">North</a></td><td>120</td>", page)
                Assert.Contains(">Customers</a>", page)
                Assert.DoesNotContain("Administration", page)
                Dim img = Text.RegularExpressions.Regex.Match(page, "<img src=""(ChartCache\.axd\?\w+)""").Groups(1).Value
                Dim png = New WebClient().DownloadData("http://127.0.0.1:8093/" & img)
                Assert.Equal(New Byte() {&H89, &H50, &H4E, &H47}, png.Take(4).ToArray())
                Dim list = New WebClient().DownloadString("http://127.0.0.1:8093/Customers.aspx")
                Assert.Contains("id=""list_GridList""", list)
                Assert.Contains("<td align=""left"">Customer since</td>", list)
            Finally
                server.Kill()
            End Try
        End Using
    End Sub

    Private Shared Function Page() As PELMEVELWebPage
        Dim p As New PELMEVELWebPage()
        p.HtmlRenderer = New Html4Renderer()
        Return p
    End Function

    Private Shared Function Table() As DataTable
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
        r.Columns.Add(New TableColumn("Name", "Name", "Name", "item.aspx?n={0}"))
        r.Columns.Add(New TableColumn("Amount", "Amount", "{0:0.00} EUR"))
        r.Columns.Add(New TableColumn("Both", Function(row, getValue) getValue(row, "Name").ToString() & "=" & getValue(row, "Amount").ToString()))
        r.Columns.Add(New TableColumn("Fixed", "", "x"))
        Dim all = r.Render(Table())
        Assert.Contains("<a href=""item.aspx?n=a"">a</a>", all)
        Assert.Contains("2.25 EUR", all)
        Assert.Contains("b=2.25", all)
        Assert.Equal(3, Text.RegularExpressions.Regex.Matches(all, ">x<").Count)

        Dim window = r.Render(Table(), 1, 1)
        Assert.Contains("Showing 1 elements of 3 starting at row 2", window)
        Assert.Contains("item.aspx?n=b", window)
        Assert.DoesNotContain("item.aspx?n=a", window)
        Assert.DoesNotContain("item.aspx?n=c", window)
    End Sub

    Private Shared Function Menu() As Menu
        Dim xml As New XmlDocument()
        xml.LoadXml("<menu><item id=""home"" title=""Home""><item id=""cust"" token=""customers"" title=""Customers""><item id=""edit"" token=""edit"" title=""Edit"" /></item><item id=""admin"" token=""admin"" title=""Admin"" /></item></menu>")
        Return New Menu(xml.DocumentElement)
    End Function

    <Fact>
    Public Sub MenuKeepsOnlyItemsWhoseTokenTheSessionHolds()
        Dim manager As New BasicSecurityManager()
        manager.Tokens.Add("customers")
        Dim session = manager.CreateSession("")
        Dim filtered As New Menu(Menu(), session)
        Dim home = CType(filtered(0), MenuItem)
        Assert.Equal(1, home.Count)
        Assert.Equal("cust", CType(home(0), MenuItem).Id)
        Assert.Equal(0, CType(home(0), MenuItem).Count)

        Assert.True(Menu().Authorize("cust", session))
        Assert.Throws(Of AccessDeniedException)(Function() Menu().Authorize("admin", session))
        Assert.Throws(Of AccessDeniedException)(Function() Menu().Authorize("edit", session))
        Assert.False(Menu().Authorize("nowhere", session))
    End Sub

End Class
