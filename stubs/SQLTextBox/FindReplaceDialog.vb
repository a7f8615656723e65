' Stand-in for the outside SQL editor control (SQLTextBoxNS) that no registry serves.
' The small find / replace window that ShowFindDialog and ShowReplaceDialog open.
Imports System.Drawing
Imports System.Text
Imports System.Windows.Forms

Namespace SQLTextBoxNS

    Friend Class FindReplaceDialog
        Inherits Form

        Private ReadOnly _tb As SQLTextBox
        Private ReadOnly _find As New TextBox With {.Location = New Point(80, 10), .Width = 200}
        Private ReadOnly _replaceLabel As New Label With {.Text = "Replace:", .Location = New Point(8, 42), .AutoSize = True}
        Private ReadOnly _replace As New TextBox With {.Location = New Point(80, 38), .Width = 200}
        Private ReadOnly _matchCase As New CheckBox With {.Text = "Match case", .AutoSize = True}
        Private ReadOnly _status As New Label With {.AutoSize = True, .ForeColor = Color.DimGray}
        Private ReadOnly _findNext As New Button With {.Text = "Find next", .Location = New Point(290, 8), .Width = 90}
        Private ReadOnly _replaceOne As New Button With {.Text = "Replace", .Location = New Point(290, 36), .Width = 90}
        Private ReadOnly _replaceAll As New Button With {.Text = "Replace all", .Location = New Point(290, 64), .Width = 90}
        Private ReadOnly _close As New Button With {.Text = "Close", .Width = 90}

        Public Sub New(tb As SQLTextBox)
            _tb = tb
            FormBorderStyle = FormBorderStyle.FixedToolWindow
            ShowInTaskbar = False
            StartPosition = FormStartPosition.Manual
            Controls.Add(New Label With {.Text = "Find:", .Location = New Point(8, 14), .AutoSize = True})
            Controls.AddRange(New Control() {_find, _replaceLabel, _replace, _matchCase, _status,
                                             _findNext, _replaceOne, _replaceAll, _close})
            AcceptButton = _findNext
            CancelButton = _close
            AddHandler _findNext.Click, Sub() FindNext()
            AddHandler _replaceOne.Click, Sub() ReplaceOne()
            AddHandler _replaceAll.Click, Sub() ReplaceAll()
            AddHandler _close.Click, Sub() Hide()
        End Sub

        Public Sub Open(replaceMode As Boolean, seed As String)
            Text = If(replaceMode, "Replace", "Find")
            _replaceLabel.Visible = replaceMode
            _replace.Visible = replaceMode
            _replaceOne.Visible = replaceMode
            _replaceAll.Visible = replaceMode
            Dim y = If(replaceMode, 70, 42)
            _matchCase.Location = New Point(80, y)
            _status.Location = New Point(80, y + 24)
            _close.Location = New Point(290, If(replaceMode, 92, 36))
            ClientSize = New Size(390, If(replaceMode, 124, 84))
            _status.Text = String.Empty
            If seed IsNot Nothing Then _find.Text = seed
            If Not Visible Then
                Dim owner = _tb.FindForm()
                If owner IsNot Nothing Then
                    Location = New Point(owner.Left + Math.Max(0, (owner.Width - Width) \ 2), owner.Top + 80)
                End If
                Show(owner)
            End If
            Activate()
            _find.Focus()
            _find.SelectAll()
        End Sub

        Private ReadOnly Property Comparison As StringComparison
            Get
                Return If(_matchCase.Checked, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
            End Get
        End Property

        ''' <summary>Selects the next match after the selection, wrapping to the top.</summary>
        Private Function FindNext() As Boolean
            Dim what = _find.Text
            If what.Length = 0 Then Return False
            Dim text = _tb.Text
            Dim from = Math.Min(_tb.SelectionStart + _tb.SelectionLength, text.Length)
            Dim i = text.IndexOf(what, from, Comparison)
            If i < 0 Then i = text.IndexOf(what, 0, Comparison)
            If i < 0 Then
                _status.Text = "Not found."
                Return False
            End If
            _status.Text = String.Empty
            _tb.Select(i, what.Length)
            _tb.ScrollToCaret()
            Return True
        End Function

        Private Sub ReplaceOne()
            If _find.Text.Length > 0 AndAlso String.Equals(_tb.SelectedText, _find.Text, Comparison) Then
                _tb.SelectedText = _replace.Text
            End If
            FindNext()
        End Sub

        ''' <summary>Replaces every match at once, as one undo step.</summary>
        Private Sub ReplaceAll()
            Dim what = _find.Text
            If what.Length = 0 Then Return
            Dim text = _tb.Text
            Dim result As New StringBuilder()
            Dim count = 0
            Dim pos = 0
            Dim i = text.IndexOf(what, 0, Comparison)
            While i >= 0
                result.Append(text, pos, i - pos).Append(_replace.Text)
                count += 1
                pos = i + what.Length
                i = text.IndexOf(what, pos, Comparison)
            End While
            If count > 0 Then
                result.Append(text, pos, text.Length - pos)
                _tb.Text = result.ToString()
            End If
            _status.Text = count & " replaced."
        End Sub

        Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
            ' Closing only hides, so the texts are kept for the next time.
            If e.CloseReason = CloseReason.UserClosing Then
                e.Cancel = True
                Hide()
            End If
            MyBase.OnFormClosing(e)
        End Sub

        Protected Overrides Sub OnVisibleChanged(e As EventArgs)
            MyBase.OnVisibleChanged(e)
            ' Once hidden, the keyboard goes back to the editor (without a window manager nothing
            ' else gives it back).
            If Not Visible AndAlso Not _tb.IsDisposed Then
                _tb.FindForm()?.Activate()
                _tb.Focus()
            End If
        End Sub
    End Class

End Namespace
