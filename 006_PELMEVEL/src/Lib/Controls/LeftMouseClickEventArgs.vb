' Event payload carrying one click position, set in the constructor and exposed read-only so
' handlers cannot change it.
Namespace [Lib].Controls
    Public Class LeftMouseClickEventArgs
        Inherits System.EventArgs

        Private m_ClickPt As System.Drawing.Point

        Public Sub New(ByVal pt As System.Drawing.Point)
            m_ClickPt = pt
        End Sub

        Public ReadOnly Property ClickPoint() As System.Drawing.Point
            Get
                Return m_ClickPt
            End Get
        End Property
    End Class
End Namespace
