' Creates template renderers for pages, passing the base URL to each renderer when one is set.
Imports PELMEVEL.Web

Namespace Web.Rendering.Specialized
    Public Class PELMEVELTemplateRendererFactory
        Implements ITemplateRendererFactory

        Public TemplateBaseUrl As String = Nothing

        Public Sub New()
        End Sub

        Public Sub New(ByVal templateBaseUrl As String)
            Me.TemplateBaseUrl = templateBaseUrl
        End Sub

        Public Function Create(ByVal page As PELMEVELWebPage) As TemplateRenderer Implements ITemplateRendererFactory.Create
            ' Nothing, the value left by the parameterless constructor, selects the
            ' single-argument renderer constructor.
            If TemplateBaseUrl Is Nothing Then
                Return New PELMEVELTemplateRenderer(page)
            End If
            Return New PELMEVELTemplateRenderer(page, TemplateBaseUrl)
        End Function
    End Class
End Namespace
