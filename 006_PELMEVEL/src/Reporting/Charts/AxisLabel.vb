Imports System.Drawing
Imports System.Drawing.Design
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Windows.Forms.Design
Imports System.Drawing.Drawing2D
Imports PELMEVEL.Reporting.Charts.Diagnostics

Namespace Reporting.Charts
''' <summary>
''' A chart element that shows one line of text. SetLocation sizes its rectangle from the measured
''' text, and Render draws into that rectangle.
''' </summary>
<Serializable()> _
<TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
Public Class AxisLabel
    Inherits ChartElement
#Region "Data Members"
    Friend m_StringFormat As StringFormat
    Private m_strText As String

#End Region


#Region "Properties"

#Region "Public"

    Public Sub New()
    End Sub

    Public Property Text() As String
        Get
            Return m_strText
        End Get

        Set(ByVal Value As String)
            m_strText = Value
        End Set
    End Property


#End Region

#Region "Friend"
    ' Draws this axis label onto the image 
    Friend Overrides Sub Render()
        ' Without text nothing is drawn, not even the background. Only a trace line is written.
        If Text Is Nothing OrElse String.Empty = Text OrElse Text.Length = 0 Then
            Trace.WriteLine("No label text set for rendering")
            Return
        End If

        If Me.BackgroundAttributes.Draw Then
            ChartElement.RenderBackground(Me)
        End If

        ' The brush is released when drawing ends.
        Using Br As SolidBrush = New SolidBrush(Color)
            'Draw label text
            If Not (m_StringFormat Is Nothing) Then
                g_obGraphics.DrawString(Text, Font, Br, m_Rectangle, m_StringFormat)
            Else
                g_obGraphics.DrawString(Text, Font, Br, m_Rectangle.Location)
            End If
        End Using
    End Sub


    'This method is used by the axis class to set it's endpoints relative to the
    'entire user control. This is an additional step to be done
    '  because the axis object needs only to determine "relative" positions
    '  that is relative to top left corner of the axis rectangle
    ' This method should be supplied with the offset to the user control as set
    '  and adjust end coordinates accordingly
    Friend Sub SetLocation(ByVal pt As PointF)
        MyBase.SetLocation(pt)
        ' With empty text only the base location is updated, and the rectangle keeps its previous
        ' size.
        If Text Is Nothing OrElse Text.Length = 0 Then
            Return
        End If
        Dim szMeasure As SizeF = g_obGraphics.MeasureString(Text, Font)

        m_Rectangle.X = pt.X
        m_Rectangle.Y = pt.Y
        m_Rectangle.Width = szMeasure.Width
        m_Rectangle.Height = szMeasure.Height
        ' The border adds its width on both sides: text measuring 40 by 12 with a 1-unit border
        ' gives 42 by 14. Shadow space is added only when the border has a 3D effect and the
        ' background is drawn.
        If Me.BorderAttributes.Draw Then
            m_Rectangle.Width += (2 * Me.BorderAttributes.Width)
            m_Rectangle.Height += (2 * Me.BorderAttributes.Width)
            If Me.BorderAttributes.Has3DEffect AndAlso Me.BackgroundAttributes.Draw Then
                m_Rectangle.Width += (2 * Me.BorderAttributes.ShadowThickness)
                m_Rectangle.Height += (2 * Me.BorderAttributes.ShadowThickness)
            End If
        End If
    End Sub


#End Region

#End Region

End Class
End Namespace
