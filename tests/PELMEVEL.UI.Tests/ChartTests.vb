Imports System.Drawing
Imports System.IO
Imports PELMEVEL.Reporting.Charts
Imports Xunit

''' <summary>The chart job (Host verb chart) and the value-axis scaling it rests on.</summary>
Public Class ChartTests

    Private Shared Function Csv(ByVal text As String) As String
        Dim file = Path.Combine(Path.GetTempPath(), "ui-" & Guid.NewGuid().ToString("N") & ".csv")
        IO.File.WriteAllText(file, text)
        Return file
    End Function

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
    Public Sub ChartVerbRendersAPicture(ByVal type As String)
        Dim data = Csv("Region,Q1,Q2,Q3,Q4" & vbLf & "North,40,30,20,10" & vbLf & "South,25,25,25,25" & vbLf)
        Dim png = Path.ChangeExtension(data, ".png")
        Dim output = HostRun.Run("chart", type, data, png)
        Assert.Contains(type & ": ", output)
        Using bmp As New Bitmap(png)
            Assert.Equal(New Size(640, 480), bmp.Size)
            Dim colours As New HashSet(Of Integer)
            For x = 0 To bmp.Width - 1 Step 8
                For y = 0 To bmp.Height - 1 Step 8
                    colours.Add(bmp.GetPixel(x, y).ToArgb())
                Next
            Next
            Assert.True(colours.Count > 20, type & ": " & colours.Count & " colours")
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

End Class
