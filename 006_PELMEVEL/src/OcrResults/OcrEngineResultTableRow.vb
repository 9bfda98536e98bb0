Namespace OcrResults
#Region "Class OcrEngineResultTableRow"
    ''' <summary>
    ''' Represents the class which encapsulate a table row from a OCR engine result
    ''' </summary>
    <Serializable()> _
    Public Class OcrEngineResultTableRow
        Inherits OcrEngineResultObject

#Region " Private Data members"
        ''' <summary>
        ''' The collection that provides the fields in a row
        ''' </summary>
        Private m_RowFields As OcrEngineResultFieldCollection

        ''' <summary>
        ''' This identifies the sequence number of the fields in a row as compared to a page 
        ''' layout
        ''' </summary>
        Private m_iSeqNbr As Integer = 1

#End Region

#Region " Public Methods and Properties"
        ''' <summary>
        ''' Default constructor to be used for Creation of the Object
        ''' </summary>
        Public Sub New()
            m_RowFields = New OcrEngineResultFieldCollection()
        End Sub

        ''' <summary>
        ''' Property to get or set the number information for a row
        ''' </summary>
        ''' <value>A integer value which recognizes the sequence of the row in the table</value>
        ''' <returns>A integer value which recognizes the sequence of the row in the table</returns>
        Public Property Number() As Integer
            Get
                Return Me.m_iSeqNbr
            End Get

            Set(ByVal Value As Integer)
                m_iSeqNbr = Value
            End Set
        End Property
        ''' <summary>
        ''' Property to get the collection of fields (columns in a table)
        ''' </summary>
        ''' <value>The fields in the table (corresponding to the columns)</value>
        ''' <returns>A collection of objects which represent the fields found for the table</returns>
        Public ReadOnly Property Fields() As OcrEngineResultFieldCollection

            Get
                Return Me.m_RowFields
            End Get

        End Property

#End Region

    End Class
#End Region

End Namespace
