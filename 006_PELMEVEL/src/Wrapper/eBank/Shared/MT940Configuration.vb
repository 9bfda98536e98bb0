' Holds the layout that MT940ToNVPTransformer.Transform follows: MainName names the root node,
' RecordName names each record node, and ConfigRows lists what to pull from each record. Transform
' reads ConfigRows in order, turning each RowInfo into one node and each RepeaterInfo into a
' group.
Namespace Wrapper.eBank.Shared
    Public Class MT940Configuration
        'Makes it possible to extrapolate combinations instead of just rows

        Private mMainName As String
        Private mRecordName As String
        ''' <summary>
        ''' The list is untyped, and Transform skips any item that is neither RowInfo nor
        ''' RepeaterInfo. Order matters because the transformer's line cursor never moves back
        ''' within a record.
        ''' </summary>
        Private mConfigRows As New ArrayList

        Public Property MainName() As String
            Get
                Return mMainName
            End Get
            Set(ByVal Value As String)
                mMainName = Value
            End Set
        End Property

        Public Property RecordName() As String
            Get
                Return mRecordName
            End Get
            Set(ByVal Value As String)
                mRecordName = Value
            End Set
        End Property

        Public Property ConfigRows() As ArrayList
            Get
                Return mConfigRows
            End Get
            Set(ByVal Value As ArrayList)
                mConfigRows = Value
            End Set
        End Property

        Public Sub New()

        End Sub

    End Class
End Namespace
