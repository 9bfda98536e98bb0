' Configures a chart area with an 8-wide border and a light sky blue gradient background. At
' render time, when a 3D border is drawn, the background is painted inside a rectangle shrunk by
' the shadow thickness, leaving room for the shadow. The full size is then restored.
Imports System.Drawing
Imports System.ComponentModel
Namespace Reporting.Charts
    ''' <summary>
    ''' Represents a chart area 
    ''' </summary>
    <Serializable(), TypeConverter(GetType(ExpandableObjectConverter))> _
        Public Class ChartArea
        Inherits PELMEVEL.Reporting.Charts.Area
        Public Sub New()
            MyBase.New()
            BorderAttributes.Width = 8
            BackgroundAttributes.BackgroundColor = Color.LightSkyBlue
            BackgroundAttributes.BackgroundType = PELMEVEL.GraphicsEngine.BackgroundType.Gradient

        End Sub

        Friend Overrides Sub Render()
            MyBase.Render()

            Dim oldRectangle As New RectangleF()

            oldRectangle.X = Me.m_Rectangle.X
            oldRectangle.Y = Me.m_Rectangle.Y
            oldRectangle.Width = Me.m_Rectangle.Width
            oldRectangle.Height = Me.m_Rectangle.Height

            ' Shrinking before the background is painted keeps the fill off the shadow strip; with
            ' bounds of 200 by 100 and a shadow thickness of 4, the background covers 196 by 96.
            If Me.BorderAttributes.Draw = True AndAlso Me.BorderAttributes.Has3DEffect Then
                'adjust rectangle for 3d effect
                Me.m_Rectangle.Width -= Me.BorderAttributes.ShadowThickness
                Me.m_Rectangle.Height -= Me.BorderAttributes.ShadowThickness
            End If

            'render background
            ChartElement.RenderBackground(Me)

            'reset bounds
            If Me.BorderAttributes.Draw = True AndAlso Me.BorderAttributes.Has3DEffect Then
                ' The same test as the shrink step decides this, so the bounds are put back
                ' exactly and repeated renders do not drift.
                Me.m_Rectangle.Width += Me.BorderAttributes.ShadowThickness
                Me.m_Rectangle.Height += Me.BorderAttributes.ShadowThickness
            End If

        End Sub

    End Class
End Namespace
