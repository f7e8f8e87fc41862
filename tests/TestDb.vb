Imports System.IO

''' <summary>
''' Makes a new SQLite file in a temporary folder, through the library itself, with the table
''' t(id, name, flag) and the rows (1, 'a', 0) and (2, 'b', 0).
''' </summary>
Friend Module TestDb

    Friend Function NewFile() As String
        Dim retVal As String = Path.Combine(Path.GetTempPath(), "torterio-" & Guid.NewGuid.ToString("N") & ".sqlite")
        Dim db As ISHDBObject = Open(retVal)
        Execute(db, "CREATE TABLE t (id INTEGER PRIMARY KEY, name TEXT, flag INTEGER)")
        Execute(db, "INSERT INTO t (id, name, flag) VALUES (1, 'a', 0), (2, 'b', 0)")
        db.myFinalize()
        Return retVal
    End Function

    Friend Function Open(ByVal FileName As String) As ISHDBObject
        Dim retVal As New ISHDBObject(ISHDBConnTools.SQLiteFileToOLEConnectionString(FileName))
        retVal.Open()
        Return retVal
    End Function

    Friend Function Execute(ByVal Db As ISHDBObject, ByVal SqlStr As String) As Integer
        Return New ISHDBObject.TORTERIODbCommand(SqlStr, Db).ExecuteNonQuery()
    End Function

    Friend Function Scalar(ByVal Db As ISHDBObject, ByVal SqlStr As String) As Object
        Return New ISHDBObject.TORTERIODbCommand(SqlStr, Db).ExecuteScalar()
    End Function

End Module
