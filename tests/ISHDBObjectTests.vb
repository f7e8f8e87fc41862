''' <summary>
''' Checks ISHDBObject against real SQLite files, each test getting its own new file from TestDb
''' with rows 1 and 2 in table t. The tests fix which connection strings are accepted, how Open,
''' Close and myFinalize change the object's state, and how fillDataSet and getSchema return the
''' connection to the state it had before the call. They also cover the rewriting of Access-style
''' SQL by TORTERIODbCommand, commit and rollback through TORTERIODbTransaction, and writing an
''' edited DataSet back through TORTERIODbAdapter with a TORTERIODbCommandBuilder.
''' </summary>
Public Class ISHDBObjectTests

    <Fact>
    Public Sub ConnectionString_ChoosesSQLite()
        Dim db As New ISHDBObject("Data Source=x.sqlite;Version=3;")
        Assert.Equal(ISHDBObject.DBConnType.SQLite, db.ConnectionType)
    End Sub

    <Fact>
    Public Sub ConnectionString_BlankOrUnknown_Throws()
        ' Nothing and a blank string give the same fixed message, while a non-blank string that is
        ' not accepted is quoted in single quotes in the message instead.
        Assert.Equal("No ConnectionString applied", Assert.Throws(Of Exception)(Function() New ISHDBObject(Nothing)).Message)
        Assert.Equal("No ConnectionString applied", Assert.Throws(Of Exception)(Function() New ISHDBObject("  ")).Message)
        Assert.Contains("'Data Source=x.db'", Assert.Throws(Of Exception)(Function() New ISHDBObject("Data Source=x.db")).Message)
    End Sub

    <Fact>
    Public Sub OpenClose_And_myFinalize_ReleasesConnection()
        Dim fileName As String = TestDb.NewFile()
        Dim db As New ISHDBObject(ISHDBConnTools.SQLiteFileToOLEConnectionString(fileName))
        Assert.Equal(ConnectionState.Closed, db.State)
        db.Open()
        ' A second Open on an already open connection must not throw.
        db.Open()
        Assert.Equal(ConnectionState.Open, db.State)
        ' DataSource is the file name without folder or extension, so /tmp/torterio-abc.sqlite
        ' gives torterio-abc.
        Assert.Equal(IO.Path.GetFileNameWithoutExtension(fileName), db.DataSource)
        Assert.Contains(fileName, db.ConnectionString)
        db.Close()
        Assert.Equal(ConnectionState.Closed, db.State)

        ' After myFinalize the connection string reads "" and both State and Open throw, so the
        ' object cannot be used again.
        db.myFinalize()
        Assert.Equal("", db.ConnectionString)
        Assert.Throws(Of Exception)(Function() db.State)
        Assert.Throws(Of Exception)(Sub() db.Open())
    End Sub

    <Fact>
    Public Sub fillDataSet_AppendsRows_AndRestoresState()
        Dim db As New ISHDBObject(ISHDBConnTools.SQLiteFileToOLEConnectionString(TestDb.NewFile()))
        Dim table As DataTable = Nothing
        ' The connection starts closed: fillDataSet opens it, creates the table that was passed as
        ' Nothing, returns the 2 rows read and closes it again.
        Assert.Equal(2, db.fillDataSet("SELECT * FROM t ORDER BY id", table))
        Assert.Equal(ConnectionState.Closed, db.State)

        db.Open()
        ' The same table is passed again, so rows are appended: 2 + 1 = 3, with id 2 'b' at index
        ' 2, and the open connection stays open.
        Assert.Equal(1, db.fillDataSet("SELECT * FROM t WHERE id=2", table))
        Assert.Equal(ConnectionState.Open, db.State)
        Assert.Equal(3, table.Rows.Count)
        Assert.Equal("b", table.Rows(2)("name"))
    End Sub

    <Fact>
    Public Sub fillDataSet_FailingQuery_ThrowsWithSql_AndClosesAgain()
        Dim db As New ISHDBObject(ISHDBConnTools.SQLiteFileToOLEConnectionString(TestDb.NewFile()))
        ' The message carries the failing SQL in parentheses, and the connection is closed again
        ' although the query threw.
        Dim ex As Exception = Assert.Throws(Of Exception)(Function() db.fillDataSet("SELECT * FROM missing", New DataTable))
        Assert.Contains("(SELECT * FROM missing)", ex.Message)
        Assert.Equal(ConnectionState.Closed, db.State)
    End Sub

    <Fact>
    Public Sub getSchema_Tables_ListsTheTable()
        Dim db As New ISHDBObject(ISHDBConnTools.SQLiteFileToOLEConnectionString(TestDb.NewFile()))
        Dim table As DataTable = Nothing
        Assert.True(db.getSchema("Tables", table) > 0)
        Assert.Contains(table.Rows.Cast(Of DataRow), Function(r) CStr(r("TABLE_NAME")) = "t")
        Assert.Equal(ConnectionState.Closed, db.State)
    End Sub

    <Fact>
    Public Sub ExecuteNonQuery_SQLite_RewritesAccessSql()
        Dim db As ISHDBObject = TestDb.Open(TestDb.NewFile())
        ' The test fixes exact rewritten texts: true becomes 1 in the VALUES list even inside
        ' 'y,true', while in the UPDATE below the quoted '= True' keeps its text.
        Dim cmd As New ISHDBObject.TORTERIODbCommand("INSERT INTO t (flag,id,name) VALUES (true,3,'x'),(0,4,'y,true')", db)
        Assert.Equal(2, cmd.ExecuteNonQuery())
        Assert.Equal("INSERT INTO t (flag,id,name) VALUES (1,3,'x'),(0,4,'y,1')", cmd.CommandText)

        cmd = New ISHDBObject.TORTERIODbCommand("UPDATE t SET flag=TRUE,name='= True' WHERE flag=False", db)
        ' Rows with flag 0 are ids 1, 2 and 4, hence 3.
        Assert.Equal(3, cmd.ExecuteNonQuery())
        Assert.Equal("UPDATE t SET flag=1,name='= True' WHERE flag=0", cmd.CommandText)

        ' The Access form "delete *" comes out uppercased with the star removed, which leaves two
        ' spaces.
        cmd = New ISHDBObject.TORTERIODbCommand("delete * FROM t WHERE id>2", db)
        Assert.Equal(2, cmd.ExecuteNonQuery())
        Assert.Equal("DELETE  FROM t WHERE id>2", cmd.CommandText)
        ' Ids 3 and 4 are gone, and the UPDATE set flag 1 on ids 1 and 2, so SQLite's COUNT gives
        ' 2 as a Long.
        Assert.Equal(2L, TestDb.Scalar(db, "SELECT COUNT(*) FROM t WHERE flag=1"))
    End Sub

    <Fact>
    Public Sub Transaction_Commit_KeepsWork()
        Dim fileName As String = TestDb.NewFile()
        Dim db As ISHDBObject = TestDb.Open(fileName)
        Dim trans As ISHDBObject.TORTERIODbTransaction = db.BeginTransaction()
        ' While a transaction is active, BeginTransaction hands back that same object.
        Assert.Same(trans, db.BeginTransaction())
        Assert.Equal(1, New ISHDBObject.TORTERIODbCommand("DELETE * FROM t WHERE id=1", db, trans).ExecuteNonQuery())
        ' A command inside the transaction already sees the uncommitted delete.
        Assert.Equal(1L, New ISHDBObject.TORTERIODbCommand("SELECT COUNT(*) FROM t", db, trans).ExecuteScalar())
        trans.Commit()
        Dim again As ISHDBObject.TORTERIODbTransaction = db.BeginTransaction()
        Call New ISHDBObject.TORTERIODbCommand("DELETE FROM t", db, again).ExecuteNonQuery()
        again.Dispose()
        db.myFinalize()

        ' A fresh connection finds 1 row: the committed delete stays, while the delete in the
        ' second transaction, disposed without Commit, does not.
        Assert.Equal(1L, TestDb.Scalar(TestDb.Open(fileName), "SELECT COUNT(*) FROM t"))
    End Sub

    <Fact>
    Public Sub Transaction_DisposeBeforeCommit_RollsBack()
        Dim db As ISHDBObject = TestDb.Open(TestDb.NewFile())
        Dim trans As ISHDBObject.TORTERIODbTransaction = db.BeginTransaction()
        Call New ISHDBObject.TORTERIODbCommand("DELETE FROM t", db, trans).ExecuteNonQuery()
        trans.Dispose()
        ' Commit after Dispose must not throw; the following BeginTransaction must start a new
        ' object.
        trans.Commit()
        Assert.NotSame(trans, db.BeginTransaction())

        Assert.Equal(2L, TestDb.Scalar(db, "SELECT COUNT(*) FROM t"))
    End Sub

    <Fact>
    Public Sub Adapter_Fill_And_UpdateThroughCommandBuilder()
        Dim fileName As String = TestDb.NewFile()
        Dim db As New ISHDBObject(ISHDBConnTools.SQLiteFileToOLEConnectionString(fileName))
        Dim adapter As New ISHDBObject.TORTERIODbAdapter("SELECT id, name, flag FROM t", db)
        ' The adapter gets no insert, update or delete commands from anywhere else, so update
        ' depends on the builder made here.
        Dim builder As New ISHDBObject.TORTERIODbCommandBuilder(db, adapter)
        Dim ds As New DataSet
        Assert.Equal(2, adapter.fill(ds, "t"))

        Dim table As DataTable = ds.Tables("t")
        table.Rows(0)("name") = "changed"
        table.Rows(1).Delete()
        table.Rows.Add(5, "new", 1)
        ' One changed, one deleted and one added row give 3.
        Assert.Equal(3, adapter.update(table))

        Dim check As DataTable = Nothing
        db.fillDataSet("SELECT id, name FROM t ORDER BY id", check)
        Assert.Equal({"1:changed", "5:new"}, check.Rows.Cast(Of DataRow).Select(Function(r) r("id") & ":" & r("name")).ToArray())
    End Sub

End Class
