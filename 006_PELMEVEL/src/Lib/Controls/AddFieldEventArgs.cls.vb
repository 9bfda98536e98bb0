' Carries a newly added field to event handlers: its rectangle, name and value. All three are set
' once by the constructor and exposed read-only afterwards.
Imports System.Drawing

Namespace [Lib].Controls

Public Class AddFieldEventArgs
    Inherits System.EventArgs

    ' Field: contain the added rectangle (containment) size and value
    Private m_Field As Rectangle
    Private m_FieldName As String
    Private m_FieldValue As String

    ''' <summary>
    ''' Rectangle is a structure, so the stored area is a copy that later changes to rc do not
    ''' affect.
    ''' </summary>
    Public Sub New(ByVal rc As Rectangle, ByVal sField As String, ByVal sValue As String)
        m_Field = rc
        m_FieldName = sField
        m_FieldValue = sValue
    End Sub

    Public ReadOnly Property Field() As Rectangle
        Get
            Return m_Field
        End Get
    End Property
    Public ReadOnly Property FieldName() As String
        Get
            Return m_FieldName
        End Get
    End Property
    Public ReadOnly Property FieldValue() As String
        Get
            Return m_FieldValue
        End Get
    End Property

End Class

End Namespace
