Option Strict On


Namespace OcrResults
	''' <summary>
	''' Represents an image file
	''' containing field's data.
	''' </summary>
	<Serializable()> Public Class OcrEngineResultImage
		Inherits OcrEngineResultObject

#Region "member"
		''' <summary>
		''' Created empty in the constructor and only exposed read-only. Callers add the data to
		''' this list, and every item must be serializable for the object to serialize.
		''' </summary>
		Private m_ByteArray As ArrayList
#End Region

#Region "construcion logic"
		''' ----------------------------------------------------------------------------
		''' <summary>
		''' constructor
		''' </summary>
		''' ----------------------------------------------------------------------------
		Public Sub New()
			m_ByteArray = New ArrayList
		End Sub 'New
#End Region

#Region "public properties"
		''' ----------------------------------------------------------------------------
		''' <summary>
		''' Gets the image data.
		''' </summary>
		''' <value>
		''' <see cref="ArrayList"/>.
		''' </value>
		''' ----------------------------------------------------------------------------
		Public ReadOnly Property ImageData() As ArrayList
			Get
				Return m_ByteArray
			End Get
		End Property
#End Region

	End Class
End Namespace
