' Replaces the last occurrence of one character in a named value, once per group found under
' GroupingLevel, when the orientation is Right. Searches go through NameValuePair's shared search
' state: each search is preceded by ResetSearch, and its results are read from NameValuePairsFound
' before the next search starts.
Imports PELMEVEL.Wrapper.eBank.Shared.NVP

Namespace Wrapper.eBank.Shared.StringProcessors
Public Class CharChangerProcessor
    Private mNVPName As String
    Private mCharToChange As Char
    Private mChangeToChar As Char
    Private mGroupingLevel As String

    Private mOrientation As Orientation

    Public Property CurrentOrientation() As Orientation
        Get
            Return mOrientation
        End Get
        Set(ByVal value As Orientation)
            mOrientation = value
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

    Public Property CharToChange() As Char
        Get
            Return mCharToChange
        End Get
        Set(ByVal value As Char)
            mCharToChange = value
        End Set
    End Property

    Public Property ChangeCharTo() As Char
        Get
            Return mChangeToChar
        End Get
        Set(ByVal value As Char)
            mChangeToChar = value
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

    Public Sub New()

    End Sub

    ''' <summary>
    ''' For example, with CharToChange '.' and ChangeCharTo ',', the value "1.234.56" becomes
    ''' "1.234,56".
    ''' </summary>
    Public Sub Process(ByVal nvp As PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair)
        Dim collGroupingLevel As List(Of PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair) = Nothing

        ' A Nothing input returns without touching the search state.
        If nvp Is Nothing Then
            Exit Sub
        End If

        NameValuePair.ResetSearch()
        NameValuePair.FindNameValuePair(Me.GroupingLevel, nvp.NameValueTypes)
        collGroupingLevel = NameValuePair.NameValuePairsFound

        For Each groupNVP As PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair In collGroupingLevel

            NameValuePair.ResetSearch()
            NameValuePair.FindNameValuePair(Me.NVPName, groupNVP.NameValueTypes)

            ' Only the first pair found in the group is changed.
            If NameValuePair.NameValuePairsFound.Count > 0 Then

                Select Case Me.CurrentOrientation
                    ' Left orientation changes nothing and moves on to the next group.
                    Case Orientation.Left
                        Continue For

                    Case Orientation.Right

                        Dim str As String = Nothing
                        Dim idx As Integer = 0

                        str = NameValuePair.NameValuePairsFound(0).Value

                        idx = str.LastIndexOf(Me.CharToChange)

                        ' A character at index 0 is not replaced, and a missing one gives -1, so
                        ' "-5" with '-' stays as it is.
                        If idx > 0 Then
                            Dim str1 As String = str.Substring(0, idx)
                            Dim str2 As String = str.Substring(idx + 1)

                            NameValuePair.NameValuePairsFound(0).Value = str1 & Me.ChangeCharTo & str2
                        End If

                End Select

            End If

        Next


    End Sub

End Class
End Namespace
