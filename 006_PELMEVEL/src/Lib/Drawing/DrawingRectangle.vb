' Draws a rectangle shape onto a Graphics surface: the stored bounds are scaled for zoom, shifted
' by an offset and the scroll position, then filled and/or outlined according to DrawType flags.
' Clone returns a shallow member-wise copy.
Imports System.Drawing.Drawing2D

Namespace [Lib].Drawing

    Partial Public Class DrawingRectangle
        Inherits DrawingObject
        Implements System.ICloneable

#Region "Rendering..."

        Friend Overrides Sub Render(ByVal g As System.Drawing.Graphics, ByVal iZoomFactor As Integer, ByVal scrollPos As Point, ByVal offsetPt As Point, ByVal bTemp As Boolean)
            ' A rectangle with zero width or height draws nothing at all, neither fill nor
            ' outline.
            If m_Rectangle.Width = 0 OrElse m_Rectangle.Height = 0 Then Return
            ' Rectangle is a structure, so the stored bounds stay unscaled; zoom is applied before
            ' offsetPt and scrollPos, so those shifts are not scaled.
            Dim rect As Rectangle = m_Rectangle
            rect = DrawingPipeLine.OffsetRectangleForZoom(rect, iZoomFactor)
            rect.X += offsetPt.X
            rect.Y += offsetPt.Y
            rect.Offset(scrollPos)
            ' Fill and Outline are separate flags, so both may be drawn; the fill comes first so
            ' the outline lies on top.
            If (DrawType And RectangleDrawType.Filled) = RectangleDrawType.Filled Then
                Dim fillColor As Color = m_FillColor
                If InFocus Then
                    fillColor = FocusColor
                End If
                If (DrawType And RectangleDrawType.Transparent) = RectangleDrawType.Transparent Then
                    ' Only the alpha is replaced by the transparency level, keeping the RGB of the
                    ' chosen color, including the focus color.
                    fillColor = Color.FromArgb(CInt(m_sTransparencyLevel), CInt(fillColor.R), CInt(fillColor.G), CInt(fillColor.B))
                End If
                Using fill As New SolidBrush(fillColor)
                    g.FillRectangle(fill, rect)
                End Using
            End If
            If (DrawType And RectangleDrawType.Outline) = RectangleDrawType.Outline Then
                Using pen As New Pen(OutlineColor)
                    pen.Width = OutlineThickness
                    pen.DashStyle = OutlineStyle
                    g.DrawRectangle(pen, rect)
                End Using
            End If
        End Sub

#End Region

        Public Function Clone() As Object Implements ICloneable.Clone
            ' Reference-type fields end up shared between the original and the copy.
            Return MemberwiseClone()
        End Function

        Public Sub New()
            MyBase.New()
        End Sub

    End Class
End Namespace
