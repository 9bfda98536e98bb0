' Models a tree of named string values in which a pair can hold a value, child pairs, or both, and
' can point to its parent. A class-wide result list collects the matches of a recursive search by
' name. ResetSearch must be called between searches to keep earlier matches out of the result.
Option Strict On

Namespace Wrapper.eBank.Shared.NVP
Public Class NameValuePair

#Region " Constuctors "
    Public Sub New()
    End Sub

    Public Sub New(ByVal name As String)
        mName = name
    End Sub

    Public Sub New(ByVal name As String, ByVal value As String)
        mName = name
        mBasicTypeValue = value
    End Sub

    Public Sub New(ByVal name As String, ByVal nameValuePair As String, ByVal valueValuePair As String)
        mName = name
        mNameValueTypeList.Add(New NameValuePair(nameValuePair, valueValuePair))
    End Sub

    ''' <summary>
    ''' Adding a child does not set its parent, so this must be called on the root after the tree is
    ''' built and before Delete() is used on any descendant.
    ''' </summary>
    Public Sub UpdateParentReferences()
        For Each pair As NameValuePair In mNameValueTypeList
            pair.Parent = Me
            pair.UpdateParentReferences()
        Next
    End Sub
#End Region

#Region " Properties "
    ''' <summary>
    ''' Shared by all instances. FindNameValuePair only ever adds to it, and ResetSearch swaps in a
    ''' fresh list, which leaves lists handed out earlier as they were.
    ''' </summary>
    Private Shared mAllNVPsFound As New List(Of NameValuePair)
    Public Shared ReadOnly Property NameValuePairsFound() As List(Of NameValuePair)
        Get
            Return mAllNVPsFound
        End Get
    End Property

    Private mName As String
    Public Property Name() As String
        Get
            Return mName
        End Get
        Set(ByVal value As String)
            mName = value
        End Set
    End Property

    Private mBasicTypeValue As String
    Public Property Value() As String
        Get
            Return mBasicTypeValue
        End Get
        Set(ByVal value As String)
            mBasicTypeValue = value
        End Set
    End Property

    Private mNameValueTypeList As New List(Of NameValuePair)
    Public ReadOnly Property NameValueTypes() As List(Of NameValuePair)
        Get
            Return mNameValueTypeList
        End Get
    End Property

    Private mParent As NameValuePair
    Public Property Parent() As NameValuePair
        Get
            Return mParent
        End Get
        Set(ByVal value As NameValuePair)
            mParent = value
        End Set
    End Property
#End Region

#Region " Functions "
    Public Function NameValueTypeValue(ByVal index As Integer) As NameValuePair
        Return mNameValueTypeList.Item(index)
    End Function

    Public Sub Add(ByVal name As String, ByVal value As String)
        mNameValueTypeList.Add(New NameValuePair(name, value))
    End Sub

    Public Sub Add(ByVal pair As NameValuePair)
        ' A Nothing pair is ignored rather than stored.
        If pair Is Nothing = False Then
            mNameValueTypeList.Add(pair)
        End If
    End Sub

    Public Sub Delete(ByVal toDelete As NameValuePair)
        mNameValueTypeList.Remove(toDelete)
    End Sub

    Public Sub Delete()
        ' Throws NullReferenceException when Parent has not been set, as on a root or before
        ' UpdateParentReferences has run.
        Parent.Delete(Me)
    End Sub

    Public Shared Function FindNameValuePair(ByVal nvpName As String, ByVal startintPointNVP As List(Of NameValuePair)) As List(Of NameValuePair)

        ' An empty or Nothing name skips the search and returns the accumulated list unchanged.
        If nvpName <> "" Then
            'Search the list of startingPoint
            For Each pair As NameValuePair In startintPointNVP
                ' A matching pair is added without searching its children. For a tree root→A(name
                ' X)→B(name X), only A is returned.
                If pair.Name = nvpName Then
                    'READY to add the pair to the list if maching names was found
                    mAllNVPsFound.Add(pair)
                Else
                    'No match yet. Now cll this method recursively to check the rest of the list
                    FindNameValuePair(nvpName, pair.NameValueTypes)
                End If
            Next
        End If
        Return mAllNVPsFound
    End Function

    Public Shared Sub ResetSearch()
        'Reset the result array
        mAllNVPsFound = New List(Of NameValuePair)
    End Sub
#End Region

End Class
End Namespace
