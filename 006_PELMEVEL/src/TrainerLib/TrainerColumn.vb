' Trainer field for an invoice line-table column, adding an anchor flag and the id of its owning
' table on top of the inherited TrainerField data. Each public constructor sets one of the two;
' the other keeps its default.
Namespace TrainerLib

Public Class TrainerColumn
    Inherits TrainerField


#Region " Private Vars "

    Private m_bIsAnchor As Boolean
    Private m_strTableId As String

#End Region

#Region " Public Constructor "


    ''' <summary>
    ''' Leaves IsAnchor False and TableId Nothing; it is Friend, so only code in this assembly, such
    ''' as InvoiceFieldMgr, can create a column this way.
    ''' </summary>
    Friend Sub New()

    End Sub

    Public Sub New(ByVal bIsAnchor As Boolean)
        MyBase.New()
        m_bIsAnchor = bIsAnchor

    End Sub
    Public Sub New(ByVal strTableId As String)
        MyBase.New()
        m_strTableId = strTableId
    End Sub

#End Region

#Region " Public Properties "

    Public Property TableId() As String
        Get
            Return m_strTableId
        End Get
        Set(ByVal Value As String)
            m_strTableId = value
        End Set
    End Property

    Public Property IsAnchor() As Boolean
        Get
            Return m_bIsAnchor
        End Get
        Set(ByVal Value As Boolean)
            m_bIsAnchor = Value
        End Set
    End Property

#End Region

End Class

End Namespace
