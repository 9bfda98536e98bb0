' Holds replacement rules, each pairing a current value with the new value to use. The rules live
' in a collection that can also be indexed by current value.
Namespace Wrapper.eBank.Shared.ReplaceByCondition
Public Class MatchRuleCollection
    Inherits ObjectModel.Collection(Of MatchRule)
    ''' <summary>
    ''' Builds the rule from the two strings, so callers need not construct a MatchRule themselves.
    ''' </summary>
    Public Overloads Sub Add(ByVal currentValue As String, ByVal newValue As String)
        MyBase.Add(New MatchRule(currentValue, newValue))
    End Sub

#Region "Properties"
    ''' <summary>
    ''' Scans the rules in insertion order and returns the first whose CurrentValue equals name, or
    ''' Nothing when none does. If a current value was added more than once, the later rules are
    ''' never returned here.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal name As String) As MatchRule
        Get
            For Each x As MatchRule In Me
                If x.CurrentValue = name Then
                    Return x
                End If
            Next
            Return Nothing
        End Get

    End Property
#End Region
End Class

Public Class MatchRule

    Private mCurrentValue As String
    Private mNewValue As String

    Public Property CurrentValue() As String
        Get
            Return (mCurrentValue)
        End Get
        Set(ByVal value As String)
            mCurrentValue = value
        End Set
    End Property

    Public Property NewValue() As String
        Get
            Return mNewValue
        End Get
        Set(ByVal value As String)
            mNewValue = value
        End Set
    End Property

    Public Sub New()

    End Sub

    Public Sub New(ByVal currentValue As String, ByVal newValue As String)
        mCurrentValue = currentValue
        mNewValue = newValue
    End Sub

End Class
End Namespace
