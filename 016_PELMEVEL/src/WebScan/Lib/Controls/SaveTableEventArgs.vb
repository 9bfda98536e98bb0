' Event argument carrying a DrawingTable reference; handlers get the very object passed to the
' constructor, so changes to it are shared.
Namespace WebScan.Lib.Controls
	Public Class SaveTableEventArgs
		Inherits EventArgs

		' Variables
		Private m_table As Drawing.DrawingTable

		Public Sub New(ByVal obTable As Drawing.DrawingTable)
			m_table = obTable
		End Sub

		' Properties
		Public ReadOnly Property Table() As Drawing.DrawingTable
			Get
				Return m_table
			End Get
		End Property

	End Class
End Namespace
