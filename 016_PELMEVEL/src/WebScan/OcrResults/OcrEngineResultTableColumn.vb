' Pairs the base OCR result data with a column's own field collection, which is created with the
' instance, exposed read-only and never replaced.
Namespace WebScan.OcrResults
    Public Class OcrEngineResultTableColumn
        Inherits OcrEngineResultObject

        Private m_OcrEngineFields As OcrEngineResultFieldCollection = New OcrEngineResultFieldCollection()

        Public Sub New()

        End Sub

        Public ReadOnly Property Fields() As OcrEngineResultFieldCollection
            Get
                Return m_OcrEngineFields
            End Get
        End Property

    End Class

End Namespace
