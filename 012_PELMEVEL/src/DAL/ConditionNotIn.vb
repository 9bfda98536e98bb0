Namespace DAL

Public Class ConditionNotIn
    Inherits ConditionBase

    Public Sub New(ByVal columnName As String, ByVal subselect As SelectStatementBase)
        ' The string overloads wrap the column name in an Identifier and delegate here, so both
        ' entry points add the same token sequence.
        MyClass.New(New Identifier(columnName), subselect)
    End Sub

    ''' <summary>
    ''' Adds no parentheses around the subselect. The list overload below adds its own parentheses.
    ''' </summary>
    Public Sub New(ByVal expression As IToken, ByVal subselect As SelectStatementBase)
        List.Add(expression)
        ' The keyword text carries its own surrounding spaces, so neither the expression nor the
        ' subselect needs padding.
        List.Add(New Keyword(" not in "))
        List.Add(subselect)
    End Sub

    Public Sub New(ByVal columnName As String, ByVal list As ExpressionList)
        MyClass.New(New Identifier(columnName), list)
    End Sub

    Public Sub New(ByVal expression As IToken, ByVal list As ExpressionList)
        Me.List.Add(expression)
        ' The opening parenthesis is part of this keyword, so the closing Literal added after the
        ' list is needed to keep the parentheses balanced.
        Me.List.Add(New Keyword(" not in ("))
        Me.List.Add(list)
        Me.List.Add(New Literal(")"))
    End Sub

End Class

End Namespace
