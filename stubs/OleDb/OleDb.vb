' Stand-in for the Microsoft Jet OLE DB 4.0 provider behind System.Data.OleDb (Jet and a working
' OleDb are not to be had under Mono). Only the members the program calls: the connection opens the
' "Data Source" of its connection string as a SQLite database through Mono.Data.Sqlite, making the
' file from the schema beside it (Warehouse.mdb -> Warehouse.sql) when it is missing; commands and
' the data adapter run their Access SQL after JetSql.vb has turned it into SQLite's dialect, with
' parameters bound by position as OleDb does. Compiled into App itself, so these classes are used in
' place of System.Data's.
Option Strict On

Namespace System.Data.OleDb

    Public Class OleDbConnection
        Private sqlite As Global.Mono.Data.Sqlite.SqliteConnection

        Public Property ConnectionString As String

        Public ReadOnly Property State As ConnectionState
            Get
                If sqlite Is Nothing Then Return ConnectionState.Closed
                Return sqlite.State
            End Get
        End Property

        Friend ReadOnly Property SqliteConnection As Global.Mono.Data.Sqlite.SqliteConnection
            Get
                If State <> ConnectionState.Open Then Throw New InvalidOperationException("The connection is not open.")
                Return sqlite
            End Get
        End Property

        Public Sub Open()
            Dim builder As New Common.DbConnectionStringBuilder()
            builder.ConnectionString = ConnectionString
            If Not builder.ContainsKey("Data Source") Then Throw New OleDbException("No Data Source given in the connection string.", Nothing)
            ' Windows paths such as ...\db\Warehouse.mdb
            Dim dbPath As String = CStr(builder("Data Source")).Replace("\"c, IO.Path.DirectorySeparatorChar)
            If Not IO.File.Exists(dbPath) Then CreateFromSchema(dbPath)
            Dim connection As New Global.Mono.Data.Sqlite.SqliteConnection("Data Source=" & dbPath)
            connection.Open()
            sqlite = connection
        End Sub

        ' The database is made from the schema file of the same name beside it.
        Private Shared Sub CreateFromSchema(ByVal dbPath As String)
            Dim schemaPath As String = IO.Path.ChangeExtension(dbPath, ".sql")
            If Not IO.File.Exists(schemaPath) Then Throw New OleDbException("Could not find file '" & dbPath & "'.", Nothing)
            Try
                Using connection As New Global.Mono.Data.Sqlite.SqliteConnection("Data Source=" & dbPath)
                    connection.Open()
                    Using command As New Global.Mono.Data.Sqlite.SqliteCommand(IO.File.ReadAllText(schemaPath), connection)
                        command.ExecuteNonQuery()
                    End Using
                End Using
            Catch ex As Global.Mono.Data.Sqlite.SqliteException
                IO.File.Delete(dbPath)
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Sub
    End Class

    Public Class OleDbCommand
        Private ReadOnly parameterList As New OleDbParameterCollection()

        Public Property Connection As OleDbConnection
        Public Property CommandText As String

        Public ReadOnly Property Parameters As OleDbParameterCollection
            Get
                Return parameterList
            End Get
        End Property

        Public Function CreateParameter() As OleDbParameter
            Return New OleDbParameter()
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using command As Global.Mono.Data.Sqlite.SqliteCommand = ToSqlite()
                Try
                    Return command.ExecuteNonQuery()
                Catch ex As Global.Mono.Data.Sqlite.SqliteException
                    Throw New OleDbException(ex.Message, ex)
                End Try
            End Using
        End Function

        Public Function ExecuteScalar() As Object
            Using command As Global.Mono.Data.Sqlite.SqliteCommand = ToSqlite()
                Try
                    Return command.ExecuteScalar()
                Catch ex As Global.Mono.Data.Sqlite.SqliteException
                    Throw New OleDbException(ex.Message, ex)
                End Try
            End Using
        End Function

        ' The SQLite command for CommandText: placeholders ("?" or "@name") take the parameters in
        ' the order they were added, whatever their names.
        Friend Function ToSqlite() As Global.Mono.Data.Sqlite.SqliteCommand
            If Connection Is Nothing Then Throw New InvalidOperationException("ExecuteNonQuery: Connection property has not been initialized.")
            Dim placeholderCount As Integer
            Dim sql As String = JetSql.ToSqlite(CommandText, placeholderCount)
            If placeholderCount > parameterList.Count Then Throw New OleDbException("No value given for one or more required parameters.", Nothing)
            Dim command As New Global.Mono.Data.Sqlite.SqliteCommand(sql, Connection.SqliteConnection)
            For i As Integer = 0 To placeholderCount - 1
                command.Parameters.Add(New Global.Mono.Data.Sqlite.SqliteParameter(JetSql.PlaceholderName(i), JetSql.ToSqliteValue(parameterList(i).Value)))
            Next
            Return command
        End Function
    End Class

    Public Class OleDbDataAdapter
        Public Property SelectCommand As OleDbCommand

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            SelectCommand = New OleDbCommand()
            SelectCommand.CommandText = selectCommandText
            SelectCommand.Connection = selectConnection
        End Sub

        ' Adds the rows of SelectCommand to the table srcTable of dataSet (made if missing).
        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            If SelectCommand.Connection IsNot Nothing AndAlso SelectCommand.Connection.State <> ConnectionState.Open Then SelectCommand.Connection.Open()
            Using command As Global.Mono.Data.Sqlite.SqliteCommand = SelectCommand.ToSqlite()
                Using adapter As New Global.Mono.Data.Sqlite.SqliteDataAdapter(command)
                    Try
                        Return adapter.Fill(dataSet, srcTable)
                    Catch ex As Global.Mono.Data.Sqlite.SqliteException
                        Throw New OleDbException(ex.Message, ex)
                    End Try
                End Using
            End Using
        End Function
    End Class

    Public NotInheritable Class OleDbParameter
        Inherits Common.DbParameter

        Public Sub New()
        End Sub

        Public Sub New(ByVal name As String, ByVal value As Object)
            ParameterName = name
            Me.Value = value
        End Sub

        Public Overrides Property DbType As DbType
        Public Overrides Property Direction As ParameterDirection = ParameterDirection.Input
        Public Overrides Property IsNullable As Boolean
        Public Overrides Property ParameterName As String
        Public Overrides Property Size As Integer
        Public Overrides Property SourceColumn As String
        Public Overrides Property SourceColumnNullMapping As Boolean
        Public Overrides Property Value As Object

        Public Overrides Sub ResetDbType()
            DbType = DbType.String
        End Sub
    End Class

    Public NotInheritable Class OleDbParameterCollection
        Inherits Collections.ObjectModel.Collection(Of OleDbParameter)

        Public Function AddWithValue(ByVal parameterName As String, ByVal value As Object) As OleDbParameter
            Dim parameter As New OleDbParameter(parameterName, value)
            Add(parameter)
            Return parameter
        End Function
    End Class

    ' Thrown for every error the database reports, with its message.
    Public NotInheritable Class OleDbException
        Inherits Common.DbException

        Public Sub New(ByVal message As String, ByVal innerException As Exception)
            MyBase.New(message, innerException)
        End Sub
    End Class

End Namespace
