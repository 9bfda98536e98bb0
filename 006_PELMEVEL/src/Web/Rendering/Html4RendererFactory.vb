' Html4RendererFactory hands out renderers for its HTML-rendering interface, building a new
' Html4Renderer on each Create call so callers never share an instance.
Namespace Web.Rendering

    ''' <summary>
    ''' Factory for Html4Renderers
    ''' </summary>
    Public Class Html4RendererFactory
        Implements IHtmlRendererFactory

        Public Sub New()
        End Sub

#Region "IHtmlRendererFactory Members"

        Public Function Create() As IHtmlRenderer Implements IHtmlRendererFactory.Create
            Return New Html4Renderer()
        End Function

#End Region

    End Class

End Namespace
