Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.ComponentModel
Namespace Reporting.Charts
    '''' <summary>
    ''''  This class represents chart subtitle
    '''' </summary>
    '''' <remarks> You can set font, color etc for the title. 
    '''' Inherits from the base class  ChartTitle </remarks>
    <Serializable(), TypeConverter(GetType(ExpandableObjectConverter))> _
    Public Class ChartSubTitle
        Inherits ChartTitle
#Region "Member variables"
        Private m_fTitleSubtitleDistance As Single
#End Region

        Public Sub New()
            ' The subtitle starts hidden because the inherited field is written directly. The main
            ' title leaves this flag as ChartTitle sets it.
            m_bDraw = False
            m_fTitleSubtitleDistance = 5.0
            ' This writes the field, not the Font property, so any code in that property's setter
            ' does not run. The size is 12 pixels, 2 below the main title.
            m_Font = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Pixel)
        End Sub

#Region "public members"

        Public Property TitleSubtitleDistance() As Single
            Get
                Return m_fTitleSubtitleDistance
            End Get
            Set(ByVal Value As Single)
                m_fTitleSubtitleDistance = Value
            End Set
        End Property
#End Region
    End Class

End Namespace
