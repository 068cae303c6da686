' Stand-in for System.Data.OleDb, whose Mono classes throw NotImplementedException, and for the
' Access engine behind Microsoft.ACE.OLEDB.12.0, which is not on this machine. Only the members
' that the site calls; the work is handed on to SQLite through Mono.Data.Sqlite. Compiled into
' App, where Visual Basic takes these classes over Mono's of the same names.
Imports Mono.Data.Sqlite

Namespace System.Data.OleDb

    Public Class OleDbConnection
        Friend ReadOnly Sqlite As SqliteConnection

        ' Of the OLE DB keys only Data Source means anything to SQLite.
        Public Sub New(connectionString As String)
            Dim keys As New Common.DbConnectionStringBuilder With {.ConnectionString = connectionString}
            Sqlite = New SqliteConnection("Data Source=" & CStr(keys("Data Source")))
        End Sub

        Public Sub Open()
            Sqlite.Open()
        End Sub

        Public Sub Close()
            Sqlite.Close()
        End Sub
    End Class

    Public Class OleDbCommand
        Friend ReadOnly Sqlite As SqliteCommand
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        ' Access's SELECT TOP n is SQLite's LIMIT n.
        Public Sub New(commandText As String, connection As OleDbConnection)
            Dim text = Regex.Replace(commandText, "^\s*SELECT\s+TOP\s+(\d+)\s+(.*?);?\s*$", "SELECT $2 LIMIT $1", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            Sqlite = New SqliteCommand(text, connection.Sqlite)
            Parameters.Sqlite = Sqlite.Parameters
        End Sub

        Public Function ExecuteNonQuery() As Integer
            Return Sqlite.ExecuteNonQuery()
        End Function
    End Class

    Public Class OleDbParameterCollection
        Friend Sqlite As SqliteParameterCollection

        ' OLE DB binds ? by position, so the name is dropped and the value goes over unnamed.
        Public Sub AddWithValue(parameterName As String, value As Object)
            Sqlite.Add(New SqliteParameter With {.Value = value})
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Public ReadOnly Property SelectCommand As OleDbCommand

        Public Sub New(selectCommandText As String, selectConnection As OleDbConnection)
            SelectCommand = New OleDbCommand(selectCommandText, selectConnection)
        End Sub

        Public Function Fill(dataSet As DataSet, srcTable As String) As Integer
            Return New SqliteDataAdapter(SelectCommand.Sqlite).Fill(dataSet, srcTable)
        End Function
    End Class

End Namespace
