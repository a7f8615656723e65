' Stand-in for SqlCeConnection of System.Data.SqlServerCe, the compact database engine the program
' loads by path and uses late-bound. That engine cannot be had on this machine, so the connection
' opens the SQLite file named by the connection string's Data Source through Mono.Data.Sqlite;
' its other keys (Password, Mode, Max Database Size...) are read and ignored.

Imports Mono.Data.Sqlite

Namespace System.Data.SqlServerCe

    Public NotInheritable Class SqlCeConnection
        Implements IDisposable

        Private connectionStringValue As String = String.Empty
        Private database As SqliteConnection

        Public Sub New()
        End Sub

        ''' <summary>"Data Source=file;..."; can be changed only while the connection is
        ''' closed.</summary>
        Public Property ConnectionString As String
            Get
                Return connectionStringValue
            End Get
            Set(ByVal value As String)
                If database IsNot Nothing Then
                    Throw New InvalidOperationException("The connection string cannot be changed while the connection is open.")
                End If
                connectionStringValue = If(value, String.Empty)
            End Set
        End Property

        Public ReadOnly Property State As ConnectionState
            Get
                Return If(database Is Nothing, ConnectionState.Closed, ConnectionState.Open)
            End Get
        End Property

        ''' <summary>Opens the database file; fails when it is already open, is missing or is
        ''' not a database.</summary>
        Public Sub Open()
            If database IsNot Nothing Then
                Throw New InvalidOperationException("The connection is already open.")
            End If
            database = SqliteFiles.OpenExisting(SqliteFiles.RequireDataSource(connectionStringValue), False)
        End Sub

        Public Sub Close()
            If database IsNot Nothing Then
                database.Dispose()
                database = Nothing
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

    End Class

End Namespace
