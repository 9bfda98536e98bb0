#Region "Imports"


Imports PELMEVEL.GraphicsEngine
Imports PELMEVEL.Reporting.Charts.Collections.ScatterPointCollection
Imports PELMEVEL.Reporting.Charts.Util


Imports System.Drawing.Drawing2D

Imports System.Drawing

#End Region
Namespace Reporting.Charts
    ''' <summary>
    ''' Holds one shaded region's bounds, color and legend text. The setters store values as given,
    ''' and no ordering between LowerBound and UpperBound is enforced here.
    ''' </summary>
    <Serializable()> _
Public Class ShadedRegion
#Region "Fields"
        Private m_dLowerBound As Double
        Private m_dUpperBound As Double
        Private m_Color As Color
        Private m_strLegend As String
#End Region
#Region "Constructors"
        Public Sub New()
            ' Legend starts as an empty string. ShadeColor starts as Color.Empty and both bounds
            ' start at 0 until set.
            m_strLegend = ""
        End Sub
#End Region
#Region "Properties"
        ''' <summary>
        '''       Gets or sets the lower bound of the shaded region
        ''' </summary>
        Public Property LowerBound() As Double
            Get
                Return m_dLowerBound
            End Get
            Set(ByVal Value As Double)
                m_dLowerBound = Value
            End Set
        End Property

        ''' <summary>
        '''       Gets or sets the upper bound of the shaded region
        ''' </summary>
        Public Property UpperBound() As Double
            Get
                Return m_dUpperBound
            End Get
            Set(ByVal Value As Double)
                m_dUpperBound = Value
            End Set
        End Property

        ''' <summary>
        '''       Gets or sets the shade color
        ''' </summary>
        Public Property ShadeColor() As Color
            Get
                Return m_Color
            End Get
            Set(ByVal Value As Color)
                m_Color = Value
            End Set
        End Property

        ''' <summary>
        '''       Gets or sets the legend text
        ''' </summary>
        Public Property Legend() As String
            Get
                Return m_strLegend
            End Get
            Set(ByVal Value As String)
                m_strLegend = Value
            End Set
        End Property
#End Region
    End Class
End Namespace
