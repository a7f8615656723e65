Imports System.Reflection
Imports System.Text.RegularExpressions
Imports SDFviewer

' The main window's SQL editor: its context menu, keys, highlighting, autocomplete, the Run and
' Clear buttons and the script items, each reached the way the program joins it.
Public Class EditorTests

    <Fact>
    Public Sub ContextMenu_CutsCopiesPastesSelectsUndoesAndRedoes()
        OnEditor(Sub(main, tb)
                     tb.Text = "select a from t"
                     main.MenuItem28.PerformClick()
                     Assert.Equal(tb.TextLength, tb.SelectionLength)
                     main.MenuItem32.PerformClick()
                     Assert.Equal("select a from t", Clipboard.GetText())
                     tb.Select(7, 1)
                     main.MenuItem30.PerformClick()
                     Assert.Equal("select  from t", tb.Text)
                     Assert.Equal("a", Clipboard.GetText())
                     tb.Select(tb.TextLength, 0)
                     main.MenuItem29.PerformClick()
                     Assert.Equal("select  from ta", tb.Text)
                     main.MenuItem33.PerformClick()
                     Assert.Equal("select  from t", tb.Text)
                     main.MenuItem31.PerformClick()
                     Assert.Equal("select  from ta", tb.Text)
                 End Sub)
    End Sub

    <Fact>
    Public Sub RightClick_OpensTheMenuWithUndoRedoAndPasteFollowingTheirState()
        OnEditor(Sub(main, tb)
                     tb.Text = "abc"
                     tb.ClearUndo()
                     Clipboard.Clear()
                     OpenMenu(main)
                     Assert.Equal({False, False, False}, {main.MenuItem33.Enabled, main.MenuItem31.Enabled, main.MenuItem29.Enabled})

                     tb.SelectedText = "x"
                     Clipboard.SetText("y")
                     OpenMenu(main)
                     Assert.Equal({True, False, True}, {main.MenuItem33.Enabled, main.MenuItem31.Enabled, main.MenuItem29.Enabled})

                     tb.Undo()
                     OpenMenu(main)
                     Assert.True(main.MenuItem31.Enabled)
                 End Sub)
    End Sub

    <Fact>
    Public Sub FindAndReplace_SelectTheMatchAndReplaceAllAsOneUndoStep()
        OnEditor(Sub(main, tb)
                     tb.Text = "select a from t where a = 2"
                     tb.Select(0, 0)
                     main.MenuItem18.PerformClick()
                     Dim find As Form = Dialog("Find")
                     find.Controls.OfType(Of TextBox)().First().Text = "a"
                     ButtonOf(find, "Find next").PerformClick()
                     Assert.Equal({7, 1}, {tb.SelectionStart, tb.SelectionLength})
                     find.Hide()

                     main.MenuItem21.PerformClick()
                     Dim replace As Form = Dialog("Replace")
                     Dim boxes = replace.Controls.OfType(Of TextBox)().ToArray()
                     boxes(1).Text = "b"
                     ButtonOf(replace, "Replace all").PerformClick()
                     Assert.Equal("select b from t where b = 2", tb.Text)
                     tb.Undo()
                     Assert.Equal("select a from t where a = 2", tb.Text)
                 End Sub)
    End Sub

    <Fact>
    Public Sub Keyboard_UndoRedoFindAndReplaceInTheEditor()
        OnEditor(Sub(main, tb)
                     tb.Text = "select a"
                     tb.Select(tb.TextLength, 0)
                     tb.SelectedText = "b"
                     PressKey(tb, Keys.Control Or Keys.Z)
                     Assert.Equal("select a", tb.Text)
                     PressKey(tb, Keys.Control Or Keys.Y)
                     Assert.Equal("select ab", tb.Text)
                     PressKey(tb, Keys.Control Or Keys.F)
                     Assert.True(Dialog("Find").Visible)
                     PressKey(tb, Keys.Control Or Keys.H)
                     Assert.True(Dialog("Replace").Visible)
                 End Sub)
    End Sub

    <Fact>
    Public Sub Typing_ColoursWhatTheHighlightPatternsMatch()
        Dim keywords As Regex = AppHelpers.KeywordNamePattern
        AppHelpers.KeywordNamePattern = New Regex("\bselect\b", RegexOptions.IgnoreCase)
        Try
            OnEditor(Sub(main, tb)
                         tb.Text = "select a"
                         Dim box As RichTextBox = tb
                         box.Select(0, 1)
                         Assert.Equal(Color.Blue.ToArgb(), box.SelectionColor.ToArgb())
                         Assert.True(box.SelectionFont.Bold)
                         box.Select(7, 1)
                         Assert.Equal(tb.ForeColor.ToArgb(), box.SelectionColor.ToArgb())
                     End Sub)
        Finally
            AppHelpers.KeywordNamePattern = keywords
        End Try
    End Sub

    <Fact>
    Public Sub Typing_ThirtyLinesWithDigitsKeepsUpAndLeavesTheDigitsUncoloured()
        OnEditor(Sub(main, tb)
                     Dim watch As Stopwatch = Stopwatch.StartNew()
                     For line As Integer = 1 To 30
                         For Each c As Char In "select c" & line & " from t2" & vbLf
                             TypeChar(tb, c)
                         Next
                     Next
                     Assert.InRange(watch.Elapsed.TotalSeconds, 0, 10)
                     Dim box As RichTextBox = tb
                     box.Select(tb.Text.LastIndexOf("2"c), 1)
                     Assert.Equal(tb.ForeColor.ToArgb(), box.SelectionColor.ToArgb())
                 End Sub)
    End Sub

    <Fact>
    Public Sub Autocomplete_OpensAfterTwoCharactersAndInsertsTheChosenWord()
        OnUi(Sub()
                 ' The word list is hidden: two plain words take its first places before the
                 ' window loads it.
                 Dim words = DirectCast(GetType(MainForm).GetField("_autocompleteWords", BindingFlags.NonPublic Or BindingFlags.Instance).
                                        GetValue(Global.SDFviewer.My.MyProject.Forms.MainForm), String())
                 words(0) = "select"
                 words(1) = "selection"
                 Dim main As MainForm = ShowMainForm()
                 Try
                     Dim tb = main.QueryTextBox
                     tb.Text = String.Empty
                     TypeChar(tb, "s"c)
                     Assert.Empty(main.Controls.OfType(Of ListBox)().Where(Function(l) l.Visible))
                     TypeChar(tb, "e"c)
                     Dim list As ListBox = main.Controls.OfType(Of ListBox)().Single(Function(l) l.Visible)
                     PressKey(tb, Keys.Down)
                     PressKey(tb, Keys.Enter)
                     Assert.Equal("selection", tb.Text)
                     Assert.False(list.Visible)
                 Finally
                     CloseMainForm()
                 End Try
             End Sub)
    End Sub

    <Fact>
    Public Sub RunAndClear_FollowTheTextAndDoTheirJobs()
        OnEditor(Sub(main, tb)
                     tb.Text = "abc"
                     Assert.Equal({False, False}, {main.CancelButton.Enabled, main.RefreshButton.Enabled})
                     tb.Text = "select a from t"
                     Assert.Equal({True, True}, {main.CancelButton.Enabled, main.RefreshButton.Enabled})

                     main.RefreshButton.PerformClick()
                     Assert.Equal(String.Empty, tb.Text)
                     Assert.False(main.CancelButton.Enabled)

                     ' No database is open: the run ends in the code's own messages.
                     tb.Text = "select a from t"
                     Assert.NotEmpty(Answering(Sub() main.CancelButton.PerformClick()))
                 End Sub)
    End Sub

    <Fact>
    Public Sub QuoteNamesPlanAndScriptFiles_EndInTheCodesOwnMessages()
        OnEditor(Sub(main, tb)
                     tb.Text = "select 13 from t"
                     Assert.NotEmpty(Answering(Sub() main.MenuItem20.PerformClick()))
                     Assert.Equal("select 13 from t", tb.Text)
                     Assert.NotEmpty(Answering(Sub() main.RecentFile4Item.PerformClick()))

                     ' The file filters are hidden strings, which the dialogs refuse.
                     For Each item In {main.MenuItem16, main.MenuItem17}
                         Assert.Contains("filter", Answering(Sub() item.PerformClick()).Single())
                     Next
                     Assert.Contains("filter", Answering(Sub() RunHandler(main, "OpenScriptFile2")).Single())
                 End Sub)
    End Sub

    <Fact>
    Public Sub DragEnter_AcceptsTextOnly()
        OnEditor(Sub(main, tb)
                     Dim text As New DragEventArgs(New DataObject(DataFormats.Text, "select 1"), 0, 0, 0, DragDropEffects.All, DragDropEffects.None)
                     Raise(tb, "OnDragEnter", text)
                     Assert.Equal(DragDropEffects.Copy, text.Effect)
                     Dim files As New DragEventArgs(New DataObject(DataFormats.FileDrop, {"a.sql"}), 0, 0, 0, DragDropEffects.All, DragDropEffects.Copy)
                     Raise(tb, "OnDragEnter", files)
                     Assert.Equal(DragDropEffects.None, files.Effect)
                 End Sub)
    End Sub

    <Fact>
    Public Sub SelectAll_TakesATextEndingInALineBreak()
        OnEditor(Sub(main, tb)
                     ' The caret ends after the line break, as when Return was the last key.
                     tb.Text = "select 1" & vbLf
                     tb.Select(tb.TextLength, 0)
                     main.MenuItem28.PerformClick()
                     main.MenuItem32.PerformClick()
                     Assert.Equal("select 1" & vbLf, Clipboard.GetText())
                     tb.Select(tb.TextLength, 0)
                     PressKey(tb, Keys.Control Or Keys.A)
                     Assert.Equal(tb.Text, tb.SelectedText)
                 End Sub)
    End Sub

    <Fact>
    Public Sub DroppedText_IsInsertedAtTheDropPointAsOneUndoStep()
        OnEditor(Sub(main, tb)
                     tb.Text = "select  from t"
                     Dim at As Point = tb.PointToScreen(tb.GetPositionFromCharIndex(7))
                     Dim drop As New DragEventArgs(New DataObject(DataFormats.Text, "a"), 0, at.X + 1, at.Y + 1, DragDropEffects.All, DragDropEffects.None)
                     Raise(tb, "OnDragEnter", drop)
                     Raise(tb, "OnDragDrop", drop)
                     Assert.Equal("select a from t", tb.Text)
                     tb.Undo()
                     Assert.Equal("select  from t", tb.Text)
                 End Sub)
    End Sub

    <Fact>
    Public Sub TriggerLines_AreFoundCaseSensitivelyAndRemovedAsOneUndoStep()
        OnEditor(Sub(main, tb)
                     tb.Text = "create or replace trigger t1" & vbLf & "select 1" & vbLf & "CREATE OR REPLACE TRIGGER t2"
                     Assert.Equal(New List(Of Integer) From {0, 2}, tb.FindLines("trigger", RegexOptions.IgnoreCase))
                     GetType(MainForm).GetMethod("RemoveMatchingLines", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(main, Nothing)
                     Assert.Equal({"select 1", "CREATE OR REPLACE TRIGGER t2"}, tb.Lines)
                     Assert.Equal(2, tb.LinesCount)
                     tb.Undo()
                     Assert.Equal(3, tb.LinesCount)
                 End Sub)
    End Sub

    <Fact>
    Public Sub Undo_MergesTypedLettersAndANewEditDropsRedo()
        OnEditor(Sub(main, tb)
                     tb.ClearUndo()
                     For Each c As Char In "ab c"
                         TypeChar(tb, c)
                     Next
                     tb.Undo()
                     Assert.Equal("ab ", tb.Text)
                     tb.Undo()
                     tb.Undo()
                     Assert.Equal(String.Empty, tb.Text)
                     Assert.False(tb.UndoEnabled)
                     Assert.True(tb.RedoEnabled)
                     TypeChar(tb, "x"c)
                     Assert.False(tb.RedoEnabled)
                 End Sub)
    End Sub

    ' Opens the main window, runs test with it and its editor (emptied), and closes it.
    Private Shared Sub OnEditor(ByVal test As Action(Of MainForm, SQLTextBoxNS.SQLTextBox))
        OnUi(Sub()
                 Dim main As MainForm = ShowMainForm()
                 Try
                     main.QueryTextBox.Text = String.Empty
                     test(main, main.QueryTextBox)
                 Finally
                     CloseMainForm()
                 End Try
             End Sub)
    End Sub

    ' Right-clicks the editor, which opens its menu, and closes the menu again.
    Private Shared Sub OpenMenu(ByVal main As MainForm)
        Raise(main.QueryTextBox, "OnMouseUp", New MouseEventArgs(MouseButtons.Right, 1, 20, 10, 0))
        Dim shown As Boolean = main.ContextMenu5.Visible
        main.ContextMenu5.Close()
        Assert.True(shown)
    End Sub

    ' A typed character: the key press, then the text it inserts.
    Private Shared Sub TypeChar(ByVal tb As SQLTextBoxNS.SQLTextBox, ByVal c As Char)
        Raise(tb, "OnKeyPress", New KeyPressEventArgs(c))
        tb.SelectedText = c
    End Sub

    Private Shared Sub PressKey(ByVal tb As Control, ByVal keyData As Keys)
        Raise(tb, "OnKeyDown", New KeyEventArgs(keyData))
    End Sub

    ' Calls a control's protected On<Event> method, so the event reaches every handler joined to it.
    Private Shared Sub Raise(ByVal target As Control, ByVal method As String, ByVal args As EventArgs)
        target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, New Object() {args})
    End Sub

    Private Shared Function Dialog(ByVal caption As String) As Form
        Return Application.OpenForms.Cast(Of Form)().Single(Function(f) f.Visible AndAlso f.Text = caption)
    End Function

    Private Shared Function ButtonOf(ByVal f As Form, ByVal caption As String) As Button
        Return f.Controls.OfType(Of Button)().Single(Function(b) b.Text = caption)
    End Function
End Class
