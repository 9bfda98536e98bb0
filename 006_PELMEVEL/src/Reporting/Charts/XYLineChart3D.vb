' Draws a pseudo-3D XY line chart in which each series is a ribbon: every data point is projected
' to pixels and copied up and right by a depth offset, and the front and back edges are joined
' into one filled shape. The offset is chart width times DepthFactor, and _RenderData, RenderXAxis
' and RenderYAxis each recompute it into m_fLineThickness before use, so they need no fixed order.
' The axis renderers draw each grid line as a parallelogram leaning along that same offset, so
' grid, axes and ribbons share one depth. DrawSurface is the overridable step that turns the two
' edges into a shape, and SurfaceAttributes supplies its outline pen settings.
#Region " Imports statements "

Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Web.UI
Imports PELMEVEL.GraphicsEngine

#End Region

Namespace Reporting.Charts

#Region " XYLineChart3D "

  Public Class XYLineChart3D : Inherits XYLineChart

#Region " Defines "

#Region " private member data "

    ''' <summary>
    ''' Fraction of the chart rectangle's width used as the depth offset; 0.02 on a 500-pixel-wide
    ''' chart gives a 10-pixel offset up and to the right.
    ''' </summary>
    Private m_fDepthFactor As Single
    Private m_obSurfaceAttributes As SurfaceAttributes
    ''' <summary>
    ''' Depth offset in pixels, shared by every render method of this class; each of them sets it
    ''' from the current chart width before drawing.
    ''' </summary>
    Friend m_fLineThickness As Single

#End Region

#End Region

#Region " Constructor/Finalizer "

    ''' <summary>
    ''' Passes the evidence string to the base constructor, then sets the chart type and the default
    ''' depth; SurfaceAttributes is created here, and the property is read-only, so its outline
    ''' settings are never Nothing.
    ''' </summary>
    Public Sub New(ByVal strEvidence As String)
      MyBase.New(strEvidence)
      Me.ChartType = ChartType.LineChart3D
      m_fDepthFactor = 0.02
      m_obSurfaceAttributes = New SurfaceAttributes()
    End Sub

#End Region

#Region " Properties "

    Public Property DepthFactor() As Single
      Get
        DepthFactor = m_fDepthFactor
      End Get
      Set(ByVal Value As Single)
        m_fDepthFactor = Value
      End Set
    End Property

    Public ReadOnly Property SurfaceAttributes() As SurfaceAttributes
      Get
        Return m_obSurfaceAttributes
      End Get
    End Property

#End Region

#Region " Private/Friend/Protected classes "

    ''' <summary>
    ''' Places the text centred horizontally on ptX with its bottom edge at ptY, lifted by the
    ''' marker size when markers are drawn so it clears the circle. For example, a 30 by 12 label at
    ''' (100,200) with 8-pixel markers is drawn from (85,180). The font is the Y axis ticker font.
    ''' </summary>
    Protected Sub RenderDataValue(ByVal ptX As Single, ByVal ptY As Single, _
        ByVal strVal As String, ByVal color As Color)
      Dim ptVal As New PointF()
      Dim size As SizeF
      Using sbr As New SolidBrush(color)
        size = g_obGraphics.MeasureString(strVal, Me.YAxis.TickerFont)
        ptVal.X = ptX - (size.Width / 2)
        ptVal.Y = ptY - size.Height
        If Me.LineAttributes.DrawEndpointMarkers Then
          ptVal.Y -= Me.LineAttributes.MarkerAttributes.Size
        End If
        g_obGraphics.DrawString(strVal, Me.YAxis.TickerFont, sbr, ptVal)
      End Using

    End Sub

    ''' <summary>
    ''' Projects each series to pixels and draws value labels point by point. Only then does it fill
    ''' the surface, so the surface is painted over any part of a label it covers, and each later
    ''' series is painted over earlier ones. The markers are collected on the way and filled over
    ''' their series' surface.
    ''' </summary>
    Friend Overrides Sub _RenderData()

      ' Depth in pixels for this pass; the same value offsets the back edge, the markers and the
      ' value labels below.
      Me.m_fLineThickness = Me.ChartDimensions.m_ChartRectangle.Width * DepthFactor
      Dim iSeriesCount As Integer = m_obDataSeriesNodes.Count()
      Dim fXVal, fYVal As Single
      Dim iCount, iCtr As Integer
      Dim clrLineSeries, clrMarker As Color
      Dim arrSeries As ArrayList
      Dim rectMarker As RectangleF
      Dim ptsCurve1() As PointF, ptsCurve2() As PointF
      Dim markerPath As Drawing2D.GraphicsPath

      rectMarker = New RectangleF()
      rectMarker.Height = Me.LineAttributes.MarkerAttributes.Size
      rectMarker.Width = Me.LineAttributes.MarkerAttributes.Size
      markerPath = New Drawing2D.GraphicsPath(Drawing2D.FillMode.Winding)

      For iIndex As Integer = 0 To iSeriesCount - 1

        ' Colours are looked up by series index, so m_arrLineColors, and m_arrMarkerColors when
        ' markers are on, need an entry for each series.
        clrLineSeries = Me.LineAttributes.m_arrLineColors(iIndex).Color()
        ' Fallback only: with markers off nothing is added to the marker path, so this colour
        ' fills an empty path.
        clrMarker = Color.Blue

        If Me.LineAttributes.DrawEndpointMarkers Then
          clrMarker = Me.LineAttributes.m_arrMarkerColors(iIndex).Color()
        End If

        arrSeries = DirectCast(m_obSeriesList(iIndex), ArrayList)
        iCount = arrSeries.Count()

        ' Both edge arrays get one slot per data object in the series.
        ReDim ptsCurve1(iCount - 1)
        ReDim ptsCurve2(iCount - 1)

        For iCtr = 0 To iCount - 1

          Dim obDataObj As ChartDataObject = _
              DirectCast(arrSeries(iCtr), ChartDataObject)

          If Not obDataObj Is Nothing Then

            ' Values are taken relative to each axis minimum and then scaled; screen Y grows
            ' downward, so the Y term is subtracted from the origin.
            fXVal = (obDataObj.X - Me.XAxis.MinValue)
            fYVal = (obDataObj.Y - Me.YAxis.MinValue)

            ptsCurve1(iCtr).X = m_Axis.Origin.X + (fXVal * m_fXScale)
            ptsCurve1(iCtr).Y = m_Axis.Origin.Y - (fYVal * m_fYScale)

            ' The back edge is the front edge moved right and up by the depth, e.g. (100,200) with
            ' a 10-pixel depth becomes (110,190).
            ptsCurve2(iCtr).X = ptsCurve1(iCtr).X + Me.m_fLineThickness
            ptsCurve2(iCtr).Y = ptsCurve1(iCtr).Y - Me.m_fLineThickness

            If Me.LineAttributes.DrawEndpointMarkers Then
              ' Centres the marker on the midpoint between the front and back points: with size 8,
              ' depth 10 and point (100,200) the rectangle starts at (101,191), so its centre is
              ' (105,195).
              rectMarker.X = ptsCurve1(iCtr).X - _
                (Me.LineAttributes.MarkerAttributes.Size / 2) + (Me.m_fLineThickness / 2)
              rectMarker.Y = ptsCurve1(iCtr).Y - _
                (Me.LineAttributes.MarkerAttributes.Size + Me.m_fLineThickness) / 2
              markerPath.AddEllipse(rectMarker)
            End If

            ' The label is anchored at that same midpoint, half the depth right and up, and shows
            ' the raw Y value, not the pixel value.
            If Me.DataValueText.Draw Then
              RenderDataValue(ptsCurve1(iCtr).X + (Me.m_fLineThickness / 2), _
                  ptsCurve1(iCtr).Y - (Me.m_fLineThickness / 2), _
                  obDataObj.Y.ToString(), Me.DataValueText.Color)
            End If

          End If

        Next

        ' The surface is filled before this series' markers so the markers stay visible on top of
        ' their own ribbon.
        DrawSurface(ptsCurve1, ptsCurve2, clrLineSeries)
        Using markerBrush As New SolidBrush(clrMarker)
          g_obGraphics.FillPath(markerBrush, markerPath)
        End Using
        ' Reset empties the path and also sets its fill mode back to Alternate, so Winding is set
        ' again to keep overlapping marker circles filled solid.
        markerPath.Reset()
        markerPath.FillMode = Drawing2D.FillMode.Winding

      Next
      markerPath.Dispose()

    End Sub

    ''' <summary>
    ''' Draws vertical grid walls, sub-grid walls, tick marks and tick labels for the X axis, then
    ''' the axis itself as a flat parallelogram along the depth. Ticks and grid run only when
    ''' DrawTickers is set and TickSpacing is positive, but the axis outline is drawn either way.
    ''' The first walk starts at GetXValueAtOrigin and climbs to MaxValue; a second walk runs only
    ''' when that value is not MinValue.
    ''' </summary>
    Friend Overrides Sub RenderXAxis(ByVal bDrawGrid As Boolean)

      If Me.XAxis.DrawAxis = False Then
        System.Diagnostics.Trace.WriteLine("XAxis Draw Option Not Set")
        Exit Sub
      End If

      ' Recomputed here so the axis depth matches the data even if this runs before _RenderData.
      Me.m_fLineThickness = Me.ChartDimensions.m_ChartRectangle.Width * Me.DepthFactor
      Dim obPen As Pen = Nothing
      Dim obGridPen As Pen = Nothing
      Dim obSubGridPen As Pen = Nothing
      Dim bIsOriginAtMinimum As Boolean = True
      Dim fValue As Single = 0
      Dim strValue As String = ""
      Dim iTickerCtr As Integer
      Dim sizeString As SizeF
      Dim iTickerCount As Integer
      Dim bDrawValue As Boolean
      Dim fTickerStart As Single
      Dim fTickPosition As Single
      ' Four corners reused for every grid parallelogram and finally for the axis outline.
      Dim ptsGridLine(3) As PointF
      Dim fWidth As Single
      Dim fSubGridSpan As Single
      For i As Integer = 0 To 3
        ptsGridLine(i) = New PointF
      Next i

      If (Me.XAxis.DrawTickers) AndAlso (Me.XAxis.TickSpacing > 0) Then
        Try
          Dim ptLineStart As New PointF()
          Dim ptLineEnd As New PointF()
          Dim ptGridLineStart As New PointF()
          Dim ptSubGridLineEnd As New PointF()
          Dim ptSubGridLineStart As New PointF()

          ' The grid pen also draws the tick marks, so it is created even when the grid itself is
          ' off.
          obGridPen = New Pen(Me.ChartGrid.GridColor)
          obGridPen.DashStyle = LineUtil.GetDashStyle(Me.ChartGrid.GridLineType)

          If (Me.ChartGrid.DrawSubGrid) Then
            obSubGridPen = New Pen(Me.ChartGrid.SubGridColor)
            obSubGridPen.DashStyle = LineUtil.GetDashStyle(Me.ChartGrid.SubGridLineType)
          End If

          'Start with the lowest value
          fValue = Me.GetXValueAtOrigin()
          'Keep track if the axis origin is at the min value
          bIsOriginAtMinimum = (fValue = Me.XAxis.MinValue)

          'Draw the first tick
          'get number of intervals above the x axis
          iTickerCount = CInt(Math.Truncate((Me.XAxis.MaxValue - fValue) / Me.XAxis.TickSpacing))
          iTickerCount += 1 ' Add one for first tick

          'This start with the position of the first tick
          fTickerStart = fValue + Me.XAxis.TickSpacing
          ' Finds the distance from fValue to the second tick so later ticks land on multiples of
          ' TickSpacing. With spacing 2: fValue 0 gives 2, not reworked, and ticks 0,2,4; fValue 3
          ' gives 5, not a multiple, so 2*2-3 = 1 and ticks 3,4,6; fValue 1, smaller than the
          ' spacing, gives 2-1 = 1 and ticks 1,2,4.
          If CDec(fTickerStart) Mod CDec(Me.XAxis.TickSpacing) <> 0 Then
            If Me.XAxis.TickSpacing > fValue Then
              fTickerStart = Me.XAxis.TickSpacing - fValue
            Else
              Dim iMultiple As Integer
              iMultiple = CInt(Math.Truncate(fTickerStart / Me.XAxis.TickSpacing))
              fTickerStart = iMultiple * Me.XAxis.TickSpacing - fValue
            End If
          Else
            fTickerStart = Me.XAxis.TickSpacing
          End If

          ' Pixels per X unit over the whole axis range; a 400-pixel-wide chart over 0 to 10 gives
          ' 40.
          fWidth = Me.ChartDimensions.m_ChartRectangle.Width / (Me.XAxis.MaxValue - Me.XAxis.MinValue)

          iTickerCtr = 0
          bDrawValue = True
          ' Pass 0 draws the tick for fValue itself; pass n sits at fValue + fTickerStart + (n-1)
          ' * TickSpacing.
          While bDrawValue
            fTickPosition = fValue
            If iTickerCtr > 0 Then
              fTickPosition += (iTickerCtr - 1) * Me.XAxis.TickSpacing + fTickerStart
            End If
            'Are we above the max value
            If (fTickPosition > Me.XAxis.MaxValue) Then
              ' A position past MaxValue is clamped to it and ends the walk after this tick, so
              ' with range 0 to 9 and spacing 2 the ticks are 0,2,4,6,8,9.
              fTickPosition = Me.XAxis.MaxValue
              bDrawValue = False
            End If
            ' Pass 0 is drawn at the origin pixel; later ticks are offset from it by (position -
            ' MinValue) * fWidth.
            ptLineStart.X = m_Axis.Origin.X
            If (iTickerCtr > 0) Then
              ptLineStart.X += (fTickPosition - Me.XAxis.MinValue) * fWidth
            End If
            ptLineEnd.X = ptLineStart.X
            ' Ticks hang from the axis line's Y, and grid walls rise the full chart height above
            ' it.
            ptLineStart.Y = m_Axis.Y2.Y
            ptLineEnd.Y = ptLineStart.Y - Me.ChartDimensions.m_ChartRectangle.Height

            If (Me.ChartGrid.DrawGrid) And (bDrawGrid) Then
              ' Grid wall corners: the base point, the base moved by the depth, that point raised
              ' by the chart height, then the base raised by the height, giving a leaning
              ' parallelogram.
              ptsGridLine(0).X = ptLineStart.X
              ptsGridLine(0).Y = ptLineStart.Y
              ptsGridLine(1).X = ptLineStart.X + Me.m_fLineThickness
              ptsGridLine(1).Y = ptLineStart.Y - Me.m_fLineThickness
              ptsGridLine(2).X = ptsGridLine(1).X
              ptsGridLine(2).Y = ptsGridLine(1).Y - Me.ChartDimensions.m_ChartRectangle.Height
              ptsGridLine(3).X = ptsGridLine(0).X
              ptsGridLine(3).Y = ptsGridLine(0).Y - Me.ChartDimensions.m_ChartRectangle.Height
              g_obGraphics.DrawPolygon(obGridPen, ptsGridLine)
            End If

            If (Me.ChartGrid.DrawGrid) AndAlso _
                (Me.ChartGrid.DrawSubGrid) Then
              If (bDrawGrid) AndAlso (iTickerCtr > 0) Then
                ' Sub-grid lines fill the interval between this tick and a point one full
                ' TickSpacing to its left, at i/(SubGridLines+1) of the span; with 3 lines they
                ' sit at 1/4, 2/4 and 3/4. Pass 0 has no interval to its left and draws none.
                ptGridLineStart.X = ptLineStart.X - Me.XAxis.TickSpacing * fWidth
                ptGridLineStart.Y = m_Axis.Y2.Y
                ptSubGridLineEnd.Y = ptLineStart.Y
                ptSubGridLineStart.Y = ptLineEnd.Y
                fSubGridSpan = ptLineStart.X - ptGridLineStart.X
                For iSubGridCtr As Integer = 1 To Me.ChartGrid.SubGridLines
                  ptSubGridLineEnd.X = ptGridLineStart.X + _
                      (fSubGridSpan * iSubGridCtr) / (Me.ChartGrid.SubGridLines + 1)
                  ptSubGridLineStart.X = ptSubGridLineEnd.X
                  ptsGridLine(0).X = ptSubGridLineEnd.X
                  ptsGridLine(0).Y = ptSubGridLineEnd.Y
                  ptsGridLine(1).X = ptSubGridLineEnd.X + Me.m_fLineThickness
                  ptsGridLine(1).Y = ptSubGridLineEnd.Y - Me.m_fLineThickness
                  ptsGridLine(2).X = ptsGridLine(1).X
                  ptsGridLine(2).Y = ptsGridLine(1).Y - Me.ChartDimensions.m_ChartRectangle.Height
                  ptsGridLine(3).X = ptsGridLine(0).X
                  ptsGridLine(3).Y = ptsGridLine(0).Y - Me.ChartDimensions.m_ChartRectangle.Height
                  g_obGraphics.DrawPolygon(obSubGridPen, ptsGridLine)
                Next
              End If
            End If

            'Draw the tick
            ptLineEnd.Y = ptLineStart.Y + Me.XAxis.TickerSize
            ' The tick runs TickerSize pixels downward from the axis and is drawn with the grid
            ' pen.
            g_obGraphics.DrawLine(obGridPen, ptLineStart, ptLineEnd)

            ' Also ends the walk when a tick lands exactly on MaxValue, which the clamp above does
            ' not catch.
            If fTickPosition >= Me.XAxis.MaxValue Then
              bDrawValue = False
            End If

            'Draw the ticker value
            strValue = fTickPosition.ToString()
            ' The label is measured on the raw ToString text, before GetAxisValueString reformats
            ' it, and is centred under the tick LabelBuffer pixels below the axis.
            sizeString = g_obGraphics.MeasureString(strValue, Me.XAxis.TickerLabelFont)

            ptLineStart.X = ptLineStart.X - sizeString.Width / 2
            ptLineStart.Y = ptLineStart.Y + Me.XAxis.LabelBuffer

            strValue = Me.GetAxisValueString(strValue)

            Using sbr As New SolidBrush(Me.XAxis.TickerLabelColor)
              g_obGraphics.DrawString(strValue, _
                  Me.XAxis.TickerLabelFont, _
                  sbr, _
                  ptLineStart)
            End Using

            iTickerCtr += 1
          End While

          'check if origin is at 0
          If Not bIsOriginAtMinimum Then
            ' Second walk, covering values between the origin value and MinValue when they differ;
            ' it reuses the same pens and draws grid walls and labels.
            fTickerStart = fValue - Me.XAxis.TickSpacing
            If CDec(fTickerStart) Mod CDec(Me.XAxis.TickSpacing) <> 0 Then
              If Me.XAxis.TickSpacing > fValue Then
                fTickerStart = fValue - Me.XAxis.TickSpacing
              Else
                Dim iMultiple As Integer
                iMultiple = CInt(Math.Truncate(fTickerStart / Me.XAxis.TickSpacing))
                fTickerStart = fValue - iMultiple * Me.XAxis.TickSpacing
              End If
            End If

            iTickerCtr = 0
            bDrawValue = True
            While bDrawValue
              fTickPosition = fValue
              If iTickerCtr > 0 Then
                fTickPosition += fTickerStart - (iTickerCtr - 1) * Me.XAxis.TickSpacing
              End If
              'Are we above the min value
              If (fTickPosition < Me.XAxis.MinValue) Then
                ' A position below MinValue is clamped to it, and reaching MinValue ends the walk
                ' once that tick is drawn.
                fTickPosition = Me.XAxis.MinValue
              End If
              If (fTickPosition <= Me.XAxis.MinValue) Then
                bDrawValue = False
              End If

              'Draw the line from here
              ptLineStart.X = Me.m_Origin.X
              ' Here X is m_Origin.X plus fTickPosition * fWidth, with no MinValue subtracted.
              If (iTickerCtr > 0) Then
                ptLineStart.X += fTickPosition * fWidth
              End If

              ptLineEnd.X = ptLineStart.X
              ptLineStart.Y = m_Axis.Y2.Y
              ptLineEnd.Y = ptLineStart.Y - Me.ChartDimensions.m_ChartRectangle.Height

              'Draw the tick
              ptLineEnd.Y = ptLineStart.Y + Me.XAxis.TickerSize

              If (Me.ChartGrid.DrawGrid) And (bDrawGrid) Then
                ptsGridLine(0).X = ptLineStart.X
                ptsGridLine(0).Y = ptLineStart.Y
                ptsGridLine(1).X = ptLineStart.X + Me.m_fLineThickness
                ptsGridLine(1).Y = ptLineStart.Y - Me.m_fLineThickness
                ptsGridLine(2).X = ptsGridLine(1).X
                ptsGridLine(2).Y = ptsGridLine(1).Y - Me.ChartDimensions.m_ChartRectangle.Height
                ptsGridLine(3).X = ptsGridLine(0).X
                ptsGridLine(3).Y = ptsGridLine(0).Y - Me.ChartDimensions.m_ChartRectangle.Height
                g_obGraphics.DrawPolygon(obGridPen, ptsGridLine)
              End If

              'Draw the ticker value
              strValue = fTickPosition.ToString()
              sizeString = g_obGraphics.MeasureString(strValue, Me.XAxis.TickerLabelFont)

              ptLineStart.X = ptLineStart.X - sizeString.Width / 2
              ptLineStart.Y = ptLineStart.Y + Me.XAxis.LabelBuffer

              strValue = Me.GetAxisValueString(strValue)

              Using sbr As New SolidBrush(Me.XAxis.TickerLabelColor)
                g_obGraphics.DrawString(strValue, _
                    Me.XAxis.TickerLabelFont, _
                    sbr, _
                    ptLineStart)
              End Using
              iTickerCtr += 1
            End While
          End If

        Catch ex As Exception
          ' Any drawing failure is traced and rethrown as ApplicationException with the original
          ' as inner exception; the Finally block disposes whichever pens were created.
          System.Diagnostics.Trace.WriteLine(ex.Message)
          Throw New ApplicationException("Failed to draw chart grids", ex)
        Finally
          If Not obPen Is Nothing Then
            obPen.Dispose()
          End If
          If Not obGridPen Is Nothing Then
            obGridPen.Dispose()
          End If
          If Not obSubGridPen Is Nothing Then
            obSubGridPen.Dispose()
          End If
          obPen = Nothing
          obGridPen = Nothing
          obSubGridPen = Nothing
        End Try
      End If

      ' The axis is drawn whether or not ticks were: a parallelogram from X1 to X2 and back along
      ' the depth offset, forming the floor edge of the chart.
      ptsGridLine(0) = New PointF(m_Axis.X1.X, m_Axis.X1.Y)
      ptsGridLine(1) = New PointF(m_Axis.X2.X, m_Axis.X2.Y)
      ptsGridLine(2) = New PointF(ptsGridLine(1).X + Me.m_fLineThickness, _
          ptsGridLine(1).Y - Me.m_fLineThickness)
      ptsGridLine(3) = New PointF(ptsGridLine(0).X + Me.m_fLineThickness, _
          ptsGridLine(0).Y - Me.m_fLineThickness)

      'Draw the axis
      obPen = New Pen(Me.XAxis.AxisColor)
      Using obPen
        g_obGraphics.DrawPolygon(obPen, ptsGridLine)
      End Using

    End Sub

    ''' <summary>
    ''' Mirrors RenderXAxis for the vertical axis: grid walls are horizontal parallelograms across
    ''' the chart width, and ticks and labels sit left of the axis. Unlike the X axis, the walks run
    ''' whenever TickSpacing is positive; DrawTickers only decides whether tick marks are drawn and
    ''' whether labels move left by TickerSize.
    ''' </summary>
    Friend Overrides Sub RenderYAxis(ByVal bDrawGrid As Boolean)

      If Me.YAxis.DrawAxis = False Then
        System.Diagnostics.Trace.WriteLine("YAxis Draw Option Not Set")
        Exit Sub
      End If

      Me.m_fLineThickness = Me.ChartDimensions.m_ChartRectangle.Width * Me.DepthFactor
      Dim obPen As Pen = Nothing
      Dim obGridPen As Pen = Nothing
      Dim obSubGridPen As Pen = Nothing
      Dim bIsOriginAtMinimum As Boolean = True
      Dim fValue As Single = 0
      Dim strValue As String = ""
      Dim iTickerCtr As Integer
      Dim sizeString As SizeF
      Dim iTickerCount As Integer
      Dim bDrawValue As Boolean
      Dim fTickerStart As Single
      Dim fTickPosition As Single
      Dim ptsGridLine(3) As PointF
      Dim fSubGridSpan As Single
      For i As Integer = 0 To 3
        ptsGridLine(i) = New PointF
      Next i

      If (Me.YAxis.TickSpacing > 0) Then
        Try
          Dim ptLineStart As New PointF()
          Dim ptLineEnd As New PointF()
          Dim ptGridLineStart As New PointF()
          Dim ptSubGridLineEnd As New PointF()
          Dim ptSubGridLineStart As New PointF()

          obGridPen = New Pen(Me.ChartGrid.GridColor)
          obGridPen.DashStyle = LineUtil.GetDashStyle(Me.ChartGrid.GridLineType)

          If (Me.ChartGrid.DrawSubGrid) Then
            obSubGridPen = New Pen(Me.ChartGrid.SubGridColor)
            obSubGridPen.DashStyle = LineUtil.GetDashStyle(Me.ChartGrid.SubGridLineType)
          End If

          'Start with the lowest value
          fValue = Me.GetYValueAtOrigin()
          'Keep track if the axis origin is at the min value
          bIsOriginAtMinimum = (fValue = Me.YAxis.MinValue)

          'Draw the first tick
          'get number of intervals above the y axis
          iTickerCount = CInt(Math.Truncate((Me.YAxis.MaxValue - fValue) / Me.YAxis.TickSpacing))
          iTickerCount += 1 ' Add one for first tick

          'This start with the position of the first tick
          fTickerStart = fValue + Me.YAxis.TickSpacing
          ' Same alignment rule as the X axis: with spacing 5 and origin value 2, the sum 7 is not
          ' a multiple, 5 is larger than 2, so the second tick lies 5-2 = 3 above, at 5, then 10
          ' and 15.
          If CDec(fTickerStart) Mod CDec(Me.YAxis.TickSpacing) <> 0 Then
            If Me.YAxis.TickSpacing > fValue Then
              fTickerStart = Me.YAxis.TickSpacing - fValue
            Else
              Dim iMultiple As Integer
              iMultiple = CInt(Math.Truncate(fTickerStart / Me.YAxis.TickSpacing))
              fTickerStart = iMultiple * Me.YAxis.TickSpacing - fValue
            End If
          Else
            fTickerStart = Me.YAxis.TickSpacing
          End If

          Dim fHeight As Single
          ' Pixels per Y unit; a 300-pixel-high chart over 0 to 60 gives 5, so the value 20 sits
          ' 100 pixels above the origin.
          fHeight = Me.ChartDimensions.m_ChartRectangle.Height / (Me.YAxis.MaxValue - Me.YAxis.MinValue)
          iTickerCtr = 0
          bDrawValue = True
          While bDrawValue
            fTickPosition = fValue
            If iTickerCtr > 0 Then
              fTickPosition += (iTickerCtr - 1) * Me.YAxis.TickSpacing + fTickerStart
            End If
            'Are we above the max value
            If (fTickPosition > Me.YAxis.MaxValue) Then
              fTickPosition = Me.YAxis.MaxValue
              bDrawValue = False
            End If
            ptLineStart.X = m_Axis.Origin.X
            ptLineStart.Y = m_Axis.Origin.Y
            If (iTickerCtr > 0) Then
              ' Screen Y grows downward, so higher values are subtracted from the origin Y.
              ptLineStart.Y -= (fTickPosition - Me.YAxis.MinValue) * fHeight
            End If

            ptLineEnd.X = ptLineStart.X
            ptLineEnd.Y = ptLineStart.Y - Me.ChartDimensions.m_ChartRectangle.Height

            If (Me.ChartGrid.DrawGrid) And (bDrawGrid) Then
              ptsGridLine(0).X = ptLineStart.X
              ptsGridLine(0).Y = ptLineStart.Y
              ptsGridLine(1).X = ptLineStart.X + Me.m_fLineThickness
              ptsGridLine(1).Y = ptLineStart.Y - Me.m_fLineThickness
              ' Horizontal wall: the base, the base moved by the depth, then both shifted right by
              ' the chart width.
              ptsGridLine(2).X = ptsGridLine(1).X + Me.ChartDimensions.m_ChartRectangle.Width
              ptsGridLine(2).Y = ptsGridLine(1).Y
              ptsGridLine(3).X = ptsGridLine(0).X + Me.ChartDimensions.m_ChartRectangle.Width
              ptsGridLine(3).Y = ptsGridLine(0).Y
              g_obGraphics.DrawPolygon(obGridPen, ptsGridLine)
            End If

            If (Me.ChartGrid.DrawGrid) AndAlso _
                (Me.ChartGrid.DrawSubGrid) Then
              If (bDrawGrid) AndAlso (iTickerCtr > 0) Then
                ' The previous tick lies one TickSpacing lower on screen, at a larger Y, so
                ' fSubGridSpan is negative and the sub-grid lines step upward from there toward
                ' this tick.
                ptGridLineStart.Y = ptLineStart.Y + Me.YAxis.TickSpacing * fHeight
                ptGridLineStart.X = ptLineStart.X
                ptSubGridLineEnd.Y = ptLineStart.Y
                ptSubGridLineStart.Y = ptLineEnd.Y
                ptSubGridLineStart.X = ptLineStart.X
                ptSubGridLineEnd.X = ptSubGridLineStart.X
                fSubGridSpan = ptLineStart.Y - ptGridLineStart.Y
                For iSubGridCtr As Integer = 1 To Me.ChartGrid.SubGridLines
                  ptSubGridLineEnd.Y = ptGridLineStart.Y + _
                      (fSubGridSpan * iSubGridCtr) / (Me.ChartGrid.SubGridLines + 1)
                  ptSubGridLineStart.Y = ptSubGridLineEnd.Y
                  ptsGridLine(0).X = ptSubGridLineEnd.X
                  ptsGridLine(0).Y = ptSubGridLineEnd.Y
                  ptsGridLine(1).X = ptSubGridLineEnd.X + Me.m_fLineThickness
                  ptsGridLine(1).Y = ptSubGridLineEnd.Y - Me.m_fLineThickness
                  ptsGridLine(2).X = ptsGridLine(1).X + Me.ChartDimensions.m_ChartRectangle.Width
                  ptsGridLine(2).Y = ptsGridLine(1).Y
                  ptsGridLine(3).X = ptsGridLine(0).X + Me.ChartDimensions.m_ChartRectangle.Width
                  ptsGridLine(3).Y = ptsGridLine(0).Y
                  g_obGraphics.DrawPolygon(obSubGridPen, ptsGridLine)
                Next
              End If
            End If

            'Draw the tick
            If (Me.YAxis.DrawTickers) Then
              ' Tick marks point left from the axis by TickerSize.
              ptLineEnd.X = ptLineStart.X - Me.YAxis.TickerSize
              ptLineEnd.Y = ptLineStart.Y
              g_obGraphics.DrawLine(obGridPen, ptLineStart, ptLineEnd)
            End If

            If fTickPosition >= Me.YAxis.MaxValue Then
              bDrawValue = False
            End If

            'Draw the ticker value
            strValue = fTickPosition.ToString()
            sizeString = g_obGraphics.MeasureString(strValue, Me.YAxis.TickerLabelFont)

            ' Right-aligns the label left of the axis by its width plus TickerLabelBuffer, plus
            ' TickerSize when ticks are drawn, and centres it vertically on the tick.
            ptLineStart.X = ptLineStart.X - (sizeString.Width + Me.YAxis.TickerLabelBuffer)
            If Me.YAxis.DrawTickers Then
              ptLineStart.X -= Me.YAxis.TickerSize
            End If
            ptLineStart.Y = ptLineStart.Y - sizeString.Height / 2

            strValue = Me.GetAxisValueString(strValue)

            Using sbr As New SolidBrush(Me.YAxis.TickerLabelColor)
              g_obGraphics.DrawString(strValue, _
                  Me.YAxis.TickerLabelFont, _
                  sbr, _
                  ptLineStart)
            End Using

            iTickerCtr += 1
          End While

          'check if origin is at 0
          If Not bIsOriginAtMinimum Then
            ' Second walk below the origin value, run only when that value is not MinValue; it
            ' clamps at MinValue and ends after that tick.
            fTickerStart = fValue - Me.YAxis.TickSpacing
            If CDec(fTickerStart) Mod CDec(Me.YAxis.TickSpacing) <> 0 Then
              If Me.YAxis.TickSpacing > fValue Then
                fTickerStart = fValue - Me.YAxis.TickSpacing
              Else
                Dim iMultiple As Integer
                iMultiple = CInt(Math.Truncate(fTickerStart / Me.YAxis.TickSpacing))
                fTickerStart = fValue - iMultiple * Me.YAxis.TickSpacing
              End If
            End If

            iTickerCtr = 0
            bDrawValue = True
            While bDrawValue
              fTickPosition = fValue
              If iTickerCtr > 0 Then
                fTickPosition += fTickerStart - (iTickerCtr - 1) * Me.YAxis.TickSpacing
              End If
              'Are we above the min value
              If (fTickPosition < Me.YAxis.MinValue) Then
                fTickPosition = Me.YAxis.MinValue
              End If
              If (fTickPosition <= Me.YAxis.MinValue) Then
                bDrawValue = False
              End If

              'Draw the line from here
              ptLineStart.X = m_Axis.Origin.X
              ptLineStart.Y = m_Axis.Origin.Y
              If (iTickerCtr > 0) Then
                ptLineStart.Y -= (fTickPosition - Me.YAxis.MinValue) * fHeight
              End If

              ptLineEnd.X = ptLineStart.X
              ptLineEnd.Y = ptLineStart.Y - Me.ChartDimensions.m_ChartRectangle.Height

              'Draw the tick
              ptLineEnd.Y = ptLineStart.Y + Me.YAxis.TickerSize

              If (Me.ChartGrid.DrawGrid) And (bDrawGrid) Then
                ptsGridLine(0).X = ptLineStart.X
                ptsGridLine(0).Y = ptLineStart.Y
                ptsGridLine(1).X = ptLineStart.X + Me.m_fLineThickness
                ptsGridLine(1).Y = ptLineStart.Y - Me.m_fLineThickness
                ptsGridLine(2).X = ptsGridLine(1).X + Me.ChartDimensions.m_ChartRectangle.Width
                ptsGridLine(2).Y = ptsGridLine(1).Y
                ptsGridLine(3).X = ptsGridLine(0).X + Me.ChartDimensions.m_ChartRectangle.Width
                ptsGridLine(3).Y = ptsGridLine(0).Y
                g_obGraphics.DrawPolygon(obGridPen, ptsGridLine)
              End If

              'Draw the ticker value
              strValue = fTickPosition.ToString()
              sizeString = g_obGraphics.MeasureString(strValue, Me.YAxis.TickerLabelFont)

              ptLineStart.X = ptLineStart.X - (sizeString.Width + Me.YAxis.TickerLabelBuffer)
              If Me.YAxis.DrawTickers Then
                ptLineStart.X -= Me.YAxis.TickerSize
              End If
              ptLineStart.Y = ptLineStart.Y - sizeString.Height / 2

              strValue = Me.GetAxisValueString(strValue)

              Using sbr As New SolidBrush(Me.YAxis.TickerLabelColor)
                g_obGraphics.DrawString(strValue, _
                    Me.YAxis.TickerLabelFont, _
                    sbr, _
                    ptLineStart)
              End Using
              iTickerCtr += 1
            End While
          End If

        Catch ex As Exception
          ' Same error wrapping and pen disposal as RenderXAxis.
          System.Diagnostics.Trace.WriteLine(ex.Message)
          Throw New ApplicationException("Failed to draw chart grids", ex)
        Finally
          If Not obPen Is Nothing Then
            obPen.Dispose()
          End If
          If Not obGridPen Is Nothing Then
            obGridPen.Dispose()
          End If
          If Not obSubGridPen Is Nothing Then
            obSubGridPen.Dispose()
          End If
          obPen = Nothing
          obGridPen = Nothing
          obSubGridPen = Nothing
        End Try
      End If

      ' The Y axis is drawn as an upright parallelogram: from X1 along the depth offset, up the
      ' full chart height, and back down.
      ptsGridLine(0) = New PointF(m_Axis.X1.X, m_Axis.X1.Y)
      ptsGridLine(1) = New PointF(ptsGridLine(0).X + Me.m_fLineThickness, _
          ptsGridLine(0).Y - Me.m_fLineThickness)
      ptsGridLine(2) = New PointF(ptsGridLine(1).X, ptsGridLine(1).Y - Me.ChartDimensions.m_ChartRectangle.Height)
      ptsGridLine(3) = New PointF(ptsGridLine(0).X, ptsGridLine(0).Y - Me.ChartDimensions.m_ChartRectangle.Height)

      'Draw the axis
      obPen = New Pen(Me.YAxis.AxisColor)
      Using obPen
        g_obGraphics.DrawPolygon(obPen, ptsGridLine)
      End Using

    End Sub

    ''' <summary>
    ''' Builds one polygon from the front edge followed by pts2 as returned by
    ''' PointUtil.ReversePointsCollection; when that is the back edge in reverse, the outline runs
    ''' A,B,C,C',B',A' and forms a ribbon that does not cross itself. It fills with the series
    ''' colour, then strokes the outline on top when OutlineAttributes.Draw is set. Overridable so a
    ''' subclass can change the edge shape while reusing the projection in _RenderData.
    ''' </summary>
    Friend Overridable Sub DrawSurface(ByVal pts1() As PointF, _
        ByVal pts2() As PointF, _
        ByVal clr As Color)

      Dim surfacePath As New Drawing2D.GraphicsPath()
      Dim ptsReversePoints() As PointF
      Dim iPointCount As Integer

      ptsReversePoints = PointUtil.ReversePointsCollection(pts2)
      iPointCount = 0
      ' Holds both edges end to end; _RenderData always passes two arrays of the same length.
      Dim ptsSurface(pts1.Length + pts2.Length - 1) As PointF

      For Each pt As PointF In pts1
        ptsSurface(iPointCount).X = pt.X
        ptsSurface(iPointCount).Y = pt.Y
        iPointCount += 1
      Next

      For Each pt As PointF In ptsReversePoints
        ptsSurface(iPointCount).X = pt.X
        ptsSurface(iPointCount).Y = pt.Y
        iPointCount += 1
      Next

      surfacePath.AddPolygon(ptsSurface)

      Using sbrSurface As New SolidBrush(clr)

        'Fill the surface with the color
        g_obGraphics.FillPath(sbrSurface, surfacePath)

      End Using

      'Draw the outline
      If Me.SurfaceAttributes.OutlineAttributes.Draw Then
        Using polyPen As New Pen(Me.SurfaceAttributes.OutlineAttributes.Color, Me.SurfaceAttributes.OutlineAttributes.Thickness)
          polyPen.DashStyle = Me.SurfaceAttributes.OutlineAttributes.Style
          g_obGraphics.DrawPath(polyPen, surfacePath)
        End Using
      End If
      surfacePath.Dispose()

    End Sub


#End Region

  End Class

#End Region

#Region " Surface Attributes Class "

  ''' <summary>
  ''' Serializable and shown as an expandable node in property grids; its one member is the outline
  ''' settings that DrawSurface reads.
  ''' </summary>
  <Serializable(), TypeConverter(GetType(ExpandableObjectConverter))> _
  Public Class SurfaceAttributes

    Private m_OutlineAttributes As OutlineAttributes

    Public Sub New()
      m_OutlineAttributes = New OutlineAttributes()
    End Sub

#Region "Public Properties"

    ''' <summary>
    ''' Read-only but content-serialized and persisted as an inner property, so designers and markup
    ''' edit the contained OutlineAttributes in place instead of replacing it.
    ''' </summary>
    <Description("Surface outline attributes"), _
    Category("Appearance"), _
    Browsable(True), _
    NotifyParentProperty(True), _
    PersistenceMode(PersistenceMode.InnerProperty), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property OutlineAttributes() As OutlineAttributes
      Get
        Return m_OutlineAttributes
      End Get
    End Property
#End Region

  End Class
#End Region

End Namespace
