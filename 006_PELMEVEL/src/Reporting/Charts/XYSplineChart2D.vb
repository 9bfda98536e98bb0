Namespace Reporting.Charts
#Region " XYSplineChart2D "

''' <summary>
''' Draws each series as one smooth curve through all its points with Graphics.DrawCurve. Axes and
''' value labels come from XYLineChart2D.
''' </summary>
Public Class XYSplineChart2D
    Inherits XYLineChart2D

#Region " Class Member Declarations "

#End Region

#Region " Class Constant Member Declarations "

#End Region

#Region " Class Property Declarations "

    'LineAttributes property is already declared in the base XYLineChart class

#End Region

#Region " Class Constructor(s) "

    ''' <summary>
    ''' ChartType is set after the base constructor, replacing the XYLineChart2D value it assigned.
    ''' </summary>
    Public Sub New(ByVal strEvidence As String)
        MyBase.New(strEvidence)
        Me.ChartType = PELMEVEL.Reporting.Charts.ChartType.XYSplineChart2D
    End Sub


#End Region

#Region " Class Method Declarations "

    ''' <summary>
    ''' Render the line chart data
    ''' </summary>
    Friend Overrides Sub _RenderData()
        'we need to draw circle markers
        Dim rectMarker As RectangleF
        rectMarker = Nothing
        rectMarker.Height = Me.LineAttributes.MarkerAttributes.Size
        rectMarker.Width = Me.LineAttributes.MarkerAttributes.Size

        'go by each series
        For nInstance As Integer = 0 To m_obDataSeriesNodes.Count - 1
            'color and draw line as appropriate
            Dim colorSeries, colorMarker As Color
            colorSeries = Me.LineAttributes.m_arrLineColors.Item(nInstance).Color
            colorMarker = Color.Blue

            'only set the color if we are drawing the marker points
            If Me.LineAttributes.DrawEndpointMarkers Then
                colorMarker = Me.LineAttributes.m_arrMarkerColors.Item(nInstance).Color
            End If

            'create line pen using appropriate properties
            Dim penLine As Pen
            penLine = New Pen(colorSeries, Me.LineAttributes.Thickness)
            penLine.DashStyle = Me.LineAttributes.LineStyle
            Dim lstSeries As ArrayList
            lstSeries = Me.m_obSeriesList(nInstance)
            Dim nDataPointsCount As Integer
            nDataPointsCount = lstSeries.Count
            ' An upper bound of nDataPointsCount - 1 gives one slot per record, so array indexes
            ' match nRecord. Markers and labels are painted while points are collected, so the
            ' curve is drawn over them.
            Dim arrPoints(nDataPointsCount - 1) As PointF

            Dim nRecord As Integer
            Dim x, y As Single
            Dim nValid As Integer = 0

            'draw the data for this series
            For nRecord = 0 To nDataPointsCount - 1
                Dim dataObj As ChartDataObject
                dataObj = lstSeries.Item(nRecord)

                If dataObj Is Nothing = False Then
                    'get first (x,y) coordinate
                    x = dataObj.X - Me.XAxis.MinValue
                    y = dataObj.Y - Me.YAxis.MinValue

                    'translate actual localized coordinate to pixels from axis origin
                    arrPoints(nRecord).X = m_Axis.Origin.X + (x * m_fXScale)
                    arrPoints(nRecord).Y = m_Axis.Origin.Y - (y * m_fYScale)

                    ' These markers are filled circles centred on the point and drawn directly, so
                    ' MarkerTypes does not apply. Size 8 at (100, 50) fills the square from (96,
                    ' 46).
                    If Me.LineAttributes.DrawEndpointMarkers Then
                        Using br As SolidBrush = New SolidBrush(colorMarker)
                            rectMarker.X = arrPoints(nRecord).X - (Me.LineAttributes.MarkerAttributes.Size / 2)
                            rectMarker.Y = arrPoints(nRecord).Y - (Me.LineAttributes.MarkerAttributes.Size / 2)
                            ChartElement.g_obGraphics.FillEllipse(br, rectMarker)
                        End Using
                    End If

                    'Draw values at the end points if specified
                    If Me.DataValueText.Draw Then
                        Me.RenderDataValue(arrPoints(nRecord).X, arrPoints(nRecord).Y, dataObj.Y.ToString, Me.DataValueText.Color)
                    End If
                    arrPoints(nValid) = arrPoints(nRecord)
                    nValid += 1
                End If
            Next
            ReDim Preserve arrPoints(nValid - 1)
            'draw the series curve
            If nValid > 1 Then
                ChartElement.g_obGraphics.DrawCurve(penLine, arrPoints)
            End If
            penLine.Dispose()
        Next
    End Sub

#End Region

End Class

#End Region

End Namespace
