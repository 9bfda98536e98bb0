' Builds a condition as a flat token list headed by the clause's prefix keyword; each And/Or call
' appends one condition, putting a newline and the operator in front only when something is
' already present, and returns the same clause for chaining.
Namespace DAL
  ''' <summary>
  ''' Generates syntax of logical condition using logical operators <c>AND</c>, <c>OR</c>.
  ''' Introduces the <see cref="And" />, <see cref="Or" /> methods.
  ''' </summary>
  Public Class ConditionClause
    Inherits ClauseBase

    Public Function [And](ByVal condition As ConditionBase) As ConditionClause
      If Not condition Is Nothing Then
        ' For example, And(a) on an empty clause gives [prefix, a]; a following And(b) gives
        ' [prefix, a, and, b].
        If Not Empty Then
          List.Add(New Keyword(vbCrLf & "and "))
        End If
        List.Add(condition)
        Empty = False
      End If

      Return Me
    End Function

    Public Function [Or](ByVal condition As ConditionBase) As ConditionClause
      If Not condition Is Nothing Then
        If Not Empty Then
          List.Add(New Keyword(vbCrLf & "or "))
        End If
        List.Add(condition)
        Empty = False
      End If

      Return Me
    End Function

    Public Function [And](ByVal condition As ConditionClause) As ConditionClause
      If Not condition Is Nothing AndAlso Not condition.Empty Then
        If Not Empty Then
          List.Add(New Keyword(vbCrLf & "and "))
        End If

        ' Index 0 is the nested clause's own prefix, so dropping it leaves just its conditions;
        ' the passed clause itself is changed.
        condition.List.RemoveAt(0)
        List.Add(New Keyword("("))
        ' Copies the nested tokens in flat, inside brackets, so the group joins as one term.
        List.Add(condition.List)
        List.Add(New Keyword(")"))
        Empty = False
      End If

      Return Me
    End Function

    Public Function [Or](ByVal condition As ConditionClause) As ConditionClause
      If Not condition Is Nothing AndAlso Not condition.Empty Then
        If Not Empty Then
          List.Add(New Keyword(vbCrLf & "or "))
        End If

        condition.List.RemoveAt(0)
        List.Add(condition.List)
        Empty = False
      End If

      Return Me
    End Function

    Friend Sub New(ByVal prefix As IToken, ByVal statement As StatementBase)
      MyBase.New(prefix, statement)
    End Sub
  End Class
End Namespace
