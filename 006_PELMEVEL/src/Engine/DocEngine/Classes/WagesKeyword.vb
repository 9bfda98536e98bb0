' Holds the column layout and keyword settings used to split OCR text lines of wage pages into
' columns. Wages.GetWagesKeyword builds an instance from an XML file through
' XmlUtil.XmlToFromFile, which depends on the public constructor and read/write properties.
' ColumnProportionalSize and StartRowIdentifier set where the column boundaries fall on each page.
' ColumnMapping lets ProcessColumnData look up a column index by name, and IgnoredKeyword marks
' lines that are skipped.
Imports System.Xml.Serialization

Namespace Engine.DocEngine.Classes
    Public Class WagesKeyword
        'Fields to be compared to the OCR output. 
        Private _columnMapping() As String
        ''' <summary>
        ''' Passed to DocumentUtil.GetXCoordinateForEachColumn together with the first column's x
        ''' and the right-most x on the page. The length of the resulting boundary array decides how
        ''' many column values each line gets.
        ''' </summary>
        Private _columnProportionalSize As Decimal()
        Private _lastColumnAlignment As String
        ''' <summary>
        ''' A line is not split into columns when DocumentUtil.IsKeywordFound finds this text in it.
        ''' </summary>
        Private _ignoredKeyword As String
        Private _internalCustomerNumber As String
        Private _journalNumber As String
        Private _processingDate As String
        Private _payPeriodEnd As String
        Private _payPeriodFormat As String
        ''' <summary>
        ''' Passed to DocumentUtil.GetXCoordinateOfFirstColumn to find the left edge of the first
        ''' column on each page.
        ''' </summary>
        Private _startRowIdentifier As String

        Public Property StartRowIdentifier() As String
            Get
                Return _startRowIdentifier
            End Get
            Set(value As String)
                _startRowIdentifier = value
            End Set
        End Property

        Public Property PayPeriodFormat() As String
            Get
                Return _payPeriodFormat
            End Get
            Set(ByVal value As String)
                _payPeriodFormat = value
            End Set
        End Property

        Public Property PayPeriodEnd() As String
            Get
                Return _payPeriodEnd
            End Get
            Set(ByVal value As String)
                _payPeriodEnd = value
            End Set
        End Property

        Public Property ProcessingDate() As String
            Get
                Return _processingDate
            End Get
            Set(ByVal value As String)
                _processingDate = value
            End Set
        End Property

        Public Property JournalNumber() As String
            Get
                Return _journalNumber
            End Get
            Set(ByVal value As String)
                _journalNumber = value
            End Set
        End Property

        Public Property InternalCustomerNumber() As String
            Get
                Return _internalCustomerNumber
            End Get
            Set(ByVal value As String)
                _internalCustomerNumber = value
            End Set
        End Property

        Public Property IgnoredKeyword() As String
            Get
                Return _ignoredKeyword
            End Get
            Set(ByVal value As String)
                _ignoredKeyword = value
            End Set
        End Property

        Public Property LastColumnAlignment() As String
            Get
                Return _lastColumnAlignment
            End Get
            Set(ByVal value As String)
                _lastColumnAlignment = value
            End Set
        End Property

        Public Property ColumnProportionalSize() As Decimal()
            Get
                Return _columnProportionalSize
            End Get
            Set(ByVal value() As Decimal)
                _columnProportionalSize = value
            End Set
        End Property

        ''' <summary>
        ''' Its Length only sets the first size of the column value array, which Wages re-dims to
        ''' the boundary count on every line. Any index that GetColumnPosition returns from this
        ''' mapping must therefore be lower than the number of proportional sizes.
        ''' </summary>
        Public Property ColumnMapping() As String()
            Get
                Return Me._columnMapping
            End Get
            Set(ByVal Value() As String)
                Me._columnMapping = Value
            End Set
        End Property

        ''' <summary>
        ''' Leaves every field Nothing until the XML loader or a caller sets the properties.
        ''' </summary>
        Public Sub New()

        End Sub
    End Class
End Namespace
