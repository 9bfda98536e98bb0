Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports PELMEVEL.Reporting.Charts.Collections
Namespace Reporting.Charts
''' <summary>
''' Line styling plus endpoint marker settings for a series. Defaults are thickness 1, solid and
''' blue, with markers drawn and using the line colors.
''' </summary>
<Serializable()> _
Public Class LineAttributes
    Dim m_fThickness As Single = 1
    Dim m_LineStyle As DashStyle = DashStyle.Solid
    Dim m_ColorType As ColorType = ColorType.DalmerenColors
    Dim m_Color As Color = Color.Blue
    Friend m_arrLineColors As New ColorCollection

    Dim m_bDrawEndpointMarkers As Boolean = True
    Dim m_MarkerColorType As ColorType = ColorType.DalmerenColors
    Friend m_arrMarkerColors As New ColorCollection
    Friend m_bMarkerColorsSameAsLine As Boolean = True

    Friend m_MarkerAttributes As New MarkerAttributes

    Public Property Thickness() As Single
        Get
            Thickness = Me.m_fThickness
        End Get
        Set(ByVal Value As Single)
            Me.m_fThickness = Value
        End Set
    End Property

    Public Property LineStyle() As DashStyle
        Get
            LineStyle = Me.m_LineStyle
        End Get
        Set(ByVal Value As DashStyle)
            Me.m_LineStyle = Value
        End Set
    End Property


    Public Property ColorType() As ColorType
        Get
            ColorType = Me.m_ColorType
        End Get
        Set(ByVal Value As ColorType)
            Me.m_ColorType = Value
        End Set
    End Property

    Public Property SingleColor() As Color
        Get
            SingleColor = Me.m_Color
        End Get
        Set(ByVal Value As Color)
            Me.m_Color = Value
        End Set
    End Property

    Public Property DrawEndpointMarkers() As Boolean
        Get
            DrawEndpointMarkers = Me.m_bDrawEndpointMarkers
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bDrawEndpointMarkers = Value
        End Set
    End Property

    Public Property MarkerColorType() As ColorType
        Get
            MarkerColorType = Me.m_MarkerColorType
        End Get
        Set(ByVal Value As ColorType)
            Me.m_MarkerColorType = Value
        End Set
    End Property

    Public Property MarkerColorsSameAsLine() As Boolean
        Get
            MarkerColorsSameAsLine = Me.m_bMarkerColorsSameAsLine
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bMarkerColorsSameAsLine = Value
        End Set
    End Property

    ''' <summary>
    ''' This is read-only so the marker settings object is never replaced; callers change its
    ''' members instead.
    ''' </summary>
    Public ReadOnly Property MarkerAttributes() As MarkerAttributes
        Get
            MarkerAttributes = Me.m_MarkerAttributes
        End Get
    End Property

End Class

<Serializable(), System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
Public Class CategoryAxis
    Inherits ChartAxis


    Dim m_bDrawTickerLabelsOnTop As Boolean


    Friend Sub New()
        MyBase.New()

        Me.Label.Text = "Categories"
    End Sub
    Public Property DrawTickerLabelsOnTop() As Boolean
        Get
            DrawTickerLabelsOnTop = Me.m_bDrawTickerLabelsOnTop
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bDrawTickerLabelsOnTop = Value
        End Set
    End Property
End Class


''' <summary>
''' Value axes start with the ticker drawn, at most 10 ticks and automatic spacing.
''' </summary>
<Serializable(), System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
Public Class ValueAxis
    Inherits ChartAxis


    Dim m_bDrawVerticalLabel As Boolean = True

    Dim m_iMaxTickCount As Integer
    Dim m_bAutoCalculateTickSpacing As Boolean

    Friend Sub New()
        MyBase.New()

        Me.Label.Text = "Values"
        Me.AxisTicker.Draw = True
        Me.m_iMaxTickCount = 10
        Me.m_bAutoCalculateTickSpacing = True
    End Sub

    Public Property DrawVerticalLabel() As Boolean
        Get
            DrawVerticalLabel = Me.m_bDrawVerticalLabel
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bDrawVerticalLabel = Value
        End Set
    End Property

    Public Property AutoCalculateTickSpacing() As Boolean
        Get
            AutoCalculateTickSpacing = Me.m_bAutoCalculateTickSpacing
        End Get

        Set(ByVal Value As Boolean)
            Me.m_bAutoCalculateTickSpacing = Value
        End Set
    End Property

    Public Property MaxTickCount() As Integer
        Get
            MaxTickCount = Me.m_iMaxTickCount
        End Get

        Set(ByVal Value As Integer)
            ' Only negative values are rejected; zero is accepted.
            If Value < 0 Then
                Throw New System.ArgumentException("Tick count should be a positive number", "TickCount")
            End If

            Me.m_iMaxTickCount = Value
        End Set
    End Property


    ''' <summary>
    ''' With manual spacing the TickSpacing set by the user is kept unless it gives more than
    ''' MaxTickCount ticks. In that case it is widened so exactly MaxTickCount ticks fill the range.
    ''' A range of 100 with spacing 5 gives 20 ticks, so with the default maximum the spacing
    ''' becomes 10. dSize is used only by the automatic path.
    ''' </summary>
    Friend Sub CalculateTickParameters(ByVal dSize As Double)
        Dim iTickCount As Integer = 0

        Dim dRange As Double = Me.MaxValue - Me.MinValue

        If Not Me.AutoCalculateTickSpacing Then
            ' The range is divided by the spacing and the result is truncated to an integer.
            iTickCount = CInt(Math.Truncate(dRange / Me.AxisTicker.TickSpacing))

            If Me.m_iMaxTickCount > 0 AndAlso iTickCount > Me.m_iMaxTickCount Then
                iTickCount = Me.m_iMaxTickCount
                Me.AxisTicker.TickSpacing = CSng(dRange) / iTickCount
            End If
        Else
            AutoCalculateSpacing(dSize)
        End If
    End Sub

    ''' <summary>
    ''' Automatic spacing does not consult MaxTickCount. It aims for 10 ticks when dSize is over 300
    ''' and 5 otherwise, and it only accepts a spacing found in the TickerSpaceCollection. When
    ''' neither try matches, the range is stretched to a whole number of the next higher spacing and
    ''' the search repeats.
    ''' </summary>
    Friend Sub AutoCalculateSpacing(ByVal dSize As Double)
        Dim iMaxTickCount As Integer = 10
        Dim dRange As Double = Me.MaxValue - Me.MinValue
        Dim dIdealTickSpace As Double = 0

        Dim dReducedTickSpace As Double = 0

        Dim iIndex As Integer = 0

        Dim dHigherTickSpace As Double = 0
        Dim bHigherTickSpaceExists As Boolean = False

        Dim spacing As New TickerSpace

        Dim spCollection As New TickerSpaceCollection

        Do
            'Determine ideal tick space for given range
            If dSize > 300 Then
                iMaxTickCount = 10
            Else
                iMaxTickCount = 5
            End If
            dIdealTickSpace = dRange / iMaxTickCount

            'Search for this ideal tick space in the collection
            spacing.Value = dIdealTickSpace
            iIndex = spCollection.BinarySearch(spacing)

            'An exact match is found if the given value exists in the tickspace collection
            'The binary search returns the index of this value
            If iIndex >= 0 Then
                Exit Do
            End If

            'If an exact match is not found, reduce the ideal space by 2 and find a match
            iMaxTickCount = 5

            dReducedTickSpace = dRange / iMaxTickCount
            spacing.Value = dReducedTickSpace
            iIndex = spCollection.BinarySearch(spacing)

            If iIndex >= 0 Then
                Exit Do
            End If

            'We have not found a match, lets find the next higher TickerSpace
            'The returned value is negative if a match is not found 
            'The negative value, if converted to positive and decreased by 1
            'represents the index where the higher space could be located
            spacing = spCollection.GetNextHigherTickerSpace(dIdealTickSpace, iIndex)

            'Calculate the diff between the higher space and the orginial tick space
            If dSize > 300 Then
                ' This is the extra range needed so that N ticks of the higher spacing cover the
                ' axis exactly. With 10 ticks, a range of 73 and a next higher spacing of 10, it
                ' is 100 - 73 = 27.
                dHigherTickSpace = (spacing.Value * 10) - dRange
            Else
                dHigherTickSpace = (spacing.Value * 5) - dRange
            End If

            dRange = dRange + dHigherTickSpace

            'Because we have rescaled the range to accomodate the higher tickspace
            'lets record this fact in our boolean value
            bHigherTickSpaceExists = True
        Loop


        ' Only the top of the axis moves; MinValue stays, so the added range sits above the data.
        If (bHigherTickSpaceExists) Then
            'Increase the max value only if a higher tick space exists.
            Me.MaxValue = Me.MaxValue + CSng(dHigherTickSpace)
        End If

        ' iMaxTickCount is the count that matched: 10 or 5 from the first try, or 5 from the
        ' reduced try.
        Me.AxisTicker.TickSpacing = CSng(dRange) / iMaxTickCount
    End Sub

End Class
End Namespace
