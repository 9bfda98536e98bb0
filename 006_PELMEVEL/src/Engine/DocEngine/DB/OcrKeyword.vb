Imports System
Imports PELMEVEL.Util
Imports System.Windows.Forms
Imports System.Data

Namespace Engine.DocEngine.DB
''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
'class : OcrKeyword
'
'**Description:
'Class containing the attributes for the Keyword table.
'The table contains all the extraction logic information.
'The class elements are populated when executing the query
'the table.
'It is also used to store key information in order
'to be used within the code that doesn't originate in the
'database.
'
''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Public Class OcrKeyword

        ''' <summary>
        ''' One row of the keyword table with the per-field extraction switches. The parameterless
        ''' constructor leaves every switch False and FieldName Nothing, for keywords built in code.
        ''' </summary>
        Private m_strFieldName As String
        Private m_obEndByWord As Boolean
        Private m_obDate As Boolean
        Private m_obSkipEndLine As Boolean
        Private m_obHaveOneLine As Boolean
        Private m_obAddKeywordToOutput As Boolean
        Public m_obChkField As Boolean          'Set to true if the value that was extracted from the document
        'was truncated.  Ex: Extracting Concord from Conroe.  In order
        'to get the value, the keyword (Con) must be removed.
        Private m_obRecognizeAsInvoice As Boolean
        Private m_obFormat As Boolean
        Private m_obHaveOneWord As Boolean
        Private m_obHaveMultiValue As Boolean
        ''' <summary>
        ''' m_strValue and m_obChkField are public fields the DataRow constructor never sets. They
        ''' start as Nothing and False.
        ''' </summary>
        Public m_strValue As String

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Method:New
        'Purpose: Constructor.   Populates the properties of the class
        'Called from : Callers to the constructor


        Public Sub New()

        End Sub

        ''' <summary>
        ''' Each column is read by its exact name, so renaming a column in the table means changing
        ''' the matching string here. FieldName is the only text column; every other column is read
        ''' as a bit into a Boolean property.
        ''' </summary>
        Public Sub New(ByVal dr As DataRow)
            Dim helper As New DbUtil

            Me.IsEndByWord = helper.GetRowValue_Bit(dr, "IsEndByWord")
            Me.IsDate = helper.GetRowValue_Bit(dr, "IsDate")
            Me.IsSkipEndLine = helper.GetRowValue_Bit(dr, "IsSkipEndLine")
            Me.IsHaveOneLine = helper.GetRowValue_Bit(dr, "IsHaveOneLine")
            Me.AddKeywordToOutput = helper.GetRowValue_Bit(dr, "AddKeywordToOutput")
            Me.FieldName = helper.GetRowValue_String(dr, "FieldName")
            Me.IsRecognizeAsInvoice = helper.GetRowValue_Bit(dr, "IsRecognizeAsInvoice")
            Me.IsFormat = helper.GetRowValue_Bit(dr, "IsFormat")
            Me.IsHaveOneWord = helper.GetRowValue_Bit(dr, "IsHaveOneWord")
            Me.IsHaveMultiValue = helper.GetRowValue_Bit(dr, "IsHaveMultiValue")

        End Sub
        '''''''''''''''''''''
        'Class Properties    '
        '''''''''''''''''''''
        Public Property IsEndByWord() As Boolean
            Get
                Return m_obEndByWord
            End Get

            Set(ByVal Value As Boolean)
                m_obEndByWord = Value
            End Set

        End Property

        Public Property IsDate() As Boolean
            Get
                Return m_obDate
            End Get

            Set(ByVal Value As Boolean)
                m_obDate = Value
            End Set

        End Property

        Public Property IsSkipEndLine() As Boolean
            Get
                Return m_obSkipEndLine
            End Get

            Set(ByVal Value As Boolean)
                m_obSkipEndLine = Value
            End Set

        End Property

        Public Property IsHaveOneLine() As Boolean
            Get
                Return m_obHaveOneLine
            End Get

            Set(ByVal Value As Boolean)
                m_obHaveOneLine = Value
            End Set

        End Property

        Public Property AddKeywordToOutput() As Boolean
            Get
                Return m_obAddKeywordToOutput
            End Get

            Set(ByVal Value As Boolean)
                m_obAddKeywordToOutput = Value
            End Set

        End Property

        Public Property FieldName() As String
            Get
                Return m_strFieldName
            End Get

            Set(ByVal Value As String)
                m_strFieldName = Value
            End Set

        End Property

        Public Property IsRecognizeAsInvoice() As Boolean
            Get
                Return m_obRecognizeAsInvoice
            End Get

            Set(ByVal Value As Boolean)
                m_obRecognizeAsInvoice = Value
            End Set

        End Property

        Public Property IsFormat() As Boolean
            Get
                Return m_obFormat
            End Get

            Set(ByVal Value As Boolean)
                m_obFormat = Value
            End Set

        End Property

        Public Property IsHaveOneWord() As Boolean
            Get
                Return m_obHaveOneWord
            End Get

            Set(ByVal Value As Boolean)
                m_obHaveOneWord = Value
            End Set

        End Property

        Public Property IsHaveMultiValue() As Boolean
            Get
                Return m_obHaveMultiValue
            End Get

            Set(ByVal Value As Boolean)
                m_obHaveMultiValue = Value
            End Set

        End Property

    End Class
End Namespace
