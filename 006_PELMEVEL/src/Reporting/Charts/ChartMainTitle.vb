Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.ComponentModel
Namespace Reporting.Charts
    '''' <summary>
    ''''  This class represents chart main title
    '''' </summary>
    '''' <remarks> You can set font, color etc for the title. 
    '''' Inherits from the base class  ChartTitle </remarks>
    <Serializable(), TypeConverter(GetType(ExpandableObjectConverter))> _
    Public Class ChartMainTitle
        Inherits ChartTitle

#Region "Member variables"
        Private m_fTitleFromTopBuffer As Single
#End Region

        Public Sub New()
            ' Title text starts 5 units below the point given by the top margin, unless
            ' TitlePaddingFromTop is changed.
            m_fTitleFromTopBuffer = 5.0
            ' GraphicsUnit.Pixel fixes the size at 14 pixels whatever the display DPI, unlike a
            ' point-sized font.
            Font = New Font("Arial", 14, FontStyle.Bold, GraphicsUnit.Pixel)
            BackgroundAttributes.BackgroundColor = Color.CadetBlue
            BorderAttributes.Draw = True
            BorderAttributes.Has3DEffect = True
            BorderAttributes.Color = Color.BlueViolet
            ' This sets the inherited text colour. It is separate from the border and background
            ' colours set above.
            Color = Color.Red
        End Sub

#Region "public members"
        '''' <summary>
        ''''  Buffer from top margin from which title string will be drawn
        '''' </summary>
        Public Property TitlePaddingFromTop() As Single
            Get
                Return m_fTitleFromTopBuffer
            End Get
            Set(ByVal Value As Single)
                m_fTitleFromTopBuffer = Value
            End Set
        End Property
#End Region
    End Class
End Namespace
