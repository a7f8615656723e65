Imports SDFviewer

' The table, column, index and relationship dialogs, opened as MainForm opens them. No database can
' be open (the engine names are hidden), so every query ends in the code's own message box.
Public Class DialogTests

    ''' <summary>
    ''' Opens a dialog on the UI thread; answer fills and clicks the dialog of type T (clicks that
    ''' open further boxes run after the answer returns), every other box is closed. Returns what
    ''' each box said.
    ''' </summary>
    Private Shared Function Run(Of T As Form)(ByVal open As Action, ByVal answer As Action(Of T)) As List(Of String)
        Dim seen As List(Of String) = Nothing
        OnUi(Sub() seen = Answering(open, Sub(f)
                                              If TypeOf f Is T Then
                                                  f.BeginInvoke(New Action(Sub() answer(DirectCast(f, T))))
                                              Else
                                                  f.Close()
                                              End If
                                          End Sub))
        Return seen
    End Function

    <Fact>
    Public Sub NewTable_ColumnDialogGetsTheColumn_StopsAtItsQuery_AndCancelHandsNothing()
        ' MainForm.HandleConnectionSelected; Add opens the column dialog as ListEditorForm does.
        Dim column As ReportOptionsForm = Nothing
        Dim columnName As String = Nothing, columnBoxEnabled As Boolean = True, tableBoxVisible As Boolean = True
        Dim itemsAfter As Integer = -1, okAfter As Boolean = True
        Dim seen = Run(Of Form)(Sub()
                                    Dim f As New ListEditorForm
                                    f.ShowDialog()
                                End Sub,
                                Sub(f)
                                    If TypeOf f Is ListEditorForm Then
                                        Dim t = DirectCast(f, ListEditorForm)
                                        t.InputTextBox.Text = "Orders"
                                        t.EditTextBox.Text = "Qty"
                                        t.AddButton.PerformClick()
                                        itemsAfter = t.ItemList.Items.Count
                                        okAfter = t.OkButton.Enabled
                                        t.CancelButton.PerformClick()
                                    Else
                                        column = DirectCast(f, ReportOptionsForm)
                                        columnName = column.NameTextBox.Text
                                        columnBoxEnabled = column.NameTextBox.Enabled
                                        tableBoxVisible = column.TargetComboBox.Visible
                                        column.KindComboBox.SelectedIndex = 0
                                        column.OkButton.PerformClick()
                                        column.CancelButton.PerformClick()
                                    End If
                                End Sub)
        Assert.Equal("Qty", columnName)
        Assert.False(columnBoxEnabled)
        Assert.False(tableBoxVisible)
        Assert.Equal(3, seen.Count) ' the two dialogs and the column dialog's failed query
        Assert.Equal(0, itemsAfter)
        Assert.False(okAfter)
        Assert.Equal(String.Empty, AppHelpers.TempFolder)
    End Sub

End Class
