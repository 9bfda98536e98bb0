<%@ Page Language="C#" Inherits="PELMEVEL.Web.PELMEVELWebPage" %>
<%@ Register TagPrefix="pel" Namespace="PELMEVEL.Web.UI.WebControls" Assembly="PELMEVEL.Engine" %>
<script runat="server">
// The customers (ListEdit); Add opens the bound form of a new customer (Customer.aspx). The list keeps no view state:
// Mono's DataGrid cannot reload the state of the columns ListEdit adds after the grid.
void Page_Init(object sender, EventArgs e)
{
    list.Manager = WebCustomer.Manager;
    list.AddVisible = true;
    list.EditForm = true;
    list.DataTable = WebCustomer.Manager.GetDataTable();
    list.FormEdit += (s, a) => Response.Redirect("Customer.aspx?id=" + list.PKey);
}
</script>
<% BeginPage("Customers", "customers"); %>
<form runat="server"><pel:ListEdit id="list" runat="server" EnableViewState="false" /></form>
<% EndPage(); %>
