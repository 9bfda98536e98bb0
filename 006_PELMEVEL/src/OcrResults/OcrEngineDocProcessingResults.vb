' Holds everything extracted from one document: its file name, the named result fields, the page
' collection, the table collection and a currency list, each exposed as a replaceable property.
' The collections are created together with the object, so a new instance never has Nothing
' collections unless a setter assigns Nothing. Clear and Clone work on the fields, tables and
' pages only.
Option Explicit On
Imports System.Xml.Serialization

Namespace OcrResults

<Serializable()> _
Public Class OcrEngineDocProcessingResults
    Implements ICloneable

    Private m_sFileName As String                               'Document file name
    Private m_Fields As New OcrEngineResultFieldCollection      'Passed and filtered fields collection
    Private m_DocumentPages As New OcrEngineDocumentPageCollection   'Document pages collection
    Private m_obCurrencyList As New InvoiceLib.CalcNumberFieldCollection
    Private m_Tables As New OcrEngineResultTableCollection              'String table collection

    Sub New()
        m_sFileName = ""
    End Sub
    ''''''''''''''''''''
    ' Class properties '
    ''''''''''''''''''''
    Public Property FileName() As String
        Get
            FileName = m_sFileName
        End Get
        Set(ByVal vNewValue As String)
            m_sFileName = vNewValue
        End Set
    End Property
    Public Property Fields() As OcrEngineResultFieldCollection
        Get
            Fields = m_Fields
        End Get
        Set(ByVal vNewValue As OcrEngineResultFieldCollection)
            m_Fields = vNewValue
        End Set
    End Property
    Public Property Tables() As OcrEngineResultTableCollection
        Get
            Tables = m_Tables
        End Get
        Set(ByVal vNewValue As OcrEngineResultTableCollection)
            m_Tables = vNewValue
        End Set
    End Property
    Public Property DocumentPages() As OcrEngineDocumentPageCollection
        Get
            DocumentPages = m_DocumentPages
        End Get
        Set(ByVal vNewValue As OcrEngineDocumentPageCollection)
            m_DocumentPages = vNewValue
        End Set
    End Property
    Public Property CurrencyList() As InvoiceLib.CalcNumberFieldCollection
        Get
            Return m_obCurrencyList
        End Get
        Set(ByVal vNewValue As InvoiceLib.CalcNumberFieldCollection)
            m_obCurrencyList = vNewValue
        End Set
    End Property

    '''''''''''''''
    ' Class methods '
    '''''''''''''''
    Sub Clear()

        ' FileName and CurrencyList are not reset, so a cleared object still carries the previous
        ' document's name and currency entries.
        m_Fields.Clear()

        m_Tables.Clear()

        m_DocumentPages.Clear()
    End Sub
    ''' <summary>
    ''' Builds a new results object and adds the elements of the tables, fields and pages
    ''' collections to it one by one, without cloning the elements themselves; the copy starts with
    ''' FileName empty and an empty CurrencyList, since neither is carried over.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Dim DocProcResults As New OcrEngineDocProcessingResults
        Dim Table As OcrEngineResultTable
        Dim Field As OcrEngineResultField
        Dim DocumentPage As OcrEngineDocumentPage

        For Each Table In Me.m_Tables
            DocProcResults.Tables.Add(Table)
        Next

        For Each Field In Me.m_Fields
            DocProcResults.Fields.Add(Field)
        Next

        For Each DocumentPage In Me.m_DocumentPages
            DocProcResults.DocumentPages.Add(DocumentPage)
        Next

        Return DocProcResults
    End Function

End Class
End Namespace
