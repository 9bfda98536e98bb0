' Event argument for a dialog request: it carries an action code and a DrawingTable in, and offers
' writable ActionValue, FieldType and ReturnCode out. The code and table are fixed at
' construction. The other three can be set by handlers. Since the raiser and every handler share
' this one object, those values are readable after the event returns.
Imports PELMEVEL.WebScan.TemplateManagement

Namespace WebScan.Lib.Controls
    Public Class ShowDialogEventArgs
        Inherits EventArgs

        ' Variables
        Private m_fType As OcrFieldDataType
        Private m_iRetCode As Integer
        Private m_table As Drawing.DrawingTable
        Private m_strAction As String = ""
        Private m_strActionValue As String = ""

        ''' <summary>
        ''' Sets only the code and the table; ActionValue stays "", ReturnCode stays 0 and FieldType
        ''' keeps its type's default until a handler assigns them.
        ''' </summary>
        Public Sub New(ByVal sActionCode As String, ByVal obTable As Drawing.DrawingTable)
            m_table = obTable
            m_strAction = sActionCode
        End Sub

        ' Properties	
        Public Property ActionValue() As String
            Get
                Return m_strActionValue
            End Get
            Set(ByVal Value As String)
                m_strActionValue = Value
            End Set
        End Property

        Public ReadOnly Property ActionCode() As String
            Get
                Return m_strAction
            End Get
        End Property

        Public Property FieldType() As OcrFieldDataType
            Get
                Return m_fType
            End Get
            Set(ByVal Value As OcrFieldDataType)
                m_fType = Value
            End Set
        End Property

        Public ReadOnly Property Table() As Drawing.DrawingTable
            Get
                Return m_table
            End Get
        End Property

        ''' <summary>
        ''' Stays 0 unless a handler sets it, so a raiser that reads it cannot tell "not set" from
        ''' an explicit 0.
        ''' </summary>
        Public Property ReturnCode() As Integer
            Get
                Return m_iRetCode
            End Get
            Set(ByVal Value As Integer)
                m_iRetCode = Value
            End Set
        End Property

    End Class

End Namespace
