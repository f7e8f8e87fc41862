Imports System.IO

''' <summary>
''' Hosts UC_DataBaseSelect on a shown Form, as a program does. The tests that read
''' TORTERIOMessaging share one collection, so they run one after another.
''' </summary>
<Collection("TORTERIOMessaging")>
Public Class UC_DataBaseSelectTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance for each test, so every test gets its own form and control.
    ''' </summary>
    Private pForm As New Form
    Private pControl As New UC_DataBaseSelect

    Public Sub New()
        pControl.Dock = DockStyle.Fill
        pForm.Controls.Add(pControl)
        ' The form is shown because a child control's Visible reads False while its form is
        ' hidden, and the focus moves in the tests need a shown window.
        pForm.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        pForm.Dispose()
    End Sub

    Private Function Part(Of T As Control)(ByVal Name As String) As T
        ' Searches nested controls too; a name that is not found throws on the index.
        Return CType(pControl.Controls.Find(Name, True)(0), T)
    End Function

    Private Function VisiblePanels() As String()
        ' A panel counts only when it is visible and docked Fill; the tests expect exactly one at
        ' a time.
        Return {"PAN_DBConn_Access", "PAN_DBConn_OleDb", "PAN_DBConn_SQLite"}.Where(Function(n) Part(Of Panel)(n).Visible AndAlso Part(Of Panel)(n).Dock = DockStyle.Fill).ToArray()
    End Function

    ''' <summary>
    ''' Runs Action and returns the texts of the messages that it logged.
    ''' </summary>
    Friend Shared Function Logged(ByVal Action As Action) As String()
        Dim before As Integer = TORTERIOMessaging.Messages.Count
        Action()
        ' Messages are only ever appended, so skipping the earlier count leaves those logged by
        ' Action, provided no other test logs at the same time.
        Return TORTERIOMessaging.Messages.Skip(before).Select(Function(m) m.Text).ToArray()
    End Function

    <Fact>
    Public Sub TypeBox_ShowsExactlyOneMatchingPanel_AndFileButtonsHaveTheirImage()
        Dim typeBox As ComboBox = Part(Of ComboBox)("COMB_DBType")
        Assert.Equal({"PAN_DBConn_Access"}, VisiblePanels())
        ' The enum value is used as the combo index, so the enum order must match the item order.
        typeBox.SelectedIndex = UC_DataBaseSelect.DBConnType.SQLite
        Assert.Equal({"PAN_DBConn_SQLite"}, VisiblePanels())
        typeBox.SelectedIndex = UC_DataBaseSelect.DBConnType.OleDb
        Assert.Equal({"PAN_DBConn_OleDb"}, VisiblePanels())
        Assert.Equal(New Size(16, 16), Part(Of Button)("CMD_DbConn_AccessFileSelect").Image.Size)
        Assert.Equal(New Size(16, 16), Part(Of Button)("CMD_DbConn_SQLiteFileSelect").Image.Size)
    End Sub

    <Fact>
    Public Sub FileButtons_OpenTheirFileDialogs()
        Dim titles As New List(Of String)
        ' PerformClick blocks while a dialog is open; this WinForms timer still ticks inside that
        ' modal loop, records the title of each form other than pForm and closes it.
        Dim closer As New Timer With {.Interval = 200}
        AddHandler closer.Tick, Sub()
                                    For Each dialog As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f IsNot pForm).ToArray()
                                        titles.Add(dialog.Text)
                                        dialog.Close()
                                    Next
                                End Sub
        closer.Start()
        Part(Of Button)("CMD_DbConn_AccessFileSelect").PerformClick()
        ' The SQLite file button sits on the SQLite panel, so that type is chosen first.
        Part(Of ComboBox)("COMB_DBType").SelectedIndex = UC_DataBaseSelect.DBConnType.SQLite
        Part(Of Button)("CMD_DbConn_SQLiteFileSelect").PerformClick()
        closer.Dispose()
        Assert.Equal({"Select MS-Access File", "Select SQLite-File"}, titles)
    End Sub

    <Fact>
    Public Sub FileNames_GiveConnectionStrings()
        Dim fileName As String = TestDb.NewFile()
        Part(Of ComboBox)("COMB_DBType").SelectedIndex = UC_DataBaseSelect.DBConnType.SQLite
        Dim box As TextBox = Part(Of TextBox)("TXT_DbConn_SQLiteFullFileName")
        box.Focus()
        box.Text = fileName
        ' Focus moves into the box and away again, as a user would, before the connection string
        ' is read.
        Part(Of ComboBox)("COMB_DBType").Focus()
        Assert.Equal("Data Source=" & fileName & ";Version=3;", pControl.ConnectionString)
        Assert.True(pControl.CanConnect)

        ' Setting the Access name switches the shown panel to Access; CanConnect stays False
        ' because no such file exists.
        pControl.AccessFullFileName = "/nowhere/x.mdb"
        Assert.Equal({"PAN_DBConn_Access"}, VisiblePanels())
        Assert.Equal("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=/nowhere/x.mdb", pControl.ConnectionString)
        Assert.False(pControl.CanConnect)

        pControl.SQLiteFullFileName = fileName
        Assert.Equal({"PAN_DBConn_SQLite"}, VisiblePanels())
        Assert.Equal("Data Source=" & fileName & ";Version=3;", pControl.ConnectionString)
    End Sub

    <Fact>
    Public Sub CanConnect_FalseWithoutFileName_AndForMissingFile()
        pControl.SQLiteFullFileName = ""
        Assert.False(pControl.CanConnect)
        pControl.SQLiteFullFileName = "/nowhere/x.sqlite"
        Assert.False(pControl.CanConnect)
    End Sub

    <Fact>
    Public Sub GetNewConnection_SQLiteFile_QueriesItsRows()
        Dim fileName As String = TestDb.NewFile()
        Dim db As ISHDBObject = pControl.GetNewConnection(fileName)
        Assert.Equal(fileName, pControl.SQLiteFullFileName)
        Dim table As DataTable = Nothing
        Assert.Equal(2, db.fillDataSet("SELECT * FROM t", table))
    End Sub

    <Fact>
    Public Sub GetNewConnection_WrongOrMissingFile_LogsAndReturnsNothing()
        Dim textFile As String = Path.GetTempFileName()
        ' db starts as a non-Nothing object, so the Null check below proves that Nothing was
        ' returned.
        Dim db As ISHDBObject = New ISHDBObject("Data Source=x.sqlite")
        Dim messages As String() = Logged(Sub() db = pControl.GetNewConnection(textFile))
        Assert.Null(db)
        ' A temporary file with a .tmp extension is neither type; the first message rejects it,
        ' and the second is logged for the empty Access field.
        Assert.Contains("muss MDB oder SQLITE sein", messages(0))
        Assert.Equal("No Access-FileName defined" & vbNewLine, messages(1))

        ' The control is given an existing SQLite file first, so Nothing below comes from the
        ' missing file.
        pControl.SQLiteFullFileName = TestDb.NewFile()
        messages = Logged(Sub() db = pControl.GetNewConnection("/nowhere/x.sqlite"))
        Assert.Null(db)
        Assert.Contains("Datei existiert nicht", messages(0))
    End Sub

    <Fact>
    Public Sub Caption_And_CaptionShow()
        pControl.Caption = "Pick a database"
        ' Hiding the caption keeps its text.
        pControl.CaptionShow = False
        Assert.Equal("Pick a database", Part(Of Label)("L_Caption").Text)
        Assert.False(Part(Of Label)("L_Caption").Visible)
    End Sub

End Class

''' <summary>
''' Shares the collection with the control tests, because Logged reads the same static message list.
''' </summary>
<Collection("TORTERIOMessaging")>
Public Class ISHDBConnToolsTests

    <Fact>
    Public Sub getConnection_UnknownString_LogsAndReturnsNothing()
        Dim db As ISHDBObject = Nothing
        ' getConnection catches the failing constructor, logs exactly one message quoting the
        ' string and returns Nothing.
        Dim messages As String() = UC_DataBaseSelectTests.Logged(Sub() db = ISHDBConnTools.getConnection("Data Source=x.db", True))
        Assert.Null(db)
        Assert.Contains("'Data Source=x.db'", messages.Single())
    End Sub

End Class
