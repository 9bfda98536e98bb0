' Pairs an NVP name with a list of character positions and builds a new string from those
' positions of an input value.
Namespace Wrapper.eBank.Shared.StringProcessors
Public Class NVPConfigCollection
    Inherits ObjectModel.Collection(Of NVPConfig)
    Public Overloads Sub Add(ByVal indexPattern As String, ByVal nvpName As String)

        MyBase.Add(New NVPConfig(indexPattern, nvpName))
    End Sub
End Class

Public Class NVPConfig

    Private mNVPName As String
    Private mIndexes() As String
    Public Property Indexes() As String()
        Get
            Return (mIndexes)
        End Get
        Set(ByVal value As String())
            mIndexes = value
        End Set
    End Property
    Public Property NVPName() As String
        Get
            Return mNVPName
        End Get
        Set(ByVal value As String)
            mNVPName = value
        End Set
    End Property

    ''' <summary>
    ''' The pattern is split on "-", so "0-2-5" gives the indexes "0", "2" and "5". Non-numeric
    ''' parts are only detected later, when ParseChars converts them.
    ''' </summary>
    Public Sub New(ByVal indexPattern As String, ByVal nvpName As String)
        mIndexes = indexPattern.Split("-"c)
        mNVPName = nvpName
    End Sub

    ''' <summary>
    ''' Example with indexes "0-2-5": "ABCDEF" gives "ACF". Indexes may repeat or appear out of
    ''' order, and the output follows their order. An empty value or Nothing returns "".
    ''' </summary>
    Public Function ParseChars(ByVal value As String) As String
        Dim chars() As Char = Nothing
        Dim newLine As String = Nothing

        newLine = ""
        If value <> "" Then
            newLine = ""
            chars = value.ToCharArray
            '------------------------
            '   Get Indexes to use
            '------------------------
            For Each index As String In mIndexes
                ' An index at or beyond the value's length, or a negative one, raises
                ' IndexOutOfRangeException. A non-numeric index makes Convert.ToInt32 throw.
                newLine &= chars(Convert.ToInt32(index))
            Next

        End If

        Return newLine

    End Function

End Class
End Namespace
