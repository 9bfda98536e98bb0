Imports PELMEVEL.BLL
Imports PELMEVEL.DAL
Imports PELMEVEL.MetaData

''' <summary>
''' The caller's business object for the tests: one MetaObject over the table dal_test_customer on
''' the MariaDB server .ci/run starts (PELMEVEL_TEST_DB).
''' </summary>
Public Class TestCustomer
    Inherits BOBase

    ''' <summary>
    ''' The shared fields are set up in the order they are declared. Manager and Crud already exist
    ''' when Meta calls Define, which uses Crud and assigns Manager.MetaObject. Moving Meta above
    ''' either of them would hand Define an unset field.
    ''' </summary>
    Public Shared ReadOnly Manager As New BOManager(GetType(TestCustomer))
    ''' <summary>
    ''' The PELMEVEL_TEST_DB environment variable overrides the local default ODBC connection
    ''' string.
    ''' </summary>
    Public Shared ReadOnly Crud As New MySqlCrud(If(Environment.GetEnvironmentVariable("PELMEVEL_TEST_DB"),
        "Driver={MariaDB Unicode};Server=127.0.0.1;Port=3306;Database=pelmevel_test;Uid=pelmevel;Pwd=pelmevel;"))
    Public Shared ReadOnly Meta As MetaObject = Define()

    ''' <summary>
    ''' Define drops and recreates the table, so each test run starts from an empty table. The
    ''' UNIQUE constraint on code is what the duplicate-key test depends on.
    ''' </summary>
    Private Shared Function Define() As MetaObject
        Crud.Connection.ExecuteNonQuery(New Odbc.OdbcCommand("DROP TABLE IF EXISTS dal_test_customer"))
        Crud.Connection.ExecuteNonQuery(New Odbc.OdbcCommand("CREATE TABLE dal_test_customer (id INT AUTO_INCREMENT PRIMARY KEY, code VARCHAR(10) NOT NULL UNIQUE, name VARCHAR(50) NOT NULL, balance DECIMAL(10,2))"))
        Dim m As New MetaObject("dal_test_customer", "Customer", "Customers", Crud)
        ' Optimistic locking is what makes the save of a stale copy throw in MariaDbTests.
        m.LockType = LockTypes.Optimistic
        ' The auto-number primary key is the field that Save fills from the server after an
        ' insert. The tests read it back as CustomerId.
        Dim pk As New MetaField("id", "CustomerId", "Id", MetaType.AutoNumber, 10, True)
        pk.PrimaryKey = True
        m.MetaFields.Add(pk)
        m.MetaFields.Add(New MetaField("code", "Code", "Code", MetaType.VarChar, 10, 10, True))
        m.MetaFields.Add(New MetaField("name", "Name", "Name", MetaType.VarChar, 50, 50, True))
        Dim balance As New MetaField("balance", "Balance", "Balance", MetaType.Decimal, 10, False)
        ' The bounds admit 1000 and refuse 1000.01, as BalanceOutsideItsRangeIsRefused checks.
        balance.Validator = New BetweenValidator("Balance must lie between -1000 and 1000.", -1000D, 1000D)
        m.MetaFields.Add(balance)
        ' Manager gets its MetaObject only here, so Manager.CreateNew and FindId depend on Meta
        ' having been set up.
        Manager.MetaObject = m
        Return m
    End Function

    Public Sub New()
        MyBase.New(Meta)
    End Sub

    Public Sub New(ByVal id As Object)
        MyBase.New(Meta, New OptionalInt(id))
    End Sub

    Public Sub New(ByVal reader As IDataReader)
        MyBase.New(Meta, reader)
    End Sub

    ''' <summary>
    ''' Creates the object through Manager.CreateNew so that it carries the shared Meta. A name of
    ''' Nothing leaves Name unset, which lets the required-field check fire.
    ''' </summary>
    Public Shared Function Make(ByVal code As String, ByVal name As String) As TestCustomer
        Dim c As TestCustomer = CType(Manager.CreateNew(), TestCustomer)
        c.Code = code
        If name IsNot Nothing Then c.Name = name
        Return c
    End Function

    ''' <summary>
    ''' Each property reads through the indexer and writes CurrentValue, using the property name
    ''' from Define as the key. A key that differs from the MetaField's property name would not
    ''' reach that field.
    ''' </summary>
    Public Property CustomerId() As OptionalInt
        Get
            Return CType(Me("CustomerId"), OptionalInt)
        End Get
        Set(ByVal value As OptionalInt)
            FieldValues("CustomerId").CurrentValue = value
        End Set
    End Property

    Public Property Code() As OptionalString
        Get
            Return CType(Me("Code"), OptionalString)
        End Get
        Set(ByVal value As OptionalString)
            FieldValues("Code").CurrentValue = value
        End Set
    End Property

    Public Property Name() As OptionalString
        Get
            Return CType(Me("Name"), OptionalString)
        End Get
        Set(ByVal value As OptionalString)
            FieldValues("Name").CurrentValue = value
        End Set
    End Property

    Public Property Balance() As OptionalDecimal
        Get
            Return CType(Me("Balance"), OptionalDecimal)
        End Get
        Set(ByVal value As OptionalDecimal)
            FieldValues("Balance").CurrentValue = value
        End Set
    End Property
End Class
