<%@ Page Language="C#" Inherits="PELMEVEL.Web.PELMEVELWebPage" %>
<script runat="server">
// One customer in the bound form (BoundForm): a new one for id -1; Opslaan saves it, both buttons go back to the list.
void Page_Init(object sender, EventArgs e)
{
    int id = int.Parse(Request.QueryString["id"] ?? "-1");
    var bo = id < 0 ? WebCustomer.Manager.CreateNew() : WebCustomer.Manager.FindId(id);
    var form = new PELMEVEL.Web.UI.BoundForm(bo, panel);
    form.Closed += (s, a) => Response.Redirect("Customers.aspx");
}
</script>
<% BeginPage("Customer", "customers"); %>
<form runat="server"><asp:Panel id="panel" runat="server" /></form>
<% EndPage(); %>
