<%@ Application Language="C#" Inherits="PELMEVEL.Web.PELMEVELWebApplication" %>
<script runat="server">
// The example site's application: PELMEVEL renderers, the tokens its users hold, and the business objects on the database.
void Application_Start() { SiteData.Define(System.Configuration.ConfigurationManager.AppSettings["PELMEVEL.Db"]); }
public override void Init()
{
    base.Init();
    HtmlRendererFactory = new PELMEVEL.Web.Rendering.Specialized.PELMEVELHtmlRendererFactory();
    TemplateRendererFactory = new PELMEVEL.Web.Rendering.Specialized.PELMEVELTemplateRendererFactory();
    ((PELMEVEL.Web.Security.BasicSecurityManager)SecurityManager).Tokens.Add("customers");
}
</script>
