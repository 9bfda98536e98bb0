' Groups copy settings as a source and a destination, each made of a grouping level plus a name,
' with Configuration holding one of each. All three classes are mutable: their parameterless
' constructors leave the strings Nothing, and the values can be filled in or replaced later
' through the setters.
Namespace Wrapper.eBank.Shared.NVPCopier
Public Class SourceInfo

    Private mGroupingLevel As String
    Private mNameOfNVPToCopy As String

    Public Property GroupingLevel As String
        Get
            Return mGroupingLevel
        End Get
        Set(value As String)
            mGroupingLevel = value
        End Set
    End Property

    Public Property NameOfNVPToCopy As String
        Get
            Return mNameOfNVPToCopy
        End Get
        Set(value As String)
            mNameOfNVPToCopy = value
        End Set
    End Property

    ''' <summary>
    ''' Leaves both strings Nothing until they are assigned through the properties.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(groupingLevel As String, nameOfNVPToCopy As String)
        Me.mGroupingLevel = groupingLevel
        Me.mNameOfNVPToCopy = nameOfNVPToCopy
    End Sub

End Class

Public Class Configuration

    ''' <summary>
    ''' Both parts are created up front, so a new Configuration never returns Nothing from
    ''' SourceData or DestinationData unless a setter later assigns Nothing.
    ''' </summary>
    Private mSource As New SourceInfo
    Private mDestination As New DestinationInfo

    Public Property SourceData As SourceInfo
        Get
            Return mSource
        End Get
        Set(value As SourceInfo)
            ' Keeps the caller's object itself rather than a copy, so later edits to that
            ' SourceInfo are also seen through this Configuration.
            mSource = value
        End Set
    End Property

    Public Property DestinationData As DestinationInfo
        Get
            Return mDestination
        End Get
        Set(value As DestinationInfo)
            mDestination = value
        End Set
    End Property

    Public Sub New()

    End Sub


End Class

Public Class DestinationInfo


    Private mGroupingLevel As String
    Private mNameOfNVP As String

    Public Property GroupingLevel As String
        Get
            Return mGroupingLevel
        End Get
        Set(value As String)
            mGroupingLevel = value
        End Set
    End Property

    Public Property NameOfNVP As String
        Get
            Return mNameOfNVP
        End Get
        Set(value As String)
            mNameOfNVP = value
        End Set
    End Property

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Mirrors the SourceInfo constructor, setting both fields in one step instead of through the
    ''' setters.
    ''' </summary>
    Public Sub New(groupingLevel As String, nameOfNVP As String)
        Me.mGroupingLevel = groupingLevel
        Me.mNameOfNVP = nameOfNVP
    End Sub

End Class
End Namespace
