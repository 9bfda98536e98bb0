' Draws a column chart with a three-dimensional look on the shared g_obGraphics surface. Each
' value becomes a box or cylinder whose depth is the chart rectangle's width times m_fDepthFactor,
' offset up and to the right. RenderData checks the first series and prepares column widths, text
' directions, the height scale and one colour per item index. DrawData then walks every series and
' item, drawing the column, its value label, its category ticker and its legends.
' RenderCategoryAxis and RenderValueAxis draw the floor, ceiling and side walls as parallelograms
' and add each one to m_AxisWalls, which RenderAxisWalls later fills with the shared background
' settings.
Imports PELMEVEL.GraphicsEngine
Imports System.Drawing
Imports System.Drawing.Drawing2D

Namespace Reporting.Charts

    ''' <summary>
    ''' Class that represents the 3D Column Chart.
    ''' </summary>
    Public Class ColumnChart3D
        Inherits ColumnChart


#Region " Private Member Declaration "

        ''' <summary>
        ''' Depth of each column and wall offset, in pixels. DrawData, RenderCategoryAxis and
        ''' RenderValueAxis each set it to the chart rectangle width times m_fDepthFactor, so all
        ''' three use the same depth. For example, 500 × 0.02 = 10, and points are then shifted 10
        ''' right and 10 up.
        ''' </summary>
        Friend m_fColumnThickness As Single

        ''' <summary>
        ''' Factor for the column depth. It determines the depth of the column.
        ''' It is relative to the Chart Layout Width. Default value is 0.02 (1/50 of the chart area's width)
        ''' </summary>
        Protected m_fDepthFactor As Single

        ''' <summary>
        ''' Collects the wall polygons built while the axes are drawn, so RenderAxisWalls can fill
        ''' them later. The axis methods only ever append to its list.
        ''' </summary>
        Friend m_AxisWalls As ChartAxisWalls

#End Region

        ''' <summary>
        ''' Creates a collection of columns to be drawn for the 
        ''' graph using the specified Column values.
        ''' </summary>
        ''' <param name="strEvidence">String with evidence.</param>
        Public Sub New(ByVal strEvidence As String)
            ' The base constructor runs first, and the settings below then override its chart
            ' type, quadrant, depth and grid flags. Grid and sub-grid start off, so
            ' RenderValueAxis draws no grid bands unless a caller turns them on.
            MyBase.New(strEvidence)
            Me.m_GraphType = PELMEVEL.Reporting.Charts.ChartType.ColumnChart3D
            Me.m_QuadrantToShow = QuadrantType.Quad1
            Me.m_fDepthFactor = 0.02F
            Me.ChartGrid.DrawGrid = False
            Me.ChartGrid.DrawSubGrid = False

            Me.m_AxisWalls = New ChartAxisWalls
        End Sub


        ''' <summary>
        ''' Returns the same ChartAxisWalls instance the axes append to, so background settings made
        ''' on it reach every wall in RenderAxisWalls.
        ''' </summary>
        Public ReadOnly Property ChartAxisWalls() As ChartAxisWalls
            Get
                Return Me.m_AxisWalls
            End Get
        End Property

#Region " Public Methods "

        ''' <summary>
        ''' Draws the value text above pt, the top centre of a column, with an optional marker
        ''' between them. The top-left corner where the text was drawn is returned through newPt,
        ''' and DrawData passes it on to the top-placed category legend. Example with a marker: pt =
        ''' (110, 250), Buffer 4, text 30 × 12, TextPadding 2 put the marker at Y 246 and the text
        ''' corner at X 110 − 15 = 95, Y 250 − 4 − 4 − 2 − 12 = 228.
        ''' </summary>
        Friend Overrides Sub RenderDataLabel(ByVal Label As String, ByVal pt As PointF, ByVal clr As Color, ByVal bOnOppositeSide As Boolean, ByRef newPt As PointF)
            Dim newY As Single = pt.Y
            newPt = New PointF(pt.X, pt.Y)

            Dim obMarker2D As ChartMarker2D
            ' The marker sits one Buffer above pt, and the text starts a second Buffer above the
            ' marker, so a marker lifts the label by twice Buffer in total.
            If Me.DataValueText.Marker.DrawMarker Then
                newPt.Y = pt.Y - Me.DataValueText.Marker.Buffer
                obMarker2D = New ChartMarker2D
                obMarker2D.m_Point = newPt
                obMarker2D.Size = Me.DataValueText.Marker.Size
                obMarker2D.m_PointAttributes.SingleColor = clr
                obMarker2D.MarkerType = Me.DataValueText.Marker.MarkerType
                obMarker2D.m_PointAttributes.DrawFilled = True
                obMarker2D.Render()
                newPt.Y = newPt.Y - Me.DataValueText.Marker.Buffer
                newY = newY - Me.DataValueText.Marker.Buffer * 2
            End If

            Dim strText As String = Label
            ' Unit text is appended only when drawing units is on and the unit string is neither
            ' Nothing nor empty. The combined string is what gets measured, so the centring
            ' includes the units.
            If Me.DataValueText.DrawUnits AndAlso Not Me.DataValueText.UnitText Is Nothing AndAlso String.Empty <> Me.DataValueText.UnitText Then
                strText = strText & " " & Me.DataValueText.UnitText
            End If

            Dim sz As SizeF
            ' Centres the text horizontally on pt and lifts it so its bottom edge sits TextPadding
            ' above the marker or point.
            sz = g_obGraphics.MeasureString(strText, Me.DataValueText.Font)
            newPt.X -= sz.Width / 2
            newPt.Y -= Me.DataValueText.TextPadding
            newPt.Y -= sz.Height

            Using obBrush As New SolidBrush(Me.DataValueText.Color)
                g_obGraphics.DrawString(strText, Me.DataValueText.Font, obBrush, newPt)
            End Using
        End Sub

        ''' <summary>
        ''' Renders a column on the screen. It will either render a 
        ''' rectangular column or a cylindrical column.
        ''' </summary>
        ''' <param name="pt">Location of the column.</param>
        ''' <param name="sz">Size of the column.</param>
        ''' <param name="fThickness">Thickness of the column.</param>
        ''' <param name="faceColor">Face color of the column.</param>
        ''' <remarks><seealso cref="ColumnAttributes">ColumnAttributes</seealso></remarks>
        Friend Sub RenderColumn(ByVal pt As PointF, ByVal sz As SizeF, ByVal fThickness As Single, ByVal faceColor As Color)
            ' The column shape comes from ColumnAttributes and is the same for every column. Any
            ' BarColumnType other than the two handled here raises an ArgumentException, which
            ' ends the whole DrawData pass.
            Select Case ColumnAttributes.BarColumnType
                Case BarColumnType.Rectangular
                    RenderRectangularColumn(pt, sz, fThickness, faceColor)
                Case BarColumnType.Cylinderical
                    RenderCylindericalColumn(pt, sz, fThickness, faceColor)
                Case Else
                    Throw New ArgumentException("Invalid Column Type")
            End Select
        End Sub

        ''' <summary>
        ''' Draws a rectangular column on the screen.
        ''' </summary>
        ''' <param name="pt">Lowest point on the column that is nearest the origin.</param>
        ''' <param name="sz">Width and Height of the column.</param>
        ''' <param name="fThickness">Depth of the column in pixels.</param>
        ''' <param name="faceColor">Face color of the column.</param>
        Private Sub RenderRectangularColumn(ByVal pt As PointF, ByVal sz As SizeF, _
                ByVal fThickness As Single, ByVal faceColor As Color)
            ' Five shade brushes and a face brush are declared outside Try so that Finally can
            ' dispose whichever of them were created, including when drawing fails part way.
            Dim obFaceBrush As Brush = Nothing
            Dim bsh1 As Brush = Nothing
            Dim bsh2 As Brush = Nothing
            Dim bsh3 As Brush = Nothing
            Dim bsh4 As Brush = Nothing
            Dim bsh5 As Brush = Nothing

            Dim FrontPts() As PointF = Nothing
            Dim BottomPts() As PointF = Nothing
            Dim LeftPts() As PointF = Nothing
            Dim RightPts() As PointF = Nothing
            Dim TopPts() As PointF = Nothing
            Dim BackPts() As PointF = Nothing

            Try
                ' Each face gets its own shade of faceColor from ColorUtil.GetDarkColor with a
                ' different factor, so the faces read as distinct planes.
                bsh1 = New SolidBrush(ColorUtil.GetDarkColor(faceColor, -2))
                bsh2 = New SolidBrush(ColorUtil.GetDarkColor(faceColor, 30))
                bsh3 = New SolidBrush(ColorUtil.GetDarkColor(faceColor, -5))
                bsh4 = New SolidBrush(ColorUtil.GetDarkColor(faceColor, -10))
                bsh5 = New SolidBrush(ColorUtil.GetDarkColor(faceColor, -20))

                FrontPts = New PointF(3) {}
                BottomPts = New PointF(3) {}
                LeftPts = New PointF(3) {}
                RightPts = New PointF(3) {}
                TopPts = New PointF(3) {}
                BackPts = New PointF(3) {}

                ' pt is the bottom-left front corner, and screen Y grows downward, so subtracting
                ' sz.Height moves up. Example used below: pt = (100, 300), width 20, height 50 and
                ' thickness 6 give FrontPts (100,300), (120,300), (120,250), (100,250). A value
                ' below the origin gives a negative height, and the same points then extend
                ' downward.
                FrontPts(0).X = pt.X
                FrontPts(0).Y = pt.Y
                FrontPts(1).X = FrontPts(0).X + sz.Width
                FrontPts(1).Y = FrontPts(0).Y
                FrontPts(2).X = FrontPts(1).X
                FrontPts(2).Y = FrontPts(1).Y - sz.Height
                FrontPts(3).X = FrontPts(2).X - sz.Width
                FrontPts(3).Y = FrontPts(2).Y

                ' BackPts is the right-hand side face: a parallelogram from the front's right
                ' edge, shifted right and up by fThickness. In the example it is (120,300),
                ' (126,294), (126,244), (120,250).
                BackPts(0).X = FrontPts(1).X
                BackPts(0).Y = FrontPts(1).Y
                BackPts(1).X = BackPts(0).X + fThickness
                BackPts(1).Y = BackPts(0).Y - fThickness
                BackPts(2).X = BackPts(1).X
                BackPts(2).Y = BackPts(1).Y - sz.Height
                BackPts(3).X = BackPts(0).X
                BackPts(3).Y = BackPts(0).Y - sz.Height

                ' BottomPts is the left-hand side face, built the same way from the front's left
                ' edge: (100,300), (106,294), (106,244), (100,250).
                BottomPts(0).X = FrontPts(0).X
                BottomPts(0).Y = FrontPts(0).Y
                BottomPts(1).X = BottomPts(0).X + fThickness
                BottomPts(1).Y = BottomPts(0).Y - fThickness
                BottomPts(2).X = BottomPts(1).X
                BottomPts(2).Y = BottomPts(1).Y - sz.Height
                BottomPts(3).X = BottomPts(0).X
                BottomPts(3).Y = BottomPts(0).Y - sz.Height

                ' TopPts is the rear face, taken from corners already computed in BackPts and
                ' BottomPts, so this block must follow them. In the example it is (106,294),
                ' (126,294), (126,244), (106,244).
                TopPts(0).X = BottomPts(1).X
                TopPts(0).Y = BottomPts(1).Y
                TopPts(1).X = BackPts(1).X
                TopPts(1).Y = BackPts(1).Y
                TopPts(2).X = BackPts(2).X
                TopPts(2).Y = BackPts(2).Y
                TopPts(3).X = BottomPts(2).X
                TopPts(3).Y = BottomPts(2).Y

                ' LeftPts is the bottom face, joining the front's bottom edge to the rear's bottom
                ' edge: (100,300), (120,300), (126,294), (106,294).
                LeftPts(0).X = FrontPts(0).X
                LeftPts(0).Y = FrontPts(0).Y
                LeftPts(1).X = FrontPts(1).X
                LeftPts(1).Y = FrontPts(1).Y
                LeftPts(2).X = BackPts(1).X
                LeftPts(2).Y = BackPts(1).Y
                LeftPts(3).X = BottomPts(1).X
                LeftPts(3).Y = BottomPts(1).Y

                ' RightPts is the top face, joining the front's top edge to the rear's top edge:
                ' (100,250), (120,250), (126,244), (106,244). It reads TopPts, so it must come
                ' after that block.
                RightPts(0).X = FrontPts(3).X
                RightPts(0).Y = FrontPts(3).Y
                RightPts(1).X = FrontPts(2).X
                RightPts(1).Y = FrontPts(2).Y
                RightPts(2).X = TopPts(2).X
                RightPts(2).Y = TopPts(2).Y
                RightPts(3).X = TopPts(3).X
                RightPts(3).Y = TopPts(3).Y

                ' A zero height skips the gradient and fills the front face with a solid faceColor
                ' brush. The gradient choice follows ColumnAttributes here.
                If ColumnAttributes.UseGradientColors = True AndAlso sz.Height <> 0 Then
                    obFaceBrush = _
                        DrawingUtil.GetSigmaBellLinearGradientBrush(New RectangleF() With {.X = FrontPts(2).X, .Y = FrontPts(2).Y, .Width = Math.Abs(FrontPts(0).X - FrontPts(1).X), .Height = sz.Height}, faceColor, ColumnAttributes.GradientFactor, 0.0F)
                Else
                    obFaceBrush = New SolidBrush(faceColor)
                End If

                ' Faces are filled from back to front: bottom face, left side and rear first, then
                ' the front face over them, then the right side and top. In the example the rear
                ' overlaps the front between X 106 and 120, and the front covers that overlap
                ' because it is painted later.
                g_obGraphics.FillPolygon(bsh3, LeftPts)
                g_obGraphics.FillPolygon(bsh1, BottomPts)
                g_obGraphics.FillPolygon(bsh4, TopPts)
                g_obGraphics.FillPolygon(obFaceBrush, FrontPts)
                g_obGraphics.FillPolygon(bsh5, BackPts)
                g_obGraphics.FillPolygon(bsh2, RightPts)

                ' Outlines are drawn only after all fills, using the same six polygons, so every
                ' edge shows even where a later face covered an earlier one.
                If ColumnAttributes.OutlineAttributes.Draw Then
                    Using obPen As New Pen(ColumnAttributes.OutlineAttributes.Color, ColumnAttributes.OutlineAttributes.Thickness)
                        obPen.DashStyle = ColumnAttributes.OutlineAttributes.Style

                        g_obGraphics.DrawPolygon(obPen, LeftPts)
                        g_obGraphics.DrawPolygon(obPen, BottomPts)
                        g_obGraphics.DrawPolygon(obPen, TopPts)
                        g_obGraphics.DrawPolygon(obPen, FrontPts)
                        g_obGraphics.DrawPolygon(obPen, BackPts)
                        g_obGraphics.DrawPolygon(obPen, RightPts)
                    End Using
                End If
            Catch obException As Exception
                ' The exception is logged to Trace and rethrown to the caller, and the Finally
                ' block still disposes the brushes.
                Trace.WriteLine(obException.Message)
                Throw obException
            Finally
                ' Each brush is checked for Nothing because a failure while creating an earlier
                ' brush leaves the later ones unassigned.
                If obFaceBrush IsNot Nothing Then
                    obFaceBrush.Dispose()
                End If
                If bsh2 IsNot Nothing Then
                    bsh2.Dispose()
                End If
                If bsh3 IsNot Nothing Then
                    bsh3.Dispose()
                End If
                If bsh1 IsNot Nothing Then
                    bsh1.Dispose()
                End If
                If bsh4 IsNot Nothing Then
                    bsh4.Dispose()
                End If
                If bsh5 IsNot Nothing Then
                    bsh5.Dispose()
                End If
                obFaceBrush = Nothing
                bsh1 = Nothing
                bsh2 = Nothing
                bsh3 = Nothing
                bsh4 = Nothing
                bsh5 = Nothing
            End Try
        End Sub

        ''' <summary>
        ''' Draws a cylindrical column on the screen.
        ''' </summary>
        ''' <param name="pt">Lowest point on the column that is nearest the origin.</param>
        ''' <param name="sz">Width and Height of the column.</param>
        ''' <param name="fThickness">Depth of the column in pixels.</param>
        ''' <param name="faceColor">Face color of the column.</param>
        Private Sub RenderCylindericalColumn(ByVal pt As PointF, ByVal sz As SizeF, ByVal fThickness As Single, ByVal faceColor As Color)
            ' The cylinder spans from pt.Y up to pt.Y − sz.Height, and fThickness becomes the
            ' height of the elliptical caps, so a larger depth factor gives rounder caps.
            ' topRect's top edge is at the column top, and bottomRect's bottom edge is at pt.Y.
            Dim ptNewLocation As PointF = New PointF(pt.X, pt.Y - sz.Height)
            Using path As GraphicsPath = New GraphicsPath()
            Dim topRect As RectangleF = New RectangleF(pt.X, ptNewLocation.Y, sz.Width, fThickness)
            Dim bottomRect As RectangleF = New RectangleF(pt.X, pt.Y - fThickness, sz.Width, fThickness)

            Dim penLine As Pen = Nothing
            Try
            ' penLine is created only when outlines are on, and every DrawPath below checks the
            ' same flag before using it. Finally disposes it.
            If ColumnAttributes.OutlineAttributes.Draw Then
                penLine = New Pen(ColumnAttributes.OutlineAttributes.Color, ColumnAttributes.OutlineAttributes.Thickness)
                penLine.DashStyle = ColumnAttributes.OutlineAttributes.Style
            End If

            ' Outline of the body. With screen Y downward, the first arc runs from the right end
            ' of the top ellipse through its lowest point to the left end. The second arc runs
            ' from the left end of the bottom ellipse through its lowest point to the right end.
            ' The path joins the arcs with the left side line, and CloseFigure adds the right
            ' side.
            path.AddArc(topRect, 0, 180)
            path.AddArc(bottomRect, 180, -180)
            path.CloseFigure()

            Dim startColor As Color
            ' startColor is faceColor passed through GetDarkColor with the negated
            ' ChartColors.GradientFactor. Here the gradient or solid choice follows ChartColors,
            ' while the rectangular column follows ColumnAttributes.
            startColor = ColorUtil.GetDarkColor(faceColor, -Me.ChartColors.GradientFactor)

            If Me.ChartColors.UseGradientColors AndAlso sz.Height <> 0 Then
                ' Vertical gradient (angle 90) from startColor at the top to faceColor.
                ' SetSigmaBellShape(0.7) puts the peak of faceColor at 70% of the column height. A
                ' zero-height column, which LinearGradientBrush rejects, is filled solid.
                Using brush1 As LinearGradientBrush = _
                    New LinearGradientBrush(New RectangleF(ptNewLocation, sz), startColor, faceColor, 90)


                brush1.SetSigmaBellShape(0.7F)
                g_obGraphics.FillPath(brush1, path)
                End Using
            Else
                Using obSolidBrush As New SolidBrush(faceColor)
                    g_obGraphics.FillPath(obSolidBrush, path)
                End Using
            End If

            If ColumnAttributes.OutlineAttributes.Draw Then
                g_obGraphics.DrawPath(penLine, path)
            End If

            ' Reset empties the path so one GraphicsPath serves the body, then the bottom cap,
            ' then the top cap. The top cap is filled last, so it covers the upper end of the
            ' body.
            path.Reset()

            path.AddEllipse(bottomRect)
            Using obSolidBrush As New SolidBrush(ColorUtil.GetDarkColor(faceColor, -5))
                g_obGraphics.FillPath(obSolidBrush, path)
            End Using
            If ColumnAttributes.OutlineAttributes.Draw Then
                g_obGraphics.DrawPath(penLine, path)
            End If

            path.Reset()
            path.AddEllipse(topRect)
            Using obSolidBrush As New SolidBrush(ColorUtil.GetDarkColor(faceColor, -20))
                g_obGraphics.FillPath(obSolidBrush, path)
            End Using

            If ColumnAttributes.OutlineAttributes.Draw Then
                g_obGraphics.DrawPath(penLine, path)
            End If

            Finally
                ' Only the pen is disposed here; the enclosing Using disposes the path.
                If penLine IsNot Nothing Then
                    penLine.Dispose()
                End If
            End Try
            End Using
        End Sub

        ''' <summary>
        ''' Draws a collection of <see cref="ColumnChart.ColumnChartDataNode">ColumnChartDataNode</see> 
        ''' objects in the form of rectangular/cylindrical columns.
        ''' </summary>
        Friend Overrides Sub RenderData()
            'Find out whether its necessary to display text diagonal and adjust column width.
            Me.CalculateColumnWidth()
            Me.CalculateTickerTextDirection()
            Me.CalculateIslandLegendTextDirection()

            ' Only the first series is checked for being empty. The longest series sets the number
            ' of colours.
            Dim obSeriesList As System.Collections.ArrayList = DirectCast(m_obSeriesList(0), System.Collections.ArrayList)
            If obSeriesList Is Nothing OrElse obSeriesList.Count = 0 Then
                Throw New ArgumentException("There is no data list present in the array.")
            End If
            Dim iCount As Integer
            ' Example: 5 items in the first series and a DataPointCount of 7 give 7 colours.
            ' DrawData picks ColorValues by item index in every series, so the same category has
            ' the same colour across series.
            iCount = Math.Max(obSeriesList.Count, DataPointCount)
            Me.CalculateBarHeightScale()

            Me.SetBarColors(iCount)
            Me.DrawData()
        End Sub

        Friend Sub DrawData()
            Dim cdo As ChartDataObject
            m_fColumnThickness = Me.ChartDimensions.m_ChartRectangle.Width * m_fDepthFactor
            Dim ptData As New PointF

            Dim fColumnBaseWidth As Single
            Dim fColumnHeight As Single
            Dim fColumnWidth As Single
            Dim fSeriesBaseDistance As Single
            Dim fColumnYBase As Single
            Dim fColumnXBase As Single
            Dim fValueAtOrigin As Single

            fColumnBaseWidth = 0
            fColumnHeight = 0
            fColumnWidth = 0
            fSeriesBaseDistance = 0
            ' All columns share the baseline at the axis origin. ptData.Y keeps that value
            ' throughout, and only X moves per series and item.
            fColumnYBase = m_Axis.Origin.Y
            fColumnXBase = m_Axis.Origin.X

            ' Column heights are measured from this value, so data below it gives negative heights
            ' and columns that hang downward.
            fValueAtOrigin = Me.GetValueAtOrigin
            Dim bDrawColumnOnOppositeSide As Boolean = False
            Dim iValue As Integer
            For iValue = 0 To m_obDataSeriesNodes.Count - 1
                'Set the Base Distance Value for the next Column Series
                fSeriesBaseDistance = (m_fActualDistanceBetweenSeries / 2) + (iValue * m_fSeriesWidth)
                ' Each series is an ArrayList of ChartDataObject. Nothing entries are skipped but
                ' still use their slot, because X depends on nItemIndex, so they leave a gap.
                Dim obSeriesList As System.Collections.ArrayList = DirectCast(m_obSeriesList(iValue), System.Collections.ArrayList)
                Dim nItemCount As Integer = obSeriesList.Count
                Dim nItemIndex As Integer

                For nItemIndex = 0 To nItemCount - 1
                    Dim clrColumn As Color = Me.ChartColors.ColorValues(nItemIndex).Color
                    cdo = DirectCast(obSeriesList(nItemIndex), ChartDataObject)
                    If Not cdo Is Nothing Then
                        'Calculate the Column Height
                        fColumnBaseWidth = cdo.Y
                        ' fColumnBaseWidth holds the data value, clipped only at
                        ' ValueAxis.MaxValue; nothing clips at MinValue. bDrawColumnOnOppositeSide
                        ' is true for values below the origin and flips the category ticker to the
                        ' right.
                        fColumnBaseWidth = Math.Min(fColumnBaseWidth, Me.ValueAxis.MaxValue)
                        bDrawColumnOnOppositeSide = cdo.Y < Me.GetValueAtOrigin

                        ptData.Y = fColumnYBase
                        ' Example: origin X 50, m_fActualDistanceBetweenSeries 20 (series base
                        ' 10), DistanceBetweenColumns 8, column width 30, item 2 give 50 + 10 +
                        ' 2.5 × 8 + 2 × 30 = 140. Half a gap sits before the first column, and
                        ' each later series is shifted by m_fSeriesWidth.
                        ptData.X = fColumnXBase + fSeriesBaseDistance + _
                                    ((nItemIndex + 0.5F) * DistanceBetweenColumns) + (nItemIndex * m_fDrawColumnWidth)

                        'Find out Column Height for the given Bar
                        fColumnHeight = (fColumnBaseWidth - fValueAtOrigin) * m_fColumnHeightScale
                        ' Example: value 80, origin value 0 and m_fColumnHeightScale 2 give 160
                        ' pixels up from the baseline. A value of −20 gives −40, drawn downward.
                        fColumnWidth = m_fDrawColumnWidth
                        RenderColumn(ptData, New SizeF(fColumnWidth, fColumnHeight), m_fColumnThickness, clrColumn)

                        ' ptDataLabel receives the label corner from RenderDataLabel. When value
                        ' text is off it stays at (0, 0), and the top-placed legend below then
                        ' takes only its X from ptData.
                        Dim ptDataLabel As New PointF
                        If Me.DataValueText.Draw Then
                            Dim ptDataValue As PointF
                            ptDataValue = New PointF(ptData.X, ptData.Y)
                            ptDataValue.X += fColumnWidth / 2
                            ' The label anchor is the top centre of the front face, or its lower
                            ' end for a negative height.
                            ptDataValue.Y -= fColumnHeight

                            ' The raw Single ToString is used unless FormatText asks for
                            ' culture-aware formatting through FormatUtil.
                            Dim strDataValue As String = cdo.Y.ToString
                            If Me.DataValueText.FormatText Then
                                strDataValue = PELMEVEL.Reporting.Charts.Util.FormatUtil.FormatNumber(cdo.Y, Me.Culture)
                            End If

                            RenderDataLabel(strDataValue, ptDataValue, clrColumn, False, ptDataLabel)
                        End If

                        ' The ticker sits at the column's horizontal centre on the baseline.
                        If Me.CategoryAxis.AxisTicker.Draw Then
                            Dim ptCategoryAxisTickerPoint As PointF
                            ptCategoryAxisTickerPoint = New PointF(ptData.X, ptData.Y)
                            ptCategoryAxisTickerPoint.X += fColumnWidth / 2
                            Me._DrawCategoryAxisTicker(ptCategoryAxisTickerPoint, bDrawColumnOnOppositeSide)
                        End If

                        If Me.CategoryAxis.AxisTicker.DrawTickerLabels Then
                            If Me.CategoryAxis.DrawTickerLabelsOnTop Then
                                'Data Legend to be drawn with the distance between the Bars.
                                Dim fLegendWidth As Single
                                ' A top-placed legend spans the whole slot: column width plus
                                ' depth plus one gap, starting half a gap left of the column. In
                                ' the example that is 30 + 10 + 8 = 48 pixels from X 136. Its Y
                                ' comes from ptDataLabel, so it sits just above the value text.
                                fLegendWidth = fColumnWidth
                                fLegendWidth += m_fColumnThickness

                                ptDataLabel.X = ptData.X
                                If Me.DistanceBetweenColumns <> 0 Then
                                    ptDataLabel.X -= Me.DistanceBetweenColumns / 2
                                    fLegendWidth += Me.DistanceBetweenColumns
                                End If
                                RenderCategoryAxisDataLegend(DataLegends.m_collLegends(nItemIndex), ptDataLabel, fLegendWidth, fColumnHeight, nItemIndex, True)
                            Else
                                ' Otherwise the legend is centred within the column width only,
                                ' and its Y comes from the category axis ticker label area.
                                RenderCategoryAxisDataLegend(DataLegends.m_collLegends(nItemIndex), ptData, fColumnWidth, nItemIndex)
                            End If
                        End If
                    End If
                Next

                ' The series legend is drawn once per series, after that series' items, spanning
                ' m_fSeriesWidth from the series start on the baseline Y held in ptData.
                If Me.CategoryAxis.DrawSeriesLegend Then
                    Dim sz As New SizeF
                    Dim ptSeriesLegendPoint As PointF

                    ptSeriesLegendPoint = New PointF
                    ptSeriesLegendPoint.X = fColumnXBase + fSeriesBaseDistance
                    ptSeriesLegendPoint.Y = ptData.Y
                    sz.Width = m_fSeriesWidth
                    RenderSeriesLegend(SeriesLegends.m_collLegends(iValue), sz, ptSeriesLegendPoint)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Renders the CategoryAxis on the canvas. It takes a 0 - 100% scale.
        ''' </summary>
        Friend Overrides Sub RenderCategoryAxis(ByVal bDrawGrid As Boolean)
            ' When the category axis is hidden, nothing is drawn and no walls are added.
            If Not Me.CategoryAxis.Draw Then
                Trace.WriteLine("Category Axis Draw Option Not Set")
                Exit Sub
            End If

            m_fColumnThickness = Me.ChartDimensions.m_ChartRectangle.Width * m_fDepthFactor
            ' The 2D form is a single line along the axis, made longer by the depth so it also
            ' spans the depth offset.
            If Me.CategoryAxis.Draw2D Then
                Dim ptStartPoint As PointF
                Dim ptEndPoint As PointF

                ptStartPoint = New PointF(m_Axis.X1.X, m_Axis.X1.Y)
                ptEndPoint = New PointF(ptStartPoint.X + Me.ChartDimensions.m_ChartRectangle.Width + _
                                    m_fColumnThickness, ptStartPoint.Y)
                Using obPen As New Pen(Me.CategoryAxis.Color)
                    g_obGraphics.DrawLine(obPen, ptStartPoint, ptEndPoint)
                End Using
            Else
                ' The 3D floor is a parallelogram: its front edge lies along the axis and its rear
                ' edge is shifted right and up by the depth. Example: X1 (50, 350), width 500,
                ' depth 10 give (50,350), (60,340), (560,340), (550,350).
                Dim ptPoints(3) As PointF

                'POINT 0
                ptPoints(0) = New PointF(m_Axis.X1.X, m_Axis.X1.Y)
                'POINT 1
                ptPoints(1) = New PointF(ptPoints(0).X + m_fColumnThickness, ptPoints(0).Y - m_fColumnThickness)
                'POINT 2
                ptPoints(2) = New PointF(ptPoints(1).X + Me.ChartDimensions.m_ChartRectangle.Width, ptPoints(1).Y)

                'POINT 3
                ptPoints(3) = New PointF(ptPoints(0).X + Me.ChartDimensions.m_ChartRectangle.Width, ptPoints(0).Y)

                Dim obAxisWall As ChartAxisWall
                obAxisWall = New ChartAxisWall(ptPoints)
                ' Each call appends the floor and then the ceiling to m_AxisWalls, and
                ' RenderAxisWalls fills them later.
                Me.m_AxisWalls.m_Walls.Add(obAxisWall)

                Using obPen As New Pen(Me.CategoryAxis.Color)
                    ' With bDrawGrid the whole floor outline is drawn; otherwise only its front
                    ' edge, from point 0 to point 3.
                    If bDrawGrid = True Then
                        g_obGraphics.DrawPolygon(obPen, ptPoints)
                    Else
                        g_obGraphics.DrawLine(obPen, ptPoints(0), ptPoints(3))
                    End If
                End Using

                ' Moving every corner up by the chart height gives the matching ceiling plane at
                ' the top of the plot, which is always outlined. In the example it starts at (50,
                ' 50) for a height of 300.
                ptPoints(0).Y = ptPoints(0).Y - Me.ChartDimensions.m_ChartRectangle.Height
                ptPoints(1).Y = ptPoints(1).Y - Me.ChartDimensions.m_ChartRectangle.Height
                ptPoints(2).Y = ptPoints(2).Y - Me.ChartDimensions.m_ChartRectangle.Height
                ptPoints(3).Y = ptPoints(3).Y - Me.ChartDimensions.m_ChartRectangle.Height
                obAxisWall = New ChartAxisWall(ptPoints)
                Me.m_AxisWalls.m_Walls.Add(obAxisWall)

                Using obPen As New Pen(Me.CategoryAxis.Color)
                    g_obGraphics.DrawPolygon(obPen, ptPoints)
                End Using
            End If
        End Sub

        ''' <summary>
        ''' Draws horizontal grid bands, ticker marks and labels from the origin value up to
        ''' MaxValue. When the origin is above MinValue it also draws them down to MinValue, then
        ''' draws the left and right side walls and the axis label. Label sizes accumulate in
        ''' ValueAxis.m_TickerLabelRectangle, which only grows.
        ''' </summary>
        Friend Overrides Sub RenderValueAxis(ByVal bDrawGrid As Boolean)
            If Not Me.ValueAxis.Draw Then
                Trace.WriteLine("Value Axis Draw Option Not Set")
                Exit Sub
            End If

            m_fColumnThickness = Me.ChartDimensions.m_ChartRectangle.Width * m_fDepthFactor

            Dim penAxis As Pen = Nothing
            Dim gridPen As Pen = Nothing
            Dim subGridPen As Pen = Nothing
            Dim bOriginDrawn As Boolean = True

            Dim fValueAtOrigin As Single = 0
            Dim sz As SizeF
            Dim sTickerLabel As String = ""
            Dim ptCurrent(3) As PointF
            Dim iPoint As Integer
            For iPoint = 0 To 3
                ptCurrent(iPoint) = New PointF
            Next

            Dim ptMajorGridPoint As PointF
            Dim ptMajorSubGridPoint As PointF
            Dim ptFarSubGridPoint As PointF
            Dim ptSubGridPoint As PointF
            Dim ptSubGridEndPoint As PointF

            ' With a tick spacing of zero or less, no grid, tickers or labels are drawn, but the
            ' side walls below are still added and drawn.
            If Me.ValueAxis.AxisTicker.TickSpacing > 0 Then

                Try
                    ptMajorGridPoint = New PointF
                    ptMajorSubGridPoint = New PointF
                    ptFarSubGridPoint = New PointF
                    ptSubGridPoint = New PointF
                    ptSubGridEndPoint = New PointF

                    gridPen = New Pen(Me.ChartGrid.GridColor)
                    ' Grid and sub-grid pens take their dash styles from the grid line type
                    ' settings. The sub-grid pen exists only when DrawSubGrid is on, and the
                    ' sub-grid block also requires that flag.
                    gridPen.DashStyle = GraphicsEngine.LineUtil.GetDashStyle(Me.ChartGrid.GridLineType)

                    If Me.ChartGrid.DrawSubGrid Then
                        subGridPen = New Pen(Me.ChartGrid.SubGridColor)
                        subGridPen.DashStyle = GraphicsEngine.LineUtil.GetDashStyle(Me.ChartGrid.SubGridLineType)
                    End If

                    fValueAtOrigin = Me.GetValueAtOrigin
                    ' bOriginDrawn is true when the origin value equals MinValue, meaning nothing
                    ' lies below the origin and the second loop is skipped.
                    bOriginDrawn = (fValueAtOrigin = Me.ValueAxis.MinValue)

                    Dim fNormalAxisValue As Double
                    fNormalAxisValue = Me.ValueAxis.MaxValue - fValueAtOrigin
                    Dim iNormalAxisTickCount As Integer
                    iNormalAxisTickCount = CInt(Fix(fNormalAxisValue / Me.ValueAxis.AxisTicker.TickSpacing))

                    'Adjust the tick count only if the value of the Max Value is not exactly divisible into the tick spacing.
                    If iNormalAxisTickCount * fNormalAxisValue < fNormalAxisValue Then iNormalAxisTickCount += 1

                    Dim fCurrent As Single
                    fCurrent = fValueAtOrigin + Me.ValueAxis.AxisTicker.TickSpacing

                    Dim fPixelValueScale As Single
                    ' Pixels per value unit; for example, a height of 300 over a range of 0 to 150
                    ' gives 2.
                    fPixelValueScale = Me.ChartDimensions.m_ChartRectangle.Height / (Me.ValueAxis.MaxValue - Me.ValueAxis.MinValue)

                    Dim iTickIndex As Integer
                    iTickIndex = 0

                    Dim bContinue As Boolean = True
                    Do While bContinue
                        ' Tick index 0 is the origin itself, and index k is origin + k × spacing.
                        ' Example: origin 0, spacing 40 and MaxValue 150 give 0, 40, 80, 120, then
                        ' 150 after clamping, which ends the loop. The top of the axis therefore
                        ' always gets a label.
                        Dim fPointValue As Single = fValueAtOrigin
                        If iTickIndex > 0 Then
                            fPointValue = (iTickIndex - 1) * Me.ValueAxis.AxisTicker.TickSpacing + fCurrent
                        End If

                        'If its greater than the Max value, set it to Max value
                        If fPointValue > Me.ValueAxis.MaxValue Then
                            fPointValue = Me.ValueAxis.MaxValue
                            bContinue = False
                        End If

                        'Find the Start point on the Axis
                        ptMajorGridPoint.X = m_Axis.Origin.X
                        ptMajorGridPoint.Y = m_Axis.Origin.Y
                        If iTickIndex > 0 Then
                            ' Value to screen: 120 lies (120 − 0) × 2 = 240 pixels above the
                            ' origin's Y.
                            ptMajorGridPoint.Y = ptMajorGridPoint.Y - ((fPointValue - fValueAtOrigin) * (fPixelValueScale))
                        End If

                        'Now find the end Point of the grid
                        ptMajorSubGridPoint.X = ptMajorGridPoint.X
                        ptMajorSubGridPoint.Y = ptMajorGridPoint.Y - Me.ChartDimensions.m_ChartRectangle.Height

                        ' The grid band is a flat parallelogram like the floor: from the axis
                        ' point, up and right by the depth, across the chart width, and back. In
                        ' 2D mode it is one line of width plus depth.
                        If Me.ChartGrid.DrawGrid And bDrawGrid Then
                            ptCurrent(0).X = ptMajorGridPoint.X
                            ptCurrent(0).Y = ptMajorGridPoint.Y

                            ptCurrent(1).X = ptMajorGridPoint.X + m_fColumnThickness
                            ptCurrent(1).Y = ptMajorGridPoint.Y - m_fColumnThickness

                            ptCurrent(2).X = ptCurrent(1).X + Me.ChartDimensions.m_ChartRectangle.Width
                            ptCurrent(2).Y = ptCurrent(1).Y

                            ptCurrent(3).X = ptCurrent(0).X + Me.ChartDimensions.m_ChartRectangle.Width
                            ptCurrent(3).Y = ptCurrent(0).Y

                            If Me.ValueAxis.Draw2D Then
                                Dim ptEndPoint As PointF
                                ptEndPoint = New PointF(ptMajorGridPoint.X + Me.ChartDimensions.m_ChartRectangle.Width + _
                                                    m_fColumnThickness, ptMajorGridPoint.Y)
                                g_obGraphics.DrawLine(gridPen, ptMajorGridPoint, ptEndPoint)
                            Else
                                g_obGraphics.DrawPolygon(gridPen, ptCurrent)
                            End If
                        End If

                        If Me.ChartGrid.DrawGrid AndAlso Me.ChartGrid.DrawSubGrid Then
                            If bDrawGrid AndAlso iTickIndex > 0 Then
                                ' Sub-grid lines fill the interval between this tick and a point
                                ' one full tick spacing below it, even when this tick was clamped
                                ' to MaxValue. With SubGridLines 3 and a spacing of 80 pixels they
                                ' fall 20, 40 and 60 pixels above that lower point. Tick 0 gets
                                ' none.
                                ptFarSubGridPoint.Y = ptMajorGridPoint.Y + (Me.ValueAxis.AxisTicker.TickSpacing * fPixelValueScale)
                                ptFarSubGridPoint.X = ptMajorGridPoint.X
                                ptSubGridPoint.Y = ptMajorGridPoint.Y
                                ptSubGridEndPoint.Y = ptMajorSubGridPoint.Y
                                ptSubGridEndPoint.X = ptMajorGridPoint.X
                                ptSubGridPoint.X = ptSubGridEndPoint.X

                                Dim yInterval As Single
                                yInterval = (ptMajorGridPoint.Y - ptFarSubGridPoint.Y)
                                Dim ind As Integer
                                For ind = 1 To Me.ChartGrid.SubGridLines
                                    ptSubGridPoint.Y = ptFarSubGridPoint.Y + _
                                        (yInterval * ind) / (Me.ChartGrid.SubGridLines + 1)
                                    ptSubGridEndPoint.Y = ptSubGridPoint.Y
                                    ptCurrent(0).X = ptSubGridPoint.X
                                    ptCurrent(0).Y = ptSubGridPoint.Y

                                    ptCurrent(1).X = ptSubGridPoint.X + m_fColumnThickness
                                    ptCurrent(1).Y = ptSubGridPoint.Y - m_fColumnThickness

                                    ptCurrent(2).X = ptCurrent(1).X + Me.ChartDimensions.m_ChartRectangle.Width
                                    ptCurrent(2).Y = ptCurrent(1).Y

                                    ptCurrent(3).X = ptCurrent(0).X + Me.ChartDimensions.m_ChartRectangle.Width
                                    ptCurrent(3).Y = ptCurrent(0).Y

                                    If Me.ValueAxis.Draw2D Then
                                        Dim ptEndPoint As PointF

                                        ptEndPoint = New PointF(ptSubGridPoint.X + Me.ChartDimensions.m_ChartRectangle.Width + _
                                                            m_fColumnThickness, ptSubGridPoint.Y)
                                        g_obGraphics.DrawLine(subGridPen, ptSubGridPoint, ptEndPoint)
                                    Else
                                        g_obGraphics.DrawPolygon(subGridPen, ptCurrent)
                                    End If
                                Next
                            End If
                        End If

                        ' Ticker marks point left from the axis by TickerSize and use the grid
                        ' pen.
                        If Me.ValueAxis.AxisTicker.Draw Then
                            'Find the End point on the Axis
                            ptMajorSubGridPoint.X = ptMajorGridPoint.X - Me.ValueAxis.AxisTicker.TickerSize
                            ptMajorSubGridPoint.Y = ptMajorGridPoint.Y
                            g_obGraphics.DrawLine(gridPen, ptMajorGridPoint, ptMajorSubGridPoint)
                        End If

                        'Check for additional loop
                        If fPointValue >= Me.ValueAxis.MaxValue Then
                            bContinue = False
                        End If

                        'Find the Tick Label
                        If Me.ValueAxis.AxisTicker.FormatLabels Then
                            ' The label shows the clamped value, so the top label reads MaxValue
                            ' even when it is not a multiple of the spacing.
                            sTickerLabel = PELMEVEL.Reporting.Charts.Util.FormatUtil.FormatNumber(fPointValue, Me.Culture)
                        Else
                            sTickerLabel = fPointValue.ToString()
                        End If

                        ' The measured size is kept as a running maximum in
                        ' m_TickerLabelRectangle, across ticks and across calls. The text is
                        ' measured before GetAxisValueString rewrites it.
                        sz = g_obGraphics.MeasureString(sTickerLabel, Me.ValueAxis.AxisTicker.TickerLabelFont)
                        Me.ValueAxis.m_TickerLabelRectangle.Height = Math.Max(sz.Height, _
                            Me.ValueAxis.m_TickerLabelRectangle.Height)
                        Me.ValueAxis.m_TickerLabelRectangle.Width = Math.Max(sz.Width, Me.ValueAxis.m_TickerLabelRectangle.Width)

                        ' Labels are right-aligned against the axis. Their right edge sits
                        ' TickerLabelBuffer left of it, plus TickerSize when tickers are drawn,
                        ' and they are centred vertically on the tick.
                        ptMajorGridPoint.X = ptMajorGridPoint.X - (sz.Width + Me.ValueAxis.AxisTicker.TickerLabelBuffer)
                        If Me.ValueAxis.AxisTicker.Draw Then
                            ptMajorGridPoint.X -= Me.ValueAxis.AxisTicker.TickerSize
                        End If

                        ptMajorGridPoint.Y = ptMajorGridPoint.Y - sz.Height / 2

                        sTickerLabel = GetAxisValueString(sTickerLabel)

                        Using obBrush As SolidBrush = _
                            New SolidBrush(Me.ValueAxis.AxisTicker.TickerLabelColor)
                            g_obGraphics.DrawString(sTickerLabel, Me.ValueAxis.AxisTicker.TickerLabelFont, _
                                obBrush, ptMajorGridPoint)
                        End Using
                        iTickIndex = iTickIndex + 1
                    Loop

                    ' Second pass, for ticks below the origin, used only when the axis minimum is
                    ' lower than the origin value.
                    If Not bOriginDrawn Then
                        fCurrent = fValueAtOrigin - Me.ValueAxis.AxisTicker.TickSpacing
                        'The value of the Min Value is not exactly divisble into the Tick Spacing.
                        If (CDec(fCurrent) Mod CDec(Me.ValueAxis.AxisTicker.TickSpacing)) <> 0.0D Then
                            If Me.ValueAxis.AxisTicker.TickSpacing > fValueAtOrigin Then
                                fCurrent = fValueAtOrigin - Me.ValueAxis.AxisTicker.TickSpacing
                            Else
                                Dim iDivision As Integer
                                iDivision = CInt(Fix(fCurrent / Me.ValueAxis.AxisTicker.TickSpacing))
                                fCurrent = fValueAtOrigin - iDivision * Me.ValueAxis.AxisTicker.TickSpacing
                            End If
                        End If

                        iTickIndex = 0
                        bContinue = True
                        Do While bContinue
                            Dim fPointValue As Single = fValueAtOrigin
                            If iTickIndex > 0 Then
                                ' Example: with the origin at 0 and a spacing of 40, fCurrent is
                                ' −40 and the values run 0, −40, −80 and so on until one reaches
                                ' MinValue. There it is clamped and the loop stops, so MinValue
                                ' −100 ends with −100.
                                fPointValue += fCurrent - (iTickIndex - 1) * Me.ValueAxis.AxisTicker.TickSpacing
                            End If
                            If fPointValue < Me.ValueAxis.MinValue Then
                                fPointValue = Me.ValueAxis.MinValue
                            End If

                            If fPointValue <= Me.ValueAxis.MinValue Then
                                bContinue = False
                            End If

                            'FIND THE START POINT ON THE AXIS
                            ptMajorGridPoint.X = m_Axis.Origin.X
                            ptMajorGridPoint.Y = m_Axis.Origin.Y
                            If iTickIndex > 0 Then
                                ' Values below the origin move down the screen: −40 at a scale of
                                ' 2 lies 80 pixels below the origin's Y.
                                ptMajorGridPoint.Y += (fValueAtOrigin - fPointValue) * fPixelValueScale
                            End If

                            'NOW FIND THE END POINT OF THE GRID
                            ptMajorSubGridPoint.X = ptMajorGridPoint.X
                            ptMajorSubGridPoint.Y = ptMajorGridPoint.Y - Me.ChartDimensions.m_ChartRectangle.Height
                            ptMajorSubGridPoint.Y = ptMajorGridPoint.Y + Me.ValueAxis.AxisTicker.TickerSize

                            ' Below the origin only grid bands and labels are drawn, with no
                            ' ticker marks or sub-grid lines. Tick index 0 repeats the origin's
                            ' band and label from the first pass.
                            If Me.ChartGrid.DrawGrid And bDrawGrid Then
                                ptCurrent(0).X = ptMajorGridPoint.X
                                ptCurrent(0).Y = ptMajorGridPoint.Y

                                ptCurrent(1).X = ptMajorGridPoint.X + m_fColumnThickness
                                ptCurrent(1).Y = ptMajorGridPoint.Y - m_fColumnThickness

                                ptCurrent(2).X = ptCurrent(1).X + Me.ChartDimensions.m_ChartRectangle.Width
                                ptCurrent(2).Y = ptCurrent(1).Y

                                ptCurrent(3).X = ptCurrent(0).X + Me.ChartDimensions.m_ChartRectangle.Width
                                ptCurrent(3).Y = ptCurrent(0).Y
                                If Me.ValueAxis.Draw2D Then
                                    Dim ptEndPoint As PointF
                                    ptEndPoint = New PointF(ptMajorGridPoint.X + Me.ChartDimensions.m_ChartRectangle.Width + _
                                                    m_fColumnThickness, ptMajorGridPoint.Y)
                                    g_obGraphics.DrawLine(gridPen, ptMajorGridPoint, ptEndPoint)
                                Else
                                    g_obGraphics.DrawPolygon(gridPen, ptCurrent)
                                End If
                            End If

                            'Find the Tick Label
                            If Me.ValueAxis.AxisTicker.FormatLabels Then
                                sTickerLabel = PELMEVEL.Reporting.Charts.Util.FormatUtil.FormatNumber(fPointValue, Me.Culture)
                            Else
                                sTickerLabel = fPointValue.ToString()
                            End If

                            sz = g_obGraphics.MeasureString(sTickerLabel, Me.ValueAxis.AxisTicker.TickerLabelFont)
                            Me.ValueAxis.m_TickerLabelRectangle.Height = Math.Max(sz.Height, Me.ValueAxis.m_TickerLabelRectangle.Height)
                            Me.ValueAxis.m_TickerLabelRectangle.Width = Math.Max(sz.Width, Me.ValueAxis.m_TickerLabelRectangle.Width)

                            ptMajorGridPoint.X = ptMajorGridPoint.X - (sz.Width + Me.ValueAxis.AxisTicker.TickerLabelBuffer)
                            If Me.ValueAxis.AxisTicker.Draw Then
                                ptMajorGridPoint.X -= Me.ValueAxis.AxisTicker.TickerSize
                            End If
                            ptMajorGridPoint.Y = ptMajorGridPoint.Y - sz.Height / 2

                            sTickerLabel = GetAxisValueString(sTickerLabel)

                            Using obBrush As SolidBrush = _
                                    New SolidBrush(Me.ValueAxis.AxisTicker.TickerLabelColor)
                                g_obGraphics.DrawString(sTickerLabel, Me.ValueAxis.AxisTicker.TickerLabelFont, _
                                    obBrush, ptMajorGridPoint)
                            End Using
                            iTickIndex = iTickIndex + 1
                        Loop
                    End If

                Catch obException As Exception
                    Trace.WriteLine(obException.Message)
                    ' Any drawing failure is logged and rethrown as an ApplicationException with
                    ' the original as its inner exception. Finally disposes whichever pens were
                    ' created.
                    Throw New ApplicationException("Failed to draw chart grids", obException)
                Finally
                    If penAxis IsNot Nothing Then
                        penAxis.Dispose()
                    End If
                    If gridPen IsNot Nothing Then
                        gridPen.Dispose()
                    End If
                    If subGridPen IsNot Nothing Then
                        subGridPen.Dispose()
                    End If
                    penAxis = Nothing
                    gridPen = Nothing
                    subGridPen = Nothing
                End Try
            End If

            ' Left wall: an upright parallelogram from the axis start, its far edge shifted right
            ' and up by the depth, with both edges as tall as the chart rectangle.
            ptCurrent(0) = New PointF(m_Axis.X1.X, m_Axis.X1.Y)
            ptCurrent(1) = New PointF(ptCurrent(0).X + m_fColumnThickness, ptCurrent(0).Y - m_fColumnThickness)
            ptCurrent(2) = New PointF(ptCurrent(1).X, ptCurrent(1).Y - Me.ChartDimensions.m_ChartRectangle.Height)
            ptCurrent(3) = New PointF(ptCurrent(0).X, ptCurrent(0).Y - Me.ChartDimensions.m_ChartRectangle.Height)

            Dim obAxisWall As ChartAxisWall
            obAxisWall = New ChartAxisWall(ptCurrent)
            ' The wall is added whether or not Draw2D is set, so RenderAxisWalls can fill it even
            ' when only a line is drawn here.
            Me.m_AxisWalls.m_Walls.Add(obAxisWall)

            If Me.ValueAxis.Draw2D Then
                Dim ptEndPoint As PointF
                ptEndPoint = New PointF(ptCurrent(0).X, ptCurrent(0).Y - Me.ChartDimensions.m_ChartRectangle.Height)

                penAxis = New Pen(Me.ValueAxis.Color)
                Using penAxis
                    g_obGraphics.DrawLine(penAxis, ptCurrent(0), ptEndPoint)
                End Using
            Else
                penAxis = New Pen(Me.ValueAxis.Color)
                Using penAxis
                    g_obGraphics.DrawPolygon(penAxis, ptCurrent)
                End Using
            End If

            ' Right wall: the same shape moved right by the chart width. Like the left wall it
            ' joins m_AxisWalls, but it is outlined only in 3D mode.
            ptCurrent(0).X = ptCurrent(0).X + Me.ChartDimensions.m_ChartRectangle.Width
            ptCurrent(1).X = ptCurrent(1).X + Me.ChartDimensions.m_ChartRectangle.Width
            ptCurrent(2).X = ptCurrent(2).X + Me.ChartDimensions.m_ChartRectangle.Width
            ptCurrent(3).X = ptCurrent(3).X + Me.ChartDimensions.m_ChartRectangle.Width
            obAxisWall = New ChartAxisWall(ptCurrent)
            Me.m_AxisWalls.m_Walls.Add(obAxisWall)

            If Not Me.ValueAxis.Draw2D Then
                penAxis = New Pen(Me.ValueAxis.Color)
                Using penAxis
                    g_obGraphics.DrawPolygon(penAxis, ptCurrent)
                End Using
            End If

            If Me.ValueAxis.DrawLabel Then
                RenderValueAxisLabel()
            End If
        End Sub

#End Region

#Region "ROUTINES FOR THE AXIS LABELS"
        ''' <summary>
        ''' Draws a short horizontal tick of TickerSize at pt: to the right when bDrawOnRight is
        ''' set, which DrawData does for values below the origin, and to the left otherwise.
        ''' </summary>
        Friend Sub _DrawCategoryAxisTicker(ByVal pt As PointF, ByVal bDrawOnRight As Boolean)

            Dim ptStart As New PointF(pt.X, pt.Y)
            Dim ptEnd As New PointF(pt.X, pt.Y)

            If bDrawOnRight Then
                ptEnd.X += Me.CategoryAxis.AxisTicker.TickerSize
            Else
                ptEnd.X -= Me.CategoryAxis.AxisTicker.TickerSize
            End If

            Using obPen As New Pen(Me.CategoryAxis.AxisTicker.TickerColor)
                g_obGraphics.DrawLine(obPen, ptStart, ptEnd)
            End Using
        End Sub

        ''' <summary>
        ''' Renders the Category Name for the Bar (3D/2D) Charts
        ''' </summary>
        ''' <param name="strText">String Value to be rendered.</param>
        ''' <param name="pt">The Renders its at.</param>
        ''' <param name="fWidth">Max Width for the Category Ticker Label</param>
        ''' <param name="idx">Index of the ChartDataObject for which this Category Name is to be rendered</param>
        Friend Overloads Sub RenderCategoryAxisDataLegend(ByVal strText As String, ByVal pt As PointF _
            , ByVal fWidth As Single, ByVal fHeight As Single, ByVal idx As Integer, ByVal bOnTop As Boolean)

            'If the TickerTextDirection for CategoryAxis is diagonal, then Align the Diagonal Text by the CENTER 
            'of the DATA RECTANGLE.
            Dim rc As New RectangleF
            ' At first rc serves only as the layout box for measuring. It is fWidth wide and as
            ' tall as the gap from pt.Y down to the value axis label rectangle, so long text wraps
            ' within the slot width.
            rc.X = pt.X
            rc.Width = fWidth
            Dim fY As Single = Me.ValueAxis.m_AxisLabelRectangle.Y - pt.Y
            rc.Height = fY
            rc.Y = Me.ValueAxis.m_AxisLabelRectangle.Y

            Dim szLabel As SizeF
            szLabel = g_obGraphics.MeasureString(strText, Me.CategoryAxis.AxisTicker.TickerLabelFont, rc.Size)
            rc.Height = szLabel.Height
            rc.Width = fWidth
            ' The measured box is then moved so its bottom edge sits on pt.Y, putting the text
            ' just above pt, centred within fWidth.
            rc.Y = pt.Y - szLabel.Height

            Using sf As New StringFormat
                sf.Alignment = StringAlignment.Center

                Using obBrush As New SolidBrush(Me.CategoryAxis.AxisTicker.TickerLabelColor)
                    g_obGraphics.DrawString(strText, Me.CategoryAxis.AxisTicker.TickerLabelFont, obBrush, rc, sf)
                End Using
            End Using

        End Sub

        ''' <summary>
        ''' Renders the Category Name for the Bar (3D/2D) Charts
        ''' </summary>
        ''' <param name="strText">String Value to be rendered.</param>
        ''' <param name="pt">The Renders its at.</param>
        ''' <param name="fWidth">Max Width for the Category Ticker Label</param>
        ''' <param name="idx">Index of the ChartDataObject for which this Category Name is to be rendered</param>
        Friend Overrides Sub RenderCategoryAxisDataLegend(ByVal strText As String, ByVal pt As PointF _
            , ByVal fWidth As Single, ByVal idx As Integer)

            ' An empty category name draws nothing.
            If strText.Length = 0 Then Exit Sub
            Dim szText As SizeF

            szText = g_obGraphics.MeasureString(strText, Me.CategoryAxis.AxisTicker.TickerLabelFont)

            'If the TickerTextDirection for CategoryAxis is diagonal, then Align the Diagonal Text by the CENTER 
            'of the DATA RECTANGLE.
            Dim rc As New RectangleF
            rc.X = pt.X
            rc.Height = szText.Height
            rc.Width = szText.Width
            ' Horizontal labels start at the top of the category axis ticker label area, not at
            ' pt.Y.
            rc.Y = Me.CategoryAxis.m_TickerLabelRectangle.Y

            ' Diagonal text is anchored at the slot centre, 3 pixels below pt, and drawn by
            ' DrawingUtil instead of into the rectangle.
            If Me.CategoryAxis.AxisTicker._TickerTextDirection = TextDirectionType.Diagonal Then
                pt.X += fWidth / 2
                pt.Y += 3
                DrawingUtil.DrawDiagonalTickerText(g_obGraphics, strText, pt, Me.CategoryAxis.AxisTicker.TickerLabelFont, Me.CategoryAxis.AxisTicker.TickerLabelColor, True)
            Else
                ' When labels alternate between two rows, odd indices move down by one text height
                ' so neighbouring labels do not overlap; for example, indices 1 and 3 go in the
                ' second row.
                If m_bTickerLabelsInTwoRows AndAlso idx Mod 2 <> 0 Then
                    rc.Y = Me.CategoryAxis.m_TickerLabelRectangle.Y + szText.Height
                End If

                ' Centres the text in the slot: a width of 40 and text of 24 give X = pt.X + 8.
                ' The box is exactly the text width, so the centred StringFormat adds no further
                ' shift.
                rc.X = pt.X + (fWidth - szText.Width) / 2

                Using sf As New StringFormat
                    sf.Alignment = StringAlignment.Center

                    Using obBrush As New SolidBrush(Me.CategoryAxis.AxisTicker.TickerLabelColor)
                        g_obGraphics.DrawString(strText, Me.CategoryAxis.AxisTicker.TickerLabelFont, obBrush, rc, sf)
                    End Using
                End Using
            End If
        End Sub

#End Region


        ''' <summary>
        ''' Renders the Background of the ValueAxis and the CategoryAxis
        ''' </summary>
        Protected Overrides Sub RenderAxisWalls()
            ' The base class draws its part first. The walls collected by the axis methods are
            ' filled only when the collection's background Draw flag is set. Each wall then gets
            ' that colour, type, gradient factor and transparency copied onto its own attributes
            ' before rendering, replacing any settings of its own.
            MyBase.RenderAxisWalls()

            If Me.m_AxisWalls.BackgroundAttributes.Draw Then
                Dim obAxisWall As ChartAxisWall
                For Each obAxisWall In Me.m_AxisWalls.m_Walls
                    obAxisWall.BackgroundAttributes.Draw = True
                    obAxisWall.BackgroundAttributes.BackgroundColor = Me.m_AxisWalls.BackgroundAttributes.BackgroundColor
                    obAxisWall.BackgroundAttributes.BackgroundType = Me.m_AxisWalls.BackgroundAttributes.BackgroundType
                    obAxisWall.BackgroundAttributes.BackgroundGradientFactor = Me.m_AxisWalls.BackgroundAttributes.BackgroundGradientFactor
                    obAxisWall.BackgroundAttributes.Transparency = Me.m_AxisWalls.BackgroundAttributes.Transparency
                    obAxisWall.Render()
                Next
            End If
        End Sub

    End Class

End Namespace
