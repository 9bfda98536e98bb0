Namespace DAL

	''' <summary>
	''' A table join (left outer, inner, or right outer join).
	''' </summary>
	Public Class Join
		Implements IToken

		Private mtblNameOrExpression As IToken
		Private mjoinType As JoinTypes
		Private mstrAlias As String = String.Empty
		Public LeftOuterJoinLiteral As New Literal(String.Empty)
		Public RightOuterJoinLiteral As New Literal(String.Empty)
		''' <summary>
		''' EndJoinLiteral starts empty and is emitted last, after the conditions.
		''' </summary>
		Public EndJoinLiteral As New Literal(String.Empty)
		''' <summary>
		''' Field initializers run before any constructor body, so the constructors can add to this
		''' clause. It starts with the " on " keyword and no condition.
		''' </summary>
		Private mconditionClause As New ConditionClause(New Keyword(" on "), Nothing)
		''' <summary>
		''' Constructor.
		''' </summary>
		''' <param name="subSelect">The select statement to be used as a subselect for the join.</param>
		''' <param name="alias">The sub select tables alias.</param>
		''' <param name="condition">The condition for the join statement.</param>
		''' <param name="joinType">The join type of this join.</param>
		Public Sub New(ByVal subSelect As SelectStatementBase, ByVal [alias] As String, ByVal condition As ConditionBase, ByVal joinType As JoinTypes)
			' The subselect itself becomes the joined table token.
			Me.mtblNameOrExpression = subSelect
			Me.mstrAlias = [alias]
			Me.mjoinType = joinType
			Me.Conditions.And(condition)
		End Sub

		''' <summary>
		''' Constructor.
		''' </summary>
		''' <param name="table">Table or other joined expression (like another join).</param>
		''' <param name="alias"></param>
		''' <param name="condition">Join condition.</param>
		''' <param name="joinType">Join type.</param>
		Protected Sub New(ByVal table As IToken, ByVal [alias] As String, ByVal condition As ConditionBase, ByVal joinType As JoinTypes)
			' This constructor accepts any token, so another join or expression can serve as the
			' joined table.
			Me.mtblNameOrExpression = table
			Me.mstrAlias = [alias]
			Me.mjoinType = joinType
			Me.Conditions.And(condition)
		End Sub		'New

		''' <summary>
		''' Constructor.
		''' </summary>
		''' <param name="tableName">The name of the other table used in the join.</param>
		''' <param name="alias">Optional. Other table alias.</param>
		''' <param name="condition">The condition for the join between the two tables.</param>
		''' <param name="joinType">The type of join for these two tables.</param>
		Public Sub New(ByVal tableName As String, ByVal [alias] As String, ByVal condition As ConditionBase, ByVal joinType As JoinTypes)
			' A table name is wrapped in an Identifier, so a dotted name is split into its parts.
			Me.New(New Identifier(tableName), [alias], condition, joinType)
		End Sub		'New

		''' <summary>
		''' Constructor.
		''' </summary>
		''' <param name="tableName">The name of the other table used in the join.</param>
		''' <param name="condition">The condition for the join between the two tables.</param>
		''' <param name="joinType">The type of join for these two tables.</param>
		Public Sub New(ByVal tableName As String, ByVal condition As ConditionBase, ByVal joinType As JoinTypes)
			Me.New(tableName, "", condition, joinType)
		End Sub		'New

		''' <summary>
		''' Constructor.
		''' </summary>
		''' <param name="tableName">The name of the other table used in the join.</param>
		''' <param name="alias">Optional. Other table alias.</param>
		''' <param name="condition">The condition for the join between the two tables.</param>
		Public Sub New(ByVal tableName As String, ByVal [alias] As String, ByVal condition As ConditionBase)
			Me.New(tableName, [alias], condition, JoinTypes.Inner)
		End Sub		'New

		''' <summary>
		''' Constructor.
		''' </summary>
		''' <param name="tableName">The name of the other table used in the join</param>
		''' <param name="condition">The condition for the join between the two tables.</param>
		Public Sub New(ByVal tableName As String, ByVal condition As ConditionBase)
			' Overloads without a join type default to Inner, and those without an alias pass an
			' empty alias.
			Me.New(tableName, "", condition, JoinTypes.Inner)
		End Sub		'New

		''' <summary>
		''' Constructor.
		''' </summary>
		''' <param name="subSelect">The subselect table to be used in the join.</param>
		''' <param name="alias">The sub select tables alias.</param>
		''' <param name="table1Field"></param>
		''' <param name="table2Field"></param>
		''' <param name="joinType">The type of the join.</param>
		Public Sub New(ByVal subSelect As SelectStatementBase, ByVal [alias] As String, ByVal table1Field As String, ByVal table2Field As String, ByVal joinType As JoinTypes)
			' The table, alias and type are set before AddCondition, which hands this join to the
			' new ConditionJoin.
			Me.mtblNameOrExpression = subSelect
			Me.mstrAlias = [alias]
			Me.mjoinType = joinType
			Me.AddCondition(table1Field, table2Field)
		End Sub

		''' <summary>
		''' Constructor.
		''' </summary>
		''' <param name="tableName">The name of the other table used in the join.</param>
		''' <param name="alias">The optional alias of the table</param>
		''' <param name="table1Field">The field from the initial table (named in the from part of the select 
		'''     statement with the other joined tables and join types)</param>
		''' <param name="table2Field">The field from the table indicatedwith the current join object. 
		'''     Write the field name as it is appearing in your database(no dcConDotBracketed convertion needed)</param>
		''' <param name="joinType">The option enum value of the type of join for these two tables.</param>
		Public Sub New(ByVal tableName As String, ByVal [alias] As String, ByVal table1Field As String, ByVal table2Field As String, ByVal joinType As JoinTypes)
			Me.mtblNameOrExpression = New Identifier(tableName)
			Me.mstrAlias = [alias]
			Me.mjoinType = joinType
			Me.AddCondition(table1Field, table2Field)
		End Sub			'New

		''' <summary>
		''' Constructor.  Create a join statement with an optional enum join type of an inner join.
		''' </summary>
		''' <param name="tableName">The name of the other table used in the join.</param>
		''' <param name="alias">The optional alias of the table</param>
		''' <param name="table1Field">The field from the initial table (named in the from part of the select 
		'''     statement with the other joined tables and join types)</param>
		''' <param name="table2Field">The field from the table indicatedwith the current join object. 
		'''     Write the field name as it is appearing in your database(no dcConDotBracketed convertion needed)</param>
		Public Sub New(ByVal tableName As String, ByVal [alias] As String, ByVal table1Field As String, ByVal table2Field As String)
			Me.New(tableName, [alias], table1Field, table2Field, JoinTypes.Inner)
		End Sub

		''' <summary>
		''' Constructor.
		''' </summary>
		''' <param name="tableName">The name of the other table used in the join.</param>
		''' <param name="table1Field">The field from the initial table (named in the from part of the select 
		'''     statement with the other joined tables and join types)</param>
		''' <param name="table2Field">The field from the table indicatedwith the current join object. 
		'''     Write the field name as it is appearing in your database(no dcConDotBracketed convertion needed)</param>
		''' <param name="joinType">The option enum value of the type fo join for these two tables.</param>
		Public Sub New(ByVal tableName As String, ByVal table1Field As String, ByVal table2Field As String, ByVal joinType As JoinTypes)
			Me.New(tableName, "", table1Field, table2Field, joinType)
		End Sub			'New

		''' <summary>
		''' Constructor.  Create a join statement with an optional enum join type of an inner join.
		''' </summary>
		''' <param name="tableName">The name of the other table used in the join</param>
		''' <param name="table1Field">The field from the initial table (named in the from part of the select 
		'''     statement with the other joined tables and join types)</param>
		''' <param name="table2Field">The field from the table indicatedwith the current join object. 
		'''     Write the field name as it is appearing in your database(no dcConDotBracketed convertion needed)</param>
		Public Sub New(ByVal tableName As String, ByVal table1Field As String, ByVal table2Field As String)
			Me.New(tableName, "", table1Field, table2Field, JoinTypes.Inner)
		End Sub								'New

		''' <summary>
		''' Gets or sets the join's alias.
		''' </summary>
		Public Overridable Property [Alias]() As String
			Get
				Return mstrAlias
			End Get
			Set(ByVal Value As String)
				mstrAlias = Value
			End Set
		End Property

		''' <summary>
		''' Gets or sets the join type.
		''' </summary>
		Public Property JoinType() As JoinTypes
			Get
				Return mjoinType
			End Get
			Set(ByVal Value As JoinTypes)
				mjoinType = Value
			End Set
		End Property

		''' <summary>
		''' Gets the table or other joined expression (like another join).
		''' </summary>
		Public Property Table() As IToken
			Get
				Return mtblNameOrExpression
			End Get
			Set(ByVal Value As IToken)
				mtblNameOrExpression = Value
			End Set
		End Property

		''' <summary>
		''' Gets or sets the join conditions.
		''' </summary>
		''' <remarks>This object is where the criteria that determine how to join
		'''     is set.  Instead of "JOIN ON" for example, use "JOIN ON field1 = field2" 
		'''		to join on fields that match exactly.
		'''	</remarks>
		Public Property Conditions() As ConditionClause
			Get
				Return mconditionClause
			End Get
			Set(ByVal Value As ConditionClause)
				' Replacing the clause also drops the one built here with the " on " keyword.
				mconditionClause = Value
			End Set
		End Property

		''' <summary>
		''' Get the token's token list.
		''' </summary>
		''' <returns>The token's token list.</returns>
		Private Function GetList() As TokenList Implements IToken.GetList
			' Tokens are emitted in this order: join type, optional outer keyword, join keyword,
			' table, optional alias, conditions, end literal.
			Dim l As New TokenList
			' The JoinTypes value is formatted through JoinTypeFormat, and the whole result is
			' lowercased.
			l.Add(New Keyword(String.Format(EncodedStrings.JoinTypeFormat, Me.JoinType).ToLower))
			' Every type except Inner gets the outer keyword, so any new JoinTypes member would
			' also be written as an outer join.
			If Me.JoinType <> JoinTypes.Inner Then l.Add(New Keyword(EncodedStrings.OuterKeyword))
			l.Add(New Keyword(EncodedStrings.JoinKeyword))
			l.Add(Me.Table)
			' Visual Basic treats Nothing as equal to String.Empty here, so a Nothing alias is
			' skipped as well.
			If Me.Alias <> String.Empty Then
				l.Add(New Keyword(EncodedStrings.AsKeyword))
				l.Add(New Identifier(Me.Alias))
			End If
			l.Add(Me.Conditions)
			l.Add(Me.EndJoinLiteral)
			Return l
		End Function		'GetList

		''' <summary>
		''' Add a condition to the join.
		''' </summary>
		''' <param name="table1Field">The field from the initial table</param>
		''' <param name="table2Field">The field from the table indicated.</param>
		Public Sub AddCondition(ByVal table1Field As String, ByVal table2Field As String)
			' Each call adds one more condition, joined by And to those already present.
			Conditions.And(New ConditionJoin(Me, table1Field, table2Field))
		End Sub		'AddCondition

	End Class

End Namespace
