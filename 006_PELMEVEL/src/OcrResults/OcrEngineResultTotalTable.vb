Option Strict On


Namespace OcrResults
	''' <summary>
	''' Represents a data grid's table.
	''' </summary>
	<Serializable()> Public Class OcrEngineResultTotalTable
		Inherits OcrEngineResultObject

#Region "members"
		''' <summary>
		''' Both collections are created in the constructor and never reassigned, so Rows and
		''' Columns are never Nothing. Callers fill them in place.
		''' </summary>
		Private m_TableRows As OcrEngineResultTableRowCollection
		Private m_TableColumns As OcrEngineResultTableColumnCollection

#End Region

#Region "construction logic"
		''' ----------------------------------------------------------------------------
		''' <summary>
		''' Constructor
		''' </summary>
		''' ----------------------------------------------------------------------------
		Public Sub New()
			m_TableRows = New OcrEngineResultTableRowCollection
			m_TableColumns = New OcrEngineResultTableColumnCollection
		End Sub
#End Region

#Region "public properties"
		''' ----------------------------------------------------------------------------
		''' <summary>
		''' Gets a collection of the table's columns.
		''' </summary>
		''' <value>
		''' <see cref="OcrEngineResultTableColumnCollection"/>.
		''' </value>
		''' ----------------------------------------------------------------------------
		Public ReadOnly Property Columns() As OcrEngineResultTableColumnCollection
			Get
				Return m_TableColumns
			End Get
		End Property

		''' ----------------------------------------------------------------------------
		''' <summary>
		''' Gets a collection of the table's rows.
		''' </summary>
		''' <value>
		''' <see cref="OcrEngineResultTableRowCollection"/>.
		''' </value>
		''' ----------------------------------------------------------------------------
		Public ReadOnly Property Rows() As OcrEngineResultTableRowCollection
			Get
				Return m_TableRows
			End Get
		End Property

#End Region
	End Class
End Namespace
