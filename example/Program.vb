''' <summary>
''' Hosts UC_DataBaseSelect on a Form. With a file name on the command line, it asks the control
''' for a connection and prints the tables of that database, or the messages that were logged
''' when no connection came back. The form stays open until it is closed.
''' </summary>
Module Program

    <STAThread>
    Sub Main(ByVal args As String())
        Dim mainForm As New Form With {.Text = "Back end example", .Width = 820, .Height = 400}
        Dim dbSelect As New UC_DataBaseSelect With {.Dock = DockStyle.Fill}
        mainForm.Controls.Add(dbSelect)

        If args.Length > 0 Then
            Dim db As ISHDBObject = dbSelect.GetNewConnection(args(0))
            If db IsNot Nothing Then
                Dim tables As DataTable = Nothing
                db.getSchema("Tables", tables)
                For Each row As DataRow In tables.Rows
                    Console.WriteLine(row("TABLE_NAME"))
                Next
                db.myFinalize()
            Else
                For Each msg As TORTERIOMessaging.Message In TORTERIOMessaging.Messages
                    Console.WriteLine(msg.Text.TrimEnd())
                Next
            End If
        End If

        Application.Run(mainForm)
    End Sub

End Module
