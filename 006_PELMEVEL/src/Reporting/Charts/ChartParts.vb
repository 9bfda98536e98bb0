' Chart classes the renderers use and the code base lacked: point attributes, the 3D axis walls and the trace listener.
Imports System.Drawing.Drawing2D
Imports System.IO

Namespace Reporting.Charts

    ''' <summary>How the points of an XY point chart are drawn: shape, size, fill and the colours per series.</summary>
    <System.Serializable(), System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
    Public Class PointAttributes
        Inherits ChartElementAttributes

        Friend m_arrColors As ColorCollection = New ColorCollection()
        Private m_PointType As PointType = PointType.Circle
        Private m_fSize As Single = 8
        Private m_bDrawFilled As Boolean = True

        Public Property PointType() As PointType
            Get
                Return m_PointType
            End Get
            Set(ByVal Value As PointType)
                m_PointType = Value
            End Set
        End Property

        Public Property Size() As Single
            Get
                Return m_fSize
            End Get
            Set(ByVal Value As Single)
                m_fSize = Value
            End Set
        End Property

        Public Property DrawFilled() As Boolean
            Get
                Return m_bDrawFilled
            End Get
            Set(ByVal Value As Boolean)
                m_bDrawFilled = Value
            End Set
        End Property
    End Class

    ''' <summary>One wall (floor, ceiling or side) of a 3D chart's axis box: a polygon filled with its background.</summary>
    Public Class ChartAxisWall
        Inherits ChartElement

        Private m_Points() As PointF

        Public Sub New(ByVal points() As PointF)
            m_Points = CType(points.Clone(), PointF())
            BackgroundAttributes.Draw = False
        End Sub

        Friend Overrides Sub Render()
            If Not BackgroundAttributes.Draw Then Exit Sub
            Dim nAlpha As Integer = (100 - BackgroundAttributes.Transparency) * 255 \ 100
            Dim clr As Color = Color.FromArgb(nAlpha, BackgroundAttributes.BackgroundColor)
            Dim brush As Brush
            If BackgroundAttributes.BackgroundType = GraphicsEngine.BackgroundType.LinearGradient Then
                Using path As New GraphicsPath()
                    path.AddPolygon(m_Points)
                    Dim bounds As RectangleF = path.GetBounds()
                    If bounds.Width < 1 Then bounds.Width = 1
                    If bounds.Height < 1 Then bounds.Height = 1
                    brush = New LinearGradientBrush(bounds, clr, Color.FromArgb(nAlpha, ColorUtil.GetDarkColor(BackgroundAttributes.BackgroundColor, BackgroundAttributes.BackgroundGradientFactor)), LinearGradientMode.Vertical)
                End Using
            Else
                brush = New SolidBrush(clr)
            End If
            Using brush
                g_obGraphics.FillPolygon(brush, m_Points)
            End Using
        End Sub
    End Class

    ''' <summary>The walls of a 3D chart and the background they all share.</summary>
    Public Class ChartAxisWalls
        Friend m_Walls As New ArrayList()
        Private m_BackgroundAttributes As New BackgroundAttributes()

        Public ReadOnly Property BackgroundAttributes() As BackgroundAttributes
            Get
                Return m_BackgroundAttributes
            End Get
        End Property
    End Class

    ''' <summary>Writes the chart's trace output to a log file, each line optionally stamped with the time.</summary>
    Public Class PELMEVELTraceListener
        Inherits TextWriterTraceListener

        Private m_bUseTimeStamp As Boolean
        Private m_bNewLine As Boolean = True

        Public Sub New(ByVal fileName As String, ByVal append As Boolean, ByVal useTimeStamp As Boolean)
            MyBase.New(New StreamWriter(fileName, append))
            m_bUseTimeStamp = useTimeStamp
        End Sub

        Public Overrides Sub Write(ByVal message As String)
            If m_bNewLine AndAlso m_bUseTimeStamp Then MyBase.Write(DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss.fff") & " ")
            MyBase.Write(message)
            m_bNewLine = False
            Flush()
        End Sub

        Public Overrides Sub WriteLine(ByVal message As String)
            Write(message)
            MyBase.WriteLine(String.Empty)
            m_bNewLine = True
            Flush()
        End Sub
    End Class

    Public Delegate Sub PreLineRenderEventHandler(ByVal source As Object, ByVal e As Events.PreLineRenderingEventArgs)
    Public Delegate Sub PreColumnRenderEventHandler(ByVal source As Object, ByVal e As Events.PreColumnRenderingEventArgs)

End Namespace

Namespace Reporting.Charts.Events

    ''' <summary>Base of the chart's pre-render event arguments.</summary>
    Public Class ChartControlEventArgs
        Inherits EventArgs
    End Class

End Namespace
