<%@ Page Language="C#" Inherits="PELMEVEL.Web.PELMEVELWebPage" %>
<%@ Register TagPrefix="pel" Namespace="PELMEVEL.Reporting.Charts" Assembly="PELMEVEL.Engine" %>
<%@ Register TagPrefix="dig" Namespace="Conductor.Web.UI.WebControls" Assembly="PELMEVEL.Engine" %>
<script runat="server">
// The overview: sales per region as an HTML table (TableRenderer), as a chart (ChartWebControl) and as an XML data
// island with its table (DataIslandGrid).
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
    island.DataSet = new System.Data.DataSet("overview");
    island.DataSet.Tables.Add(Sales());
}
</script>
<% BeginPage("Overview", "home"); %>
<%= SalesTable() %>
<form runat="server"><pel:ChartWebControl id="chart" runat="server" ChartType="ColumnChart2D" Width="560" Height="320" />
<dig:DataIslandGrid id="island" runat="server" PageSize="2"><dig:BoundColumn DataField="Region" HeaderText="Region" />
<dig:BoundColumn DataField="Q1" HeaderText="Q1" /><dig:BoundColumn DataField="Q2" HeaderText="Q2" /><dig:BoundColumn DataField="Q3" HeaderText="Q3" /></dig:DataIslandGrid></form>
<% EndPage(); %>
