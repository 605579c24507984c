' Stand-in for the Microsoft Jet OLE DB engine, which no machine here has (Mono's OleDb has no provider).
' Compiled into the program, these three classes take the place of System.Data's own for FrmGet's code,
' with only the members it calls, and hand every call on to SQLite (Mono.Data.Sqlite) on the file that
' the connection string's Data Source names.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb
    Public Class OleDbConnection
        Implements IDisposable
        Friend Connection As SqliteConnection

        Public Sub New(ByVal ConnectionString As String)
            Dim DataSource As String = ""
            For Each Part As String In ConnectionString.Split(";"c)
                Dim KeyValue As String() = Part.Split(New Char() {"="c}, 2)
                If KeyValue.Length = 2 AndAlso KeyValue(0).Trim().ToLower() = "data source" Then DataSource = KeyValue(1).Trim()
            Next
            Connection = New SqliteConnection("Data Source=" & DataSource.Replace("\"c, IO.Path.DirectorySeparatorChar))
        End Sub

        Public Sub Open()
            Connection.Open()
        End Sub

        Public Sub Close()
            Connection.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Connection.Dispose()
        End Sub
    End Class

    Public Class OleDbCommand
        Implements IDisposable
        Friend Command As SqliteCommand
        Public ReadOnly Parameters As OleDbParameterCollection

        Public Sub New(ByVal Sql As String, ByVal Connection As OleDbConnection)
            Command = New SqliteCommand(Sql, Connection.Connection)
            Parameters = New OleDbParameterCollection(Command)
        End Sub

        Public Function ExecuteScalar() As Object
            Return Command.ExecuteScalar()
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return Command.ExecuteNonQuery()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Command.Dispose()
        End Sub
    End Class

    ''' <summary>OLE DB parameters are positional: each value binds to the next ? whatever its name.</summary>
    Public Class OleDbParameterCollection
        Private ReadOnly Command As SqliteCommand

        Friend Sub New(ByVal Command As SqliteCommand)
            Me.Command = Command
        End Sub

        Public Sub AddWithValue(ByVal Name As String, ByVal Value As Object)
            Command.Parameters.Add(New SqliteParameter() With {.Value = Value})
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Private ReadOnly Adapter As SqliteDataAdapter

        Public Sub New(ByVal Sql As String, ByVal Connection As OleDbConnection)
            Adapter = New SqliteDataAdapter(New SqliteCommand(Sql, Connection.Connection))
        End Sub

        Public Function Fill(ByVal DataSet As DataSet, ByVal Table As String) As Integer
            Return Adapter.Fill(DataSet, Table)
        End Function
    End Class
End Namespace
