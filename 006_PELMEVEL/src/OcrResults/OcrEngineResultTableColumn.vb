Option Strict On


Namespace OcrResults
	''' <summary>
	''' Represents a mapping to a field in the target table. 
	''' </summary>
	<Serializable()> Public Class OcrEngineResultTableColumn
		Inherits OcrEngineResultObject

#Region "members"
		Private m_Fields As OcrEngineResultFieldCollection

#End Region

#Region "construction logic"
		''' ----------------------------------------------------------------------------
		''' <summary>
		''' Constructor
		''' </summary>
		''' ----------------------------------------------------------------------------
		Public Sub New()
			' Created here and never reassigned, so Fields is never Nothing. Callers add fields to
			' it in place.
			m_Fields = New OcrEngineResultFieldCollection
		End Sub
#End Region

#Region "public properties"
		Public ReadOnly Property Fields() As OcrEngineResultFieldCollection
			Get
				Return m_Fields
			End Get
		End Property
#End Region

	End Class
End Namespace
