' Holds a select statement as separate clause objects, each created per instance and replaceable
' through its property. GetList emits them in SQL order: select, from, where, group by, having,
' union, order by. It skips empty clauses, except Union, which is always added. When used as a
' token, for example as a subquery, the list is wrapped in parentheses, while GetUnionList returns
' it unwrapped. The Execute methods build a command, run it through Connection under one shared
' lock, and dispose the command afterwards.
Namespace DAL
	Public MustInherit Class SelectStatementBase : Inherits StatementBase : Implements IToken

		Public Sub New(ByVal commandBuilder As CommandBuilderBase)
			MyBase.New(commandBuilder)
		End Sub

		Private _select As New SelectClause(Me)
		Public Property [Select]() As SelectClause
			Get
				Return _select
			End Get
			Set(ByVal Value As SelectClause)
				_select = Value
			End Set
		End Property

		Private _from As New FromClause(Me)
		Public Property From() As FromClause
			Get
				Return _from
			End Get
			Set(ByVal Value As FromClause)
				_from = Value
			End Set
		End Property

		''' <summary>
		''' Where and Having are both ConditionClause objects and differ only in their leading
		''' keyword.
		''' </summary>
		Private _where As New ConditionClause(New Keyword(vbCrLf + "where "), Me)
		Public Property Where() As ConditionClause
			Get
				Return _where
			End Get
			Set(ByVal Value As ConditionClause)
				_where = Value
			End Set
		End Property

		Private _groupby As New GroupByClause(Me)
		Public Property GroupBy() As GroupByClause
			Get
				Return _groupby
			End Get
			Set(ByVal Value As GroupByClause)
				_groupby = Value
			End Set
		End Property

		Private _having As New ConditionClause(New Keyword(vbCrLf + "having "), Me)
		Public Property Having() As ConditionClause
			Get
				Return _having
			End Get
			Set(ByVal Value As ConditionClause)
				_having = Value
			End Set
		End Property

		Private _union As New UnionClause(Me)
		Public Property Union() As UnionClause
			Get
				Return _union
			End Get
			Set(ByVal Value As UnionClause)
				_union = Value
			End Set
		End Property

		Private _orderBy As New OrderByClause(Me)
		Public Property OrderBy() As OrderByClause
			Get
				Return _orderBy
			End Get
			Set(ByVal Value As OrderByClause)
				_orderBy = Value
			End Set
		End Property

		Protected Overrides Function GetList() As TokenList
			Dim list As New TokenList
			If Not Me.[Select].IsEmpty() Then
				list.Add([Select])
			End If
			If Not Me.From.IsEmpty() Then
				list.Add(Me.From)
			End If
			If Not Me.Where.IsEmpty() Then
				list.Add(Me.Where)
			End If
			If Not Me.GroupBy.IsEmpty() Then
				list.Add(Me.GroupBy)
			End If
			If Not Me.Having.IsEmpty() Then
				list.Add(Me.Having)
			End If
			' Union is added without an emptiness check.
			list.Add(Me.Union)
			If Not Me.OrderBy.IsEmpty() Then
				list.Add(Me.OrderBy)
			End If
			Return list
		End Function

		Friend Function GetUnionList() As TokenList
			Return GetList()
		End Function

		Private Function GetImplementedList() As TokenList Implements IToken.GetList
			Dim list As TokenList = GetList()
			' Wrapping yields "(select ...)", so the statement can be embedded in another
			' statement's condition or from list.
			list.Insert(0, New Keyword("("))
			list.Add(New Keyword(")"))
			Return list
		End Function

		Public Overridable Function ExecuteScalar() As Object
            ' The lock is on the ConnectionBase type object, so every execution through these
            ' methods, across all statement instances, runs one at a time.
            SyncLock GetType(ConnectionBase)
                Using command As IDbCommand = CreateCommand()
                    Return Connection.ExecuteScalar(command)
                End Using
            End SyncLock
        End Function

        Public Overridable Function ExecuteScalar(ByVal valueForNull As Object) As Object
            SyncLock GetType(ConnectionBase)
                Using command As IDbCommand = CreateCommand()
                    Dim result As Object = Connection.ExecuteScalar(command)
                    ' Only Nothing is replaced; a DBNull.Value result is returned as it is.
                    If result Is Nothing Then
                        result = valueForNull
                    End If
                    Return result
                End Using
            End SyncLock
        End Function

		Public Overridable Overloads Function ExecuteDataTable() As System.Data.DataTable
            SyncLock GetType(ConnectionBase)
                Using command As IDbCommand = CreateCommand()
                    Return Connection.ExecuteDataTable(command)
                End Using
            End SyncLock
        End Function


		Public Overridable Function ExecuteDataReader() As System.Data.IDataReader
            SyncLock GetType(ConnectionBase)
                Using command As IDbCommand = CreateCommand()
                    Return Connection.ExecuteDataReader(command)
                End Using
            End SyncLock
        End Function

	End Class
End Namespace
