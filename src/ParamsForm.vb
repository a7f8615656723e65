''' <summary>
''' Edits per-key values for one parameter, named by the filter, inside the shared
''' AppHelpers.SchemaSet. Callers set the filter and the key list before showing the form. Load
''' reloads the saved XML, adds blank rows for new keys and shows only this parameter's rows. OK
''' writes the whole set back to settings, and Cancel empties the caller's key list.
''' </summary>
Public Class ParamsForm

    Private valueList As List(Of String)
    Public Function GetValues() As List(Of String)
        Return valueList
    End Function
    Public Sub SetValues(values As List(Of String))
        valueList = values
    End Sub
    Private filterText As String
    Public Function GetFilter() As String
        Return filterText
    End Function
    Public Sub SetFilter(filter As String)
        filterText = filter
    End Sub

    Private Sub ParamsForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Clearing first drops the rows from earlier loads, including unsaved edits left by
        ' Cancel, so that ReadXml does not add duplicates on top of them.
        AppHelpers.SchemaSet.Clear()
        ' The set holds the table under this name only when the names AppHelpers.ResetTables
        ' gives it read as these; otherwise it is made here, with the value column named as
        ' RunQuery reads it, before the saved values are read into it.
        If Not AppHelpers.SchemaSet.Tables.Contains("sdfparam") Then
            AppHelpers.SchemaSet.Tables.Add("sdfparam").Columns.AddRange({New DataColumn("param"), New DataColumn("paramkey"), New DataColumn(CallerValidator.DecodeString(319843552))})
        End If
        If (SettingsAccess.Settings.ParamXML.Length > 0) Then
            AppHelpers.SchemaSet.ReadXml(New IO.StringReader(SettingsAccess.Settings.ParamXML))

        End If

        If (GetValues.Count > 0) Then

            Dim bs As New BindingSource()
            Dim dt = AppHelpers.SchemaSet.Tables("sdfparam")
            Dim keys = From row As DataRow In dt.Rows Where row("param").ToString = GetFilter() Select key = row("paramkey").ToString
            Dim existingKeys = New HashSet(Of String)(keys)
            ' The sets remove duplicates: saved keys {a} with requested {a, b, b} add exactly one
            ' blank row, for b.
            Dim requestedKeys = New HashSet(Of String)(GetValues)

            For Each nm In requestedKeys
                If Not existingKeys.Contains(nm) Then
                    dt.Rows.Add(GetFilter, nm, String.Empty)
                End If
            Next

            bs.DataSource = dt
            ' Quotes are doubled for the filter expression, so O'Brien becomes param = 'O''Brien'.
            ' A Nothing filter matches rows whose param is empty.
            bs.Filter = "param = '" + If(GetFilter(), String.Empty).Replace("'", "''") + "'"
            ParamsGrid.DataSource = bs
            ParamsGrid.Columns("param").ReadOnly = True
            ParamsGrid.Columns("param").Visible = False
            ParamsGrid.Columns("paramkey").ReadOnly = True
        End If

    End Sub

    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        Dim sw As IO.StringWriter = New IO.StringWriter()
        ' Rows for every parameter are written, so the saved values of other filters survive.
        AppHelpers.SchemaSet.WriteXml(sw)
        SettingsAccess.Settings.ParamXML = sw.ToString()
        SettingsAccess.Settings.Save()
        Me.Close()
    End Sub

    Private Sub CancelParamsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelParamsButton.Click
        ' This is the caller's own list object from SetValues, so the caller sees it emptied.
        GetValues.Clear()
        Me.Close()
    End Sub
End Class
