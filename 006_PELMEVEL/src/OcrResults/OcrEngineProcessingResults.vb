' Gathers what an OCR pass produced for one document: recognized fields, tables, images, table
' dumps, document pages and a total table. It also holds page geometry (offsets, width and height
' ratios, page and template rectangles), a degraded-page flag and a VAT percentage list. Producers
' add items through the collection properties and set geometry through the plain properties. Clear
' empties the result collections so the instance can be reused. Clone gives a new instance its own
' containers that share the same element objects.
Imports PELMEVEL.Wrapper
Imports PELMEVEL.OCR.ScanCore

Namespace OcrResults
''' <summary>
''' Because the class is marked Serializable, runtime serialization succeeds only if every field's
''' type is serializable as well.
''' </summary>
<Serializable()> Public Class OcrEngineProcessingResults
    Implements System.ICloneable
    Friend m_bPageDegraded As Boolean
    ''' <summary>
    ''' Fields, Tables, Images and TableDumps are exposed read-only, so these containers last as
    ''' long as the instance and only their contents change; DocumentPages and TotalTable can also
    ''' be replaced outright.
    ''' </summary>
    Private m_Fields As New OcrEngineResultFieldCollection()
    Private m_Tables As New OcrEngineResultTableCollection()
    Private m_Images As New OcrEngineResultImageCollection()
    Private m_DumpTables As New OcrEngineResultTableDumpCollection()
    Private m_DocumentPages As New OcrEngineDocumentPageCollection()
    Private m_TotalTable As New OcrEngineResultTotalTable()
    Private m_sFileName As String = ""
    ''' <summary>
    ''' Offsets start at 0 and ratios at 1.0 and change only through their properties; Clear leaves
    ''' them as they are.
    ''' </summary>
    Private m_bPageTemplateOffsetX As Integer = 0
    Private m_bPageTemplateOffsetY As Integer = 0
    Private m_bPageTemplateHeightRatio As Single = 1.0
    Private m_bPageTemplateWidthRatio As Single = 1.0
    ''' <summary>
    ''' The ArrayList holds Object items, so readers must cast each entry; Clear leaves this list
    ''' untouched and Clone does not carry it over.
    ''' </summary>
    Private m_bVATPercentages As New Collections.ArrayList

    Private m_bPageRectangle As New Rectangle
    Private m_bTemplateRc As Rectangle

    Public Property FileName() As String
        Get
            Return m_sFileName
        End Get
        Set(ByVal p_Value As String)
            m_sFileName = p_Value
        End Set
    End Property

    Public Property PageDegraded() As Boolean
        Get
            Return m_bPageDegraded
        End Get
        Set(ByVal value As Boolean)
            m_bPageDegraded = value
        End Set
    End Property

    Public Property PageTemplateOffsetX() As Integer
        Get
            Return m_bPageTemplateOffsetX
        End Get
        Set(ByVal Value As Integer)
            m_bPageTemplateOffsetX = Value
        End Set
    End Property

    Public Property PageTemplateOffsetY() As Integer
        Get
            Return m_bPageTemplateOffsetY
        End Get
        Set(ByVal Value As Integer)
            m_bPageTemplateOffsetY = Value
        End Set
    End Property
    Public Property PageRectangle() As Rectangle
        Get
            Return m_bPageRectangle
        End Get
        Set(ByVal Value As Rectangle)
            m_bPageRectangle = Value
        End Set
    End Property
    Public Property TemplateRc() As Rectangle
        Get
            Return m_bTemplateRc
        End Get
        Set(ByVal Value As Rectangle)
            m_bTemplateRc = Value
        End Set
    End Property
    Public Property PageTemplateHeightRatio() As Single
        Get
            Return m_bPageTemplateHeightRatio
        End Get
        Set(ByVal Value As Single)
            m_bPageTemplateHeightRatio = Value
        End Set
    End Property

    Public Property PageTemplateWidthRatio() As Single
        Get
            Return m_bPageTemplateWidthRatio
        End Get
        Set(ByVal Value As Single)
            m_bPageTemplateWidthRatio = Value
        End Set
    End Property

    Public Property VATPercentages() As Collections.ArrayList
        Get
            Return m_bVATPercentages
        End Get
        Set(ByVal Value As Collections.ArrayList)
            m_bVATPercentages = Value
        End Set
    End Property

    Public ReadOnly Property Fields() As OcrEngineResultFieldCollection
        Get
            Return m_Fields
        End Get
    End Property
    Public ReadOnly Property Tables() As OcrEngineResultTableCollection
        Get
            Return m_Tables
        End Get
    End Property
    Public ReadOnly Property Images() As OcrEngineResultImageCollection
        Get
            Return m_Images
        End Get
    End Property
    Public Property TotalTable() As OcrEngineResultTotalTable
        Get
            Return m_TotalTable
        End Get
        Set(ByVal p_Value As OcrEngineResultTotalTable)
            m_TotalTable = p_Value
        End Set
    End Property
    Public Property DocumentPages() As OcrEngineDocumentPageCollection
        Get
            Return m_DocumentPages
        End Get
        Set(ByVal value As OcrEngineDocumentPageCollection)
            m_DocumentPages = value
        End Set
    End Property

    Public ReadOnly Property TableDumps() As OcrEngineResultTableDumpCollection
        Get
            Return m_DumpTables
        End Get
    End Property

    ''' <summary>
    ''' clears all of the result tables and fields
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Clear()
        ' Empties the five collections in place, so any reference a caller holds to them now sees
        ' them empty. TotalTable, by contrast, is swapped for a new object, so a TotalTable
        ' fetched earlier keeps its old rows and columns. FileName, PageDegraded, geometry and
        ' VATPercentages survive the call.
        Tables.Clear()
        Fields.Clear()
        m_Images.Clear()
        m_DumpTables.Clear()
        m_DocumentPages.Clear()
        m_TotalTable = New OcrEngineResultTotalTable
    End Sub

    '''<summary>
    ''' Copy routine that returns a copied instance of this instance
    '''</summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        ' The copy gets new containers holding the same element references, so adding or removing
        ' items on one instance leaves the other unchanged, while edits to a shared element show
        ' in both. Only collection contents are carried over. FileName, PageDegraded, the offsets
        ' (0), the ratios (1.0), both rectangles and VATPercentages keep the new instance's
        ' defaults.
        Dim objResult As New OcrEngineProcessingResults

        'copy tables
        For Each objTable As OcrEngineResultTable In m_Tables
            ' Tables are added by reference, not duplicated, so both instances share each table
            ' object.
            objResult.Tables.Add(objTable)
        Next

        'copy field (shallow copy, because they are immutable)
        For Each objField As OcrEngineResultField In m_Fields
            objResult.Fields.Add(objField)
        Next

        'copy images (shallow copy, because they are immutable)
        For Each objImage As OcrEngineResultImage In m_Images
            objResult.Images.Add(objImage)
        Next
        For Each objDumpTable As OcrEngineResultTableDump In m_DumpTables
            objResult.TableDumps.Add(objDumpTable)
        Next

        'copy document pages
        For Each objImage As OcrEngineDocumentPage In m_DocumentPages
            ' Pages are shared by reference in the same way as the other collections.
            objResult.DocumentPages.Add(objImage)
        Next

        'copy TotalTable (shallow copy, because they are immutable)
        objResult.TotalTable = New OcrEngineResultTotalTable
        ' A fresh TotalTable is filled column by column and row by row, so the copy's Columns and
        ' Rows lists are separate from the original's, though each column and row object is
        ' shared.
        For Each objColumn As OcrEngineResultTableColumn In m_TotalTable.Columns
            objResult.TotalTable.Columns.Add(objColumn)
        Next
        For Each objRow As OcrEngineResultTableRow In m_TotalTable.Rows
            objResult.TotalTable.Rows.Add(objRow)
        Next

        Return objResult

    End Function


End Class

End Namespace
