' Event argument wrapping one Point, set at construction and exposed read-only as Location, so no
' handler can change it.
Option Strict On

Namespace WebScan.Lib.Controls

	Public Class GetFieldRectByPointEventArgs
		Inherits EventArgs

		' Variables
		Private m_loc As Point

		Public Sub New(ByVal loc As Point)
			m_loc = loc
		End Sub

#Region "Public key"

		' Properties
		Public ReadOnly Property Location() As Point
			Get
				Return m_loc
			End Get
		End Property
#End Region

	End Class

End Namespace
