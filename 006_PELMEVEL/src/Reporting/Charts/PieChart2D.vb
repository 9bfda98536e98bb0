Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing

Namespace Reporting.Charts
''' <summary>
''' The PieChart2D class represents a 2D PieChart.
''' Derived from PieChart, it actually does the drawing of the PieSlices.
''' </summary>
Public Class PieChart2D
    Inherits PieChart

    Sub New(ByVal strEvidence As String)
        MyBase.New(strEvidence)
        m_GraphType = ChartType.PieChart2D
    End Sub

    ''' <summary>
    ''' Draws the slices as determined by the corresponding data.
    ''' </summary>
    Protected Overrides Sub DrawData()
        Dim seriesCenter As PointF
        Dim rect As RectangleF

        Dim nTotalSeries As Integer
        Dim fHorizontalOffset, fCenterOffset As Single
        Dim fCurrentAngle, fSliceAngle As Single
        Dim clr As Color

        seriesCenter = New PointF
        rect = New RectangleF
        'Draw each series data
        rect.Width = BoundingSquareSize
        rect.Height = BoundingSquareSize
        fCenterOffset = BoundingSquareSize / 2.0F
        fHorizontalOffset = 0.0F
        fSliceAngle = 0.0F

        nTotalSeries = m_obDataSeriesNodes.Count
        For nSeries As Integer = 0 To nTotalSeries - 1
            ' Each series gets its own square, placed from the axis origin X: half the gap between
            ' series, plus one series width per preceding series.
            fHorizontalOffset = m_fActualDistanceBetweenSeries / 2.0F + (nSeries * m_fSeriesWidth)
            Dim origin As PointF = m_Axis.Origin
            rect.X = origin.X + fHorizontalOffset
            rect.Y = m_Axis.Origin.Y - Me.ChartDimensions.BottomMargin - BoundingSquareSize - m_fHeightPadding / 2.0F

            'Also adjust slice center
            seriesCenter.X = rect.X + fCenterOffset
            seriesCenter.Y = rect.Y + fCenterOffset
            ' PointF is a structure, so Add stores a copy and reusing seriesCenter does not alter
            ' earlier entries.
            m_SeriesLocations.Add(seriesCenter)

            'Now iterate through each data point in the series
            fCurrentAngle = StartSliceAngle
            Dim series As ArrayList = CType(m_obSeriesList(nSeries), ArrayList)
            Dim nPointCount As Integer = series.Count
            For nPoint As Integer = 0 To nPointCount - 1
                ' Color and legend are chosen by point position, so a position has the same color
                ' in every series. ChartColors.ColorValues and m_collLegends need at least as many
                ' entries as the longest series.
                clr = ChartColors.ColorValues(nPoint).Color
                Dim cdo As ChartDataObject = CType(series(nPoint), ChartDataObject)
                If Not cdo Is Nothing Then
                    ' Y is read as a percentage of the pie, so Y=25 gives 90 degrees. The slices
                    ' close the circle only when a series totals 100.
                    fSliceAngle = cdo.Y / 100 * 360
                    'Render slice
                    RenderSlice(fCurrentAngle, fSliceAngle, rect, clr)
                    If Me.DataValueText.Draw Then
                        RenderDataValueText(cdo.Y, seriesCenter, fCenterOffset, fCurrentAngle, fSliceAngle)
                    End If
                    If Me.DataLegends.Draw Then
                        RenderDataLegendText(DataLegends.m_collLegends(nPoint), seriesCenter, fCenterOffset, fCurrentAngle, fSliceAngle)
                    End If
                    ' A Nothing point draws nothing and leaves the angle unchanged, but its color
                    ' position is still used.
                    fCurrentAngle += fSliceAngle
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Draws the pie slices.
    ''' </summary>
    ''' <param name="fStartAngle">Starting angle in the pie.</param>
    ''' <param name="fAngleToTrace">Angle covered by this slice.</param>
    ''' <param name="rect">Rectangle that bounds the slices circumference.</param>
    ''' <param name="clr">Color of the slice.</param>
    Private Sub RenderSlice(ByVal fStartAngle As Single, ByVal fAngleToTrace As Single, ByVal rect As RectangleF, ByVal clr As Color)
        Dim br As Brush = Nothing
        If PieSliceAttributes.UseGradientColors = True Then
            Dim clrDark As Color = ColorUtil.GetDarkColor(clr, PieSliceAttributes.GradientFactor)
            ' The gradient spans the whole square, so all slices share one left-to-right shading.
            ' SetSigmaBellShape(0.7F) puts the full color at 70% of the width and the dark color
            ' at both edges.
            br = New LinearGradientBrush(rect, clrDark, clr, 0.0F)
            CType(br, LinearGradientBrush).SetSigmaBellShape(0.7F)
        Else
            br = New SolidBrush(clr)
        End If

        'Fill Pie
        Try
            g_obGraphics.FillPie(br, rect.X, rect.Y, rect.Width, rect.Height, fStartAngle, fAngleToTrace)
        Finally
            br.Dispose()
        End Try

        If PieSliceAttributes.OutlineAttributes.Draw Then
            Using pn As Pen = New Pen(PieSliceAttributes.OutlineAttributes.Color, PieSliceAttributes.OutlineAttributes.Thickness)
                pn.DashStyle = PieSliceAttributes.OutlineAttributes.Style
                ' The outline is drawn after the fill so it stays visible on top.
                g_obGraphics.DrawPie(pn, rect.X, rect.Y, rect.Width, rect.Height, fStartAngle, fAngleToTrace)
            End Using
        End If
    End Sub
End Class

End Namespace
