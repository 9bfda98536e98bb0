Imports PELMEVEL.BLL
Imports PELMEVEL.DAL
Imports Xunit

''' <summary>The BO jobs on MariaDB through the MySQL (ODBC) path, in one class so they run one after another.</summary>
Public Class MariaDbTests

    ''' <summary>
    ''' Every test here goes through the BOManager whose MetaObject TestCustomer.Define sets, so
    ''' each test reads and writes the single table dal_test_customer that Define recreates.
    ''' </summary>
    Private ReadOnly m As BOManager = TestCustomer.Manager

    ''' <summary>
    ''' Walks one row through its whole life. Save inserts it and fills the auto-number key. FindId
    ''' reloads it into a fresh object, and saving that object runs an update. The pattern Acme%
    ''' matches the renamed A1 but not Beta, so exactly one row comes back. GetDataTable gives plain
    ''' rows keyed by column name. After Delete, FindId gives Nothing, and DeleteWhere returns the
    ''' count of rows it removed.
    ''' </summary>
    <Fact>
    Public Sub CreateLoadUpdateFindTableDelete()
        Dim c = TestCustomer.Make("A1", "Acme")
        c.Balance = 10.5D
        c.Save()
        Assert.True(c.CustomerId.Value > 0)

        Dim loaded = CType(m.FindId(c.CustomerId.Value), TestCustomer)
        Assert.Equal("Acme", loaded.Name.Value)
        Assert.Equal(10.5D, loaded.Balance.Value)

        loaded.Name = "Acme Ltd"
        loaded.Save()
        Assert.Equal("Acme Ltd", CType(m.FindId(c.CustomerId.Value), TestCustomer).Name.Value)

        TestCustomer.Make("A2", "Beta").Save()
        Dim found = m.FindWhere(New ConditionLike("name", New Constant("Acme%")))
        Assert.Equal(1, found.Count)
        Assert.Equal("A1", CType(found(0), TestCustomer).Code.Value)

        Dim table = m.GetDataTable(New ConditionEqual("code", New Constant("A2")))
        Assert.Equal("Beta", table.Rows(0)("name"))

        loaded.Delete()
        Assert.Null(m.FindId(c.CustomerId.Value))
        Assert.Equal(1, m.DeleteWhere(New ConditionEqual("code", New Constant("A2"))))
    End Sub

    ''' <summary>
    ''' Two copies are loaded from the same row. Under the optimistic locking that Define sets, the
    ''' first save makes the second copy stale, so its save must throw and the row must keep the
    ''' first name.
    ''' </summary>
    <Fact>
    Public Sub UpdateOfAStaleCopyThrowsOptimisticLocking()
        Dim c = TestCustomer.Make("L1", "Lock")
        c.Save()
        Dim a = CType(m.FindId(c.CustomerId.Value), TestCustomer)
        Dim b = CType(m.FindId(c.CustomerId.Value), TestCustomer)
        a.Name = "First"
        a.Save()
        b.Name = "Second"
        Assert.Throws(Of OptimisticLockingException)(Sub() b.Save())
        Assert.Equal("First", CType(m.FindId(c.CustomerId.Value), TestCustomer).Name.Value)
        ' Cleanup goes through a, the copy that matches the stored row.
        a.Delete()
    End Sub

    ''' <summary>
    ''' The object that did the insert must accept a second Save as an update that passes the
    ''' optimistic lock check, without being reloaded first.
    ''' </summary>
    <Fact>
    Public Sub ObjectJustCreatedCanBeUpdated()
        Dim c = TestCustomer.Make("N1", "New")
        c.Save()
        c.Name = "Renamed"
        c.Save()
        Assert.Equal("Renamed", CType(m.FindId(c.CustomerId.Value), TestCustomer).Name.Value)
        c.Delete()
    End Sub

    <Fact>
    Public Sub SaveWithoutRequiredFieldShowsValidationMessage()
        ' Nothing as the name makes Make leave Name unset.
        Dim c = TestCustomer.Make("V1", Nothing)
        ' The check on Name runs before anything is written, so Save throws and the object stays
        ' new. The message is compared after Trim because whitespace may surround it.
        Dim ex = Assert.Throws(Of BLLException)(Sub() c.Save())
        Assert.Equal("Name is verplicht.", ex.Message.Trim())
        Assert.False(c.Existing)
    End Sub

    ''' <summary>
    ''' Two BeginTransaction calls open two levels. Committing the inner level leaves a transaction
    ''' open, and the outer rollback must undo the insert made inside the inner level. It must also
    ''' reset the saved object to new.
    ''' </summary>
    <Fact>
    Public Sub NestedTransactionRollsBackEverything()
        Dim conn = TestCustomer.Crud.Connection
        conn.BeginTransaction()
        conn.BeginTransaction()
        Dim c = TestCustomer.Make("T1", "Tx")
        c.Save()
        conn.CommitTransaction()
        Assert.True(conn.IsTransactionOpen)
        conn.RollbackTransaction()
        Assert.False(conn.IsTransactionOpen)
        Assert.False(c.Existing)
        Assert.Equal(0, m.GetDataTable(New ConditionEqual("code", New Constant("T1"))).Rows.Count)
    End Sub

    ''' <summary>
    ''' The second U1 row breaks the UNIQUE constraint on code from Define. The error must arrive as
    ''' UniqueConstraintException carrying the server's own text. Only c needs deleting, because the
    ''' second row was never stored.
    ''' </summary>
    <Fact>
    Public Sub DuplicateKeyGivesUniqueConstraintException()
        Dim c = TestCustomer.Make("U1", "One")
        c.Save()
        Dim ex = Assert.Throws(Of UniqueConstraintException)(Sub() TestCustomer.Make("U1", "Two").Save())
        Assert.Contains("Duplicate entry", ex.Message)
        c.Delete()
    End Sub

    ''' <summary>
    ''' Undo must bring back the values of the last save for both the string field and the decimal
    ''' field.
    ''' </summary>
    <Fact>
    Public Sub UndoRestoresTheLoadedValues()
        Dim c = TestCustomer.Make("E1", "Loaded")
        c.Balance = 5D
        c.Save()
        c.Name = "Edited"
        c.Balance = 7D
        c.Undo()
        Assert.Equal("Loaded", c.Name.Value)
        Assert.Equal(5D, c.Balance.Value)
        c.Delete()
    End Sub

    ''' <summary>
    ''' 1000.01 lies just above the BetweenValidator's upper bound, so the save is refused and
    ''' nothing is stored. 1000 itself passes and reloads unchanged, which shows the bound is
    ''' inclusive.
    ''' </summary>
    <Fact>
    Public Sub BalanceOutsideItsRangeIsRefused()
        Dim c = TestCustomer.Make("R1", "Range")
        c.Balance = 1000.01D
        Dim ex = Assert.Throws(Of BLLException)(Sub() c.Save())
        Assert.Equal("Balance must lie between -1000 and 1000.", ex.Message.Trim())
        Assert.False(c.Existing)
        c.Balance = 1000D
        c.Save()
        Assert.Equal(1000D, CType(m.FindId(c.CustomerId.Value), TestCustomer).Balance.Value)
        c.Delete()
    End Sub

    <Fact>
    Public Sub DeleteWhereRemovesEveryMatchingRow()
        TestCustomer.Make("W1", "Wipe one").Save()
        TestCustomer.Make("W2", "Wipe two").Save()
        Dim keep = TestCustomer.Make("W3", "Keep")
        keep.Save()
        Assert.Equal(2, m.DeleteWhere(New ConditionLike("name", New Constant("Wipe%"))))
        ' The counts are taken with raw SQL on the same ODBC connection, so the check does not
        ' depend on the BO layer. The where text is pasted straight into the statement.
        Dim count = Function(where As String) TestCustomer.Crud.Connection.ExecuteScalar(New Odbc.OdbcCommand("SELECT COUNT(*) FROM dal_test_customer WHERE " & where))
        ' CLng evens out the numeric type the driver returns for COUNT(*), so it can be compared
        ' with a Long.
        Assert.Equal(0L, CLng(count("name LIKE 'Wipe%'")))
        Assert.Equal(1L, CLng(count("code = 'W3'")))
        keep.Delete()
    End Sub

    ''' <summary>
    ''' Removing through the non-generic IList.RemoveAt must still record the same instance, once,
    ''' in RemovedItems.
    ''' </summary>
    <Fact>
    Public Sub RowRemovedThroughTheListInterfaceIsKeptForDeletion()
        Dim c = TestCustomer.Make("G1", "Grid")
        c.Save()
        Dim col As New BOCollection(TestCustomer.Meta, GetType(TestCustomer))
        col.Add(c)
        CType(col, IList).RemoveAt(0)
        Assert.Same(c, Assert.Single(col.RemovedItems))
        c.Delete()
    End Sub

    ''' <summary>
    ''' The second MySqlCrud has its own connection and transaction. Save(other) inserts through it,
    ''' and rolling back that connection must mark c as new again, even though c's MetaObject is
    ''' bound to TestCustomer.Crud.
    ''' </summary>
    <Fact>
    Public Sub RollbackOnTheCrudGivenToSaveMakesTheObjectNewAgain()
        Dim other As New MySqlCrud(If(Environment.GetEnvironmentVariable("PELMEVEL_TEST_DB"),
            "Driver={MariaDB Unicode};Server=127.0.0.1;Port=3306;Database=pelmevel_test;Uid=pelmevel;Pwd=pelmevel;"))
        Dim c = TestCustomer.Make("X1", "Other crud")
        other.Connection.BeginTransaction()
        c.Save(other)
        other.Connection.RollbackTransaction()
        other.Connection.Dispose()
        Assert.False(c.Existing)
    End Sub

End Class
