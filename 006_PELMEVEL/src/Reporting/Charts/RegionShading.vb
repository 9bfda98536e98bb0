Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports PELMEVEL.Reporting.Charts.Collections
Namespace Reporting.Charts
    '''' <summary>
    ''''		This class provides options for chart shading
    '''' </summary>
    ''''      Once you have added a chart to a windows form or 
    ''''      to a container, you can change at design time as well as at run time 
    <Serializable()> _
    Public Class RegionShading
        ''' <summary>
        ''' Both flags start False. Adding regions does not turn ShadeRegions on.
        ''' </summary>
        Private m_bShadeRegions As Boolean = False
        Private m_bDrawShadeLegend As Boolean = False
        ''' <summary>
        ''' This is created with the object and exposed only read-only, so every caller adds to this
        ''' one collection.
        ''' </summary>
        Private m_Regions As New ShadedRegionCollection()
#Region "Public members"
        '''' <summary>
        ''''		Whether to shade regions or not
        '''' </summary>
        Public Property ShadeRegions() As Boolean
            Get
                Return m_bShadeRegions
            End Get
            Set(ByVal Value As Boolean)
                m_bShadeRegions = Value
            End Set
        End Property
        '''' <summary>
        ''''		Whether to draw shade legend or not
        '''' </summary>
        Public Property DrawLegend() As Boolean
            Get
                Return m_bDrawShadeLegend
            End Get
            Set(ByVal Value As Boolean)
                m_bDrawShadeLegend = Value
            End Set
        End Property
        '''' <summary>
        ''''		Adds a region to shade
        '''' </summary>
        '''<param name="obRgn"></param>
        Public Function AddRegion(ByVal obRgn As ShadedRegion) As Integer
            ' Equivalent to Regions.Add(obRgn). It returns the index the collection assigns.
            Return m_Regions.Add(obRgn)
        End Function
        '''' <summary>
        ''''	A collection of regions
        '''' </summary>
        Public ReadOnly Property Regions() As ShadedRegionCollection
            Get
                Return m_Regions
            End Get
        End Property
#End Region

    End Class
End Namespace
