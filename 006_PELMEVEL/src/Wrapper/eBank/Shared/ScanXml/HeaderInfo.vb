Option Explicit On 
Option Strict On

Namespace Wrapper.eBank.Shared.ScanXml
    Public Class HeaderInfo

		Public Property Name() As String
            Get
                Return mName
            End Get
            Set(ByVal Value As String)
                mName = Value
            End Set
        End Property
		Private mName As String		
        Public Property Rows() As RowInfoCollection
			Get
				Return mRows
			End Get
            Set(ByVal Value As RowInfoCollection)
                mRows = Value
            End Set
        End Property
		''' <summary>
		''' Starts as a new empty collection, so Rows on a fresh instance is never Nothing unless a
		''' caller assigns Nothing.
		''' </summary>
		Private mRows As New RowInfoCollection
    End Class
End Namespace
