' Event argument holding a mouse point for a right click, fixed at construction and read back
' through MousePoint.
Namespace WebScan.Lib.Controls

	Public Class RightMouseClickEventArgs
		Inherits EventArgs

		' Variables
		Private m_ptMouse As Point

		Public Sub New(ByVal mousePnt As Point)
			m_ptMouse = mousePnt
		End Sub

		' Properties	
		Public ReadOnly Property MousePoint() As Point
			Get
				Return m_ptMouse
			End Get
		End Property

	End Class
End Namespace
