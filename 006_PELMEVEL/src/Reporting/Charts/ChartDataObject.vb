' Holds one chart data point as three Single values, each behind a read/write property that stores
' and returns it without checks.
#Region " Global Namespace Imports "
Imports System.Drawing.Drawing2D
Imports System.Math

#End Region

Namespace Reporting.Charts

    ''' <summary>
    ''' PieChart.ProcessChartData sets X from the category, Y from the value and Z from depth, which
    ''' falls back to 0 when unreadable.
    ''' </summary>
    Friend Class ChartDataObject

        ' the data objects
        Protected m_fX, m_fY, m_fZ As Single

        Friend Property X() As Single
            Get
                Return (m_fX)
            End Get
            Set(ByVal Value As Single)
                m_fX = Value
            End Set
        End Property

        Friend Property Y() As Single
            Get
                Return (m_fY)
            End Get
            Set(ByVal Value As Single)
                m_fY = Value
            End Set
        End Property

        Friend Property Z() As Single
            Get
                Return (m_fZ)
            End Get
            Set(ByVal Value As Single)
                m_fZ = Value
            End Set
        End Property
    End Class

End Namespace
