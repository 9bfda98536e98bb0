Imports System.ComponentModel
Imports System.Web.UI
Imports PELMEVEL.GraphicsEngine
Imports System.Drawing.Drawing2D
Imports PELMEVEL.Reporting.Charts.Collections
Imports System.Collections.Specialized

Namespace Reporting.Charts

    ''' <summary>
    ''' The chart legend class - all legend related properties and parameters defined here
    ''' </summary>
    <Serializable(), _
    TypeConverter(GetType(ExpandableObjectConverter))> _
    Public Class ChartLegends

        Inherits ChartElement

#Region " Class Member Declarations "

        '''<exclude/>
        Private m_bDraw As Boolean
        '''<exclude/>
        Private m_DataValueFont As Font
        '''<exclude/>
        Private m_bDrawDataValues As Boolean

        '''<exclude/>
        Private m_LegendTextColor As Color
        '''<exclude/>
        Private m_bDrawLineThroughMarker As Boolean
        '''<exclude/>
        Private m_LegendLocationArea As LegendLocationArea
        '''<exclude/>
        Private m_LegendAlignment As LegendAlignmentType
        '''<exclude/>
        Private m_LegendPosition As PositionType
        '''<exclude/>
        Private m_sPeripheralPadding As Short
        '''<exclude/>
        Private m_sTextPadding As Short
        '''<exclude/>
        Private m_sLegendPadding As Short
        '''<exclude/>
        Private m_sMaxCharactersInLine As Short
        '''<exclude/>
        Private m_bUseMultipleLines As Boolean
        '''<exclude/>
        Private m_sMarkerSize As Short
        '''<exclude/>
        Private m_sLegendWidth As Short
        '''<exclude/>
        Friend m_collLegends As StringCollection

        Friend m_arrWidth As ArrayList
        '''<exclude/>
        Friend m_iCount As Integer
        ' Traditionally drawn legends, dimensions and co-ordinates
        '''<exclude/>
        Friend m_fLegendRectWidth As Single
        '''<exclude/>
        Friend m_fLegendRectHeight As Single
        '''<exclude/>
        Friend m_fMaxLegendTextWidth As Single
        '''<exclude/>
        Friend m_fMaxLegendTextHeight As Single
        '''<exclude/>
        Friend m_fTotalLegendTextWidth As Single
        '''<exclude/>
        Friend m_fAvgLegendTextWidth As Single
        '''<exclude/>
        Friend m_fMaxRectWidth As Single
        '''<exclude/>
        Friend m_bMultiRowHorizontalLegends As Boolean
        '''<exclude/>
        Friend m_sLegendRowCount As Short
        '''<exclude/>
        Friend m_iMaxLegendsInRow As Integer
        '''<exclude/>
        Friend m_CustomData As CustomLegendData
        '''<exclude/>
        Friend m_arrColors As ColorCollection
#End Region

#Region " Class Member Methods "
        Friend Sub New()
            InitializeObject()
        End Sub

        Private Sub InitializeObject()
            ' Legends stay hidden until Draw is set to True.
            m_bDraw = False
            m_bDrawDataValues = True
            m_bDrawLineThroughMarker = False

            m_LegendTextColor = Color.Black
            ' Both fonts are sized in pixels, so 10 stays 10 device pixels whatever the DPI.
            m_Font = New Font(g_strFontFamily, 10, FontStyle.Regular, GraphicsUnit.Pixel)
            m_DataValueFont = New Font(g_strDataFontFamily, 10, FontStyle.Regular, GraphicsUnit.Pixel)

            ' Legend
            m_fLegendRectWidth = 0
            ' Measured sizes start at zero. CreateRectangle adds the border to the width and
            ' height fields, so they must hold fresh measurements when it runs.
            m_fLegendRectHeight = 0
            m_fMaxLegendTextWidth = 0
            m_fMaxLegendTextHeight = 0
            m_fTotalLegendTextWidth = 0
            m_fAvgLegendTextWidth = 0

            m_iCount = 0
            m_sLegendWidth = 20

            ' The legend box is drawn with a silver gradient background and a 3D border unless
            ' these are changed.
            BackgroundAttributes.Draw = True
            BackgroundAttributes.BackgroundColor = Color.Silver
            BackgroundAttributes.BackgroundType = BackgroundType.Gradient

            BorderAttributes.Draw = True
            BorderAttributes.Has3DEffect = True

            m_LegendLocationArea = LegendLocationArea.PlotArea
            m_LegendAlignment = LegendAlignmentType.Vertical
            m_LegendPosition = PositionType.RightTop
            m_sPeripheralPadding = 1
            m_sTextPadding = 3
            m_sLegendPadding = 2
            m_sMaxCharactersInLine = 25
            m_bUseMultipleLines = False
            m_sMarkerSize = 8

            m_bMultiRowHorizontalLegends = False
            m_sLegendRowCount = 1
            m_iMaxLegendsInRow = 0

            ' Zero means no width limit, per the check in CreateRectangle.
            m_fMaxRectWidth = 0
            ' Created here and exposed read-only, so CustomLegendData is non-Nothing from
            ' construction.
            m_CustomData = New CustomLegendData()

            ' Both lists start empty rather than Nothing, so code can add to them without checking
            ' first.
            m_collLegends = New StringCollection
            m_arrWidth = New ArrayList

        End Sub

        ''' <summary>
        ''' This is the chart legend, usually displayed on 
        ''' right or left of the chart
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
        ''' Flag to draw datavalues along with legend
        ''' </summary>
        Public Property DrawDataValues() As Boolean
            Get
                Return m_bDrawDataValues
            End Get
            Set(ByVal Value As Boolean)
                m_bDrawDataValues = Value
            End Set
        End Property

        ''' <summary>
        ''' Font to be used for data-value and legend
        ''' </summary>
        Public Property DataValueFont() As Font
            Get
                Return m_DataValueFont
            End Get
            Set(ByVal Value As Font)
                m_DataValueFont = Value
            End Set
        End Property

        ''' <summary>
        ''' Color for legend text
        ''' </summary>
        Public Property TextColor() As Color
            Get
                Return m_LegendTextColor
            End Get
            Set(ByVal Value As Color)
                m_LegendTextColor = Value
            End Set
        End Property

        '''<exclude/>
        Friend Property LegendRectangle() As RectangleF
            Get
                Return m_Rectangle
            End Get
            Set(ByVal Value As RectangleF)
                ' Replaces whatever CreateRectangle computed. Render draws at this rectangle's
                ' location.
                m_Rectangle = Value
            End Set
        End Property

        ''' <summary>
        ''' Maximum width of rectangle in pixels
        ''' </summary>
        Public Property MaxRectangleWidth() As Single
            Get
                Return m_fMaxRectWidth
            End Get
            Set(ByVal Value As Single)
                m_fMaxRectWidth = Value
            End Set
        End Property

        ''' <summary>
        ''' legend padding from periphery in pixels
        ''' </summary>
        Public Property PeripheralPadding() As Short
            Get
                Return m_sPeripheralPadding
            End Get
            Set(ByVal Value As Short)
                m_sPeripheralPadding = Value
            End Set
        End Property

        ''' <summary>
        ''' text padding from legend rectangle in pixels
        ''' </summary>
        Public Property TextPadding() As Short
            Get
                Return m_sTextPadding
            End Get
            Set(ByVal Value As Short)
                m_sTextPadding = Value
            End Set
        End Property

        ''' <summary>
        ''' legend padding from chart rectangle in pixels
        ''' </summary>
        Public Property LegendPadding() As Short
            Get
                Return m_sLegendPadding
            End Get
            Set(ByVal Value As Short)
                m_sLegendPadding = Value
            End Set
        End Property

        ''' <summary>
        ''' Location of legend - plot or chart rectangle
        ''' </summary>
        Public Property LegendLocationArea() As LegendLocationArea
            Get
                Return m_LegendLocationArea
            End Get
            Set(ByVal Value As LegendLocationArea)
                m_LegendLocationArea = Value
            End Set
        End Property

        ''' <summary>
        ''' Horizontal or vertical legends
        ''' no effect on pie-charts
        ''' </summary>
        Public Property LegendAlignment() As LegendAlignmentType
            Get
                Return m_LegendAlignment
            End Get
            Set(ByVal Value As LegendAlignmentType)
                m_LegendAlignment = Value
            End Set
        End Property

        ''' <summary>
        ''' Legend position
        ''' </summary>
        Public Property LegendPosition() As PositionType
            Get
                Return m_LegendPosition
            End Get
            Set(ByVal Value As PositionType)
                m_LegendPosition = Value
            End Set
        End Property

        ''' <summary>
        ''' Number of characters in a single line of legend
        ''' </summary>
        Public Property MaxCharactersInLine() As Short
            Get
                Return m_sMaxCharactersInLine
            End Get
            Set(ByVal Value As Short)
                m_sMaxCharactersInLine = Value
            End Set
        End Property

        '''<exclude/>
        ''' <summary>
        ''' DO NOT USE
        ''' </summary>
        Public Property UseMultipleLines() As Boolean
            Get
                Return m_bUseMultipleLines
            End Get
            Set(ByVal Value As Boolean)
                m_bUseMultipleLines = Value
            End Set
        End Property

        ''' <summary>
        ''' Set the size of the legend marker
        ''' </summary>
        Public Property MarkerSize() As Short
            Get
                Return m_sMarkerSize
            End Get
            Set(ByVal Value As Short)
                m_sMarkerSize = Value
            End Set
        End Property

        ''' <summary>
        ''' Set the width of the legend
        ''' </summary>
        Public Property LegendWidth() As Short
            Get
                Return m_sLegendWidth
            End Get
            Set(ByVal Value As Short)
                m_sLegendWidth = Value
            End Set
        End Property

        ''' <summary>
        ''' Flag to draw line through Marker
        ''' </summary>
        Public Property DrawLineThroughMarker() As Boolean
            Get
                Return m_bDrawLineThroughMarker
            End Get
            Set(ByVal Value As Boolean)
                m_bDrawLineThroughMarker = Value
            End Set
        End Property
        ''' <summary>
        ''' This is a read-only property returning a custom data collection
        ''' that contains names and values that are used as labels and their
        ''' descriptions for the legends. This is an optional collection.
        ''' 
        ''' Note: 
        '''       Adding members to the collection is accomplished by calling:
        '''       CustomLegendData.Add("N", "North America Sales"), etc
        ''' </summary>
        <Browsable(True), _
         NotifyParentProperty(True), _
         DesignerSerializationVisibility(DesignerSerializationVisibility.Content), _
         PersistenceMode(PersistenceMode.InnerProperty)> _
        Public ReadOnly Property CustomLegendData() As CustomLegendData
            Get
                Return m_CustomData
            End Get
        End Property

#End Region

        ''' <summary>
        ''' srcList must not be Nothing, since Clone is called on it. The clone is stored, not
        ''' srcList itself.
        ''' </summary>
        Friend Sub SetLegendColors(ByVal srcList As ColorCollection)
            m_arrColors = CType(srcList.Clone(), ColorCollection)
        End Sub

        ''' <summary>
        ''' Builds the legend box from m_fLegendRectWidth and m_fLegendRectHeight and places it in
        ''' anchorRect according to LegendPosition. Those fields must hold the content size before
        ''' each call. The border is added to them in place, so a second call without re-measuring
        ''' grows the box again.
        ''' </summary>
        Friend Sub CreateRectangle(ByVal anchorRect As RectangleF)

            ' The border is added on both sides of the rectangle
            Dim fBorderPixels As Single = CSng(If(Me.BorderAttributes.Draw, Me.BorderAttributes.Width, 0))

            m_Rectangle = New RectangleF()

            ' Example: content 100 x 60 with a 1-pixel border gives 102 x 62.
            m_fLegendRectWidth += (2 * fBorderPixels)
            m_fLegendRectHeight += (2 * fBorderPixels)

            m_Rectangle.Width = m_fLegendRectWidth
            m_Rectangle.Height = m_fLegendRectHeight

            Select Case m_LegendPosition
                Case PositionType.Right
                    ' The box's right edge sits PeripheralPadding inside the anchor's right edge.
                    ' Example: anchor X 0, width 400, box width 102, padding 1 gives X 297.
                    m_Rectangle.X = anchorRect.X + anchorRect.Width - (m_fLegendRectWidth + PeripheralPadding)
                    ' Vertically centred. A box taller than the anchor gets a Y above
                    ' anchorRect.Y.
                    m_Rectangle.Y = anchorRect.Y + ((anchorRect.Height - m_fLegendRectHeight) / 2)
                Case PositionType.RightBottom
                    m_Rectangle.X = anchorRect.X + anchorRect.Width - (m_fLegendRectWidth + PeripheralPadding)
                    m_Rectangle.Y = anchorRect.Y + anchorRect.Height - m_fLegendRectHeight - PeripheralPadding
                Case PositionType.RightTop
                    m_Rectangle.X = anchorRect.X + anchorRect.Width - (m_fLegendRectWidth + PeripheralPadding)
                    m_Rectangle.Y = anchorRect.Y + PeripheralPadding
                Case PositionType.Left
                    m_Rectangle.X = anchorRect.X + PeripheralPadding
                    m_Rectangle.Y = anchorRect.Y + ((anchorRect.Height - m_fLegendRectHeight) / 2)
                Case PositionType.LeftTop
                    m_Rectangle.X = anchorRect.X + PeripheralPadding
                    m_Rectangle.Y = anchorRect.Y + PeripheralPadding
                Case PositionType.LeftBottom
                    m_Rectangle.X = anchorRect.X + PeripheralPadding
                    m_Rectangle.Y = anchorRect.Y + anchorRect.Height - m_fLegendRectHeight - PeripheralPadding
                Case PositionType.Bottom
                    m_Rectangle.X = anchorRect.X + ((anchorRect.Width - m_fLegendRectWidth) / 2)
                    ' The box lies inside anchorRect, with its bottom edge
                    ' PeripheralPadding above the anchor's bottom edge.
                    m_Rectangle.Y = anchorRect.Y + anchorRect.Height - (m_fLegendRectHeight + PeripheralPadding)
                Case PositionType.Top
                    m_Rectangle.X = anchorRect.X + ((anchorRect.Width - m_fLegendRectWidth) / 2)
                    ' For Top, only a PlotArea location puts the box at the anchor's top. Any
                    ' other location area puts it against the anchor's bottom edge.
                    If Me.LegendLocationArea = PELMEVEL.Reporting.Charts.LegendLocationArea.PlotArea Then
                        m_Rectangle.Y = anchorRect.Y + PeripheralPadding
                    Else
                        m_Rectangle.Y = anchorRect.Y + anchorRect.Height - (m_fLegendRectHeight + PeripheralPadding)
                    End If
                Case Else
                    ' Any PositionType value not listed above throws, so the rectangle is never
                    ' left unplaced.
                    Throw New ArgumentException("Invalid legend position type specified", "LegendPosition")
            End Select

            ' If the max legend width is specified, limit the rectangle to it
            If Me.MaxRectangleWidth > 0 Then
                ' A MaxRectangleWidth of zero or less means no limit.
                m_Rectangle.Width = System.Math.Min(m_fLegendRectWidth, Me.MaxRectangleWidth)
                If m_Rectangle.Width < m_fLegendRectWidth Then
                    ' The clipped box is shifted right by the trimmed amount so its right edge
                    ' stays put. Example: width 150, limit 120 and X 240 become X 270, with the
                    ' right edge still at 390. m_fLegendRectWidth keeps the full width.
                    m_Rectangle.X = m_Rectangle.X + (m_fLegendRectWidth - m_Rectangle.Width)
                End If
            End If
        End Sub


        '''<exclude/>
        Friend Overrides Sub Render(ByVal obVal As Object)
            ' Base rendering runs first, then the background, then the text at the box's top-left.
            ' Each later step paints over the earlier ones.
            MyBase.Render(obVal)

            If BackgroundAttributes.Draw Then
                RenderBackground(Me)
            End If

            Dim strText As String = obVal.ToString()
            ' The brush is disposed after each draw.
            Using obBrush As New SolidBrush(Color)
                g_obGraphics.DrawString(strText, Font, obBrush, m_Rectangle.Location)
            End Using

        End Sub

    End Class

End Namespace
