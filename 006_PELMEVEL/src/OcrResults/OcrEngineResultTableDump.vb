' Wraps a collection of table rows as a serializable result object. The constructor creates the
' collection once, and it is exposed read-only, so callers fill it in place rather than replacing
' it.
Imports System

Namespace OcrResults
	<Serializable()> _
	Public Class OcrEngineResultTableDump
		Inherits OcrEngineResultObject
		
#Region " Public Methods "
        Public Sub New()
            Me.m_TableRows = New OcrEngineResultTableRowCollection
        End Sub

        ''' <summary>
        ''' Returns the same instance on every call, and it is not Nothing after construction.
        ''' </summary>
        Public ReadOnly Property Rows() As OcrEngineResultTableRowCollection
            Get
                Return Me.m_TableRows
            End Get
        End Property

#End Region

#Region " Member variables "
        Private m_TableRows As OcrEngineResultTableRowCollection
#End Region

	End Class
End Namespace
