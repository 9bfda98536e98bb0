' Variant of the 3D line chart that draws each series ribbon with smooth cardinal-spline edges
' instead of straight segments. It overrides only DrawSurface, so point projection, markers,
' labels and axes all come from XYLineChart3D.
#Region " Imports statements "

Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

#End Region

#Region " XY3DSplineChart3D "

Namespace Reporting.Charts
  Public Class XYSplineChart3D : Inherits XYLineChart3D

#Region " Constructor/Finalizer "

    Public Sub New(ByVal strEvidence As String)
      MyBase.New(strEvidence)
      Me.ChartType = ChartType.XYSplineChart3D
    End Sub

#End Region

#Region " Private/Friend/Protected classes "

    ''' <summary>
    ''' Adds the front edge as one curve and pts2, in the order ReversePointsCollection returns, as
    ''' a second curve in the same figure, which GDI+ joins with a straight segment. FillPath fills
    ''' the open figure as if closed, but DrawPath strokes only the segments added, so the outline
    ''' has no edge from the last back point to the first front point.
    ''' </summary>
    Friend Overrides Sub DrawSurface(ByVal pts1() As PointF, _
        ByVal pts2() As PointF, _
        ByVal clr As Color)

      Dim surfacePath As New Drawing2D.GraphicsPath()

      surfacePath.AddCurve(pts1)
      surfacePath.AddCurve(PointUtil.ReversePointsCollection(pts2))

      Using sbrSurface As New SolidBrush(clr)

        'Fill the surface with the color
        g_obGraphics.FillPath(sbrSurface, surfacePath)

      End Using

      'Draw the outline
      If Me.SurfaceAttributes.OutlineAttributes.Draw Then
        Using polyPen As New Pen(Me.SurfaceAttributes.OutlineAttributes.Color, _
            Me.SurfaceAttributes.OutlineAttributes.Thickness)
          polyPen.DashStyle = Me.SurfaceAttributes.OutlineAttributes.Style
          g_obGraphics.DrawPath(polyPen, surfacePath)
        End Using
      End If

      surfacePath.Dispose()

    End Sub


#End Region

  End Class

End Namespace
#End Region
