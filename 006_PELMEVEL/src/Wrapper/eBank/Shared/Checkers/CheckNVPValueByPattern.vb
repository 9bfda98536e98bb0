' Repairs a repeated field across groups of name-value pairs. Within each pair found under the
' Grouping name, the first child named Name is tested against Pattern with Like: a matching value
' is remembered, and a non-matching value is overwritten with the last remembered match. Option
' Compare Text makes both the Like test and the string comparisons case-insensitive. Process calls
' ResetSearch before each FindNameValuePair and reads that search's results from the shared
' NameValuePairsFound.
Option Compare Text

Imports PELMEVEL.Wrapper.eBank.Shared.NVP

Namespace Wrapper.eBank.Shared.Checkers
Public Class CheckNVPValueByPattern
    Private mPattern As String
    Private mGrouping As String
    Private mNVPNameToCheck As String

    Public Property Grouping() As String
        Get
            Return mGrouping
        End Get
    '--------------
    '   Set
    '--------------
        Set(ByVal value As String)
            mGrouping = value
        End Set
    End Property

    Public Property Pattern() As String
        Get
            Return mPattern
        End Get
    '--------------
    '   Set
    '--------------
        Set(ByVal value As String)
            mPattern = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return mNVPNameToCheck
        End Get
        '--------------
        '   Set
        '--------------
        Set(ByVal value As String)
            mNVPNameToCheck = value
        End Set
    End Property

    Public Sub Process(ByVal nvp As PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair)

        Dim counter As Integer = 0
        Dim prevValue As String = Nothing
        Dim NVPToCheck As PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair = Nothing
        Dim NVPList As PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair = Nothing
        Dim NVPListCollection As List(Of PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair) = Nothing


        '----------------------
        '   Find all grouping
        '   nvps
        '----------------------
        '   Loop through grouping nvp's
        '   and then search through the NameValueTypes for the nvp
        '   to check in each group.
        '----------------------
        PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair.ResetSearch()
        PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair.FindNameValuePair(mGrouping, nvp.NameValueTypes)
        NVPListCollection = PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair.NameValuePairsFound

        counter = 0
        prevValue = ""
        ' Example with pattern "[A-Z]#" and group values "A1", "xx", "B2": "A1" matches, so
        ' prevValue becomes "A1"; "xx" fails and is replaced by "A1"; "B2" matches, so prevValue
        ' becomes "B2".
        For counter = 0 To NVPListCollection.Count - 1
            NVPList = NVPListCollection(counter)
            PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair.ResetSearch()
            PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair.FindNameValuePair(Name, NVPList.NameValueTypes)
            If PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair.NameValuePairsFound.Count > 0 Then
                ' Only the first pair with this name in a group is checked; later duplicates in
                ' the same group are left as they are.
                NVPToCheck = PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair.NameValuePairsFound(0)

                '   Check pattern
                '   if matched, save value.
                '   if no match and prevvalue is 
                '   not nothing then replace value with
                '   previous value.

                If NVPToCheck.Value.Trim Like Pattern Then
                    ' The value is remembered trimmed, so a replaced value receives the trimmed
                    ' text.
                    prevValue = NVPToCheck.Value.Trim
                Else
                    ' A failing value that comes before any match is left unchanged. Because
                    ' prevValue is not reset per group, a match carries forward across groups.
                    If Not prevValue = "" Then

                        NVPToCheck.Value = prevValue

                    End If
                End If

            End If
        Next
    End Sub
End Class
End Namespace
