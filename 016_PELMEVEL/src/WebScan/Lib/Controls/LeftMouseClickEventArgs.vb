' Event argument holding the point of a left click, fixed at construction and read-only as
' ClickPoint.
Namespace WebScan.Lib.Controls
	Public Class LeftMouseClickEventArgs
		Inherits EventArgs

		' Variables
		Private m_point As Point

		Public Sub New(ByVal pt As Point)
			m_point = pt
		End Sub

		' Properties	
		Public ReadOnly Property ClickPoint() As Point
			Get
				Return m_point
			End Get
		End Property

	End Class

End Namespace
