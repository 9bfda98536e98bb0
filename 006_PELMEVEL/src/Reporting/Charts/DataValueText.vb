Imports System.ComponentModel
Imports PELMEVEL.GraphicsEngine

Namespace Reporting.Charts

    ''' <summary>
    ''' Chart value - The actual data-point, attributes
    ''' </summary>
    <Serializable(), _
    TypeConverter(GetType(ExpandableObjectConverter))> _
    Public Class DataValueText

        Inherits ChartElement

        '''<exclude/>
        Private m_bDraw As Boolean
        '''<exclude/>
        Private m_bFormatText As Boolean

        '''<exclude/>
        Private m_Direction As TextDirectionType
        '''<exclude/>
        Private m_bAutoAdjustDirection As Boolean

        '''<exclude/>
        Private m_fBuffer As Single

        '''<exclude/>
        Friend m_fMaxValueHeight As Single
        '''<exclude/>
        Friend m_fMaxValueWidth As Single

        '''<exclude/>
        Friend m_strUnitText As String

        Friend m_bDrawOutside As Boolean

        '''<exclude/>
        Friend m_bDrawValueUnits As Boolean

        '''<exclude/>
        Friend m_obMarker As ChartMarker2D

        ''' <summary>
        ''' m_fMaxValueHeight and m_fMaxValueWidth start at zero by default. The Max accumulation in
        ''' ProcessDataValue relies on that starting point.
        ''' </summary>
        Public Sub New ()
            ' Initialize whatever are needed internally
            m_bAutoAdjustDirection = True
            m_bFormatText = True
            m_bDraw = True
            m_bDrawOutside = True
            m_Direction = TextDirectionType.Horizontal
            m_fBuffer = 2
            m_strUnitText = "%"
            ' Created here and exposed read-only, so the marker is configured in place and is
            ' non-Nothing from construction.
            m_obMarker = New ChartMarker2D
        End Sub

        ''' <summary>
        ''' Draw or hide value texts
        ''' </summary>
        Public Property Draw() As Boolean
            Get
                Return m_bDraw
            End Get
            Set(ByVal Value As Boolean)
                m_bDraw = Value
            End Set
        End Property

        ''' <summary>
        ''' Draw data value texts outside of bars
        ''' </summary>
        Public Property DrawOutside() As Boolean
            Get
                Return m_bDrawOutside
            End Get
            Set(ByVal Value As Boolean)
                m_bDrawOutside = Value
            End Set
        End Property

        ''' <summary>
        ''' Buffer around text
        ''' </summary>
        Public Property TextPadding() As Single
            Get
                Return m_fBuffer
            End Get
            Set(ByVal Value As Single)
                m_fBuffer = Value
            End Set
        End Property

        ''' <summary>
        ''' Text Direction
        ''' </summary>
        Public Property Direction() As TextDirectionType
            Get
                Return m_Direction
            End Get
            Set(ByVal Value As TextDirectionType)
                m_Direction = Value
            End Set
        End Property

        ''' <summary>
        ''' If text does not fit in bar, rotate it to fit
        ''' If set, this overrides any direction setting
        ''' </summary>
        Public Property AutoAdjustDirection() As Boolean
            Get
                Return m_bAutoAdjustDirection
            End Get
            Set(ByVal Value As Boolean)
                m_bAutoAdjustDirection = Value
            End Set
        End Property
        ''' <summary>
        ''' When ChartType is PercentStackedBar, PercentStackedColumn,
        ''' PercentLineSeries, PercentAreaSeries, display "%" after data
        ''' value to say it's a percentage value
        ''' </summary>
        Public Property DrawUnits() As Boolean
            Get
                Return m_bDrawValueUnits
            End Get
            Set(ByVal Value As Boolean)
                m_bDrawValueUnits = Value
            End Set
        End Property

        ''' <summary>
        ''' Get the units scale for percentages ..say % or %age when using ChartType PercentStackedColumn, PercentStackedBar 
        ''' ChartTypes.PercentLineSeries,ChartTypes.PercentAreaSeries
        ''' </summary>
        Public Property UnitText() As String
            Get
                Return m_strUnitText
            End Get
            Set(ByVal Value As String)
                m_strUnitText = Value
            End Set
        End Property

        ''' <summary>
        ''' Draw a marker for the datavalue text (applicable for line/area series)
        ''' </summary>
        Public ReadOnly Property Marker() As ChartMarker2D
            Get
                Return m_obMarker
            End Get
        End Property

        ''' <summary>
        ''' The value determines whether the data value is text formatted/ has a unit scale set.
        ''' </summary>
        Public Property FormatText() As Boolean
            Get
                Return m_bFormatText
            End Get
            Set(ByVal Value As Boolean)
                m_bFormatText = Value
            End Set
        End Property

        ''' <summary>
        ''' Formats with the shared culture's number format, then appends a space and the unit text
        ''' when one is set. Example: 12.5 with unit "%" gives "12.5 %" under a culture using "." as
        ''' the decimal separator.
        ''' </summary>
        Friend Overloads Function FormatDataValueText(ByVal fVal As Single) As String
            Dim strDataValue As String = ""

            strDataValue = fVal.ToString(g_obCultureInfo.NumberFormat)

            ' VB compares Nothing as equal to String.Empty, so a Nothing unit text adds no suffix
            ' and does not throw.
            If Not (m_strUnitText = String.Empty) AndAlso m_strUnitText.Length <> 0 Then
                strDataValue = strDataValue & " " & m_strUnitText
            End If
            Return strDataValue
        End Function

        ''' <summary>
        ''' The actual data-point value is converted to string and,
        ''' if a unit text is set, the unit text is appended to it.
        ''' Then the resultant string is measured and m_fMaxValueHeight and 
        ''' m_fMaxValueWidth are set to contain approprirate values.
        ''' </summary>
        ''' <param name="fVal"></param>
        ''' <remarks></remarks>
        Friend Sub ProcessDataValue(ByVal fVal As Single)
            ' Keeps running maxima: each call can only raise the stored height and width, and
            ' nothing in this class lowers them. A new layout therefore needs them set back to
            ' zero first. Example: widths 30 then 24 leave 30.
            Dim obSizeF As SizeF
            Dim strDataValue As String = FormatDataValueText(fVal)

            ' Sizes are measured with the shared Graphics and this element's Font. They hold for
            ' text drawn with that same pair.
            obSizeF = g_obGraphics.MeasureString(strDataValue, Font)
            m_fMaxValueHeight = System.Math.Max(obSizeF.Height, m_fMaxValueHeight)
            m_fMaxValueWidth = System.Math.Max(obSizeF.Width, m_fMaxValueWidth)

        End Sub

        '''<exclude/>
        Friend Overrides Sub Render(ByVal obVal As Object)

            ' The background is painted before the text so the text lands on top of it.
            If BackgroundAttributes.Draw Then
                RenderBackground(Me)
            End If

            Dim strText As String = obVal.ToString()
            ' The brush is disposed after each draw. The text starts at the rectangle's top-left
            ' and is not clipped or wrapped.
            Using obBrush As New SolidBrush(Color)
                g_obGraphics.DrawString(strText, Font, obBrush, m_Rectangle.Location)
            End Using

        End Sub

    End Class
End Namespace
