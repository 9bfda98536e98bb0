' Carries an action code and the drawing table it concerns to an event handler. The handler can
' write back a value, a field type and a return code through the settable properties. The
' constructor fixes only the code and the table.
Imports PELMEVEL.TemplateManagement
Imports PELMEVEL.Lib.Drawing

Namespace [Lib].Controls

Public Class ShowDialogEventArgs
    Inherits EventArgs
    Private m_obFieldType As OcrFieldDataType
    ''' <summary>
    ''' Reads as 0 until set.
    ''' </summary>
    Private m_iReturnCode As Integer

    Private m_obTable As DrawingTable  'the region associated with this action
    ''' <summary>
    ''' Starts empty so ActionCode and ActionValue read as an empty string rather than Nothing until
    ''' they are assigned.
    ''' </summary>
    Private m_sActionCode As String = ""
    Private m_sActionValue As String = ""


    Public Sub New(ByVal sActionCode As String, ByVal obTable As DrawingTable)
        m_obTable = obTable
        m_sActionCode = sActionCode
    End Sub

    Public Property ActionValue() As String
        Get
            Return m_sActionValue
        End Get
        Set(ByVal Value As String)
            m_sActionValue = Value
        End Set
    End Property

    Public ReadOnly Property ActionCode() As String
        Get
            Return m_sActionCode
        End Get
    End Property


    Property FieldType() As OcrFieldDataType
        Get
            Return m_obFieldType
        End Get
        Set(ByVal Value As OcrFieldDataType)
            m_obFieldType = Value
        End Set
    End Property

    ReadOnly Property Table() As DrawingTable
        Get
            Return m_obTable
        End Get
    End Property

    Public Property ReturnCode() As Integer
        Get
            Return m_iReturnCode
        End Get
        Set(ByVal Value As Integer)
            m_iReturnCode = Value
        End Set
    End Property


End Class
End Namespace
