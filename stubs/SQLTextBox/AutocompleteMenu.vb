' Stand-in for the outside SQL editor control (SQLTextBoxNS) that no registry serves.
' The autocomplete drop-down: a list under the caret of the words that start with the fragment
' being typed; Enter, Tab or a double-click inserts the chosen word, Escape closes the list.
Imports System.Drawing
Imports System.Windows.Forms

Namespace SQLTextBoxNS

    Public Class AutocompleteItem
        Friend ReadOnly Text As String

        Public Sub New(text As String)
            Me.Text = If(text, String.Empty)
        End Sub

        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

    Public Class AutocompleteItemList
        Friend ReadOnly All As New List(Of AutocompleteItem)

        Public Sub SetAutocompleteItems(items As IEnumerable(Of AutocompleteItem))
            All.Clear()
            If items IsNot Nothing Then All.AddRange(items)
        End Sub
    End Class

    Public Class AutocompleteMenu
        Private WithEvents _tb As SQLTextBox
        Private WithEvents _list As New ListBox With {.Visible = False, .TabStop = False, .IntegralHeight = False}
        Private _typed As Boolean
        Private _fragmentStart As Integer

        Public Sub New(tb As SQLTextBox)
            _tb = tb
        End Sub

        ''' <summary>How many characters of a word must be typed before the list opens.</summary>
        Public Property MinFragmentLength As Integer = 2

        Public ReadOnly Property Items As New AutocompleteItemList()

        Private Shared Function IsWordChar(c As Char) As Boolean
            Return Char.IsLetterOrDigit(c) OrElse c = "_"c
        End Function

        Private Sub OnTypedKey(sender As Object, e As KeyPressEventArgs) Handles _tb.KeyPress
            _typed = IsWordChar(e.KeyChar) OrElse e.KeyChar = ControlChars.Back
        End Sub

        Private Sub OnEditorTextChanged(sender As Object, e As TextChangedEventArgs) Handles _tb.TextChanged
            If _typed Then UpdateList() Else HideList()
            _typed = False
        End Sub

        Private Sub UpdateList()
            Dim text = _tb.Text
            Dim caret = Math.Min(_tb.SelectionStart, text.Length)
            Dim start = caret
            While start > 0 AndAlso IsWordChar(text(start - 1))
                start -= 1
            End While
            ' A bracket opening a quoted name belongs to the word, so [names] can be completed.
            If start > 0 AndAlso text(start - 1) = "["c Then start -= 1
            Dim fragment = text.Substring(start, caret - start)
            If fragment.Length = 0 OrElse fragment.Length < MinFragmentLength Then
                HideList()
                Return
            End If
            Dim matches = Items.All.Where(Function(i) i.Text.Length > fragment.Length AndAlso
                                              i.Text.StartsWith(fragment, StringComparison.OrdinalIgnoreCase)).ToArray()
            If matches.Length = 0 Then
                HideList()
                Return
            End If
            _fragmentStart = start
            _list.BeginUpdate()
            _list.Items.Clear()
            _list.Items.AddRange(matches)
            _list.SelectedIndex = 0
            _list.EndUpdate()
            ShowList(matches)
        End Sub

        Private Sub ShowList(matches As AutocompleteItem())
            Dim host = _tb.FindForm()
            If host Is Nothing Then Return
            If _list.Parent IsNot host Then host.Controls.Add(_list)
            _list.Font = _tb.Font
            Dim lineHeight = _tb.Font.Height + 2
            Dim width = 120
            For Each m In matches
                width = Math.Max(width, TextRenderer.MeasureText(m.Text, _tb.Font).Width + SystemInformation.VerticalScrollBarWidth + 12)
            Next
            width = Math.Min(width, 400)
            Dim height = Math.Min(8, matches.Length) * _list.ItemHeight + 4
            Dim pt = _tb.GetPositionFromCharIndex(_fragmentStart)
            Dim p = host.PointToClient(_tb.PointToScreen(New Point(pt.X, pt.Y + lineHeight)))
            If p.Y + height > host.ClientSize.Height AndAlso p.Y - lineHeight - height >= 0 Then p.Y -= lineHeight + height
            p.X = Math.Max(0, Math.Min(p.X, host.ClientSize.Width - width))
            _list.SetBounds(p.X, p.Y, width, height)
            _list.Visible = True
            _list.BringToFront()
        End Sub

        Private Sub HideList()
            If _list.Visible Then _list.Visible = False
        End Sub

        Private Sub InsertSelected()
            Dim item = TryCast(_list.SelectedItem, AutocompleteItem)
            HideList()
            If item Is Nothing Then Return
            Dim caret = _tb.SelectionStart
            If caret < _fragmentStart Then Return
            _tb.Select(_fragmentStart, caret - _fragmentStart)
            _tb.SelectedText = item.Text
            _tb.Focus()
        End Sub

        Private Sub OnEditorPreviewKey(sender As Object, e As PreviewKeyDownEventArgs) Handles _tb.PreviewKeyDown
            If _list.Visible AndAlso (e.KeyCode = Keys.Tab OrElse e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Escape) Then
                e.IsInputKey = True
            End If
        End Sub

        Private Sub OnEditorKeyDown(sender As Object, e As KeyEventArgs) Handles _tb.KeyDown
            If Not _list.Visible Then Return
            Select Case e.KeyCode
                Case Keys.Down
                    _list.SelectedIndex = Math.Min(_list.SelectedIndex + 1, _list.Items.Count - 1)
                Case Keys.Up
                    _list.SelectedIndex = Math.Max(_list.SelectedIndex - 1, 0)
                Case Keys.Enter, Keys.Tab
                    InsertSelected()
                Case Keys.Escape
                    HideList()
                Case Else
                    Return
            End Select
            e.Handled = True
            e.SuppressKeyPress = True
        End Sub

        Private Sub OnListKeyDown(sender As Object, e As KeyEventArgs) Handles _list.KeyDown
            Select Case e.KeyCode
                Case Keys.Enter, Keys.Tab
                    InsertSelected()
                Case Keys.Escape
                    HideList()
                    _tb.Focus()
                Case Else
                    Return
            End Select
            e.Handled = True
        End Sub

        Private Sub OnListDoubleClick(sender As Object, e As EventArgs) Handles _list.DoubleClick
            InsertSelected()
        End Sub

        Private Sub OnEditorLeave(sender As Object, e As EventArgs) Handles _tb.LostFocus, _list.LostFocus
            ' Checked after the focus has moved, so a click into the list keeps it open.
            If _list.Visible AndAlso _tb.IsHandleCreated Then
                _tb.BeginInvoke(New MethodInvoker(Sub() If Not _tb.Focused AndAlso Not _list.Focused Then HideList()))
            End If
        End Sub

        Private Sub OnEditorMouseDown(sender As Object, e As EventArgs) Handles _tb.MouseDown, _tb.VScroll
            HideList()
        End Sub

        Private Sub OnEditorDisposed(sender As Object, e As EventArgs) Handles _tb.Disposed
            _list.Dispose()
        End Sub
    End Class

End Namespace
