Imports System.Text.RegularExpressions
Imports PELMEVEL.DAL
Imports Xunit

''' <summary>The SQL builder's statement text per dialect (no server). Access is not here: Mono does not implement OleDbCommand.</summary>
Public Class SqlTextTests

    ''' <summary>
    ''' Builds the same six statements for a dialect: a grouped select with a left join, a union
    ''' all, a top-5 select of every column, an insert, an update and a delete. It returns their
    ''' command texts in that order, with each run of whitespace collapsed to one space and the ends
    ''' trimmed, so the tests compare the SQL without caring about line layout.
    ''' </summary>
    Private Shared Function Texts(ByVal conn As ConnectionBase) As String()
        Dim s = conn.CreateSelect()
        ' AddCount adds the count(*) column after c.name in the same chain.
        s.Select.Add("c.name").AddCount()
        ' The join arguments appear in the expected text as the table, its alias, the left column,
        ' the right column and the outer join type.
        s.From.Add("customer", "c").Add(New Join("orders", "o", "c.id", "o.customer_id", JoinTypes.Left))
        ' The operator is given with its own spaces. The constant is not written into the text; it
        ' becomes the statement's first parameter (@p0, :par0 or ?).
        s.Where.And(New ConditionCompare("c.balance", " > ", New Constant(100D)))
        s.GroupBy.Add("c.name")
        s.OrderBy.Add("c.name")
        Dim u = conn.CreateSelect()
        u.Select.Add("name")
        u.From.Add("customer")
        Dim u2 = conn.CreateSelect()
        u2.Select.Add("name")
        u2.From.Add("supplier")
        ' Attaching u2 as the union's second select, with All set, yields "union all" between the
        ' two selects.
        u.Union.SelectStatement = u2
        u.Union.All = True
        Dim t = conn.CreateSelect()
        t.Select.Top = "5"
        t.Select.AddAstrix()
        t.From.Add("customer")
        Dim i = conn.CreateInsert()
        i.TableName = "customer"
        i.Values.Add("name", New Constant("Acme")).Add("balance", New Constant(10.5D))
        Dim up = conn.CreateUpdate()
        up.TableName = "customer"
        up.Set.Add("name", New Constant("Acme Ltd"))
        up.Where.And(New ConditionEqual("id", New Constant(1)))
        Dim d = conn.CreateDelete()
        d.TableName = "customer"
        d.Where.And(New ConditionEqual("id", New Constant(1)))
        ' Each statement's CreateCommand gives the command text compared in the tests. Parameter
        ' values stay out of that text.
        Return New StatementBase() {s, u, t, i, up, d}.Select(
            Function(st) Regex.Replace(st.CreateCommand().CommandText, "\s+", " ").Trim()).ToArray()
    End Function

    <Fact>
    Public Sub SqlServer()
        ' SQL Server output puts brackets around every identifier and numbers named parameters
        ' @p0, @p1 within each statement. It writes AS only before the join alias and has no FROM
        ' after delete.
        Dim sql = Texts(New PELMEVEL.DAL.SqlConnection("Server=127.0.0.1;Database=dal"))
        Assert.Equal("select [c].[name], count(*) from [customer] [c] left outer join [orders] AS [o] on [c].[id] = [o].[customer_id] where [c].[balance] > @p0 group by [c].[name] order by [c].[name]", sql(0))
        Assert.Equal("select [name] from [customer] union all select [name] from [supplier]", sql(1))
        Assert.Equal("select TOP 5 * from [customer]", sql(2))
        Assert.Equal("insert into [customer] ([name], [balance]) values (@p0, @p1)", sql(3))
        Assert.Equal("update [customer] set [name] = @p0 where [id] = @p1", sql(4))
        Assert.Equal("delete [customer] where [id] = @p0", sql(5))
    End Sub

    <Fact>
    Public Sub Oracle()
        ' Oracle output uses upper-case keywords, no identifier quoting and :parN parameters. This
        ' test does not check the top-5 text at index 2.
        Dim sql = Texts(New Oracle9Connection("Data Source=127.0.0.1"))
        Assert.Equal("SELECT c.name, COUNT(*) FROM customer c LEFT OUTER JOIN orders o ON c.id = o.customer_id WHERE c.balance > :par0 GROUP BY c.name ORDER BY c.name", sql(0))
        Assert.Equal("SELECT name FROM customer UNION ALL SELECT name FROM supplier", sql(1))
        Assert.Equal("INSERT INTO customer (name, balance) VALUES (:par0, :par1)", sql(3))
        Assert.Equal("UPDATE customer SET name = :par0 WHERE id = :par1", sql(4))
        Assert.Equal("DELETE FROM customer WHERE id = :par0", sql(5))
    End Sub

    <Fact>
    Public Sub OracleCrudBuildsOracleStatements()
        ' The connection of an OracleCrud must produce the same Oracle dialect that
        ' Oracle9Connection does, as the delete text at index 5 confirms.
        Dim conn = New OracleCrud("Data Source=127.0.0.1").Connection
        ' the key read back after an insert, as OracleCrud.Create builds it
        Dim s = conn.CreateSelect()
        ' The Keyword is appended straight after the name, with no space, which gives
        ' ORDERS_P_SEQ.CURRVAL.
        s.Select.Add(New Expression("ORDERS_P_SEQ").Add(New Keyword(".CURRVAL")))
        s.From.Add("DUAL")
        Assert.Equal("SELECT ORDERS_P_SEQ.CURRVAL FROM DUAL", Regex.Replace(s.CreateCommand().CommandText, "\s+", " ").Trim())
        Assert.Equal("DELETE FROM customer WHERE id = :par0", Texts(conn)(5))
    End Sub

    <Fact>
    Public Sub MySql()
        ' MySQL output quotes identifiers with backticks and uses positional ? parameters, so the
        ' order of the values alone ties them to the statement.
        Dim conn As New PELMEVEL.DAL.MySqlConnection("Driver={MariaDB Unicode};Server=127.0.0.1")
        Dim sql = Texts(conn)
        Assert.Equal("select `c`.`name`, count(*) from `customer` `c` left outer join `orders` AS `o` on `c`.`id` = `o`.`customer_id` where `c`.`balance` > ? group by `c`.`name` order by `c`.`name`", sql(0))
        Assert.Equal("select `name` from `customer` union all select `name` from `supplier`", sql(1))
        Assert.Equal("insert into `customer` (`name`, `balance`) values (?, ?)", sql(3))
        Assert.Equal("update `customer` set `name` = ? where `id` = ?", sql(4))
        Assert.Equal("delete from `customer` where `id` = ?", sql(5))
        Dim i = conn.CreateInsert()
        i.TableName = "t"
        ' On this dialect a Boolean constant reaches the parameter as the string "true", not as a
        ' Boolean value.
        i.Values.Add("flag", New Constant(True))
        Assert.Equal("true", CType(i.CreateCommand().Parameters(0), IDataParameter).Value)
    End Sub

    <Fact>
    Public Sub TopSetAfterTheColumnsKeepsTheFirstColumn()
        Dim s = New PELMEVEL.DAL.SqlConnection("Server=127.0.0.1;Database=dal").CreateSelect()
        s.Select.Add("name").Add("city")
        ' Top is set after two columns were added, yet the output must still place TOP 5 before
        ' the first column and keep both columns.
        s.Select.Top = "5"
        s.From.Add("customer")
        Assert.Equal("select TOP 5 [name], [city] from [customer]", Regex.Replace(s.CreateCommand().CommandText, "\s+", " ").Trim())
    End Sub

    <Fact>
    Public Sub OrClauseJoinedWithAndKeepsItsGrouping()
        Dim conn As New PELMEVEL.DAL.SqlConnection("Server=127.0.0.1;Database=dal")
        Dim s = conn.CreateSelect()
        s.Select.Add("name")
        s.From.Add("customer")
        ' A where clause taken from a fresh select is empty, so joining it with And adds nothing,
        ' and the text starts directly at [active].
        s.Where.And(conn.CreateSelect().Where).And(New ConditionEqual("active", New Constant(1)))
        Dim o = conn.CreateSelect()
        o.Where.Or(New ConditionEqual("city", New Constant("A"))).Or(New ConditionEqual("city", New Constant("B")))
        ' An OR group from another statement's Where, joined with And, must stay in parentheses.
        ' Its parameters continue the numbering of the host statement, from @p1 to @p2.
        s.Where.And(o.Where)
        Assert.Equal("select [name] from [customer] where [active] = @p0 and ([city] = @p1 or [city] = @p2)", Regex.Replace(s.CreateCommand().CommandText, "\s+", " ").Trim())
    End Sub

End Class
