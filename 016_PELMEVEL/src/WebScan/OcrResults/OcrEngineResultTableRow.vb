' An OCR result row. Number starts at 1 and is the value OcrEngineResultTableRowCollection's Find
' and FindMaxRowNbr search; Fields exposes the row's own field collection for filling.
Imports System.ComponentModel

Namespace WebScan.OcrResults
Public Class OcrEngineResultTableRow
    Inherits OcrEngineResultObject

    Private m_Fields As New OcrEngineResultFieldCollection
    Private m_nPageNumber As Integer = 1

    Public Property Number() As Integer
        Get
            Return Me.m_nPageNumber
        End Get
        Set(ByVal Value As Integer)
            Me.m_nPageNumber = Value
        End Set
    End Property

    Public ReadOnly Property Fields() As OcrEngineResultFieldCollection
        Get
            Return m_Fields
        End Get
    End Property
End Class
End Namespace
