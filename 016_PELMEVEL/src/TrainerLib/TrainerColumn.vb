' Holds the two settings a trainer column adds to TrainerField: an anchor flag and a table ID.
' Each can come from its own public constructor or its property, and the value not passed keeps
' its default of False or Nothing.
Namespace TrainerLib
Public Class TrainerColumn
    Inherits TrainerField

    Private m_bIsAnchor As Boolean
    Private m_strTableId As String

    Friend Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal bIsAnchor As Boolean)
        Me.m_bIsAnchor = bIsAnchor
    End Sub

    Public Sub New(ByVal strTableId As String)
        Me.m_strTableId = strTableId
    End Sub

    Public Property TableId() As String
        Get
            Return Me.m_strTableId
        End Get
        Set(ByVal Value As String)
            Me.m_strTableId = Value
        End Set
    End Property

    Public Property IsAnchor() As Boolean
        Get
            Return Me.m_bIsAnchor
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bIsAnchor = Value
        End Set
    End Property
   
End Class

End Namespace
