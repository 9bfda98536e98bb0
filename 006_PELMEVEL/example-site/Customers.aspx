<%@ Page Language="C#" Inherits="PELMEVEL.Web.PELMEVELWebPage" %>
<%@ Register TagPrefix="pel" Namespace="PELMEVEL.Web.UI.WebControls" Assembly="PELMEVEL.Engine" %>
<script runat="server">
// The customers (ListEdit); Add and a row's edit open the bound form of that customer (Customer.aspx), a row's delete
// removes it. The list keeps no view state (Mono's DataGrid cannot reload the state of the columns ListEdit adds after
// the grid), so a postback binds the rows again before the row's command is raised.
void Page_Init(object sender, EventArgs e)
{
    list.Manager = WebCustomer.Manager;
    list.AddVisible = true;
    list.EditVisible = true;
    list.DeleteVisible = true;
    list.EditForm = true;
    list.DataTable = WebCustomer.Manager.GetDataTable();
    list.RefreshGrid += (s, a) => list.DataTable = WebCustomer.Manager.GetDataTable();
    list.FormEdit += (s, a) => Response.Redirect("Customer.aspx?id=" + list.PKey);
    list.FormDelete += (s, a) => list.FillGrid();
}
void Page_Load(object sender, EventArgs e) { if (IsPostBack) list.FillGrid(); }
</script>
<% BeginPage("Customers", "customers"); %>
<form runat="server"><pel:ListEdit id="list" runat="server" EnableViewState="false" /></form>
<% EndPage(); %>
