''' <summary>
''' Turns database file names into connection strings and connection strings into ISHDBObjects.
''' </summary>
Public Class ISHDBConnTools

    ''' <summary>
    ''' The Jet OLE DB connection string for an Access file, or "" for a blank name.
    ''' </summary>
    Public Shared Function MDBFileToOLEConnectionString(ByVal FileName As String) As String
        Dim retVal As String = ""
        If FileName IsNot Nothing AndAlso FileName.Trim.Length > 0 Then
            retVal = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & FileName
        End If
        Return retVal
    End Function

    ''' <summary>
    ''' The System.Data.SQLite connection string for an SQLite file, or "" for a blank name.
    ''' </summary>
    Public Shared Function SQLiteFileToOLEConnectionString(ByVal FileName As String) As String
        Dim retVal As String = ""
        If FileName IsNot Nothing AndAlso FileName.Trim.Length > 0 Then
            retVal = "Data Source=" & FileName & ";Version=3;"
        End If
        Return retVal
    End Function

    ''' <summary>
    ''' A new ISHDBObject for ConnectionString, opened when OpenConnection is True. On failure the
    ''' error is logged through TORTERIOMessaging and Nothing comes back.
    ''' </summary>
    Public Shared Function getConnection(ByVal ConnectionString As String, ByVal OpenConnection As Boolean) As ISHDBObject
        Dim retVal As ISHDBObject = Nothing
        Try
            retVal = New ISHDBObject(ConnectionString)
            If OpenConnection Then retVal.Open()
        Catch ex As Exception
            TORTERIOMessaging.MessageAdd(ex.Message, "TORTERIO.TORTERIOTools.ISHDBConnTools.getConnection", ex, TORTERIOMessaging.MsgTypes.Undefined, False, Nothing)
            If retVal IsNot Nothing Then retVal.myFinalize()
            retVal = Nothing
        End Try
        Return retVal
    End Function

End Class
