' Draws one chart marker as a filled and/or outlined shape centred on m_Point onto the shared
' ChartElement.g_obGraphics surface. Render runs the base rendering first and then dispatches on
' MarkerType to one shape routine. Every shape routine follows the same three steps: build a
' closed GraphicsPath sized by m_PointAttributes.Size, fill it with a solid or gradient brush,
' then stroke it with the outline pen. The routines differ only in the geometry they put into the
' path. The size, fill and outline settings all come from the single PointAttributes instance held
' by the marker.
Imports System.Drawing.Drawing2D

Namespace Reporting.Charts
Public Class ChartMarker2D
    Inherits ChartMarker

    ''' <summary>
    ''' Holds every per-marker drawing setting the shape routines read: Size, DrawFilled,
    ''' UseGradientColors, GradientFactor and OutlineAttributes. The constructor creates it, so it
    ''' is not Nothing unless other code reassigns this Friend field.
    ''' </summary>
    Friend m_PointAttributes As PointAttributes

    Friend Sub New()
        m_PointAttributes = New PointAttributes
    End Sub

    ''' <summary>
    ''' The base Render runs before any shape is drawn. Any MarkerType not matched below, including
    ''' values added to the enum later, falls through to the circle.
    ''' </summary>
    Friend Overrides Sub Render()
        MyBase.Render()

        Select Case Me.MarkerType
            Case PELMEVEL.Reporting.Charts.MarkerType.Star
                RenderStarPoint()

            Case PELMEVEL.Reporting.Charts.MarkerType.Diamond
                RenderDiamondPoint()

            Case PELMEVEL.Reporting.Charts.MarkerType.Square
                RenderSquarePoint()

            Case PELMEVEL.Reporting.Charts.MarkerType.Plus
                RenderPlusPoint()

            Case PELMEVEL.Reporting.Charts.MarkerType.Cross
                RenderCrossPoint()

            Case Else
                RenderCirclePoint()

        End Select
    End Sub

    ''' <summary>
    ''' Size is the full width and height of the marker, so the bounding square is offset by half of
    ''' it on each axis. For example, m_Point (100, 50) with Size 10 gives a rectangle at X 95, Y
    ''' 45, 10 wide and 10 high, and the ellipse is inscribed in it.
    ''' </summary>
    Friend Sub RenderCirclePoint()
        Dim rect As New RectangleF
        rect.X = m_Point.X - m_PointAttributes.Size / 2.0F
        rect.Y = m_Point.Y - m_PointAttributes.Size / 2.0F
        rect.Height = m_PointAttributes.Size
        rect.Width = rect.Height

        Dim path As New GraphicsPath
        path.AddEllipse(rect)

        ' When DrawFilled is false, nothing is filled and the outline block below is forced to
        ' run, so an unfilled marker still shows up.
        If m_PointAttributes.DrawFilled Then
            If m_PointAttributes.UseGradientColors Then
                ' The gradient brush is built from the same path, so its boundary matches the
                ' marker shape exactly. Its centre colour comes from ColorUtil.GetDarkColor
                ' applied to the marker Color and GradientFactor.
                Dim gradientBrush As New PathGradientBrush(path)
                gradientBrush.CenterColor = ColorUtil.GetDarkColor(Color, m_PointAttributes.GradientFactor)
                ' Gives the blend a bell-shaped falloff between the boundary colour and the centre
                ' colour, with the peak placed at focus 0.7 rather than at the exact centre.
                gradientBrush.SetSigmaBellShape(0.7F)
                ChartElement.g_obGraphics.FillPath(gradientBrush, path)
                ' Brushes and the path are disposed explicitly because they wrap GDI+ handles, and
                ' one is created for every marker drawn.
                gradientBrush.Dispose()
            Else
                Dim fillBrush As New SolidBrush(Color)
                ChartElement.g_obGraphics.FillPath(fillBrush, path)
                fillBrush.Dispose()
            End If
        End If

        ' The outline is drawn when OutlineAttributes.Draw is set, and also whenever the shape is
        ' not filled. It is drawn after the fill so that it sits on top of the filled area. Its
        ' width and dash style are copied from OutlineAttributes.
        If m_PointAttributes.OutlineAttributes.Draw OrElse Not m_PointAttributes.DrawFilled Then
            Using outlinePen As New Pen(m_PointAttributes.OutlineAttributes.Color)
                outlinePen.Width = m_PointAttributes.OutlineAttributes.Thickness
                outlinePen.DashStyle = m_PointAttributes.OutlineAttributes.Style
                ChartElement.g_obGraphics.DrawPath(outlinePen, path)
            End Using
        End If
        path.Dispose()
    End Sub

    ''' <summary>
    ''' Uses the same bounding square as the circle, so a square marker and a circle marker of equal
    ''' Size cover the same width and height.
    ''' </summary>
    Friend Sub RenderSquarePoint()
        Dim rect As New RectangleF
        rect.X = m_Point.X - m_PointAttributes.Size / 2.0F
        rect.Y = m_Point.Y - m_PointAttributes.Size / 2.0F
        rect.Height = m_PointAttributes.Size
        rect.Width = rect.Height

        Dim path As New GraphicsPath
        path.AddRectangle(rect)

        If m_PointAttributes.DrawFilled Then
            If m_PointAttributes.UseGradientColors Then
                Dim gradientBrush As New PathGradientBrush(path)
                gradientBrush.CenterColor = ColorUtil.GetDarkColor(Color, m_PointAttributes.GradientFactor)
                gradientBrush.SetSigmaBellShape(0.7F)
                ChartElement.g_obGraphics.FillPath(gradientBrush, path)
                gradientBrush.Dispose()
            Else
                Dim fillBrush As New SolidBrush(Color)
                ChartElement.g_obGraphics.FillPath(fillBrush, path)
                fillBrush.Dispose()
            End If
        End If

        If m_PointAttributes.OutlineAttributes.Draw OrElse Not m_PointAttributes.DrawFilled Then
            Using outlinePen As New Pen(m_PointAttributes.OutlineAttributes.Color)
                outlinePen.Width = m_PointAttributes.OutlineAttributes.Thickness
                outlinePen.DashStyle = m_PointAttributes.OutlineAttributes.Style
                ChartElement.g_obGraphics.DrawPath(outlinePen, path)
            End Using
        End If
        path.Dispose()
    End Sub

    ''' <summary>
    ''' Builds a square rotated 45 degrees, with its corners at the left, top, right and bottom
    ''' midpoints of the Size box. For example, centre (100, 50) with Size 10 gives (95, 50), (100,
    ''' 45), (105, 50) and (100, 55), in that order. AddPolygon closes the shape back to the first
    ''' point.
    ''' </summary>
    Friend Sub RenderDiamondPoint()
        Dim points(3) As PointF
        points(0).X = m_Point.X - m_PointAttributes.Size / 2.0F
        points(0).Y = m_Point.Y
        points(1).X = m_Point.X
        points(1).Y = m_Point.Y - m_PointAttributes.Size / 2.0F
        points(2).X = m_Point.X + m_PointAttributes.Size / 2.0F
        points(2).Y = m_Point.Y
        points(3).X = m_Point.X
        points(3).Y = m_Point.Y + m_PointAttributes.Size / 2.0F

        Dim path As New GraphicsPath
        path.AddPolygon(points)

        If m_PointAttributes.DrawFilled Then
            If m_PointAttributes.UseGradientColors Then
                Dim gradientBrush As New PathGradientBrush(path)
                gradientBrush.CenterColor = ColorUtil.GetDarkColor(Color, m_PointAttributes.GradientFactor)
                gradientBrush.SetSigmaBellShape(0.7F)
                ChartElement.g_obGraphics.FillPath(gradientBrush, path)
                gradientBrush.Dispose()
            Else
                Dim fillBrush As New SolidBrush(Color)
                ChartElement.g_obGraphics.FillPath(fillBrush, path)
                fillBrush.Dispose()
            End If
        End If

        If m_PointAttributes.OutlineAttributes.Draw OrElse Not m_PointAttributes.DrawFilled Then
            Using outlinePen As New Pen(m_PointAttributes.OutlineAttributes.Color)
                outlinePen.Width = m_PointAttributes.OutlineAttributes.Thickness
                outlinePen.DashStyle = m_PointAttributes.OutlineAttributes.Style
                ChartElement.g_obGraphics.DrawPath(outlinePen, path)
            End Using
        End If
        path.Dispose()
    End Sub

    ''' <summary>
    ''' Builds a six-pointed star from twelve vertices that alternate between outer tips and inner
    ''' notches. Later points reuse coordinates of earlier ones, so the assignment order matters.
    ''' For example, centre (0, 0) with Size 12 gives tips at (0,-6), (6,-3), (6,3), (0,6), (-6,3)
    ''' and (-6,-3), with notches at (2,-3), (4,0), (2,3), (-2,3), (-4,0) and (-2,-3).
    ''' </summary>
    Friend Sub RenderStarPoint()
        Dim points(11) As PointF
        points(0).X = m_Point.X
        points(0).Y = m_Point.Y - m_PointAttributes.Size / 2.0F
        points(1).X = m_Point.X + m_PointAttributes.Size / 6.0F
        points(1).Y = m_Point.Y - m_PointAttributes.Size / 4.0F
        points(2).X = m_Point.X + m_PointAttributes.Size / 2.0F
        points(2).Y = points(1).Y
        points(3).X = m_Point.X + m_PointAttributes.Size / 3.0F
        points(3).Y = m_Point.Y
        points(4).X = points(2).X
        points(4).Y = m_Point.Y + m_PointAttributes.Size / 4.0F
        points(5).X = points(1).X
        points(5).Y = points(4).Y
        points(6).X = points(0).X
        ' The bottom tip is measured from the top tip (centre Y minus Size/2), so adding the full
        ' Size lands it Size/2 below the centre.
        points(6).Y = points(0).Y + m_PointAttributes.Size
        points(7).X = points(0).X - m_PointAttributes.Size / 6.0F
        points(7).Y = points(5).Y
        points(8).X = points(0).X - m_PointAttributes.Size / 2.0F
        points(8).Y = points(7).Y
        points(9).X = points(0).X - m_PointAttributes.Size / 3.0F
        points(9).Y = points(3).Y
        points(10).X = points(8).X
        points(10).Y = points(2).Y
        points(11).X = points(7).X
        points(11).Y = points(2).Y

        Dim path As New GraphicsPath
        path.AddPolygon(points)

        If m_PointAttributes.DrawFilled Then
            If m_PointAttributes.UseGradientColors Then
                Dim gradientBrush As New PathGradientBrush(path)
                gradientBrush.CenterColor = ColorUtil.GetDarkColor(Color, m_PointAttributes.GradientFactor)
                gradientBrush.SetSigmaBellShape(0.7F)
                ChartElement.g_obGraphics.FillPath(gradientBrush, path)
                gradientBrush.Dispose()
            Else
                Dim fillBrush As New SolidBrush(Color)
                ChartElement.g_obGraphics.FillPath(fillBrush, path)
                fillBrush.Dispose()
            End If
        End If

        If m_PointAttributes.OutlineAttributes.Draw OrElse Not m_PointAttributes.DrawFilled Then
            Using outlinePen As New Pen(m_PointAttributes.OutlineAttributes.Color)
                outlinePen.Width = m_PointAttributes.OutlineAttributes.Thickness
                outlinePen.DashStyle = m_PointAttributes.OutlineAttributes.Style
                ChartElement.g_obGraphics.DrawPath(outlinePen, path)
            End Using
        End If
        path.Dispose()
    End Sub

    ''' <summary>
    ''' Builds a plus sign as a twelve-corner outline traced clockwise from the top-left of the
    ''' upper arm. Each arm is Size/3 wide and reaches Size/2 from the centre. For example, centre
    ''' (0, 0) with Size 12 gives armHalfWidth 2 and halfSize 6, so the upper arm spans X -2 to 2
    ''' and Y -6 to -2.
    ''' </summary>
    Friend Sub RenderPlusPoint()
        Dim armHalfWidth As Single = m_PointAttributes.Size / 6.0F
        Dim halfSize As Single = m_PointAttributes.Size / 2.0F
        Dim points(11) As PointF
        points(0).X = m_Point.X - armHalfWidth
        points(0).Y = m_Point.Y - halfSize
        points(1).X = m_Point.X + armHalfWidth
        points(1).Y = points(0).Y
        points(2).X = points(1).X
        points(2).Y = m_Point.Y - armHalfWidth
        points(3).X = m_Point.X + halfSize
        points(3).Y = points(2).Y
        points(4).X = points(3).X
        points(4).Y = m_Point.Y + armHalfWidth
        points(5).X = points(2).X
        points(5).Y = points(4).Y
        points(6).X = points(5).X
        points(6).Y = m_Point.Y + halfSize
        points(7).X = points(0).X
        points(7).Y = points(6).Y
        points(8).X = points(7).X
        points(8).Y = points(5).Y
        points(9).X = m_Point.X - halfSize
        points(9).Y = points(8).Y
        points(10).X = points(9).X
        points(10).Y = points(2).Y
        points(11).X = points(8).X
        points(11).Y = points(2).Y

        Dim path As New GraphicsPath
        path.AddPolygon(points)

        If m_PointAttributes.DrawFilled Then
            If m_PointAttributes.UseGradientColors Then
                Dim gradientBrush As New PathGradientBrush(path)
                gradientBrush.CenterColor = ColorUtil.GetDarkColor(Color, m_PointAttributes.GradientFactor)
                gradientBrush.SetSigmaBellShape(0.7F)
                ChartElement.g_obGraphics.FillPath(gradientBrush, path)
                gradientBrush.Dispose()
            Else
                Dim fillBrush As New SolidBrush(Color)
                ChartElement.g_obGraphics.FillPath(fillBrush, path)
                fillBrush.Dispose()
            End If
        End If

        If m_PointAttributes.OutlineAttributes.Draw OrElse Not m_PointAttributes.DrawFilled Then
            Using outlinePen As New Pen(m_PointAttributes.OutlineAttributes.Color)
                outlinePen.Width = m_PointAttributes.OutlineAttributes.Thickness
                outlinePen.DashStyle = m_PointAttributes.OutlineAttributes.Style
                ChartElement.g_obGraphics.DrawPath(outlinePen, path)
            End Using
        End If
        path.Dispose()
    End Sub

    ''' <summary>
    ''' Builds a diagonal cross (an X) from twelve vertices. The arm ends are cut square at the top,
    ''' right, bottom and left edges, and the inner notches sit a quarter Size from the centre. For
    ''' example, centre (0, 0) with Size 12 gives (-3,-6), (0,-3), (3,-6), (6,-3), (3,0), (6,3),
    ''' (3,6), (0,3), (-3,6), (-6,3), (-3,0) and (-6,-3).
    ''' </summary>
    Friend Sub RenderCrossPoint()
        Dim quarterSize As Single = m_PointAttributes.Size / 4.0F
        Dim halfSize As Single = m_PointAttributes.Size / 2.0F
        Dim points(11) As PointF
        points(0).X = m_Point.X - quarterSize
        points(0).Y = m_Point.Y - halfSize
        points(1).X = m_Point.X
        points(1).Y = m_Point.Y - quarterSize
        points(2).X = m_Point.X + quarterSize
        points(2).Y = points(0).Y
        points(3).X = m_Point.X + halfSize
        points(3).Y = points(1).Y
        points(4).X = points(2).X
        points(4).Y = m_Point.Y
        points(5).X = points(3).X
        points(5).Y = m_Point.Y + quarterSize
        points(6).X = points(2).X
        points(6).Y = m_Point.Y + halfSize
        points(7).X = points(1).X
        points(7).Y = points(5).Y
        points(8).X = points(0).X
        points(8).Y = points(6).Y
        points(9).X = m_Point.X - halfSize
        points(9).Y = points(7).Y
        points(10).X = points(8).X
        points(10).Y = points(4).Y
        points(11).X = points(9).X
        points(11).Y = points(1).Y

        Dim path As New GraphicsPath
        path.AddPolygon(points)

        If m_PointAttributes.DrawFilled Then
            If m_PointAttributes.UseGradientColors Then
                Dim gradientBrush As New PathGradientBrush(path)
                gradientBrush.CenterColor = ColorUtil.GetDarkColor(Color, m_PointAttributes.GradientFactor)
                gradientBrush.SetSigmaBellShape(0.7F)
                ChartElement.g_obGraphics.FillPath(gradientBrush, path)
                gradientBrush.Dispose()
            Else
                Dim fillBrush As New SolidBrush(Color)
                ChartElement.g_obGraphics.FillPath(fillBrush, path)
                fillBrush.Dispose()
            End If
        End If

        If m_PointAttributes.OutlineAttributes.Draw OrElse Not m_PointAttributes.DrawFilled Then
            Using outlinePen As New Pen(m_PointAttributes.OutlineAttributes.Color)
                outlinePen.Width = m_PointAttributes.OutlineAttributes.Thickness
                outlinePen.DashStyle = m_PointAttributes.OutlineAttributes.Style
                ChartElement.g_obGraphics.DrawPath(outlinePen, path)
            End Using
        End If
        path.Dispose()
    End Sub

End Class

End Namespace
