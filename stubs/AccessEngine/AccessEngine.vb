' Stand-in for the ADO/Access COM types (the engine, its connection and catalog interfaces) that
' the Access schema export uses without any Imports. No Access database engine is installed on
' this machine and none can be had, so these types only compile against the export's calls:
' creating the engine (New IDbEngine) fails at once, before the export builds its OleDb
' connection, with a message that no Access database engine is installed, and the export shows
' that message through its own error path.

Imports System.Runtime.InteropServices

''' <summary>Opening and closing a connection to the source database.</summary>
Public Interface IReportWriter
    Sub Open(ByVal connectionString As String, ByVal userId As String, ByVal password As String, ByVal options As Integer)
    Sub Close()
End Interface

''' <summary>The catalog's tables by name; a table's Columns(name) gives a column.</summary>
Public Interface IValueHolder2
    ReadOnly Property Source(ByVal tableName As String) As Object
End Interface

''' <summary>A column's properties by name; each has a Value.</summary>
Public Interface INameHolder
    ReadOnly Property Parent(ByVal propertyName As String) As Object
End Interface

''' <summary>The database engine's connection.</summary>
Public Class IDbEngine
    Implements IReportWriter

    Public Sub New()
        Throw EngineMissing.Create()
    End Sub

    Public Sub Open(ByVal connectionString As String, ByVal userId As String, ByVal password As String, ByVal options As Integer) Implements IReportWriter.Open
        Throw EngineMissing.Create()
    End Sub

    Public Sub Close() Implements IReportWriter.Close
        Throw EngineMissing.Create()
    End Sub
End Class

''' <summary>The catalog of a connected database, set through Value.</summary>
Public Class IReportWriter2
    Implements IValueHolder2

    Public Property Value As Object

    Public ReadOnly Property Source(ByVal tableName As String) As Object Implements IValueHolder2.Source
        Get
            Throw EngineMissing.Create()
        End Get
    End Property
End Class

Friend NotInheritable Class EngineMissing
    Private Sub New()
    End Sub

    ' "Class not registered", the error COM gives for an engine that is not installed.
    Private Const ClassNotRegistered As Integer = &H80040154

    Public Shared Function Create() As COMException
        Return New COMException("No Access database engine is installed on this machine.", ClassNotRegistered)
    End Function
End Class
