' Application exception carrying a fixed message about a column intersecting its container table.
Namespace WebScan.Lib
	Public Class DrawingColumnIntersectTableException
		Inherits ApplicationException
		Public Sub New()
			MyBase.New("Column intersets with container table")
		End Sub
	End Class
End Namespace
