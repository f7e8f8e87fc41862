<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UC_DataBaseSelect
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.PAN_DBConn_Access = New System.Windows.Forms.Panel()
        Me.TXT_DbConn_AccessFullFileName = New System.Windows.Forms.TextBox()
        Me.CMD_DbConn_AccessFileSelect = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.COMB_DBType = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TT_Default = New System.Windows.Forms.ToolTip(Me.components)
        Me.PAN_DataBaseType = New System.Windows.Forms.Panel()
        Me.CMD_DBConn_CheckConnection = New System.Windows.Forms.Button()
        Me.L_Caption = New System.Windows.Forms.Label()
        Me.PAN_Main = New System.Windows.Forms.Panel()
        Me.PAN_DBConn_SQLite = New System.Windows.Forms.Panel()
        Me.CMD_DbConn_SQLiteFileSelect = New System.Windows.Forms.Button()
        Me.TXT_DbConn_SQLiteFullFileName = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.PAN_DBConn_OleDb = New System.Windows.Forms.Panel()
        Me.TXT_DbConn_OleDbConnStr = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.FOpenDia_DbConn_OpenAccessFile = New System.Windows.Forms.OpenFileDialog()
        Me.FOpenDia_DbConn_OpenSQLiteFile = New System.Windows.Forms.OpenFileDialog()
        Me.PAN_DBConn_Access.SuspendLayout()
        Me.PAN_DataBaseType.SuspendLayout()
        Me.PAN_Main.SuspendLayout()
        Me.PAN_DBConn_SQLite.SuspendLayout()
        Me.PAN_DBConn_OleDb.SuspendLayout()
        Me.SuspendLayout()
        '
        'PAN_DBConn_Access
        '
        Me.PAN_DBConn_Access.Controls.Add(Me.TXT_DbConn_AccessFullFileName)
        Me.PAN_DBConn_Access.Controls.Add(Me.CMD_DbConn_AccessFileSelect)
        Me.PAN_DBConn_Access.Controls.Add(Me.Label4)
        Me.PAN_DBConn_Access.Location = New System.Drawing.Point(0, 1)
        Me.PAN_DBConn_Access.Margin = New System.Windows.Forms.Padding(0)
        Me.PAN_DBConn_Access.Name = "PAN_DBConn_Access"
        Me.PAN_DBConn_Access.Size = New System.Drawing.Size(699, 98)
        Me.PAN_DBConn_Access.TabIndex = 6
        '
        'TXT_DbConn_AccessFullFileName
        '
        Me.TXT_DbConn_AccessFullFileName.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TXT_DbConn_AccessFullFileName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TXT_DbConn_AccessFullFileName.Location = New System.Drawing.Point(125, 0)
        Me.TXT_DbConn_AccessFullFileName.Margin = New System.Windows.Forms.Padding(0)
        Me.TXT_DbConn_AccessFullFileName.Multiline = True
        Me.TXT_DbConn_AccessFullFileName.Name = "TXT_DbConn_AccessFullFileName"
        Me.TXT_DbConn_AccessFullFileName.Size = New System.Drawing.Size(550, 98)
        Me.TXT_DbConn_AccessFullFileName.TabIndex = 5
        Me.TXT_DbConn_AccessFullFileName.Tag = "RegSave"
        '
        'CMD_DbConn_AccessFileSelect
        '
        Me.CMD_DbConn_AccessFileSelect.Dock = System.Windows.Forms.DockStyle.Right
        Me.CMD_DbConn_AccessFileSelect.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ActiveBorder
        Me.CMD_DbConn_AccessFileSelect.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CMD_DbConn_AccessFileSelect.Image = My.Resources.Resources.DirSelect_16x16x3
        Me.CMD_DbConn_AccessFileSelect.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CMD_DbConn_AccessFileSelect.Location = New System.Drawing.Point(675, 0)
        Me.CMD_DbConn_AccessFileSelect.Margin = New System.Windows.Forms.Padding(0)
        Me.CMD_DbConn_AccessFileSelect.Name = "CMD_DbConn_AccessFileSelect"
        Me.CMD_DbConn_AccessFileSelect.Size = New System.Drawing.Size(24, 98)
        Me.CMD_DbConn_AccessFileSelect.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label4.Location = New System.Drawing.Point(1, 3)
        Me.Label4.Margin = New System.Windows.Forms.Padding(1)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(123, 17)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "MS-Access FileName:"
        '
        'COMB_DBType
        '
        Me.COMB_DBType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.COMB_DBType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.COMB_DBType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.COMB_DBType.FormattingEnabled = True
        Me.COMB_DBType.IntegralHeight = False
        Me.COMB_DBType.Items.AddRange(New Object() {"MS-Access", "OleDb", "SQLite"})
        Me.COMB_DBType.Location = New System.Drawing.Point(125, 0)
        Me.COMB_DBType.Margin = New System.Windows.Forms.Padding(1)
        Me.COMB_DBType.Name = "COMB_DBType"
        Me.COMB_DBType.Size = New System.Drawing.Size(677, 21)
        Me.COMB_DBType.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(1, 3)
        Me.Label1.Margin = New System.Windows.Forms.Padding(1)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(84, 16)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "DataBase-Type:"
        '
        'PAN_DataBaseType
        '
        Me.PAN_DataBaseType.Controls.Add(Me.Label1)
        Me.PAN_DataBaseType.Controls.Add(Me.COMB_DBType)
        Me.PAN_DataBaseType.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_DataBaseType.Location = New System.Drawing.Point(0, 22)
        Me.PAN_DataBaseType.Margin = New System.Windows.Forms.Padding(1)
        Me.PAN_DataBaseType.Name = "PAN_DataBaseType"
        Me.PAN_DataBaseType.Size = New System.Drawing.Size(802, 23)
        Me.PAN_DataBaseType.TabIndex = 9
        Me.TT_Default.SetToolTip(Me.PAN_DataBaseType, "Select Type of DatabaseConnection")
        '
        'CMD_DBConn_CheckConnection
        '
        Me.CMD_DBConn_CheckConnection.Dock = System.Windows.Forms.DockStyle.Right
        Me.CMD_DBConn_CheckConnection.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ActiveBorder
        Me.CMD_DBConn_CheckConnection.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CMD_DBConn_CheckConnection.Location = New System.Drawing.Point(748, 0)
        Me.CMD_DBConn_CheckConnection.Name = "CMD_DBConn_CheckConnection"
        Me.CMD_DBConn_CheckConnection.Size = New System.Drawing.Size(54, 318)
        Me.CMD_DBConn_CheckConnection.TabIndex = 8
        Me.CMD_DBConn_CheckConnection.Text = "Check"
        Me.TT_Default.SetToolTip(Me.CMD_DBConn_CheckConnection, "Check Connection for Access")
        '
        'L_Caption
        '
        Me.L_Caption.BackColor = System.Drawing.SystemColors.ControlDark
        Me.L_Caption.Dock = System.Windows.Forms.DockStyle.Top
        Me.L_Caption.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!)
        Me.L_Caption.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.L_Caption.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.L_Caption.Location = New System.Drawing.Point(0, 0)
        Me.L_Caption.Margin = New System.Windows.Forms.Padding(0)
        Me.L_Caption.Name = "L_Caption"
        Me.L_Caption.Size = New System.Drawing.Size(802, 22)
        Me.L_Caption.TabIndex = 10
        Me.L_Caption.Text = "Select Database"
        Me.L_Caption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PAN_Main
        '
        Me.PAN_Main.Controls.Add(Me.PAN_DBConn_SQLite)
        Me.PAN_Main.Controls.Add(Me.PAN_DBConn_Access)
        Me.PAN_Main.Controls.Add(Me.PAN_DBConn_OleDb)
        Me.PAN_Main.Controls.Add(Me.CMD_DBConn_CheckConnection)
        Me.PAN_Main.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PAN_Main.Location = New System.Drawing.Point(0, 45)
        Me.PAN_Main.Name = "PAN_Main"
        Me.PAN_Main.Size = New System.Drawing.Size(802, 318)
        Me.PAN_Main.TabIndex = 11
        '
        'PAN_DBConn_SQLite
        '
        Me.PAN_DBConn_SQLite.Controls.Add(Me.CMD_DbConn_SQLiteFileSelect)
        Me.PAN_DBConn_SQLite.Controls.Add(Me.TXT_DbConn_SQLiteFullFileName)
        Me.PAN_DBConn_SQLite.Controls.Add(Me.Label3)
        Me.PAN_DBConn_SQLite.Location = New System.Drawing.Point(0, 197)
        Me.PAN_DBConn_SQLite.Margin = New System.Windows.Forms.Padding(0)
        Me.PAN_DBConn_SQLite.Name = "PAN_DBConn_SQLite"
        Me.PAN_DBConn_SQLite.Size = New System.Drawing.Size(699, 98)
        Me.PAN_DBConn_SQLite.TabIndex = 9
        '
        'CMD_DbConn_SQLiteFileSelect
        '
        Me.CMD_DbConn_SQLiteFileSelect.Dock = System.Windows.Forms.DockStyle.Right
        Me.CMD_DbConn_SQLiteFileSelect.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ActiveBorder
        Me.CMD_DbConn_SQLiteFileSelect.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CMD_DbConn_SQLiteFileSelect.Image = My.Resources.Resources.DirSelect_16x16x3
        Me.CMD_DbConn_SQLiteFileSelect.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CMD_DbConn_SQLiteFileSelect.Location = New System.Drawing.Point(675, 0)
        Me.CMD_DbConn_SQLiteFileSelect.Margin = New System.Windows.Forms.Padding(0)
        Me.CMD_DbConn_SQLiteFileSelect.Name = "CMD_DbConn_SQLiteFileSelect"
        Me.CMD_DbConn_SQLiteFileSelect.Size = New System.Drawing.Size(24, 98)
        Me.CMD_DbConn_SQLiteFileSelect.TabIndex = 8
        '
        'TXT_DbConn_SQLiteFullFileName
        '
        Me.TXT_DbConn_SQLiteFullFileName.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TXT_DbConn_SQLiteFullFileName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TXT_DbConn_SQLiteFullFileName.Location = New System.Drawing.Point(125, 0)
        Me.TXT_DbConn_SQLiteFullFileName.Margin = New System.Windows.Forms.Padding(0)
        Me.TXT_DbConn_SQLiteFullFileName.Multiline = True
        Me.TXT_DbConn_SQLiteFullFileName.Name = "TXT_DbConn_SQLiteFullFileName"
        Me.TXT_DbConn_SQLiteFullFileName.Size = New System.Drawing.Size(550, 98)
        Me.TXT_DbConn_SQLiteFullFileName.TabIndex = 5
        Me.TXT_DbConn_SQLiteFullFileName.Tag = "RegSave"
        '
        'Label3
        '
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(1, 3)
        Me.Label3.Margin = New System.Windows.Forms.Padding(1)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(123, 17)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "SQLite-ConnectionString:"
        '
        'PAN_DBConn_OleDb
        '
        Me.PAN_DBConn_OleDb.Controls.Add(Me.TXT_DbConn_OleDbConnStr)
        Me.PAN_DBConn_OleDb.Controls.Add(Me.Label2)
        Me.PAN_DBConn_OleDb.Location = New System.Drawing.Point(0, 99)
        Me.PAN_DBConn_OleDb.Margin = New System.Windows.Forms.Padding(0)
        Me.PAN_DBConn_OleDb.Name = "PAN_DBConn_OleDb"
        Me.PAN_DBConn_OleDb.Size = New System.Drawing.Size(699, 98)
        Me.PAN_DBConn_OleDb.TabIndex = 7
        '
        'TXT_DbConn_OleDbConnStr
        '
        Me.TXT_DbConn_OleDbConnStr.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TXT_DbConn_OleDbConnStr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TXT_DbConn_OleDbConnStr.Location = New System.Drawing.Point(125, 0)
        Me.TXT_DbConn_OleDbConnStr.Margin = New System.Windows.Forms.Padding(0)
        Me.TXT_DbConn_OleDbConnStr.Multiline = True
        Me.TXT_DbConn_OleDbConnStr.Name = "TXT_DbConn_OleDbConnStr"
        Me.TXT_DbConn_OleDbConnStr.Size = New System.Drawing.Size(574, 98)
        Me.TXT_DbConn_OleDbConnStr.TabIndex = 5
        Me.TXT_DbConn_OleDbConnStr.Tag = "RegSave"
        '
        'Label2
        '
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(1, 3)
        Me.Label2.Margin = New System.Windows.Forms.Padding(1)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(123, 17)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "OleDb-ConnectionString:"
        '
        'FOpenDia_DbConn_OpenAccessFile
        '
        Me.FOpenDia_DbConn_OpenAccessFile.AddExtension = False
        Me.FOpenDia_DbConn_OpenAccessFile.DefaultExt = "mdb"
        Me.FOpenDia_DbConn_OpenAccessFile.Filter = "MS-Access-Files|*.mdb"
        Me.FOpenDia_DbConn_OpenAccessFile.Title = "Select MS-Access File"
        '
        'FOpenDia_DbConn_OpenSQLiteFile
        '
        Me.FOpenDia_DbConn_OpenSQLiteFile.AddExtension = False
        Me.FOpenDia_DbConn_OpenSQLiteFile.DefaultExt = "sqlite"
        Me.FOpenDia_DbConn_OpenSQLiteFile.Filter = "SQLite-Files|*.sqlite"
        Me.FOpenDia_DbConn_OpenSQLiteFile.Title = "Select SQLite-File"
        '
        'UC_DataBaseSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PAN_Main)
        Me.Controls.Add(Me.PAN_DataBaseType)
        Me.Controls.Add(Me.L_Caption)
        Me.Name = "UC_DataBaseSelect"
        Me.Size = New System.Drawing.Size(802, 363)
        Me.PAN_DBConn_Access.ResumeLayout(False)
        Me.PAN_DBConn_Access.PerformLayout()
        Me.PAN_DataBaseType.ResumeLayout(False)
        Me.PAN_Main.ResumeLayout(False)
        Me.PAN_DBConn_SQLite.ResumeLayout(False)
        Me.PAN_DBConn_SQLite.PerformLayout()
        Me.PAN_DBConn_OleDb.ResumeLayout(False)
        Me.PAN_DBConn_OleDb.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PAN_DBConn_Access As System.Windows.Forms.Panel
    Friend WithEvents TXT_DbConn_AccessFullFileName As System.Windows.Forms.TextBox
    Friend WithEvents CMD_DbConn_AccessFileSelect As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents COMB_DBType As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TT_Default As System.Windows.Forms.ToolTip
    Friend WithEvents PAN_DataBaseType As System.Windows.Forms.Panel
    Friend WithEvents L_Caption As System.Windows.Forms.Label
    Friend WithEvents PAN_Main As System.Windows.Forms.Panel
    Friend WithEvents PAN_DBConn_OleDb As System.Windows.Forms.Panel
    Friend WithEvents TXT_DbConn_OleDbConnStr As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CMD_DBConn_CheckConnection As System.Windows.Forms.Button
    Friend WithEvents FOpenDia_DbConn_OpenAccessFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents PAN_DBConn_SQLite As System.Windows.Forms.Panel
    Friend WithEvents TXT_DbConn_SQLiteFullFileName As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CMD_DbConn_SQLiteFileSelect As System.Windows.Forms.Button
    Friend WithEvents FOpenDia_DbConn_OpenSQLiteFile As System.Windows.Forms.OpenFileDialog
End Class
