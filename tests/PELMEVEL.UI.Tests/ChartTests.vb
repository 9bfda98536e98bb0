Imports System.Drawing
Imports System.IO
Imports PELMEVEL.Reporting.Charts
Imports Xunit

''' <summary>The chart job (Host verb chart), the value-axis scaling it rests on and the chart engine's drawing.</summary>
Public Class ChartTests

    ''' <summary>The verb's picture of the data, from a file data.csv in a folder of its own (the title is the file's name).</summary>
    Private Shared Function Render(ByVal type As String, ByVal text As String) As Bitmap
        Dim folder = Path.Combine(Path.GetTempPath(), "ui-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim data = Path.Combine(folder, "data.csv")
        IO.File.WriteAllText(data, text)
        Dim png = Path.ChangeExtension(data, ".png")
        Assert.Contains(type & ": ", HostRun.Run("chart", type, data, png))
        Return New Bitmap(png)
    End Function

    ''' <summary>The same values in another order (the same axes, legends and title) give another picture: the series are drawn.</summary>
    <Theory>
    <InlineData("BarChart2D")>
    <InlineData("BarChart3D")>
    <InlineData("ColumnChart2D")>
    <InlineData("ColumnChart3D")>
    <InlineData("LineChart2D")>
    <InlineData("PieChart2D")>
    <InlineData("PieChart3D")>
    <InlineData("XYLineChart2D")>
    <InlineData("XYLineChart3D")>
    <InlineData("XYPointChart2D")>
    Public Sub ChartVerbDrawsTheData(ByVal type As String)
        Using first = Render(type, "Region,Q1,Q2,Q3,Q4" & vbLf & "North,40,30,20,10" & vbLf & "South,25,25,25,25" & vbLf),
              second = Render(type, "Region,Q1,Q2,Q3,Q4" & vbLf & "North,10,20,30,40" & vbLf & "South,25,25,25,25" & vbLf)
            Assert.Equal(New Size(640, 480), first.Size)
            Dim differ As Integer = 0
            For x = 0 To first.Width - 1 Step 4
                For y = 0 To first.Height - 1 Step 4
                    If first.GetPixel(x, y) <> second.GetPixel(x, y) Then differ += 1
                Next
            Next
            Assert.True(differ > 20, type & ": " & differ & " sampled pixels differ")
        End Using
    End Sub

    ''' <summary>Plain data that stopped the verb is drawn: a second series longer than the first (colours were made for
    ''' the first only) and a zero in 3D columns (a gradient of height 0).</summary>
    <Theory>
    <InlineData("ColumnChart2D", "North,40,30|South,25,25,25")>
    <InlineData("ColumnChart3D", "North,40,30|South,25,25,25")>
    <InlineData("BarChart2D", "North,40,30|South,25,25,25")>
    <InlineData("BarChart3D", "North,40,30|South,25,25,25")>
    <InlineData("PieChart2D", "North,40,30|South,25,25,25")>
    <InlineData("PieChart3D", "North,40,30|South,25,25,25")>
    <InlineData("ColumnChart3D", "North,0,20,30")>
    Public Sub ChartVerbDrawsUnevenAndZeroData(ByVal type As String, ByVal rows As String)
        Using picture = Render(type, "Region,Q1,Q2,Q3" & vbLf & rows.Replace("|", vbLf) & vbLf)
            Assert.Equal(New Size(640, 480), picture.Size)
        End Using
    End Sub

    ''' <summary>The value axis covers the largest value of every series, not only of the last one.</summary>
    <Theory>
    <InlineData(GetType(ColumnChart2D))>
    <InlineData(GetType(ColumnChart3D))>
    <InlineData(GetType(BarChart2D))>
    Public Sub ValueAxisCoversAllSeries(ByVal type As Type)
        Dim table As New DataTable("t")
        table.Columns.Add("Name", GetType(String))
        table.Columns.Add("A", GetType(Double))
        table.Columns.Add("B", GetType(Double))
        table.Rows.Add("big", 170.0, 20.0)
        table.Rows.Add("small", 60.0, 100.0)
        Dim chart = CType(Activator.CreateInstance(type, ""), Chart)
        chart.ChartDataSource.UseEachRowAsSet = True
        chart.ChartDataSource.UseFirstColumnAsIslandLegend = True
        chart.ChartDataSource.Source = table
        Using stream As New MemoryStream()
            chart.RenderChart(Imaging.ImageFormat.Png, CType(stream, Stream))
        End Using
        Dim axis As ValueAxis = CType(type.GetProperty("ValueAxis").GetValue(chart), ValueAxis)
        Assert.True(axis.MaxValue >= 170, "max " & axis.MaxValue)
        Assert.True(axis.MaxValue < 400, "max " & axis.MaxValue)
        Assert.True(axis.MinValue <= 0, "min " & axis.MinValue)
    End Sub

    ''' <summary>A chart of one series of these values, 400 by 300, drawn to a picture.</summary>
    Private Shared Function Draw(ByVal chart As Chart, ByVal ParamArray values() As Double) As Bitmap
        Dim table As New DataTable("t")
        table.Columns.Add("Name", GetType(String))
        For i = 1 To values.Length
            table.Columns.Add("V" & i, GetType(Double))
        Next
        table.Rows.Add(New Object() {"a"}.Concat(values.Cast(Of Object)()).ToArray())
        chart.ChartDimensions.Width = 400
        chart.ChartDimensions.Height = 300
        chart.ChartDataSource.UseEachRowAsSet = True
        chart.ChartDataSource.UseFirstColumnAsIslandLegend = True
        chart.ChartDataSource.Source = table
        Dim stream As New MemoryStream()
        chart.RenderChart(Imaging.ImageFormat.Png, CType(stream, Stream))
        stream.Position = 0
        Return New Bitmap(stream)
    End Function

    ''' <summary>The endpoint markers of a 3D XY line in colours of their own are seen at every point, not filled over by
    ''' the line's band.</summary>
    <Fact>
    Public Sub XYLine3DMarkersShowOverTheBand()
        Dim chart As New XYLineChart3D("")
        chart.LineAttributes.ColorType = ColorType.RandomColors
        chart.LineAttributes.MarkerColorsSameAsLine = False
        Using picture = Draw(chart, 10, 20, 30, 40, 50)
            Dim markers = CType(GetType(LineAttributes).GetField("m_arrMarkerColors", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(chart.LineAttributes), ColorCollection)
            Dim marker = markers(0).Color.ToArgb(), count = 0
            For x = 0 To picture.Width - 1
                For y = 0 To picture.Height - 1
                    If picture.GetPixel(x, y).ToArgb() = marker Then count += 1
                Next
            Next
            Assert.True(count > 5 * 30, count & " pixels in the markers' colour")
        End Using
    End Sub

    ''' <summary>A circular gradient in a rectangle away from the origin is lightest at its ellipse's centre and even about
    ''' it, for whole and fractional bounds.</summary>
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub CircularGradientCentredInItsRectangle(ByVal fractional As Boolean)
        Dim bounds As New Rectangle(100, 60, 80, 80)
        Using picture As New Bitmap(200, 160), g = Graphics.FromImage(picture),
              brush = If(fractional, DrawingUtil.GetCircularGradientBrush(CType(bounds, RectangleF), Color.White, -200S, CGradientType.INSIDE_OUT),
                                     DrawingUtil.GetCircularGradientBrush(bounds, Color.White, -200S, CGradientType.INSIDE_OUT))
            g.FillRectangle(brush, bounds)
            Dim centre = picture.GetPixel(140, 100)
            Assert.True(centre.R > 230 AndAlso centre.G > 230 AndAlso centre.B > 230, centre.ToString())
            Dim left = picture.GetPixel(115, 100), right = picture.GetPixel(165, 100), top = picture.GetPixel(140, 75), bottom = picture.GetPixel(140, 125)
            Assert.True(Math.Abs(CInt(left.R) - right.R) < 12 AndAlso Math.Abs(CInt(top.R) - bottom.R) < 12, left.ToString() & right.ToString() & top.ToString() & bottom.ToString())
        End Using
    End Sub

    ''' <summary>A tick spacing set by hand below 1 is drawn, not divided by a spacing truncated to 0.</summary>
    <Fact>
    Public Sub ManualTickSpacingBelowOne()
        Dim chart As New ColumnChart2D("")
        chart.ValueAxis.AutoCalculateTickSpacing = False
        chart.ValueAxis.AxisTicker.TickSpacing = 0.5F
        Draw(chart, 1, 2, 3).Dispose()
        Assert.Equal(0.5F, chart.ValueAxis.AxisTicker.TickSpacing)
    End Sub

    ''' <summary>A 3D bar of length 0 (the value at the origin) with gradient colours is drawn.</summary>
    <Theory>
    <InlineData(BarColumnType.Rectangular)>
    <InlineData(BarColumnType.Cylinderical)>
    Public Sub ZeroBar3DWithGradients(ByVal type As BarColumnType)
        Dim chart As New BarChart3D("")
        chart.BarAttributes.BarColumnType = type
        chart.ChartColors.UseGradientColors = True
        Draw(chart, 0, 20, 30).Dispose()
    End Sub

    ''' <summary>Drawn again, the same chart gives the same picture: its series legend box does not grow.</summary>
    <Fact>
    Public Sub SecondRenderDrawsTheSame()
        Dim chart As New ColumnChart2D("")
        chart.ColumnAttributes.ColorType = ColorType.SingleColor
        chart.SeriesLegends.Draw = True
        Using first = Draw(chart, 10, 20, 30), second = Draw(chart, 10, 20, 30)
            For x = 0 To first.Width - 1
                For y = 0 To first.Height - 1
                    Assert.True(first.GetPixel(x, y) = second.GetPixel(x, y), "differs at " & x & "," & y)
                Next
            Next
        End Using
    End Sub

    ''' <summary>A border one pixel wide is seen on all four edges of the picture.</summary>
    <Fact>
    Public Sub BorderOnEveryEdge()
        Dim chart As New ColumnChart2D("")
        chart.BorderAttributes.Draw = True
        chart.BorderAttributes.Color = Color.Red
        Using picture = Draw(chart, 10, 20, 30)
            For Each edge In {New Point(0, 150), New Point(399, 150), New Point(200, 0), New Point(200, 299)}
                Dim c = picture.GetPixel(edge.X, edge.Y)
                Assert.True(c.R > c.G + 60 AndAlso c.R > c.B + 60, edge.ToString() & " " & c.ToString())
            Next
        End Using
    End Sub

    ''' <summary>A data reader whose rows cannot be charted (one column) is closed all the same.</summary>
    <Fact>
    Public Sub ReaderClosedWhenItsRowsFail()
        Dim table As New DataTable("t")
        table.Columns.Add("Name", GetType(String))
        table.Rows.Add("a")
        Dim chart As New ColumnChart2D("")
        Dim reader = table.CreateDataReader()
        chart.ChartDataSource.Source = reader
        Assert.ThrowsAny(Of Exception)(Sub() chart.RenderChart(Imaging.ImageFormat.Png, CType(New MemoryStream(), Stream)))
        Assert.True(reader.IsClosed)
    End Sub

    ''' <summary>Values near 1E-7 get a value axis: its scaling no longer loops for ever at the smallest standard unit.</summary>
    <Fact>
    Public Sub ValueAxisScalesTinyValues()
        Dim table As New DataTable("t")
        table.Columns.Add("Name", GetType(String))
        table.Columns.Add("A", GetType(Double))
        table.Columns.Add("B", GetType(Double))
        table.Rows.Add("tiny", 0.000000105, 0.00000011)
        Dim chart As New ColumnChart2D("")
        chart.ChartDataSource.UseEachRowAsSet = True
        chart.ChartDataSource.UseFirstColumnAsIslandLegend = True
        chart.ChartDataSource.Source = table
        Using stream As New MemoryStream()
            Assert.True(Threading.Tasks.Task.Run(Sub() chart.RenderChart(Imaging.ImageFormat.Png, CType(stream, Stream))).Wait(60000))
        End Using
    End Sub

End Class
