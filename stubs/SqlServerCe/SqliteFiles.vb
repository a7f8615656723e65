' Part of the stand-in for System.Data.SqlServerCe, the compact database engine the program loads
' by path and uses late-bound. That engine cannot be had on this machine, so its databases are
' SQLite files reached through Mono.Data.Sqlite; this module holds the shared file handling.

Imports System.Data.Common
Imports System.IO
Imports Mono.Data.Sqlite

Namespace System.Data.SqlServerCe

    Friend Module SqliteFiles

        ''' <summary>The full path named by the "Data Source" key of a connection string, or an
        ''' empty string when the key is missing or blank. Every other key (Password, Encrypt,
        ''' Locale Identifier, Max Database Size, Mode...) is read and ignored.</summary>
        Public Function DataSourceOf(ByVal connectionString As String) As String
            If String.IsNullOrWhiteSpace(connectionString) Then Return String.Empty
            Dim parsed As New DbConnectionStringBuilder() With {.ConnectionString = connectionString}
            Dim value As Object = Nothing
            For Each key As String In {"Data Source", "DataSource"}
                If parsed.TryGetValue(key, value) AndAlso value IsNot Nothing AndAlso
                   Not String.IsNullOrWhiteSpace(value.ToString()) Then
                    Return Path.GetFullPath(value.ToString().Trim())
                End If
            Next
            Return String.Empty
        End Function

        ''' <summary>The data source of a connection string, failing when there is none.</summary>
        Public Function RequireDataSource(ByVal connectionString As String) As String
            Dim file As String = DataSourceOf(connectionString)
            If file.Length = 0 Then
                Throw New ArgumentException("The connection string names no Data Source.")
            End If
            Return file
        End Function

        ''' <summary>Opens an existing database file and checks that it is one.</summary>
        Public Function OpenExisting(ByVal file As String, ByVal openReadOnly As Boolean) As SqliteConnection
            If Not IO.File.Exists(file) Then
                Throw New FileNotFoundException("The database file cannot be found.", file)
            End If
            Dim settings As New SqliteConnectionStringBuilder() With {
                .DataSource = file, .FailIfMissing = True, .ReadOnly = openReadOnly, .Pooling = False}
            Dim connection As New SqliteConnection(settings.ConnectionString)
            Try
                connection.Open()
                Scalar(connection, "SELECT count(*) FROM sqlite_master")
            Catch
                connection.Dispose()
                Throw
            End Try
            Return connection
        End Function

        ''' <summary>Creates a new, empty database file; fails when the file exists.</summary>
        Public Sub CreateNew(ByVal file As String)
            If IO.File.Exists(file) OrElse Directory.Exists(file) Then
                Throw New IOException("The database file already exists: " & file)
            End If
            Dim settings As New SqliteConnectionStringBuilder() With {.DataSource = file, .Pooling = False}
            Using connection As New SqliteConnection(settings.ConnectionString)
                connection.Open()
                ' Writes the file header, so the new file is a complete, empty database.
                Execute(connection, "VACUUM")
            End Using
        End Sub

        ''' <summary>Rebuilds a database file in place (indexes, then the whole file).</summary>
        Public Sub Rebuild(ByVal file As String, ByVal reindex As Boolean)
            Using connection As SqliteConnection = OpenExisting(file, False)
                If reindex Then Execute(connection, "REINDEX")
                Execute(connection, "VACUUM")
            End Using
        End Sub

        ''' <summary>Copies source to a target file that must not exist yet.</summary>
        Public Sub CopyToNew(ByVal source As String, ByVal target As String)
            If Not IO.File.Exists(source) Then
                Throw New FileNotFoundException("The database file cannot be found.", source)
            End If
            If IO.File.Exists(target) OrElse Directory.Exists(target) Then
                Throw New IOException("The destination database file already exists: " & target)
            End If
            IO.File.Copy(source, target, False)
        End Sub

        Public Sub Execute(ByVal connection As SqliteConnection, ByVal sql As String)
            Using command As SqliteCommand = connection.CreateCommand()
                command.CommandText = sql
                command.ExecuteNonQuery()
            End Using
        End Sub

        Public Function Scalar(ByVal connection As SqliteConnection, ByVal sql As String) As Object
            Using command As SqliteCommand = connection.CreateCommand()
                command.CommandText = sql
                Return command.ExecuteScalar()
            End Using
        End Function

    End Module

End Namespace
