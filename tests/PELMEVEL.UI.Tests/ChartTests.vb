Imports System.Drawing
Imports System.IO
Imports PELMEVEL.Reporting.Charts
Imports Xunit

''' <summary>The chart job (Host verb chart) and the value-axis scaling it rests on.</summary>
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
