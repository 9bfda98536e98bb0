' TokenList is the ordered token collection that clauses and statements share; StatementBase ties
' a statement to the command builder that renders its tokens into an IDbCommand.
Namespace DAL

  Public Class TokenList
    Inherits CollectionBase

    ''' <summary>
    ''' Returning the list itself lets callers chain Add calls.
    ''' </summary>
    Public Function Add(ByVal token As IToken) As TokenList
      InnerList.Add(token)
      Return Me
    End Function

    ''' <summary>
    ''' Copies each token of the other list instead of nesting it, so the result stays one level
    ''' deep and later changes to the source list are not seen.
    ''' </summary>
    Public Function Add(ByVal tokenlist As TokenList) As TokenList
      Dim token As IToken
      For Each token In tokenlist
        InnerList.Add(token)
      Next
      Return Me
    End Function

    Public Function Insert(ByVal index As Integer, ByVal token As IToken) As TokenList
      List.Insert(index, token)
      Return Me
    End Function

    Default Public Property Item(ByVal index As Integer) As IToken
      Get
        Return CType(InnerList.Item(index), IToken)
      End Get

      Set(ByVal Value As IToken)
        InnerList.Item(index) = Value
      End Set
    End Property

    Public Function IndexOf(ByVal token As IToken) As Integer
      Return InnerList.IndexOf(token)
    End Function

  End Class


  Public MustInherit Class StatementBase

    Public Sub New(ByVal commandBuilder As CommandBuilderBase)
      mCommandBuilder = commandBuilder
    End Sub

    Private mCommandBuilder As CommandBuilderBase
    Protected ReadOnly Property CommandBuilder() As CommandBuilderBase
      Get
        Return mCommandBuilder
      End Get
    End Property

    Friend Connection As ConnectionBase

    ' subclasses provide format for statement by returning a list
    Protected MustOverride Function GetList() As TokenList

    ''' <summary>
    ''' Each call asks the subclass for a fresh token list, so the builder produces a new command
    ''' with its own parameters.
    ''' </summary>
    Public Overridable Function CreateCommand() As System.Data.IDbCommand
      ' Pass the Format of the statement to the CommandBuilder
      Return CommandBuilder.CreateCommand(Me.GetList())
    End Function

  End Class
End Namespace
