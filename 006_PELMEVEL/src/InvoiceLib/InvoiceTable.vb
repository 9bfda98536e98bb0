' Friend data holder pairing a page number with a rectangle region and a column collection, with
' no validation or logic. Columns stays Nothing until assigned, and LocateRegion starts as an
' empty rectangle with zero position and size.
Namespace InvoiceLib
    Friend Class InvoiceTable
        Private m_iPage As Integer
        Private m_rcTable As System.Drawing.Rectangle
        Private m_obColumns As InvoiceTableColumnCollection

        Public Property PageNumber() As Integer
            Get
                Return m_iPage
            End Get
            Set(ByVal value As Integer)
                m_iPage = value
            End Set
        End Property

        Public Property LocateRegion() As System.Drawing.Rectangle
            Get
                Return m_rcTable
            End Get
            Set(ByVal value As System.Drawing.Rectangle)
                m_rcTable = value
            End Set
        End Property

        Public Property Columns() As InvoiceTableColumnCollection
            Get
                Return m_obColumns
            End Get
            Set(ByVal value As InvoiceTableColumnCollection)
                m_obColumns = value
            End Set
        End Property
    End Class
End Namespace
