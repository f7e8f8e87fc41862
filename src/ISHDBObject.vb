' Wraps either an OLE DB or a SQLite connection behind one object, choosing the provider from
' keywords in the connection string, so callers can query, open, close and run transactions
' without branching on the provider themselves. ISHDBObject owns the single provider connection.
' The nested command, transaction, adapter and command-builder classes each take a reference to it
' and use its connection type or private connection fields to create the matching provider object.
' Nearly every member branches on that type, so the other provider's field stays Nothing
' throughout. Typical order: construct, open (or let fillDataSet and getSchema open and restore
' it), begin a transaction only on an open connection, build commands or adapters against it, and
' call myFinalize last.
Imports System.Data
Imports System.Data.Common
Imports System.Data.OleDb
Imports System.Data.SQLite

Public Class ISHDBObject

    Private pFileName As String = ""

    Private pConnectionString As String = ""
    ''' <summary>
    ''' Fixed by the constructor, which either sets MSAccess, OleDb or SQLite or throws, so a
    ''' constructed object never holds unknown.
    ''' </summary>
    Private pDbConnType As DBConnType = DBConnType.unknown
    ''' <summary>
    ''' At most one of these two connections is created, matching pDbConnType. After myFinalize both
    ''' are Nothing; then State, DataSource, Open and Close throw, and ConnectionString returns an
    ''' empty string.
    ''' </summary>
    Private pDbConnOLEDB As OleDbConnection = Nothing
    Private pDbConnSQLITE As SQLiteConnection = Nothing
    ''' <summary>
    ''' Cached by BeginTransaction and handed out again until its pFinished flag is set.
    ''' </summary>
    Private pDbTransAction As TORTERIODbTransaction = Nothing

    ''' <summary>
    ''' MSAccess and OleDb use the same OLE DB classes everywhere; MSAccess is only the label picked
    ''' when the string contains .MDB.
    ''' </summary>
    Public Enum DBConnType
        unknown = -1
        MSAccess = 0
        OleDb = 1
        SQLite = 2
    End Enum


    Public Sub New(ByVal ConnectionString As String)

        ' Detection is case-insensitive substring matching in a fixed order. OLEDB wins over
        ' SQLITE, so a string containing both words becomes an OLE DB connection, and within OLEDB
        ' a '.MDB' anywhere marks MSAccess. For example 'Provider=X.OLEDB;Data Source=db.mdb'
        ' gives MSAccess, while 'Provider=X.OLEDB;Data Source=db.accdb' gives OleDb. A Nothing,
        ' empty or whitespace-only string, or one with neither keyword, throws. No connection is
        ' opened here.
        If ConnectionString IsNot Nothing AndAlso ConnectionString.Trim.Length > 0 Then
            If ConnectionString.ToUpper.Contains("OLEDB") Then
                If ConnectionString.ToUpper.Contains(".MDB") Then
                    pDbConnType = DBConnType.MSAccess
                    pDbConnOLEDB = New OleDbConnection(ConnectionString)
                Else
                    pDbConnType = DBConnType.OleDb
                    pDbConnOLEDB = New OleDbConnection(ConnectionString)
                End If
            ElseIf ConnectionString.ToUpper.Contains("SQLITE") Then
                pDbConnType = DBConnType.SQLite
                pDbConnSQLITE = New SQLiteConnection(ConnectionString)
            Else
                Throw New Exception("Unknown DB-ConnectionType by ConnectionString '" & ConnectionString & "'")
            End If
        Else
            Throw New Exception("No ConnectionString applied")
        End If

    End Sub

    ''' <summary>
    ''' Releases whichever connection exists. On Error Resume Next lets a failing Close still reach
    ''' Dispose and the field reset. The cached transaction is not touched. Afterwards the object
    ''' cannot be reopened, because Open finds no connection and throws.
    ''' </summary>
    Public Sub myFinalize()

        On Error Resume Next

        If pDbConnOLEDB IsNot Nothing Then
            If pDbConnOLEDB.State <> ConnectionState.Closed Then
                pDbConnOLEDB.Close()
            End If
            pDbConnOLEDB.Dispose()
            pDbConnOLEDB = Nothing
        End If

        If pDbConnSQLITE IsNot Nothing Then
            If pDbConnSQLITE.State <> ConnectionState.Closed Then
                pDbConnSQLITE.Close()
            End If
            pDbConnSQLITE.Dispose()
            pDbConnSQLITE = Nothing
        End If

    End Sub

    Public ReadOnly Property ConnectionType() As DBConnType
        Get
            Return pDbConnType
        End Get
    End Property

    ''' <summary>
    ''' Reads the string back from the provider connection rather than from the constructor
    ''' argument, and returns an empty string once myFinalize has cleared the connection.
    ''' </summary>
    Public ReadOnly Property ConnectionString() As String
        Get
            Dim retVal As String = ""

            Select Case pDbConnType
                Case DBConnType.MSAccess
                    If pDbConnOLEDB IsNot Nothing Then
                        retVal = pDbConnOLEDB.ConnectionString
                    End If
                Case DBConnType.OleDb
                    If pDbConnOLEDB IsNot Nothing Then
                        retVal = pDbConnOLEDB.ConnectionString
                    End If
                Case DBConnType.SQLite
                    If pDbConnSQLITE IsNot Nothing Then
                        retVal = pDbConnSQLITE.ConnectionString
                    End If
            End Select

            Return retVal
        End Get
    End Property

    ''' <summary>
    ''' Throws once myFinalize has cleared the connection, instead of reporting Closed.
    ''' </summary>
    Public ReadOnly Property State() As ConnectionState
        Get
            Dim retVal As ConnectionState

            Select Case pDbConnType
                Case DBConnType.MSAccess
                    If pDbConnOLEDB IsNot Nothing Then
                        retVal = pDbConnOLEDB.State
                    Else
                        Throw New Exception("Error accessing DbConnection")
                    End If
                Case DBConnType.OleDb
                    If pDbConnOLEDB IsNot Nothing Then
                        retVal = pDbConnOLEDB.State
                    Else
                        Throw New Exception("Error accessing DbConnection")
                    End If
                Case DBConnType.SQLite
                    If pDbConnSQLITE IsNot Nothing Then
                        retVal = pDbConnSQLITE.State
                    Else
                        Throw New Exception("Error accessing DbConnection")
                    End If
            End Select

            Return retVal
        End Get
    End Property

    ''' <summary>
    ''' Returns the provider connection's DataSource value and, like State, throws after myFinalize.
    ''' </summary>
    Public ReadOnly Property DataSource() As String
        Get
            Dim retVal As String = ""

            Select Case pDbConnType
                Case DBConnType.MSAccess
                    If pDbConnOLEDB IsNot Nothing Then
                        retVal = pDbConnOLEDB.DataSource
                    Else
                        Throw New Exception("Error accessing DbConnection")
                    End If
                Case DBConnType.OleDb
                    If pDbConnOLEDB IsNot Nothing Then
                        retVal = pDbConnOLEDB.DataSource
                    Else
                        Throw New Exception("Error accessing DbConnection")
                    End If
                Case DBConnType.SQLite
                    If pDbConnSQLITE IsNot Nothing Then
                        retVal = pDbConnSQLITE.DataSource
                    Else
                        Throw New Exception("Error accessing DbConnection")
                    End If
            End Select

            Return retVal
        End Get
    End Property

    ''' <summary>
    ''' Private, but the nested command and adapter classes can read it, because nested types see
    ''' their container's private members; they bind new provider objects to this connection.
    ''' </summary>
    Private ReadOnly Property ConnectionOleDB() As OleDbConnection
        Get
            Return pDbConnOLEDB
        End Get
    End Property

    Private ReadOnly Property ConnectionSQLite() As SQLiteConnection
        Get
            Return pDbConnSQLITE
        End Get
    End Property

    ''' <summary>
    ''' Creates the transaction and caches it. Later calls return the same object until it has been
    ''' committed or disposed; then a new one is created. The connection must already be open,
    ''' because the provider's BeginTransaction runs right away.
    ''' </summary>
    Public Function BeginTransaction() As TORTERIODbTransaction

        If pDbTransAction Is Nothing OrElse pDbTransAction.pFinished Then
            ' Passing Me lets the transaction start on this object's provider connection. If the
            ' provider call throws (for example on a closed connection), the assignment never
            ' happens and the cache keeps its previous value.
            pDbTransAction = New ISHDBObject.TORTERIODbTransaction(Me)
        End If

        Return pDbTransAction

    End Function

    Public Sub Open()

        ' Opening is idempotent: an already open connection is left alone. Any failure, including
        ' the missing-connection case below, is rethrown as a new exception with the same message
        ' whose InnerException holds the actual cause.
        Try
            Select Case pDbConnType
                Case DBConnType.MSAccess
                    If pDbConnOLEDB IsNot Nothing Then
                        If pDbConnOLEDB.State <> ConnectionState.Open Then
                            pDbConnOLEDB.Open()
                        End If
                    Else
                        Throw New Exception("Error accessing DbConnection")
                    End If
                Case DBConnType.OleDb
                    If pDbConnOLEDB IsNot Nothing Then
                        If pDbConnOLEDB.State <> ConnectionState.Open Then
                            pDbConnOLEDB.Open()
                        End If
                    Else
                        Throw New Exception("Error accessing DbConnection")
                    End If
                Case DBConnType.SQLite
                    If pDbConnSQLITE IsNot Nothing Then
                        If pDbConnSQLITE.State <> ConnectionState.Open Then
                            pDbConnSQLITE.Open()
                        End If
                    Else
                        Throw New Exception("Error accessing DbConnection")
                    End If
            End Select
        Catch ex As Exception
            Throw New Exception("Error accessing DbConnection", ex)
        End Try

    End Sub

    Public Sub Close()

        ' Mirrors Open: it closes only a connection that is not already Closed and wraps every
        ' failure the same way, so callers look at InnerException for the cause.
        Try
            Select Case pDbConnType
                Case DBConnType.MSAccess
                    If pDbConnOLEDB IsNot Nothing Then
                        If pDbConnOLEDB.State <> ConnectionState.Closed Then
                            pDbConnOLEDB.Close()
                        End If
                    Else
                        Throw New Exception("Error accessing DbConnection")
                    End If
                Case DBConnType.OleDb
                    If pDbConnOLEDB IsNot Nothing Then
                        If pDbConnOLEDB.State <> ConnectionState.Closed Then
                            pDbConnOLEDB.Close()
                        End If
                    Else
                        Throw New Exception("Error accessing DbConnection")
                    End If
                Case DBConnType.SQLite
                    If pDbConnSQLITE IsNot Nothing Then
                        If pDbConnSQLITE.State <> ConnectionState.Closed Then
                            pDbConnSQLITE.Close()
                        End If
                    Else
                        Throw New Exception("Error accessing DbConnection")
                    End If
            End Select
        Catch ex As Exception
            Throw New Exception("Error accessing DbConnection", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Runs SqlStr through a provider data adapter to fill DestTable and returns the number of rows
    ''' the adapter reports as added or refreshed. DestTable is ByRef, so a Nothing argument is
    ''' replaced by a new table that the caller receives back. An existing table keeps its rows and
    ''' schema and is filled further.
    ''' </summary>
    Public Function fillDataSet(ByVal SqlStr As String, ByRef DestTable As DataTable) As Integer

        Dim retVal As Integer = 0
        If DestTable Is Nothing Then DestTable = New DataTable

        ' MSAccess and OleDb share this OLE DB branch.
        If pDbConnType = DBConnType.MSAccess OrElse pDbConnType = DBConnType.OleDb Then
            If pDbConnOLEDB Is Nothing Then Throw New Exception("No connection active")

            Dim DbAdapter As OleDbDataAdapter = Nothing
            ' The state before the query is remembered so that the Finally closes only a
            ' connection this call opened. A caller who opened it beforehand, for example to run
            ' several queries, finds it still open.
            Dim olddbstate As ConnectionState
            Try
                olddbstate = Me.State
                ' Open wraps failures in its own exception, and the Catch below wraps that again
                ' with the SQL text. A provider error on opening therefore sits two InnerException
                ' levels down.
                If State <> ConnectionState.Open Then Open()
                If State = ConnectionState.Open Then
                    DbAdapter = New OleDbDataAdapter(SqlStr, pDbConnOLEDB)
                    If Err.Number = 0 AndAlso DbAdapter IsNot Nothing Then
                        retVal = DbAdapter.Fill(DestTable)
                    End If
                End If
            Catch ex As Exception
                ' The message embeds SqlStr so the failing statement is visible. A connection that
                ' was closed before the call is still closed again by the Finally.
                Throw New Exception("Daten konnten nicht abgefragt werden (" & SqlStr & ")", ex)
            Finally
                ' Errors while restoring the state are swallowed, so they never hide the query's
                ' own exception or replace the row count.
                Try
                    ' Example: on a Closed connection the steps are Open, Fill, Close; on an Open
                    ' one the connection is left open.
                    If olddbstate = ConnectionState.Closed Then Close()
                Catch ex2 As Exception
                End Try
                ' Only the adapter is disposed, not the connection; DestTable keeps the filled
                ' rows because they were copied into it.
                If DbAdapter IsNot Nothing Then
                    DbAdapter.Dispose()
                    DbAdapter = Nothing
                End If
            End Try

        ElseIf pDbConnType = DBConnType.SQLite Then
            ' Same flow as the OLE DB branch, using the SQLite adapter. For a constructed object,
            ' one of the two branches always runs.
            If pDbConnSQLITE Is Nothing Then Throw New Exception("No connection active")

            Dim DbAdapter As SQLiteDataAdapter = Nothing
            Dim olddbstate As ConnectionState
            Try
                olddbstate = Me.State
                If State <> ConnectionState.Open Then Open()
                If State = ConnectionState.Open Then
                    DbAdapter = New SQLiteDataAdapter(SqlStr, pDbConnSQLITE)
                    If Err.Number = 0 AndAlso DbAdapter IsNot Nothing Then
                        retVal = DbAdapter.Fill(DestTable)
                    End If
                End If
            Catch ex As Exception
                Throw New Exception("Daten konnten nicht abgefragt werden (" & SqlStr & ")", ex)
            Finally
                Try
                    If olddbstate = ConnectionState.Closed Then Close()
                Catch ex2 As Exception
                End Try
                If DbAdapter IsNot Nothing Then
                    DbAdapter.Dispose()
                    DbAdapter = Nothing
                End If
            End Try
        End If

        Return retVal
    End Function

    ''' <summary>
    ''' Fetches a provider metadata collection named by SchemaTypeName (for example 'Tables') and
    ''' returns its row count. It uses the same open-and-restore pattern as fillDataSet.
    ''' </summary>
    Public Function getSchema(ByVal SchemaTypeName As String, ByRef DestTable As DataTable) As Integer

        Dim retVal As Integer = 0
        If DestTable Is Nothing Then DestTable = New DataTable

        If pDbConnType = DBConnType.MSAccess OrElse pDbConnType = DBConnType.OleDb Then
            If pDbConnOLEDB Is Nothing Then Throw New Exception("No connection active")

            Dim olddbstate As ConnectionState
            Try
                olddbstate = Me.State
                If State <> ConnectionState.Open Then Open()
                If State = ConnectionState.Open Then
                    ' GetSchema returns a new table, so the table created above or passed in is
                    ' replaced: the caller's variable ends up pointing at the provider's table,
                    ' and rows of the passed table are not part of the result.
                    DestTable = pDbConnOLEDB.GetSchema(SchemaTypeName)
                    If DestTable IsNot Nothing Then retVal = DestTable.Rows.Count
                End If
            Catch ex As Exception
                Throw New Exception("Schema-Daten konnten nicht abgefragt werden (" & SchemaTypeName & ")", ex)
            Finally
                Try
                    If olddbstate = ConnectionState.Closed Then Close()
                Catch ex2 As Exception
                End Try
            End Try

        ElseIf pDbConnType = DBConnType.SQLite Then
            If pDbConnSQLITE Is Nothing Then Throw New Exception("No connection active")

            Dim olddbstate As ConnectionState
            Try
                olddbstate = Me.State
                If State <> ConnectionState.Open Then Open()
                If State = ConnectionState.Open Then
                    DestTable = pDbConnSQLITE.GetSchema(SchemaTypeName)
                    If DestTable IsNot Nothing Then retVal = DestTable.Rows.Count
                End If
            Catch ex As Exception
                Throw New Exception("Schema-Daten konnten nicht abgefragt werden (" & SchemaTypeName & ")", ex)
            Finally
                Try
                    If olddbstate = ConnectionState.Closed Then Close()
                Catch ex2 As Exception
                End Try
            End Try
        End If

        Return retVal
    End Function

    '********************************************************************
    '********************************************************************

    Public Class TORTERIODbCommand

        ''' <summary>
        ''' Each command keeps its owning ISHDBObject and wraps exactly one provider command, chosen
        ''' in the constructor by the owner's connection type. Every member dispatches on that type
        ''' again.
        ''' </summary>
        Private pDbConn As ISHDBObject = Nothing

        Private pOleDbCommand As OleDbCommand = Nothing
        Private pSQLiteCommand As SQLiteCommand = Nothing

        ''' <summary>
        ''' The provider command is bound to the owner's current connection object, so the owner
        ''' must not have been finalized. Opening is left to the caller, because executing needs an
        ''' open connection.
        ''' </summary>
        Public Sub New(ByVal SqlStr As String, ByVal DbConn As ISHDBObject)
            pDbConn = DbConn
            Select Case pDbConn.ConnectionType
                Case DBConnType.MSAccess, DBConnType.OleDb
                    pOleDbCommand = New OleDbCommand(SqlStr, DbConn.ConnectionOleDB)
                Case DBConnType.SQLite
                    pSQLiteCommand = New SQLiteCommand(SqlStr, DbConn.ConnectionSQLite)
            End Select
        End Sub

        ''' <summary>
        ''' A non-Nothing TransAction binds the command to that transaction's provider object.
        ''' TransAction should come from BeginTransaction on the same owner, so that connection and
        ''' transaction belong together. Passing Nothing behaves like the two-argument constructor.
        ''' </summary>
        Public Sub New(ByVal SqlStr As String, ByVal DbConn As ISHDBObject, ByRef TransAction As TORTERIODbTransaction)
            pDbConn = DbConn
            If TransAction IsNot Nothing Then
                Select Case pDbConn.ConnectionType
                    Case DBConnType.MSAccess, DBConnType.OleDb
                        pOleDbCommand = New OleDbCommand(SqlStr, DbConn.ConnectionOleDB, TransAction.pDbTransactionOLEDB)
                    Case DBConnType.SQLite
                        pSQLiteCommand = New SQLiteCommand(SqlStr, DbConn.ConnectionSQLite, TransAction.pDbTransactionSQLITE)
                End Select
            Else
                Select Case pDbConn.ConnectionType
                    Case DBConnType.MSAccess, DBConnType.OleDb
                        pOleDbCommand = New OleDbCommand(SqlStr, DbConn.ConnectionOleDB)
                    Case DBConnType.SQLite
                        pSQLiteCommand = New SQLiteCommand(SqlStr, DbConn.ConnectionSQLite)
                End Select
            End If
        End Sub

        ''' <summary>
        ''' Each member reads pDbConn first, so once Dispose has cleared it, any further call,
        ''' including a second Dispose, fails on the cleared reference. The owner's connection is
        ''' not closed here.
        ''' </summary>
        Public Sub Dispose()
            Select Case pDbConn.ConnectionType
                Case DBConnType.MSAccess, DBConnType.OleDb
                    pOleDbCommand.Dispose()
                    pOleDbCommand = Nothing
                Case DBConnType.SQLite
                    pSQLiteCommand.Dispose()
                    pSQLiteCommand = Nothing
            End Select
            pDbConn = Nothing
        End Sub

        Public Sub Cancel()
            Select Case pDbConn.ConnectionType
                Case DBConnType.MSAccess, DBConnType.OleDb
                    pOleDbCommand.Cancel()
                Case DBConnType.SQLite
                    pSQLiteCommand.Cancel()
            End Select
        End Sub

        ''' <summary>
        ''' The setter changes the wrapped provider command directly. ExecuteNonQuery on SQLite
        ''' rewrites this text in place, so reading it back afterwards can show the rewritten form.
        ''' </summary>
        Public Property CommandText As String
            Get
                Dim retVal As String = ""
                Select Case pDbConn.ConnectionType
                    Case DBConnType.MSAccess, DBConnType.OleDb
                        retVal = pOleDbCommand.CommandText
                    Case DBConnType.SQLite
                        retVal = pSQLiteCommand.CommandText
                End Select
                Return retVal
            End Get
            Set(ByVal value As String)
                Select Case pDbConn.ConnectionType
                    Case DBConnType.MSAccess, DBConnType.OleDb
                        pOleDbCommand.CommandText = value
                    Case DBConnType.SQLite
                        pSQLiteCommand.CommandText = value
                End Select
            End Set
        End Property

        ''' <summary>
        ''' The value is in seconds and is stored on the provider command as given.
        ''' </summary>
        Public Property CommandTimeout As Integer
            Get
                Select Case pDbConn.ConnectionType
                    Case DBConnType.MSAccess, DBConnType.OleDb
                        Return pOleDbCommand.CommandTimeout
                    Case DBConnType.SQLite
                        Return pSQLiteCommand.CommandTimeout
                End Select
            End Get
            Set(ByVal value As Integer)
                Select Case pDbConn.ConnectionType
                    Case DBConnType.MSAccess, DBConnType.OleDb
                        pOleDbCommand.CommandTimeout = value
                    Case DBConnType.SQLite
                        pSQLiteCommand.CommandTimeout = value
                End Select
            End Set
        End Property

        Public Property CommandType As CommandType
            Get
                Select Case pDbConn.ConnectionType
                    Case DBConnType.MSAccess, DBConnType.OleDb
                        Return pOleDbCommand.CommandType
                    Case DBConnType.SQLite
                        Return pSQLiteCommand.CommandType
                End Select
            End Get
            Set(ByVal value As CommandType)
                Select Case pDbConn.ConnectionType
                    Case DBConnType.MSAccess, DBConnType.OleDb
                        pOleDbCommand.CommandType = value
                    Case DBConnType.SQLite
                        pSQLiteCommand.CommandType = value
                End Select
            End Set
        End Property

        ''' <summary>
        ''' Protected members are reachable only from a class that inherits TORTERIODbCommand. Each
        ''' returns the provider's own object typed as its common base class.
        ''' </summary>
        Protected Function CreateDbParameter() As DbParameter
            Dim retVal As DbParameter = Nothing
            Select Case pDbConn.ConnectionType
                Case DBConnType.MSAccess, DBConnType.OleDb
                    retVal = pOleDbCommand.CreateParameter()
                Case DBConnType.SQLite
                    retVal = pSQLiteCommand.CreateParameter()
            End Select
            Return retVal
        End Function

        Protected Property DbConnection As DbConnection
            Get
                Dim retVal As DbConnection = Nothing
                Select Case pDbConn.ConnectionType
                    Case DBConnType.MSAccess, DBConnType.OleDb
                        retVal = pOleDbCommand.Connection
                    Case DBConnType.SQLite
                        retVal = pSQLiteCommand.Connection
                End Select
                Return retVal
            End Get
            Set(ByVal value As DbConnection)
                ' The value goes to a provider property typed for that provider's own connection,
                ' so a connection of the other provider cannot be assigned.
                Select Case pDbConn.ConnectionType
                    Case DBConnType.MSAccess, DBConnType.OleDb
                        pOleDbCommand.Connection = value
                    Case DBConnType.SQLite
                        pSQLiteCommand.Connection = value
                End Select
            End Set
        End Property

        Protected ReadOnly Property DbParameterCollection() As DbParameterCollection
            Get
                Dim retVal As DbParameterCollection = Nothing

                Select Case pDbConn.ConnectionType
                    Case DBConnType.MSAccess, DBConnType.OleDb
                        retVal = pOleDbCommand.Parameters
                    Case DBConnType.SQLite
                        retVal = pSQLiteCommand.Parameters
                End Select

                Return retVal
            End Get
        End Property

        Protected Property DbTransaction() As DbTransaction
            Get
                Dim retVal As DbTransaction = Nothing
                Select Case pDbConn.ConnectionType
                    Case DBConnType.MSAccess, DBConnType.OleDb
                        retVal = pOleDbCommand.Transaction
                    Case DBConnType.SQLite
                        retVal = pSQLiteCommand.Transaction
                End Select
                Return retVal
            End Get
            Set(ByVal value As DbTransaction)
                ' As with DbConnection, the value must be the matching provider's transaction
                ' type, such as the objects held by TORTERIODbTransaction.
                Select Case pDbConn.ConnectionType
                    Case DBConnType.MSAccess, DBConnType.OleDb
                        pOleDbCommand.Transaction = value
                    Case DBConnType.SQLite
                        pSQLiteCommand.Transaction = value
                End Select
            End Set
        End Property

        ''' <summary>
        ''' For each known connection type this returns False; the setter stores nothing.
        ''' </summary>
        Public Property DesignTimeVisible As Boolean
            Get
                Select Case pDbConn.ConnectionType
                    Case DBConnType.MSAccess, DBConnType.OleDb
                        Return False
                    Case DBConnType.SQLite
                        Return False
                End Select
            End Get
            Set(ByVal value As Boolean)
            End Set
        End Property

        ''' <summary>
        ''' Returns the provider reader typed as DbDataReader. The caller owns it and should close
        ''' it. A behavior such as CloseConnection passes straight to the provider and then closes
        ''' the owner's connection together with the reader.
        ''' </summary>
        Protected Function ExecuteDbDataReader(ByVal behavior As System.Data.CommandBehavior) As DbDataReader
            Dim retVal As DbDataReader = Nothing

            Select Case pDbConn.ConnectionType
                Case DBConnType.MSAccess, DBConnType.OleDb
                    retVal = pOleDbCommand.ExecuteReader(behavior)
                Case DBConnType.SQLite
                    retVal = pSQLiteCommand.ExecuteReader(behavior)
            End Select

            Return retVal
        End Function

        ''' <summary>
        ''' OLE DB commands run unchanged. For SQLite, the text is first rewritten in place and then
        ''' executed: a leading 'DELETE * ' loses the star, and boolean literals become 1 and 0.
        ''' </summary>
        Public Function ExecuteNonQuery() As Integer
            Select Case pDbConn.ConnectionType
                Case DBConnType.MSAccess, DBConnType.OleDb
                    Return pOleDbCommand.ExecuteNonQuery()
                Case DBConnType.SQLite
                    ' Mid is 1-based, so Mid(text, 9) starts just after 'DELETE *'. For 'DELETE *
                    ' FROM t' the result is 'DELETE ' plus ' FROM t', that is 'DELETE  FROM t'
                    ' with two spaces, which SQL tokenizing ignores.
                    If Me.CommandText.ToUpper.StartsWith("DELETE * ") Then
                        Me.CommandText = "DELETE " & Mid(Me.CommandText, 9)
                    End If
                    ' The uppercase test only decides whether to look further; the replacements
                    ' themselves are case-sensitive. They cover exactly the spellings true, True
                    ' and TRUE directly after '(', ',' or '='. For example 'SET a=True WHERE
                    ' b=FALSE' becomes 'SET a=1 WHERE b=0', while '= true' with a space, or
                    ' 'tRuE', stays as written.
                    If Me.CommandText.ToUpper.Contains("TRUE") Then
                        If Me.CommandText.Contains("(true") Then
                            Me.CommandText = Me.CommandText.Replace("(true", "(1")
                        End If
                        If Me.CommandText.Contains("(True") Then
                            Me.CommandText = Me.CommandText.Replace("(True", "(1")
                        End If
                        If Me.CommandText.Contains("(TRUE") Then
                            Me.CommandText = Me.CommandText.Replace("(TRUE", "(1")
                        End If

                        ' The comma forms cover value lists: 'VALUES (1,true)' becomes 'VALUES
                        ' (1,1)'.
                        If Me.CommandText.Contains(",true") Then
                            Me.CommandText = Me.CommandText.Replace(",true", ",1")
                        End If
                        If Me.CommandText.Contains(",True") Then
                            Me.CommandText = Me.CommandText.Replace(",True", ",1")
                        End If
                        If Me.CommandText.Contains(",TRUE") Then
                            Me.CommandText = Me.CommandText.Replace(",TRUE", ",1")
                        End If

                        If Me.CommandText.Contains("=true") Then
                            Me.CommandText = Me.CommandText.Replace("=true", "=1")
                        End If
                        If Me.CommandText.Contains("=True") Then
                            Me.CommandText = Me.CommandText.Replace("=True", "=1")
                        End If
                        If Me.CommandText.Contains("=TRUE") Then
                            Me.CommandText = Me.CommandText.Replace("=TRUE", "=1")
                        End If
                    End If
                    ' The same nine patterns for false map to 0. This block runs after the true
                    ' block, so text containing both literals has both rewritten.
                    If Me.CommandText.ToUpper.Contains("FALSE") Then
                        If Me.CommandText.Contains("(false") Then
                            Me.CommandText = Me.CommandText.Replace("(false", "(0")
                        End If
                        If Me.CommandText.Contains("(False") Then
                            Me.CommandText = Me.CommandText.Replace("(False", "(0")
                        End If
                        If Me.CommandText.Contains("(FALSE") Then
                            Me.CommandText = Me.CommandText.Replace("(FALSE", "(0")
                        End If

                        If Me.CommandText.Contains(",false") Then
                            Me.CommandText = Me.CommandText.Replace(",false", ",0")
                        End If
                        If Me.CommandText.Contains(",False") Then
                            Me.CommandText = Me.CommandText.Replace(",False", ",0")
                        End If
                        If Me.CommandText.Contains(",FALSE") Then
                            Me.CommandText = Me.CommandText.Replace(",FALSE", ",0")
                        End If

                        If Me.CommandText.Contains("=false") Then
                            Me.CommandText = Me.CommandText.Replace("=false", "=0")
                        End If
                        If Me.CommandText.Contains("=False") Then
                            Me.CommandText = Me.CommandText.Replace("=False", "=0")
                        End If
                        If Me.CommandText.Contains("=FALSE") Then
                            Me.CommandText = Me.CommandText.Replace("=FALSE", "=0")
                        End If
                    End If
                    ' The rewritten text stays on the command. A second call on the same command
                    ' finds nothing left to change, since 'DELETE  FROM' no longer starts with
                    ' 'DELETE * '.
                    Return pSQLiteCommand.ExecuteNonQuery()
            End Select
        End Function

        ''' <summary>
        ''' Unlike ExecuteNonQuery, no rewriting happens here, so SQLite receives the text as
        ''' written. The result is the first column of the first row, or Nothing when no row comes
        ''' back.
        ''' </summary>
        Public Function ExecuteScalar() As Object
            Dim retVal As Object = Nothing
            Select Case pDbConn.ConnectionType
                Case DBConnType.MSAccess, DBConnType.OleDb
                    retVal = pOleDbCommand.ExecuteScalar()
                Case DBConnType.SQLite
                    retVal = pSQLiteCommand.ExecuteScalar()
            End Select
            Return retVal
        End Function

        Public Sub Prepare()
            Select Case pDbConn.ConnectionType
                Case DBConnType.MSAccess, DBConnType.OleDb
                    pOleDbCommand.Prepare()
                Case DBConnType.SQLite
                    pSQLiteCommand.Prepare()
            End Select
        End Sub

        Public Property UpdatedRowSource As UpdateRowSource
            Get
                Select Case pDbConn.ConnectionType
                    Case DBConnType.MSAccess, DBConnType.OleDb
                        Return pOleDbCommand.UpdatedRowSource
                    Case DBConnType.SQLite
                        Return pSQLiteCommand.UpdatedRowSource
                End Select
            End Get
            Set(ByVal value As UpdateRowSource)
                Select Case pDbConn.ConnectionType
                    Case DBConnType.MSAccess, DBConnType.OleDb
                        pOleDbCommand.UpdatedRowSource = value
                    Case DBConnType.SQLite
                        pSQLiteCommand.UpdatedRowSource = value
                End Select
            End Set
        End Property

    End Class

    '********************************************************************
    '********************************************************************

    Public Class TORTERIODbTransaction
        ''' <summary>
        ''' Copied from the owner at construction, so Commit and Dispose dispatch without going back
        ''' to the ISHDBObject.
        ''' </summary>
        Private pDbConnType As DBConnType = DBConnType.unknown

        ''' <summary>
        ''' These are Friend so TORTERIODbCommand can pass the provider transaction into new
        ''' provider commands. Only the field matching pDbConnType is set.
        ''' </summary>
        Friend pDbTransactionOLEDB As OleDbTransaction = Nothing
        Friend pDbTransactionSQLITE As SQLiteTransaction = Nothing
        ''' <summary>
        ''' Set by Commit and Dispose, so that BeginTransaction starts a new transaction.
        ''' </summary>
        Friend pFinished As Boolean = False

        ''' <summary>
        ''' Starts the provider transaction immediately on the owner's connection, reading the
        ''' owner's private fields directly, so that connection must exist and be open when this
        ''' runs.
        ''' </summary>
        Public Sub New(ByRef DbObj As ISHDBObject)
            Select Case DbObj.pDbConnType
                Case DBConnType.MSAccess
                    pDbConnType = DBConnType.MSAccess
                    pDbTransactionOLEDB = DbObj.pDbConnOLEDB.BeginTransaction()
                Case DBConnType.OleDb
                    pDbConnType = DBConnType.OleDb
                    pDbTransactionOLEDB = DbObj.pDbConnOLEDB.BeginTransaction()
                Case DBConnType.SQLite
                    pDbConnType = DBConnType.SQLite
                    pDbTransactionSQLITE = DbObj.pDbConnSQLITE.BeginTransaction()
            End Select
        End Sub

        ''' <summary>
        ''' Commits and marks the object finished even when no provider transaction exists, so the
        ''' owner's next BeginTransaction starts a new one. The provider object is not released
        ''' here; call Dispose after Commit.
        ''' </summary>
        Public Sub Commit()
            Select Case pDbConnType
                Case DBConnType.MSAccess
                    If pDbTransactionOLEDB IsNot Nothing Then
                        pDbTransactionOLEDB.Commit()
                    End If
                Case DBConnType.OleDb
                    If pDbTransactionOLEDB IsNot Nothing Then
                        pDbTransactionOLEDB.Commit()
                    End If
                Case DBConnType.SQLite
                    If pDbTransactionSQLITE IsNot Nothing Then
                        pDbTransactionSQLITE.Commit()
                    End If
            End Select
            pFinished = True

        End Sub

        ''' <summary>
        ''' Releases the provider transaction and clears the field. A later Commit then finds
        ''' Nothing and only sets pFinished, and a second Dispose does nothing further because of
        ''' the Nothing checks.
        ''' </summary>
        Public Sub Dispose()
            Select Case pDbConnType
                Case DBConnType.MSAccess
                    If pDbTransactionOLEDB IsNot Nothing Then
                        pDbTransactionOLEDB.Dispose()
                        pDbTransactionOLEDB = Nothing
                    End If
                Case DBConnType.OleDb
                    If pDbTransactionOLEDB IsNot Nothing Then
                        pDbTransactionOLEDB.Dispose()
                        pDbTransactionOLEDB = Nothing
                    End If
                Case DBConnType.SQLite
                    If pDbTransactionSQLITE IsNot Nothing Then
                        pDbTransactionSQLITE.Dispose()
                        pDbTransactionSQLITE = Nothing
                    End If
            End Select
            pFinished = True
        End Sub
    End Class

    '********************************************************************
    '********************************************************************

    Public Class TORTERIODbCommandBuilder
        ''' <summary>
        ''' The provider builder is only kept in a field. When built with an adapter, it generates
        ''' that adapter's insert, update and delete commands from its select statement, which
        ''' TORTERIODbAdapter.update needs. Per ADO.NET, that select must return a primary key or
        ''' unique column.
        ''' </summary>
        Private pDbConn As ISHDBObject = Nothing
        Private pDbAdapter As TORTERIODbAdapter = Nothing

        Private pOleDbCommandBuilder As OleDbCommandBuilder = Nothing
        Private pSQLiteCommandBuilder As SQLiteCommandBuilder = Nothing

        ''' <summary>
        ''' Creates a provider builder with no adapter, chosen only by the owner's connection type.
        ''' </summary>
        Public Sub New(ByRef DbConn As ISHDBObject)
            pDbConn = DbConn
            Select Case pDbConn.pDbConnType
                Case DBConnType.MSAccess, DBConnType.OleDb
                    pOleDbCommandBuilder = New OleDbCommandBuilder()
                Case DBConnType.SQLite
                    pSQLiteCommandBuilder = New SQLiteCommandBuilder()
            End Select
        End Sub

        ''' <summary>
        ''' Adapter should come from an owner of the same provider family, since the builder takes
        ''' the adapter's matching provider adapter; for the other family that property is Nothing.
        ''' </summary>
        Public Sub New(ByRef DbConn As ISHDBObject, ByRef Adapter As TORTERIODbAdapter)
            pDbConn = DbConn
            pDbAdapter = Adapter
            Select Case pDbConn.pDbConnType
                Case DBConnType.MSAccess, DBConnType.OleDb
                    pOleDbCommandBuilder = New OleDbCommandBuilder(Adapter.AdapterOleDB)
                Case DBConnType.SQLite
                    pSQLiteCommandBuilder = New SQLiteCommandBuilder(Adapter.AdapterSQLite)
            End Select
        End Sub
    End Class

    Public Class TORTERIODbAdapter

        ''' <summary>
        ''' Holds the owner only to pick the provider. The provider adapter is bound to the owner's
        ''' connection at construction and, like any DataAdapter, opens a closed connection for fill
        ''' or update and closes it again afterwards.
        ''' </summary>
        Private pDbConn As ISHDBObject = Nothing

        Private pOleDbDataAdapter As OleDbDataAdapter = Nothing
        Private pSQLiteDataAdapter As SQLiteDataAdapter = Nothing

        Public Sub New(ByVal SqlStr As String, ByVal DbConn As ISHDBObject)
            pDbConn = DbConn
            Select Case pDbConn.ConnectionType
                Case DBConnType.MSAccess, DBConnType.OleDb
                    pOleDbDataAdapter = New OleDbDataAdapter(SqlStr, DbConn.ConnectionOleDB)
                Case DBConnType.SQLite
                    pSQLiteDataAdapter = New SQLiteDataAdapter(SqlStr, DbConn.ConnectionSQLite)
            End Select
        End Sub


        ''' <summary>
        ''' These are Friend so TORTERIODbCommandBuilder can attach a provider builder. The property
        ''' of the other provider family returns Nothing.
        ''' </summary>
        Friend ReadOnly Property AdapterOleDB() As OleDbDataAdapter
            Get
                Return pOleDbDataAdapter
            End Get
        End Property


        Friend ReadOnly Property AdapterSQLite() As SQLiteDataAdapter
            Get
                Return pSQLiteDataAdapter
            End Get
        End Property

        ''' <summary>
        ''' Fills, or adds to, the table named TableName in DS, creating it if absent, and returns
        ''' the number of rows the provider reports as added or refreshed.
        ''' </summary>
        Public Function fill(ByRef DS As DataSet, ByVal TableName As String) As Integer
            Select Case pDbConn.ConnectionType
                Case DBConnType.MSAccess, DBConnType.OleDb
                    Return pOleDbDataAdapter.Fill(DS, TableName)
                Case DBConnType.SQLite
                    Return pSQLiteDataAdapter.Fill(DS, TableName)
            End Select
        End Function

        ''' <summary>
        ''' Needs insert, update and delete commands for the kinds of row changes in Table, for
        ''' example from an attached TORTERIODbCommandBuilder. Returns the number of rows the
        ''' provider reports as updated.
        ''' </summary>
        Public Function update(ByRef Table As DataTable) As Integer
            Select Case pDbConn.ConnectionType
                Case DBConnType.MSAccess, DBConnType.OleDb
                    Return pOleDbDataAdapter.Update(Table)
                Case DBConnType.SQLite
                    Return pSQLiteDataAdapter.Update(Table)
            End Select
        End Function

    End Class

End Class
