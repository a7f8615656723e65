' Stand-in for SqlCeEngine of System.Data.SqlServerCe, the compact database engine the program
' loads by path and uses late-bound (new database, verify, repair, compact, upgrade). That engine
' cannot be had on this machine, so the database named by the connection string's Data Source is
' an SQLite file handled through Mono.Data.Sqlite. Keys SQLite has no use for (Password, Encrypt,
' Locale Identifier, Max Database Size...) are read and ignored.

Imports System.IO
Imports Mono.Data.Sqlite

Namespace System.Data.SqlServerCe

    ''' <summary>How Repair treats damaged data. Both rebuild the indexes and then the file;
    ''' rows SQLite can no longer read are lost either way.</summary>
    Public Enum RepairOption
        DeleteCorruptedRows = 0
        RecoverCorruptedRows = 1
    End Enum

    Public NotInheritable Class SqlCeEngine
        Implements IDisposable

        Private connectionStringValue As String = String.Empty
        Private disposed As Boolean

        Public Sub New()
        End Sub

        ''' <summary>Names the database the engine works on ("Data Source=...").</summary>
        Public Property LocalConnectionString As String
            Get
                Return connectionStringValue
            End Get
            Set(ByVal value As String)
                connectionStringValue = If(value, String.Empty)
            End Set
        End Property

        ''' <summary>The same setting as LocalConnectionString.</summary>
        Public Property ConnectionString As String
            Get
                Return LocalConnectionString
            End Get
            Set(ByVal value As String)
                LocalConnectionString = value
            End Set
        End Property

        ''' <summary>Creates the database file; fails when it already exists.</summary>
        Public Sub CreateDatabase()
            ThrowIfDisposed()
            SqliteFiles.CreateNew(SqliteFiles.RequireDataSource(connectionStringValue))
        End Sub

        ''' <summary>True when the database passes SQLite's integrity check. Fails when the file
        ''' is missing or cannot be opened as a database.</summary>
        Public Function Verify() As Boolean
            ThrowIfDisposed()
            Using connection As SqliteConnection = SqliteFiles.OpenExisting(
                SqliteFiles.RequireDataSource(connectionStringValue), True)
                Try
                    Using command As SqliteCommand = connection.CreateCommand()
                        command.CommandText = "PRAGMA integrity_check"
                        Using reader As SqliteDataReader = command.ExecuteReader()
                            Dim rows As Integer = 0
                            Dim clean As Boolean = True
                            While reader.Read()
                                rows += 1
                                If Not String.Equals(Convert.ToString(reader.GetValue(0)), "ok", StringComparison.OrdinalIgnoreCase) Then
                                    clean = False
                                End If
                            End While
                            Return clean AndAlso rows = 1
                        End Using
                    End Using
                Catch ex As SqliteException
                    ' The check itself stopped on damaged pages.
                    Return False
                End Try
            End Using
        End Function

        ''' <summary>Rebuilds the database (indexes, then the file). With a connection string
        ''' naming a Data Source the repaired copy is written there, which must not exist yet;
        ''' with Nothing or no Data Source the file is repaired in place.</summary>
        Public Sub Repair(ByVal connectionString As String, ByVal options As RepairOption)
            ThrowIfDisposed()
            Dim target As String = WriteTarget(connectionString)
            SqliteFiles.Rebuild(target, True)
        End Sub

        ''' <summary>Rewrites the database without its free space. With a connection string
        ''' naming a Data Source the compacted copy is written there, which must not exist yet;
        ''' with no Data Source the file is compacted in place.</summary>
        Public Sub Compact(ByVal connectionString As String)
            ThrowIfDisposed()
            Dim target As String = WriteTarget(connectionString)
            SqliteFiles.Rebuild(target, False)
        End Sub

        ''' <summary>Rewrites the database in place in the file format of this engine.</summary>
        Public Sub Upgrade()
            ThrowIfDisposed()
            SqliteFiles.Rebuild(SqliteFiles.RequireDataSource(connectionStringValue), False)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            disposed = True
        End Sub

        ' The file a repair or compact writes: the source itself, or a new copy of it at the
        ' Data Source of the given connection string.
        Private Function WriteTarget(ByVal connectionString As String) As String
            Dim source As String = SqliteFiles.RequireDataSource(connectionStringValue)
            Dim target As String = SqliteFiles.DataSourceOf(connectionString)
            If target.Length = 0 OrElse String.Equals(target, source, StringComparison.Ordinal) Then
                Return source
            End If
            ' Opening the source first fails early when it is not a database.
            SqliteFiles.OpenExisting(source, True).Dispose()
            SqliteFiles.CopyToNew(source, target)
            Return target
        End Function

        Private Sub ThrowIfDisposed()
            If disposed Then Throw New ObjectDisposedException(NameOf(SqlCeEngine))
        End Sub

    End Class

End Namespace
