' An OCR engine result table with its own row and column collections; the properties return those
' same instances, so callers fill the table by adding to them.
Imports System.ComponentModel

Namespace WebScan.OcrResults
Public Class OcrEngineResultTable
    Inherits OcrEngineResultObject

    Private m_Rows As New OcrEngineResultTableRowCollection
    Private m_Columns As New OcrEngineResultTableColumnCollection

    Public Sub New()
        MyBase.New()
    End Sub
    Public ReadOnly Property Columns() As OcrEngineResultTableColumnCollection
        Get
            Return Me.m_Columns
        End Get
    End Property
    Public ReadOnly Property Rows() As OcrEngineResultTableRowCollection
        Get
            Return m_Rows
        End Get
    End Property
End Class
End Namespace
