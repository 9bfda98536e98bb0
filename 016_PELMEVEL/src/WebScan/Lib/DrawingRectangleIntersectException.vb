' Exception for a rectangle that overlaps an existing one; it can carry the overlapped rectangle's
' identifier, which the parameterless constructor leaves Nothing.
Namespace WebScan.Lib
Public Class DrawingRectangleIntersectException
    Inherits System.ApplicationException

    Public Sub New()
        MyBase.New("Rectangle intersects with existing one")
    End Sub

    Public Sub New(ByVal strMessage As String, ByVal strRectId As String)
        MyBase.New(strMessage)
        m_strIntersectingRectangle = strRectId
    End Sub

    Public ReadOnly Property IntersectingRectangle() As String
        Get
            Return m_strIntersectingRectangle
        End Get
    End Property
    Private m_strIntersectingRectangle As String
End Class
End Namespace
