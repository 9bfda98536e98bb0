' Plot area element painted with a peru gradient background. Its Friend constructor limits
' creation to this assembly, and rendering runs the base Area render before painting the
' background.
Imports System.Drawing
Imports System.ComponentModel

Namespace Reporting.Charts
    <Serializable(), TypeConverter(GetType(ExpandableObjectConverter))> _
        Public Class PlotArea
        Inherits PELMEVEL.Reporting.Charts.Area
        Friend Sub New()
            BackgroundAttributes.BackgroundColor = Color.Peru
            BackgroundAttributes.BackgroundType = PELMEVEL.GraphicsEngine.BackgroundType.Gradient
        End Sub

        Friend Overrides Sub Render()
            MyBase.Render()
            ChartElement.RenderBackground(Me)

        End Sub
    End Class
End Namespace
