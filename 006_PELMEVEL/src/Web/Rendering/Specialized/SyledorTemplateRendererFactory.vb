' Factory handing each page a new SyledorTemplateRenderer bound to it, through the
' ITemplateRendererFactory interface.
Namespace Web.Rendering.Specialized

  Public Class SyledorTemplateRendererFactory
    Implements ITemplateRendererFactory

    Public Function Create(page As PELMEVELWebPage) As TemplateRenderer Implements ITemplateRendererFactory.Create
      Return New SyledorTemplateRenderer(page)
    End Function

  End Class

End Namespace
