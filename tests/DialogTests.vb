Imports System.Reflection
Imports SDFviewer

' The table, column, index and relationship dialogs, opened as MainForm opens them. No database can
' be open (the engine names are hidden), so every query ends in the code's own message box.
Public Class DialogTests
    Implements IDisposable

    ' No main window and no table list is left for the next test.
    Public Sub Dispose() Implements IDisposable.Dispose
        OnUi(Sub() Global.SDFviewer.My.MyProject.Forms.MainForm = Nothing)
        AppHelpers.TableNames = Nothing
    End Sub

    ' Mono raises Shown right after Load; a message box Load opens is answered before it.
    Private Shared ReadOnly ShownRaised As FieldInfo = GetType(Form).GetField("shown_raised", BindingFlags.NonPublic Or BindingFlags.Instance)

    ''' <summary>
    ''' Opens a dialog on the UI thread. answer fills and clicks each of the program's own dialogs
    ''' once it is shown and no message box is open, outside the answering tick, so the boxes its
    ''' clicks open are answered too; message boxes are closed. Returns what each box said; an
    ''' exception of answer closes its dialog and is thrown.
    ''' </summary>
    Private Shared Function Run(ByVal open As Action, ByVal answer As Action(Of Form)) As List(Of String)
        Dim seen As List(Of String) = Nothing
        Dim failure As Exception = Nothing
        Dim isOurs = Function(f As Form) f.GetType().Assembly Is GetType(MainForm).Assembly
        Dim later = Sub(f As Form)
                        Dim poll As New Timer With {.Interval = 50}
                        AddHandler poll.Tick, Sub()
                                                  If f.IsDisposed Then poll.Dispose()
                                                  If f.IsDisposed OrElse Not CBool(ShownRaised.GetValue(f)) OrElse Application.OpenForms.Cast(Of Form).Any(Function(o) o.Visible AndAlso Not isOurs(o)) Then Return
                                                  poll.Dispose()
                                                  Try
                                                      answer(f)
                                                  Catch ex As Exception
                                                      failure = ex
                                                      f.Close()
                                                  End Try
                                              End Sub
                        poll.Start()
                    End Sub
        OnUi(Sub() seen = Answering(open, Sub(f)
                                              If isOurs(f) Then later(f) Else f.Close()
                                          End Sub))
        If failure IsNot Nothing Then Throw New TargetInvocationException(failure.Message, failure)
        Return seen
    End Function

    ''' <summary>Calls one of MainForm's private handlers (on the UI thread).</summary>
    Private Shared Sub CallMain(ByVal name As String, ByVal ParamArray args() As Object)
        Dim main As MainForm = Global.SDFviewer.My.MyProject.Forms.MainForm
        GetType(MainForm).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(main, args)
    End Sub

    <Fact>
    Public Sub NewTable_ColumnDialogGetsTheColumn_StopsAtItsQuery_AndCancelHandsNothing()
        Dim columnName As String = Nothing, columnBoxEnabled As Boolean = True, tableBoxVisible As Boolean = True
        Dim itemsAfter As Integer = -1, okAfter As Boolean = True
        Dim seen = Run(Sub() CallMain("HandleConnectionSelected", Nothing, EventArgs.Empty),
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
                               Dim column = DirectCast(f, ReportOptionsForm)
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
        Assert.Equal(String.Empty, AppHelpers.PendingSql)
    End Sub

    <Fact>
    Public Sub NewTable_OkRunsItsStatement_ThenRebuildsTheTree()
        Dim rootAfter As String = Nothing
        Run(Sub()
                Dim tree = Global.SDFviewer.My.MyProject.Forms.MainForm.GetFolderTree()
                tree.Nodes.Clear()
                tree.Nodes.Add("stale")
                CallMain("HandleConnectionSelected", Nothing, EventArgs.Empty)
                rootAfter = tree.Nodes(0).Text
            End Sub,
            Sub(f)
                Dim t = DirectCast(f, ListEditorForm)
                t.InputTextBox.Text = "Orders"
                t.OkButton.Enabled = True
                t.OkButton.PerformClick()
            End Sub)
        AppHelpers.PendingSql = String.Empty
        Assert.NotEqual("stale", rootAfter)
    End Sub

    <Fact>
    Public Sub AddColumn_TableAndNullOptionComeFromMainForm_OkStopsAtItsQuery()
        Dim table As String = Nothing, allowNulls As Boolean, openAfterOk As Boolean
        Dim seen = Run(Sub()
                           Global.SDFviewer.My.MyProject.Forms.MainForm.CurrentFileName = "Orders"
                           CallMain("AddEntry", Nothing, EventArgs.Empty)
                       End Sub,
                       Sub(f)
                           Dim column = DirectCast(f, ReportOptionsForm)
                           table = column.TargetComboBox.Text
                           allowNulls = column.IncludeDataCheckBox.Checked
                           column.NameTextBox.Text = "Qty"
                           column.KindComboBox.SelectedIndex = 0
                           column.OkButton.PerformClick()
                           openAfterOk = column.Visible
                           column.CancelButton.PerformClick()
                       End Sub)
        Assert.Equal("Orders", table)
        Assert.True(allowNulls)
        Assert.True(openAfterOk)
        Assert.Equal(2, seen.Count) ' the dialog and its failed query; MainForm runs nothing
        Assert.Equal(String.Empty, AppHelpers.PendingSql)
    End Sub

    <Fact>
    Public Sub NewIndex_ListsTheTables_AndOkHandsBackItsStatement()
        AppHelpers.TableNames = {"Customers", "Orders"}
        Dim tables As Integer
        Dim seen = Run(Sub()
                           Dim f As New OrderEditorForm
                           f.SourceComboBox.Text = "Orders"
                           f.ShowDialog()
                       End Sub,
                       Sub(f)
                           Dim d = DirectCast(f, OrderEditorForm)
                           tables = d.SourceComboBox.Items.Count
                           d.AddComboBox.Text = "Qty"
                           d.NameBox.Text = "IX_Qty"
                           d.AddButton.PerformClick()
                           d.OkButton.PerformClick()
                       End Sub)
        Assert.Equal(2, tables)
        Dim q As Func(Of String, String) = AddressOf AppHelpers.QuoteIdentifier
        Assert.Equal(Environment.NewLine & " WHERE  (" & q("IX_Qty") & " LIKE '" & q("Orders") & "') " & q("Qty") & ";" & Environment.NewLine, AppHelpers.OrderEditorSql)
    End Sub

    <Fact>
    Public Sub DroppingPlainText_OnTheColumnAndIndexLists_LeavesTheirItems()
        OnUi(Sub()
                 ' Their DragOver takes any text, not only the item index their own drag carries.
                 Dim onDrop = GetType(Control).GetMethod("OnDragDrop", BindingFlags.NonPublic Or BindingFlags.Instance)
                 Using columns As New ListEditorForm, index As New OrderEditorForm
                     For Each list In {columns.ItemList, index.ItemList}
                         list.Items.AddRange({"A", "B"})
                         Dim at As Point = list.PointToScreen(list.GetItemRectangle(1).Location)
                         onDrop.Invoke(list, {New DragEventArgs(New DataObject(DataFormats.Text, "hello"), 0, at.X + 1, at.Y + 1, DragDropEffects.Move, DragDropEffects.Move)})
                         Assert.Equal({"A", "B"}, list.Items.Cast(Of String)())
                     Next
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub NewRelationship_ListsTheTables_ColumnsStopAtTheirQuery_CancelHandsNothing()
        AppHelpers.TableNames = {"Customers", "Orders"}
        Dim leftTables, rightTables, leftColumns As Integer, okEnabled As Boolean = True
        Dim seen = Run(Sub()
                           Global.SDFviewer.My.MyProject.Forms.MainForm.CurrentFileName = "Orders"
                           CallMain("RunBatchDialog", Nothing, EventArgs.Empty)
                       End Sub,
                       Sub(f)
                           Dim d = DirectCast(f, ItemPairingForm)
                           leftTables = d.LeftCategoryComboBox.Items.Count
                           rightTables = d.RightCategoryComboBox.Items.Count
                           leftColumns = d.LeftSubcategoryComboBox.Items.Count
                           okEnabled = d.OkButton.Enabled
                           d.CancelButton.PerformClick()
                       End Sub)
        Assert.Equal(2, leftTables)
        Assert.Equal(2, rightTables)
        Assert.Equal(0, leftColumns)
        Assert.False(okEnabled)
        Assert.True(seen.Count > 1) ' the dialog, then the failed column query
        Assert.Equal(String.Empty, AppHelpers.PendingQuery)
    End Sub

    <Fact>
    Public Sub CloneTable_NeedsTwoCharacters_AndCancelCopiesNothing()
        Dim enabledAtOne As Boolean = True, enabledAtTwo As Boolean
        Dim seen = Run(Sub()
                           Dim f As New PromptDialog
                           f.Text = "Copy Orders"
                           f.ShowDialog()
                       End Sub,
                       Sub(f)
                           Dim d = DirectCast(f, PromptDialog)
                           d.ValueTextBox.Text = "O"
                           enabledAtOne = d.CancelButton.Enabled
                           d.ValueTextBox.Text = "Or"
                           enabledAtTwo = d.CancelButton.Enabled
                           d.OkButton.PerformClick()
                       End Sub)
        Assert.False(enabledAtOne)
        Assert.True(enabledAtTwo)
        Assert.Equal({"Copy Orders"}, seen)
        Assert.Equal(String.Empty, AppHelpers.PendingSql)
    End Sub

    <Fact>
    Public Sub ColumnOrder_ListStopsAtItsQuery_AndOkChangesNothing()
        Dim key As String = Nothing, items As Integer = -1
        Dim seen = Run(Sub() CallMain("ShowRenameDialog", "Orders"),
                       Sub(f)
                           Dim d = DirectCast(f, ListOrderForm)
                           key = d.KeyLabel.Text
                           items = d.ItemsListBox.Items.Count
                           d.OkButton.PerformClick()
                       End Sub)
        Assert.Equal("Orders", key)
        Assert.Equal(0, items)
        Assert.Equal("Column order", seen(0))
        Assert.True(seen.Count > 1) ' the failed column query
    End Sub

    <Fact>
    Public Sub Password_OkHandsBackWhatWasTyped()
        Dim password As String = Nothing, result As DialogResult
        Dim seen = Run(Sub()
                           Dim d As New InputDialog
                           result = d.ShowPrompt("Password for test.sdf", "/tmp/test.sdf", password)
                       End Sub,
                       Sub(f)
                           Dim d = DirectCast(f, InputDialog)
                           d.InputTextBox.Text = "secret"
                           d.OkButton.PerformClick()
                       End Sub)
        Assert.Equal({"/tmp/test.sdf"}, seen)
        Assert.Equal(DialogResult.OK, result)
        Assert.Equal("secret", password)
    End Sub

    <Fact>
    Public Sub TableExists_EachChoiceLeavesTheTokenTheImportsRead()
        Dim choices As New Dictionary(Of String, Func(Of MessageDialogForm, Button)) From {
            {"Rename", Function(d) d.YesButton}, {String.Empty, Function(d) d.NoButton},
            {"Skip", Function(d) d.CloseButton}, {"Cancel", Function(d) d.RetryButton}}
        For Each choice In choices
            Dim text As String = Nothing
            Run(Sub()
                    Dim d As New MessageDialogForm()
                    d.Message = "Orders"
                    d.ShowDialog()
                End Sub,
                Sub(f)
                    Dim d = DirectCast(f, MessageDialogForm)
                    text = d.MessageLabel.Text
                    choice.Value(d).PerformClick()
                End Sub)
            Assert.Contains("Orders", text)
            Assert.Equal(choice.Key, AppHelpers.ExistingTableAction)
        Next
    End Sub

    <Fact>
    Public Sub CountTemplate_ShowsTheStatementMainFormBuilt()
        Dim shown As String = Nothing
        Dim seen = Run(Sub()
                           Dim tree = Global.SDFviewer.My.MyProject.Forms.MainForm.GetFolderTree()
                           tree.Nodes.Clear()
                           tree.SelectedNode = tree.Nodes.Add("Orders")
                           CallMain("ShowCountStatement", Nothing, EventArgs.Empty)
                       End Sub,
                       Sub(f)
                           Dim d = DirectCast(f, SqlCopyForm)
                           shown = d.QueryBox.Text
                           d.CloseButton.PerformClick()
                       End Sub)
        Assert.Equal("<319853771>" & AppHelpers.QuoteIdentifier("Orders") & "<319833486>", shown)
        Assert.Equal(shown, AppHelpers.StatementToCopy)
    End Sub

    <Fact>
    Public Sub CopyStatement_WithTheBoxCleared_CopiesNothingAndRaisesNothing()
        Dim seen = Run(Sub()
                           Dim f As New SqlCopyForm
                           f.ShowDialog()
                       End Sub,
                       Sub(f)
                           Dim d = DirectCast(f, SqlCopyForm)
                           d.QueryBox.Text = String.Empty
                           d.CopyButton.PerformClick()
                           d.CloseButton.PerformClick()
                       End Sub)
        Assert.Single(seen) ' the dialog only, no error
    End Sub

    <Fact>
    Public Sub ExpandingATableWithoutADatabase_LeavesTheCursorUsable()
        Dim cursor As Cursor = Nothing
        Run(Sub()
                Dim main As MainForm = Global.SDFviewer.My.MyProject.Forms.MainForm
                Dim tree = main.GetFolderTree()
                tree.Nodes.Clear()
                Dim tables = tree.Nodes.Add("shop.sdf").Nodes.Add(AppHelpers.Resources.GetString("<319827335>"))
                Dim orders = tables.Nodes.Add("Orders")
                orders.Nodes.Add("<319841880>")
                Try
                    orders.Expand()
                Catch ex As Exception
                    ' Without a database there are no columns to list, so the expand itself fails.
                End Try
                cursor = main.Cursor
            End Sub, Sub(f) f.Close())
        Assert.Equal(Cursors.Default, cursor)
    End Sub

    <Fact>
    Public Sub ClickingAColumnWithoutADatabase_IsReported_AndLeavesTheGridShownAndTheCursorUsable()
        OnUi(Sub()
                 Dim main As MainForm = ShowMainForm()
                 Try
                     Dim tree = main.GetFolderTree()
                     tree.Nodes.Clear()
                     Dim id = tree.Nodes.Add("shop.sdf").Nodes.Add(AppHelpers.Resources.GetString(133)).Nodes.Add("Orders").Nodes.Add("Id")
                     Dim seen = Answering(Sub() CallMain("OnTreeNodeClicked", tree, New TreeNodeMouseClickEventArgs(id, MouseButtons.Left, 1, 0, 0)))
                     Assert.NotEmpty(seen)
                     Assert.Equal(Cursors.Default, main.Cursor)
                     Assert.True(main.GetRecordsGrid().Visible)
                 Finally
                     CloseMainForm()
                 End Try
             End Sub)
    End Sub

    <Fact>
    Public Sub FailedQuery_IsReported_AndTheRecordsGridShownAgain()
        OnUi(Sub()
                 Dim main As MainForm = ShowMainForm()
                 Try
                     Dim seen = Answering(Sub() main.LoadQueryResults("select nothing"))
                     Assert.Single(seen)
                     Assert.True(main.GetRecordsGrid().Visible)
                 Finally
                     CloseMainForm()
                 End Try
             End Sub)
    End Sub

End Class
