' Settings for one ConcatenatorTransformer run. GroupingLevel names the pairs that form groups,
' Fields lists in order the pair names joined within each group, and Name names the new pair added
' to each group.
Imports PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor
Imports PELMEVEL.Wrapper.eBank.Shared.FixedPatternFileProcessor

Namespace Wrapper.eBank.Shared.ConcatenatorProcessor
Public Class Configuration

    Private mGroupingLevel As String
    Private mNewNVP As String

    Public Property Name() As String
        Get
            Return mNewNVP
        End Get
        Set(ByVal value As String)
            mNewNVP = value
        End Set
    End Property

    Public Property GroupingLevel() As String
        Get
            Return mGroupingLevel
        End Get
        Set(ByVal value As String)
            mGroupingLevel = value
        End Set
    End Property

    Public Property Fields() As FieldCollection
        Get
            Return mFields
        End Get
        Set(ByVal value As FieldCollection)
            mFields = value
        End Set
    End Property

    ''' <summary>
    ''' Starts as an empty collection, so Fields can be filled without being set first.
    ''' </summary>
    Private mFields As FieldCollection = New FieldCollection

End Class
End Namespace
