''' <summary>
''' Lets the user pick one of three database kinds in a combo box, shows the matching panel and
''' keeps the chosen file name or connection string in text boxes. The OleDb text box is the
''' connection-string store for every kind. The Access and SQLite file-name setters switch the
''' combo, write the file name and rebuild that string through ISHDBConnTools. Leave events and file
''' dialogs feed values through those setters. DBConn_CanConnect validates the current state and,
''' for Access and OleDb, opens a test connection. GetNewConnection chains these steps from a file
''' name to an ISHDBObject.
''' </summary>
Public Class UC_DataBaseSelect
    ''' <summary>
    ''' The values 0, 1 and 2 are compared directly with COMB_DBType.SelectedIndex throughout, so
    ''' the combo's items must be listed in this same order.
    ''' </summary>
    Enum DBConnType
        MSAccess
        OleDb
        SQLite
    End Enum

#Region "  --  Init  --  "
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        InitializeValues()
    End Sub
    ''' <summary>
    ''' Setting index 0 raises SelectedIndexChanged, so the Access panel is shown from the start.
    ''' </summary>
    Private Sub InitializeValues()
        COMB_DBType.SelectedIndex = DBConnType.MSAccess
    End Sub
#End Region

#Region "  --  Selection  --  "
    Private Sub COMB_DBType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles COMB_DBType.SelectedIndexChanged
        ' Layout is suspended so that hiding all panels and docking one causes a single relayout
        ' instead of one per change.
        Me.SuspendLayout()
        Me.PAN_DBConn_Access.Visible = False
        ' Hidden panels are undocked so that only the visible panel holds the Fill area. If
        ' SelectedIndex is -1, no case matches and all panels stay hidden.
        Me.PAN_DBConn_Access.Dock = DockStyle.None
        Me.PAN_DBConn_OleDb.Visible = False
        Me.PAN_DBConn_OleDb.Dock = DockStyle.None
        Me.PAN_DBConn_SQLite.Visible = False
        Me.PAN_DBConn_SQLite.Dock = DockStyle.None

        Select Case COMB_DBType.SelectedIndex
            Case DBConnType.MSAccess
                Me.PAN_DBConn_Access.Visible = True
                Me.PAN_DBConn_Access.Dock = DockStyle.Fill
            Case DBConnType.OleDb
                Me.PAN_DBConn_OleDb.Visible = True
                Me.PAN_DBConn_OleDb.Dock = DockStyle.Fill
            Case DBConnType.SQLite
                Me.PAN_DBConn_SQLite.Visible = True
                Me.PAN_DBConn_SQLite.Dock = DockStyle.Fill
        End Select
        Me.ResumeLayout()
    End Sub
    Private Sub TXT_DbConn_AccessFullFileName_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_DbConn_AccessFullFileName.Leave
        ' The guard keeps a stray Leave from switching the type. The AccessFullFileName setter
        ' forces the combo to Access, so without it, leaving this box while another type is
        ' selected would change the selection.
        If COMB_DBType.SelectedIndex = DBConnType.MSAccess Then
            Me.AccessFullFileName = Me.TXT_DbConn_AccessFullFileName.Text
        End If
    End Sub
    Private Sub TXT_DbConn_OleDbConnStr_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_DbConn_OleDbConnStr.Leave
        If COMB_DBType.SelectedIndex = DBConnType.OleDb Then
            Me.ConnectionString = Me.TXT_DbConn_OleDbConnStr.Text
        End If
    End Sub
    Private Sub TXT_DbConn_SQLiteFullFileName_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_DbConn_SQLiteFullFileName.Leave
        If COMB_DBType.SelectedIndex = DBConnType.SQLite Then
            Me.SQLiteFullFileName = Me.TXT_DbConn_SQLiteFullFileName.Text
        End If
    End Sub
    Private Sub CMD_DbConn_DatabaseFileSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMD_DbConn_SQLiteFileSelect.Click, CMD_DbConn_AccessFileSelect.Click
        On Error Resume Next
        ' Moving focus away first fires Leave on any text box being edited, which commits its text
        ' through the property setters before the dialog reads it.
        Me.COMB_DBType.Focus()
        ' Both buttons share this handler, and the sender is told apart by its upper-cased name
        ' suffix, so renaming a button changes which branch runs. Errors anywhere in the handler
        ' are suppressed by On Error Resume Next.
        If sender.Name.ToUpper Like "*ACCESSFILESELECT" Then
            ' An existing path preloads the dialog, so it opens at the current file.
            If Me.TXT_DbConn_AccessFullFileName.Text.Length > 0 Then
                Me.FOpenDia_DbConn_OpenAccessFile.FileName = Me.TXT_DbConn_AccessFullFileName.Text
            End If
            Dim res As DialogResult = Me.FOpenDia_DbConn_OpenAccessFile.ShowDialog
            If res = Windows.Forms.DialogResult.OK Then
                ' Going through the property switches the type, fills the text box and rebuilds
                ' the connection string in one step.
                Me.AccessFullFileName = Me.FOpenDia_DbConn_OpenAccessFile.FileName()
            End If
        ElseIf sender.Name.ToUpper Like "*SQLITEFILESELECT" Then
            If Me.TXT_DbConn_SQLiteFullFileName.Text.Length > 0 Then
                Me.FOpenDia_DbConn_OpenSQLiteFile.FileName = Me.TXT_DbConn_SQLiteFullFileName.Text
            End If
            Dim res As DialogResult = Me.FOpenDia_DbConn_OpenSQLiteFile.ShowDialog
            If res = Windows.Forms.DialogResult.OK Then
                Me.SQLiteFullFileName = Me.FOpenDia_DbConn_OpenSQLiteFile.FileName()
            End If
        End If
        On Error GoTo 0
    End Sub
    Private Sub CMD_DBConn_CheckConnection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMD_DBConn_CheckConnection.Click
        ' Focus moves first so any pending text-box edit is committed before the check reads the
        ' fields.
        Me.COMB_DBType.Focus()

        Dim ErrTxt As String = DBConn_CanConnect()
        ' An empty string from DBConn_CanConnect means success, and otherwise it holds one line
        ' per problem.
        If ErrTxt.Length > 0 Then
            MsgBox(ErrTxt, MsgBoxStyle.Critical, "ConnectionTest")
        Else
            MsgBox("Connection OK", MsgBoxStyle.OkOnly, "ConnectionTest")
        End If
    End Sub
#End Region

#Region "  --  Properties  --  "
    Public Property Caption() As String
        Get
            Return Me.L_Caption.Text
        End Get
        Set(ByVal value As String)
            Me.L_Caption.Text = value
        End Set
    End Property
    Public Property CaptionShow() As Boolean
        Get
            Return Me.L_Caption.Visible
        End Get
        Set(ByVal value As Boolean)
            Me.L_Caption.Visible = value
        End Set
    End Property
    ''' <summary>
    ''' Access and SQLite connection strings are written into this same text box by the file-name
    ''' setters, so it always holds the string for the current kind.
    ''' </summary>
    Public Property ConnectionString() As String
        Get
            Return Me.TXT_DbConn_OleDbConnStr.Text
        End Get
        Set(ByVal value As String)
            Me.TXT_DbConn_OleDbConnStr.Text = value
        End Set
    End Property
    Public Property AccessFullFileName() As String
        Get
            Return Me.TXT_DbConn_AccessFullFileName.Text
        End Get
        Set(ByVal value As String)
            ' The combo is switched before the text is written, so the panel change has already
            ' happened when the file name and converted string are stored.
            Me.COMB_DBType.SelectedIndex = DBConnType.MSAccess
            Me.TXT_DbConn_AccessFullFileName.Text = value
            Me.ConnectionString = ISHDBConnTools.MDBFileToOLEConnectionString(value)
        End Set
    End Property
    Public Property SQLiteFullFileName() As String
        Get
            Return Me.TXT_DbConn_SQLiteFullFileName.Text
        End Get
        Set(ByVal value As String)
            Me.COMB_DBType.SelectedIndex = DBConnType.SQLite
            Me.TXT_DbConn_SQLiteFullFileName.Text = value
            Me.ConnectionString = ISHDBConnTools.SQLiteFileToOLEConnectionString(value)
        End Set
    End Property
    ''' <summary>
    ''' Each read re-runs the full check, which for Access and OleDb opens and closes a real
    ''' connection.
    ''' </summary>
    Public ReadOnly Property CanConnect() As Boolean
        Get
            Return DBConn_CanConnect.Length = 0
        End Get
    End Property
#End Region

#Region "  -- DataBase-Functions  --  "
    ''' <summary>
    ''' Returns an empty string when the current selection passes, otherwise newline-terminated
    ''' messages. Each ElseIf chain adds at most one validation message. For example, an Access path
    ''' that does not exist yields only "Access-File does not exist" and no connection attempt.
    ''' </summary>
    Private Function DBConn_CanConnect() As String
        Dim StoreErrTxt As String = ""
        On Error Resume Next
        Select Case COMB_DBType.SelectedIndex
            Case DBConnType.MSAccess
                If TXT_DbConn_AccessFullFileName.Text.Trim.Length = 0 Then
                    StoreErrTxt &= "No Access-FileName defined" & vbNewLine
                ElseIf Not My.Computer.FileSystem.FileExists(TXT_DbConn_AccessFullFileName.Text) Then
                    StoreErrTxt &= "Access-File does not exist" & vbNewLine
                ElseIf TXT_DbConn_OleDbConnStr.Text.Trim.Length = 0 Then
                    StoreErrTxt &= "Conversion from Access-FileName to OleDb-ConnectionString failed" & vbNewLine
                End If

            Case DBConnType.OleDb
                If TXT_DbConn_OleDbConnStr.Text.Trim.Length = 0 Then
                    StoreErrTxt &= "OleDb-ConnectionString not defined" & vbNewLine
                End If

            Case DBConnType.SQLite
                If TXT_DbConn_SQLiteFullFileName.Text.Trim.Length = 0 Then
                    StoreErrTxt &= "No SQLite-FileName defined" & vbNewLine
                ElseIf Not My.Computer.FileSystem.FileExists(TXT_DbConn_SQLiteFullFileName.Text) Then
                    StoreErrTxt &= "SQLite-File does not exist" & vbNewLine
                ElseIf TXT_DbConn_OleDbConnStr.Text.Trim.Length = 0 Then
                    StoreErrTxt &= "Conversion from SQLite-FileName to Sqlite-ConnectionString failed" & vbNewLine
                End If

        End Select
        ' A live test runs only when validation found nothing, and Err is cleared so earlier
        ' suppressed errors are not mistaken for connection failures.
        If StoreErrTxt.Length = 0 Then
            Err.Clear()
            If COMB_DBType.SelectedIndex = DBConnType.MSAccess OrElse COMB_DBType.SelectedIndex = DBConnType.OleDb Then
                Dim dbConn As New System.Data.OleDb.OleDbConnection(Me.ConnectionString())
                If Err.Number = 0 Then
                    dbConn.Open()
                    ' Under Resume Next a failed Open leaves Err set. The test below catches that
                    ' case as well as a connection that did not reach the Open state.
                    Application.DoEvents()
                End If
                If Err.Number <> 0 OrElse dbConn Is Nothing OrElse dbConn.State <> ConnectionState.Open Then
                    StoreErrTxt &= "Check connection failed" & vbNewLine
                    ' The runtime error text is appended after the generic line, giving the user
                    ' both.
                    If Err.Number <> 0 Then StoreErrTxt &= Err.Description & vbNewLine
                End If
                dbConn.Close()
                dbConn.Dispose()
                dbConn = Nothing
            ElseIf COMB_DBType.SelectedIndex = DBConnType.SQLite Then
            End If
        End If
        DBConn_CanConnect = StoreErrTxt
        On Error GoTo 0
    End Function
    ''' <summary>
    ''' Errors are logged, never thrown, and Nothing comes back when the file name is invalid or the
    ''' check fails. Setting a file name also changes the control's visible type and fields.
    ''' </summary>
    Public Function GetNewConnection(ByVal FileName As String) As ISHDBObject
        Dim retVal As ISHDBObject = Nothing
        Dim FileNameOK As Boolean = False

        ' A null or blank name, a missing file or an unknown extension is logged. The check below
        ' still runs, but FileNameOK stays False, so Nothing is returned.
        If FileName IsNot Nothing AndAlso FileName.Trim.Length > 0 Then
            ' kann auch SQLite und OleDB sein
            If My.Computer.FileSystem.FileExists(FileName) Then
                ' The extension test is case-insensitive on the trimmed name. For example,
                ' "data.Sqlite" upper-cases to "DATA.SQLITE" and takes the SQLite branch, while
                ' "data.db" is rejected.
                If FileName.Trim.ToUpper.EndsWith(".MDB") Then
                    Me.AccessFullFileName = FileName
                    FileNameOK = True
                ElseIf FileName.Trim.ToUpper.EndsWith(".SQLITE") Then
                    Me.SQLiteFullFileName = FileName
                    FileNameOK = True
                Else
                    TORTERIOMessaging.MessageAdd("Ungültiger DB-FileName '" & FileName & "' (muss MDB oder SQLITE sein)", "TORTERIO.TORTERIOTools.ISHDBConnSelect.UC_DataBaseSelect.GetConnection", Nothing, TORTERIOMessaging.MsgTypes.Undefined, False, Nothing)
                End If
            Else
                TORTERIOMessaging.MessageAdd("Ungültiger DB-FileName '" & FileName & "', Datei existiert nicht.", "TORTERIO.TORTERIOTools.ISHDBConnSelect.UC_DataBaseSelect.GetConnection", Nothing, TORTERIOMessaging.MsgTypes.Undefined, False, Nothing)
            End If
        Else
            TORTERIOMessaging.MessageAdd("Ungültiger DB-FileName '" & FileName & "'.", "TORTERIO.TORTERIOTools.ISHDBConnSelect.UC_DataBaseSelect.GetConnection", Nothing, TORTERIOMessaging.MsgTypes.Undefined, False, Nothing)
        End If
        ' The check reads the control's current state. After an accepted name, that state was just
        ' set by one of the file-name setters above.
        Dim ErrTxt As String = DBConn_CanConnect()
        If ErrTxt.Length > 0 Then
            TORTERIOMessaging.MessageAdd(ErrTxt, "TORTERIO.TORTERIOTools.ISHDBConnSelect.UC_DataBaseSelect.GetConnection", Nothing, TORTERIOMessaging.MsgTypes.Undefined, False, Nothing)
        ElseIf FileNameOK Then
            ' A connection is requested only when the name was accepted and the check returned no
            ' error text.
            retVal = ISHDBConnTools.getConnection(Me.ConnectionString, False)
        End If
        Return retVal
    End Function
#End Region

End Class
