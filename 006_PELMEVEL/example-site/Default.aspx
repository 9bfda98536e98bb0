<%@ Page Language="C#" Inherits="PELMEVEL.Web.PELMEVELWebPage" %>
<%@ Register TagPrefix="pel" Namespace="PELMEVEL.Reporting.Charts" Assembly="PELMEVEL.Engine" %>
<script runat="server">
// The overview: sales per region as an HTML table (TableRenderer) and as a chart (ChartWebControl).
System.Data.DataTable Sales()
{
    var t = new System.Data.DataTable("sales");
    t.Columns.Add("Region", typeof(string)); t.Columns.Add("Q1", typeof(double)); t.Columns.Add("Q2", typeof(double)); t.Columns.Add("Q3", typeof(double));
    t.Rows.Add("North", 120, 135, 150); t.Rows.Add("South", 80, 95, 90); t.Rows.Add("West", 60, 75, 100);
    return t;
}
string SalesTable()
{
    var r = new PELMEVEL.Web.Rendering.TableRenderer(this);
    r.Columns.Add(new PELMEVEL.Web.Rendering.TableColumn("Region", "Region", "Region", "Customers.aspx?region={0}"));
    foreach (var q in new[] { "Q1", "Q2", "Q3" }) r.Columns.Add(new PELMEVEL.Web.Rendering.TableColumn(q, q, "{0:N0}"));
    return r.Render(Sales());
}
void Page_Load(object sender, EventArgs e)
{
    chart.ChartDataSource.UseEachRowAsSet = true;
    chart.ChartDataSource.UseFirstColumnAsIslandLegend = true;
    chart.ChartDataSource.Source = Sales();
}
</script>
<% BeginPage("Overview", "home"); %>
<%= SalesTable() %>
<form runat="server"><pel:ChartWebControl id="chart" runat="server" ChartType="ColumnChart2D" Width="560" Height="320" /></form>
<% EndPage(); %>
