' Abstract, serializable base for one OCR result, holding its name, recognized text, page,
' rectangle, data type, style count and the suspect and template flags. Identity rests on Name
' alone, compared case-insensitively, plus the exact runtime type; text, page, rectangle and flags
' play no part in equality or hashing. A new result starts as suspect on page 0 with the Text data
' type, and the other fields stay at their defaults until their setters or the rectangle
' constructor fill them.
Namespace OcrResults
<Serializable()> Public MustInherit Class OcrEngineResultObject
    ''' <summary>
    ''' Friend so code in the assembly can set it without the property; it starts True, so a result
    ''' counts as suspect until something clears it.
    ''' </summary>
    Friend m_bIsSuspect As Boolean = True
    Private m_iPageNumber As Integer = 0
    Private m_bRecognizedByTemplate As Boolean
    Private m_strName As String
    Private m_iTotalStyles As Integer
    Private m_sText As String
    Private m_Rectangle As System.Drawing.Rectangle
    Private m_FieldDataType As OcrEngineResultFieldDataType = OcrEngineResultFieldDataType.Text

    Public Sub New()
    End Sub

    Public Sub New(ByVal rc As System.Drawing.Rectangle)
        m_Rectangle = rc
    End Sub

    Public Property Name() As String
        Get
            Return m_strName
        End Get
        Set(ByVal Value As String)
            m_strName = Value
        End Set
    End Property

    Public Property RecognizedText() As String
        Get
            Return m_sText
        End Get
        Set(ByVal Value As String)
            m_sText = Value
        End Set
    End Property

    Public Property PageNumber() As Integer
        Get
            Return m_iPageNumber
        End Get
        Set(ByVal Value As Integer)
            m_iPageNumber = Value
        End Set
    End Property

    Public Property IsSuspect() As Boolean
        Get
            Return m_bIsSuspect
        End Get
        Set(ByVal Value As Boolean)
            m_bIsSuspect = Value
        End Set
    End Property

    Public Property RecognizedByTemplate() As Boolean
        Get
            Return m_bRecognizedByTemplate
        End Get
        Set(ByVal Value As Boolean)
            m_bRecognizedByTemplate = Value
        End Set
    End Property

    Public Property ResultRectangle() As System.Drawing.Rectangle
        Get
            Return m_Rectangle
        End Get
        Set(ByVal Value As System.Drawing.Rectangle)
            m_Rectangle = Value
        End Set
    End Property

    Public Property TotalStyles() As Integer
        Get
            Return m_iTotalStyles
        End Get
        Set(ByVal Value As Integer)
            m_iTotalStyles = Value
        End Set
    End Property

    Public Property DataType() As OcrEngineResultFieldDataType
        Get
            Return m_FieldDataType
        End Get
        Set(ByVal Value As OcrEngineResultFieldDataType)
            m_FieldDataType = Value
        End Set
    End Property

    ''' <summary>
    ''' Object.Equals handles Nothing first (both Nothing gives True, one Nothing gives False) and
    ''' only then calls the overridden Equals, so this operator never recurses into itself.
    ''' </summary>
    Public Overloads Shared Operator =(ByVal o1 As OcrEngineResultObject, ByVal o2 As OcrEngineResultObject) As Boolean
        Return Object.Equals(o1, o2)
    End Operator


    Public Overloads Shared Operator <>(ByVal o1 As OcrEngineResultObject, ByVal o2 As OcrEngineResultObject) As Boolean
        ' Defined as the negation of = so the two operators can never disagree.
        Return Not (o1 = o2)
    End Operator

    ''' <summary>
    ''' Hashes with the current culture ignoring case so that names equal under Equals, such as
    ''' "Total" and "TOTAL", hash alike; a Nothing name hashes to 0. Because Name is writable, the
    ''' hash changes with it, so Name must not change while the object sits in a hashed collection.
    ''' </summary>
    Public Overloads Overrides Function GetHashCode() As Integer
        If m_strName Is Nothing Then Return 0
        Return System.StringComparer.CurrentCultureIgnoreCase.GetHashCode(m_strName)
    End Function

    Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then
            Return False
        End If
        ' Requires the exact same runtime type, so two different subclasses with the same name, or
        ' a subclass and its base, are never equal.
        If Not Me.GetType() Is obj.GetType() Then
            Return False
        End If
        Dim ob As OcrEngineResultObject = CType(obj, OcrEngineResultObject)

        ' Case-insensitive compare: "Total" equals "TOTAL", and two results of the same type that
        ' both have a Nothing name compare as equal.
        If String.Compare(Me.Name, ob.Name, True) <> 0 Then Return False


        Return True
    End Function
End Class

End Namespace
