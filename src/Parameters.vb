''' <summary>
''' Edits per-database parameter values kept as XML in the settings. On load it reads that XML into
''' ParamTable, adds a row with an empty value for each name in ParamName that has no row for the
''' current DatabaseName, and binds the grid to only that database's rows. OK writes the whole
''' table, rows for every database included, back to the settings and saves them. Cancel saves
''' nothing and empties ParamName. ParamName and DatabaseName must both be set before the form
''' loads.
''' </summary>
Public Class Parameters
    Private _Param As List(Of String)
    Private _DN As String
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Public Property ParamName As List(Of String)
        Get
            Return _Param
        End Get
        Set(ByVal value As List(Of String))
            _Param = value
        End Set
    End Property
    Public Property DatabaseName As String
        Get
            Return _DN
        End Get
        Set(ByVal value As String)
            _DN = value
        End Set
    End Property
    Private Sub Parameters_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ParamTable.Clear()
        If Settings.Instance.ParamXML.Length > 0 Then
            ParamTable.ReadXml(New IO.StringReader(Settings.Instance.ParamXML))
        End If

        ' If ParamName was never assigned, reading Count throws here.
        If ParamName.Count > 0 Then
            Dim BS As New BindingSource
            Dim Blet As Boolean
            For Each P As String In ParamName
                Blet = False
                Dim y As Integer
                For y = 0 To ParamTable.Tables("Parameters").Rows.Count - 1
                    ' Each row is checked; a parameter counts as present only when both its name
                    ' and its database match.
                    If ParamTable.Tables("Parameters").Rows(y)("Param") = P AndAlso ParamTable.Tables("Parameters").Rows(y)("DatabaseName") = DatabaseName Then
                        Blet = True
                    End If
                Next y
                If Blet = False Then
                    ' Rows.Add fills the table's columns in order: database name, parameter name,
                    ' then an empty value.
                    ParamTable.Tables("Parameters").Rows.Add(DatabaseName, P, String.Empty)
                End If
            Next P
            BS.DataSource = ParamTable.Tables("Parameters")
            ' Single quotes are doubled so the filter literal stays valid; a name such as db'x
            ' becomes 'db''x'.
            BS.Filter = "DatabaseName = " & "'" & Replace(DatabaseName, "'", "''") & "'"
            DGV.DataSource = BS
            ' Column 0 holds the database name, the same in every filtered row, so it is hidden.
            ' Parameter names in column 1 are read-only, which leaves only the values editable.
            DGV.Columns(0).ReadOnly = True
            DGV.Columns(0).Visible = False
            DGV.Columns(1).ReadOnly = True
        End If

    End Sub


    Private Sub ButOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButOK.Click
        Dim sw As New System.IO.StringWriter
        ParamTable.WriteXml(sw)
        Settings.Instance.ParamXML = sw.ToString()
        Settings.Instance.Save()
        Me.Close()
    End Sub

    Private Sub ButCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButCancel.Click
        ' The setter stores the caller's list itself, so this also empties the caller's list; OK
        ' leaves it untouched.
        ParamName.Clear()
        Me.Close()
    End Sub
End Class
