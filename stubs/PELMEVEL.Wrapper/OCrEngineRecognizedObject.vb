' Stand-in copy (PELMEVEL.Wrapper) of 016 WebScan/OcrResults/OCrEngineRecognizedObject.vb, in namespace PELMEVEL.OcrResults.
Option Strict On
Option Explicit On

Imports System.Drawing
Imports System.Text

Namespace OcrResults
''' <summary>
''' Base for recognized items. It holds a bounding rectangle and text that is built up in pieces
''' through AppendRecognizedText.
''' </summary>
<Serializable()> Public MustInherit Class OcrEngineRecognizedObject
    Private m_RecognizedRectangle As Rectangle = New Rectangle
    Private m_RecognizedText As New StringBuilder

    Public Property RecognizedRectangle() As Rectangle
        Get
            Return Me.m_RecognizedRectangle
        End Get
        Set(ByVal Value As Rectangle)
            Me.m_RecognizedRectangle = Value
        End Set
    End Property

    ''' <summary>Settable so that an OCR result stored as XML (XmlSerializer) keeps its text.</summary>
    Public Property RecognizedText() As String
        Get
            Return Me.m_RecognizedText.ToString
        End Get
        Set(ByVal Value As String)
            Me.m_RecognizedText = New StringBuilder(Value)
        End Set
    End Property

    ''' <summary>
    ''' Swaps in a new builder instead of clearing the old one, so RecognizedText then returns an
    ''' empty string.
    ''' </summary>
    Public Sub RemoveRecognizedText()
        Me.m_RecognizedText = New StringBuilder
    End Sub

    Public Sub AppendRecognizedText(ByVal sValue As String)
        Me.m_RecognizedText.Append(sValue)
    End Sub
End Class
End Namespace
