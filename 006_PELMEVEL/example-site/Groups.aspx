<%@ Page Language="C#" Inherits="PELMEVEL.Web.PELMEVELWebPage" %>
<%@ Register TagPrefix="pel" Namespace="PELMEVEL.Web.UI.WebControls" Assembly="PELMEVEL.Engine" %>
<script runat="server">
// The customer groups (ListEdit) with editing inside the list: Add shows the bound form in place of the list, Opslaan
// saves the group and shows the list again. The list keeps its view state (the form's record), its grid none: Mono's
// DataGrid cannot reload the state of the columns ListEdit adds after the grid.
void Page_Init(object sender, EventArgs e)
{
    list.Manager = WebGroup.Manager;
    list.AddVisible = true;
    list.DataTable = WebGroup.Manager.GetDataTable();
    list.RefreshGrid += (s, a) => { list.DataTable = WebGroup.Manager.GetDataTable(); list.FindControl("GridList").EnableViewState = false; };
}
</script>
<% BeginPage("Groups", "groups"); %>
<form runat="server"><pel:ListEdit id="list" runat="server" /></form>
<% EndPage(); %>
