' Supplies a new BasicTemplateRenderer for each page passed in. Override Create to return a
' different renderer.
Namespace Web.Rendering

Public Class BasicTemplateRendererFactory
  Implements PELMEVEL.Web.Rendering.ITemplateRendererFactory

  Public Overridable Function Create(ByVal page As PELMEVELWebPage) As PELMEVEL.Web.Rendering.TemplateRenderer _
          Implements PELMEVEL.Web.Rendering.ITemplateRendererFactory.Create
    Return New BasicTemplateRenderer(page)
  End Function
End Class

End Namespace
