' Stand-in for the outside SQL editor control (SQLTextBoxNS) that no registry serves.
' A RichTextBox with the members SDFviewer calls: its own undo/redo of text snapshots, find and
' replace dialogs, line helpers, styling through Range, and a delayed visible-range event.
Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

Namespace SQLTextBoxNS

    Public Class SQLTextBox
        Inherits RichTextBox

        Private Structure Snapshot
            Public Text As String
            Public Caret As Integer
        End Structure

        Private Const MaxUndo As Integer = 500
        Private ReadOnly _undo As New List(Of Snapshot)
        Private ReadOnly _redo As New List(Of Snapshot)
        Private _last As New Snapshot With {.Text = String.Empty}
        Private _restoring As Boolean
        Private _styling As Integer
        Private _typedWordChar As Boolean
        Private _typingRun As Boolean
        Private _lastEdit As DateTime
        Private _isChanged As Boolean
        Private _version As Integer
        Private _raisedKey As String
        Private WithEvents _delay As New System.Windows.Forms.Timer With {.Interval = 150}
        Private _findDialog As FindReplaceDialog
        Private ReadOnly _fonts As New Dictionary(Of FontStyle, Font)
        Private _backBrush As Brush
        Private _disabledColor As Color = Color.FromArgb(100, 180, 180, 180)
        Private _enabledBackColor As Color = Color.Empty
        Private _selectionColor As Color = Color.FromArgb(50, 0, 0, 255)

        ''' <summary>Raised after each change of the text (not after a change of colours).</summary>
        Public Shadows Event TextChanged As EventHandler(Of TextChangedEventArgs)

        ''' <summary>Raised once scrolling, resizing or typing has settled and the visible lines or
        ''' the text differ from the last time it was raised.</summary>
        Public Event VisibleRangeChangedDelayed As EventHandler

        Public Sub New()
            DetectUrls = False
            HideSelection = False
        End Sub

#Region " Appearance "
        ''' <summary>A SolidBrush paints the background in its colour; Nothing leaves BackColor.</summary>
        Public Property BackBrush As Brush
            Get
                Return _backBrush
            End Get
            Set(value As Brush)
                _backBrush = value
                Dim solid = TryCast(value, SolidBrush)
                If solid IsNot Nothing Then BackColor = solid.Color
            End Set
        End Property

        ''' <summary>Laid over the background while the editor is disabled.</summary>
        Public Property DisabledColor As Color
            Get
                Return _disabledColor
            End Get
            Set(value As Color)
                _disabledColor = value
            End Set
        End Property

        ''' <summary>Which part the host highlights; the host does the highlighting itself.</summary>
        Public Property HighlightingRangeType As HighlightingRangeType = HighlightingRangeType.VisibleRange

        Public Property Paddings As Padding
            Get
                Return Padding
            End Get
            Set(value As Padding)
                Padding = value
            End Set
        End Property

        ''' <summary>The tint of the selection (the text colour of a span is set by Range).</summary>
        Public Shadows Property SelectionColor As Color
            Get
                Return _selectionColor
            End Get
            Set(value As Color)
                _selectionColor = value
            End Set
        End Property

        Public Property ShowLineNumbers As Boolean

        Public ReadOnly Property SyntaxHighlighter As New SyntaxHighlighter()

        Protected Overrides Sub OnEnabledChanged(e As EventArgs)
            If Not Enabled Then
                _enabledBackColor = BackColor
                Dim a = _disabledColor.A / 255.0
                MyBase.BackColor = Color.FromArgb(
                    CInt(_disabledColor.R * a + _enabledBackColor.R * (1 - a)),
                    CInt(_disabledColor.G * a + _enabledBackColor.G * (1 - a)),
                    CInt(_disabledColor.B * a + _enabledBackColor.B * (1 - a)))
            ElseIf Not _enabledBackColor.IsEmpty Then
                MyBase.BackColor = _enabledBackColor
                _enabledBackColor = Color.Empty
            End If
            MyBase.OnEnabledChanged(e)
        End Sub
#End Region

#Region " Text changes and undo "
        Public Property IsChanged As Boolean
            Get
                Return _isChanged
            End Get
            Set(value As Boolean)
                _isChanged = value
            End Set
        End Property

        Public ReadOnly Property UndoEnabled As Boolean
            Get
                Return _undo.Count > 0
            End Get
        End Property

        Public ReadOnly Property RedoEnabled As Boolean
            Get
                Return _redo.Count > 0
            End Get
        End Property

        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            ' Letters typed one after another make one undo step.
            _typedWordChar = Char.IsLetterOrDigit(e.KeyChar) OrElse e.KeyChar = "_"c
            MyBase.OnKeyPress(e)
            If e.Handled Then _typedWordChar = False
        End Sub

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            If _styling > 0 Then Return
            Dim now = MyBase.Text
            If Not _restoring Then
                If String.Equals(now, _last.Text, StringComparison.Ordinal) Then Return
                Dim merge = _typedWordChar AndAlso _typingRun AndAlso _undo.Count > 0 AndAlso
                            (DateTime.Now - _lastEdit).TotalSeconds < 2
                If Not merge Then _undo.Add(_last)
                If _undo.Count > MaxUndo Then _undo.RemoveAt(0)
                _redo.Clear()
                _typingRun = _typedWordChar
                _lastEdit = DateTime.Now
            End If
            _typedWordChar = False
            _last = New Snapshot With {.Text = now, .Caret = SelectionStart}
            _isChanged = True
            _version += 1
            MyBase.OnTextChanged(e)
            RaiseEvent TextChanged(Me, New TextChangedEventArgs())
            RestartDelay()
        End Sub

        Private Function Current() As Snapshot
            Return New Snapshot With {.Text = MyBase.Text, .Caret = SelectionStart}
        End Function

        Private Sub Restore(s As Snapshot)
            _restoring = True
            Try
                MyBase.Text = s.Text
                [Select](Math.Min(s.Caret, TextLength), 0)
                ScrollToCaret()
            Finally
                _restoring = False
            End Try
            _last = s
            _typingRun = False
        End Sub

        Public Shadows Sub Undo()
            If _undo.Count = 0 Then Return
            _redo.Add(Current())
            Dim s = _undo(_undo.Count - 1)
            _undo.RemoveAt(_undo.Count - 1)
            Restore(s)
        End Sub

        Public Shadows Sub Redo()
            If _redo.Count = 0 Then Return
            _undo.Add(Current())
            Dim s = _redo(_redo.Count - 1)
            _redo.RemoveAt(_redo.Count - 1)
            Restore(s)
        End Sub

        Public Shadows Sub ClearUndo()
            _undo.Clear()
            _redo.Clear()
            _last = Current()
            _typingRun = False
            MyBase.ClearUndo()
        End Sub

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            ' Handled here so the control's own undo never runs; Ctrl+F and Ctrl+H open the
            ' find and replace dialogs, as in the editor this control stands for; Ctrl+A selects all.
            MyBase.OnKeyDown(e)
            If e.Handled Then Return
            Select Case e.KeyData
                Case Keys.Control Or Keys.Z
                    Undo()
                Case Keys.Control Or Keys.Y, Keys.Control Or Keys.Shift Or Keys.Z
                    Redo()
                Case Keys.Control Or Keys.F
                    ShowFindDialog()
                Case Keys.Control Or Keys.H
                    ShowReplaceDialog()
                Case Keys.Control Or Keys.A
                    SelectAll()
                Case Else
                    Return
            End Select
            e.Handled = True
            e.SuppressKeyPress = True
        End Sub
#End Region

#Region " Clipboard, caret, file "
        Public Shadows Sub Copy()
            If SelectionLength > 0 Then Clipboard.SetText(SelectedText)
        End Sub

        Public Shadows Sub Cut()
            If SelectionLength = 0 Then Return
            Copy()
            SelectedText = String.Empty
        End Sub

        ''' <summary>Pastes the clipboard as plain text over the selection.</summary>
        Public Shadows Sub Paste()
            If Clipboard.ContainsText() Then SelectedText = Clipboard.GetText().Replace(vbCrLf, vbLf)
        End Sub

        ''' <summary>Selects the whole text. Mono's own selects nothing when the text ends with a
        ''' line break and the caret is at its end; a selection from 0 works once the caret has
        ''' been moved (right after the text is set, it can keep the old text's selection).</summary>
        Public Shadows Sub SelectAll()
            [Select](TextLength, 0)
            [Select](0, TextLength)
        End Sub

        ''' <summary>Inserts dropped text at the drop point, as one undo step, once the host's
        ''' DragEnter has accepted it.</summary>
        Protected Overrides Sub OnDragDrop(e As DragEventArgs)
            MyBase.OnDragDrop(e)
            If e.Effect = DragDropEffects.None OrElse Not e.Data.GetDataPresent(DataFormats.Text) Then Return
            [Select](GetCharIndexFromPosition(PointToClient(New Point(e.X, e.Y))), 0)
            SelectedText = CStr(e.Data.GetData(DataFormats.Text)).Replace(vbCrLf, vbLf)
        End Sub

        Public Sub GoHome()
            [Select](0, 0)
            ScrollToCaret()
        End Sub

        Public Sub SaveToFile(fileName As String, enc As Encoding)
            File.WriteAllText(fileName, Regex.Replace(Text, "\r?\n", Environment.NewLine), enc)
        End Sub

        Public Sub ShowFindDialog()
            ShowFindReplace(False)
        End Sub

        Public Sub ShowReplaceDialog()
            ShowFindReplace(True)
        End Sub

        Private Sub ShowFindReplace(replace As Boolean)
            If _findDialog Is Nothing OrElse _findDialog.IsDisposed Then _findDialog = New FindReplaceDialog(Me)
            Dim seed = If(SelectionLength > 0 AndAlso Not SelectedText.Contains(vbLf), SelectedText, Nothing)
            _findDialog.Open(replace, seed)
        End Sub
#End Region

#Region " Lines "
        ''' <summary>The lines of the text, without their line breaks.</summary>
        Public Shadows Property Lines As String()
            Get
                Dim parts = MyBase.Text.Split(ControlChars.Lf)
                For i = 0 To parts.Length - 1
                    parts(i) = parts(i).TrimEnd(ControlChars.Cr)
                Next
                Return parts
            End Get
            Set(value As String())
                MyBase.Text = String.Join(vbLf, value)
            End Set
        End Property

        Public ReadOnly Property LinesCount As Integer
            Get
                Return LineStarts(MyBase.Text).Count
            End Get
        End Property

        ''' <summary>Indexes of the lines that the pattern matches, each line tested alone.</summary>
        Public Function FindLines(searchPattern As String, options As RegexOptions) As List(Of Integer)
            Dim re As New Regex(searchPattern, options)
            Dim found As New List(Of Integer)
            Dim all = Lines
            For i = 0 To all.Length - 1
                If re.IsMatch(all(i)) Then found.Add(i)
            Next
            Return found
        End Function

        ''' <summary>Removes the given lines with their line breaks, as one undo step.</summary>
        Public Sub RemoveLines(iLines As List(Of Integer))
            If iLines Is Nothing OrElse iLines.Count = 0 Then Return
            Dim drop As New HashSet(Of Integer)(iLines)
            Dim all = Lines
            Dim kept As New List(Of String)
            For i = 0 To all.Length - 1
                If Not drop.Contains(i) Then kept.Add(all(i))
            Next
            Dim caret = SelectionStart
            MyBase.Text = String.Join(vbLf, kept)
            [Select](Math.Min(caret, TextLength), 0)
        End Sub

        ''' <summary>Lines from the first to the last one shown in the window.</summary>
        Public ReadOnly Property VisibleRange As Range
            Get
                Dim text = MyBase.Text
                Dim starts = LineStarts(text)
                Dim first = 0
                Dim last = starts.Count - 1
                If IsHandleCreated AndAlso ClientSize.Height > 2 AndAlso text.Length > 0 Then
                    first = LineOf(starts, GetCharIndexFromPosition(New Point(1, 1)))
                    last = Math.Max(first, LineOf(starts, GetCharIndexFromPosition(New Point(1, ClientSize.Height - 2))))
                End If
                Dim lastLength = LineEnd(text, starts, last) - starts(last)
                Return New Range(Me, 0, first, lastLength, last)
            End Get
        End Property

        Private Shared Function LineStarts(text As String) As List(Of Integer)
            Dim starts As New List(Of Integer) From {0}
            Dim i = text.IndexOf(ControlChars.Lf)
            While i >= 0
                starts.Add(i + 1)
                i = text.IndexOf(ControlChars.Lf, i + 1)
            End While
            Return starts
        End Function

        Private Shared Function LineEnd(text As String, starts As List(Of Integer), line As Integer) As Integer
            Dim e = If(line + 1 < starts.Count, starts(line + 1) - 1, text.Length)
            If e > starts(line) AndAlso text(e - 1) = ControlChars.Cr Then e -= 1
            Return e
        End Function

        Private Shared Function LineOf(starts As List(Of Integer), position As Integer) As Integer
            Dim i = starts.BinarySearch(position)
            Return If(i >= 0, i, Math.Max(0, (Not i) - 1))
        End Function

        ''' <summary>Character index of a place, kept inside its line and the text.</summary>
        Friend Function PlaceToPosition(p As Place) As Integer
            Dim text = MyBase.Text
            Dim starts = LineStarts(text)
            Dim line = Math.Max(0, Math.Min(p.iLine, starts.Count - 1))
            Return Math.Min(starts(line) + Math.Max(0, p.iChar), LineEnd(text, starts, line))
        End Function
#End Region

#Region " Styling (used by Range) "
        ' Colouring selects each span, which scrolls the view; the selection and the scroll
        ' position are put back when the outermost styling call ends.
        Private Shared ReadOnly MonoScrollBars As FieldInfo() = If(Type.GetType("Mono.Runtime") Is Nothing, Nothing,
            {GetType(TextBoxBase).GetField("vscroll", BindingFlags.NonPublic Or BindingFlags.Instance),
             GetType(TextBoxBase).GetField("hscroll", BindingFlags.NonPublic Or BindingFlags.Instance)})
        Private Const EM_GETSCROLLPOS As Integer = &H4DD
        Private Const EM_SETSCROLLPOS As Integer = &H4DE
        Private _savedSelection As Point
        Private _savedScroll As Point

        <DllImport("user32.dll")>
        Private Shared Function SendMessage(hWnd As IntPtr, msg As Integer, wParam As IntPtr, ByRef lParam As Point) As IntPtr
        End Function

        Private Function ScrollPosition() As Point
            If MonoScrollBars IsNot Nothing Then
                Dim bars = MonoScrollBars.Select(Function(f) TryCast(f?.GetValue(Me), ScrollBar)).ToArray()
                Return New Point(If(bars(1) Is Nothing, 0, bars(1).Value), If(bars(0) Is Nothing, 0, bars(0).Value))
            End If
            Dim p As Point
            If IsHandleCreated Then SendMessage(Handle, EM_GETSCROLLPOS, IntPtr.Zero, p)
            Return p
        End Function

        Private Sub SetScrollPosition(p As Point)
            If MonoScrollBars IsNot Nothing Then
                Dim v = TryCast(MonoScrollBars(0)?.GetValue(Me), ScrollBar)
                Dim h = TryCast(MonoScrollBars(1)?.GetValue(Me), ScrollBar)
                If v IsNot Nothing Then v.Value = Math.Max(v.Minimum, Math.Min(p.Y, v.Maximum))
                If h IsNot Nothing Then h.Value = Math.Max(h.Minimum, Math.Min(p.X, h.Maximum))
            ElseIf IsHandleCreated Then
                SendMessage(Handle, EM_SETSCROLLPOS, IntPtr.Zero, p)
            End If
        End Sub

        Friend Sub BeginStyling()
            If _styling = 0 Then
                _savedSelection = New Point(SelectionStart, SelectionLength)
                _savedScroll = ScrollPosition()
            End If
            _styling += 1
        End Sub

        Friend Sub EndStyling()
            If _styling = 1 Then
                [Select](_savedSelection.X, _savedSelection.Y)
                SetScrollPosition(_savedScroll)
            End If
            _styling -= 1
        End Sub

        Friend Sub PaintSpan(start As Integer, length As Integer, color As Color, fontStyle As FontStyle)
            [Select](start, length)
            MyBase.SelectionColor = color
            MyBase.SelectionFont = StyleFont(fontStyle)
        End Sub

        Private Function StyleFont(fontStyle As FontStyle) As Font
            If fontStyle = Font.Style Then Return Font
            Dim f As Font = Nothing
            If Not _fonts.TryGetValue(fontStyle, f) Then
                f = New Font(Font, fontStyle)
                _fonts(fontStyle) = f
            End If
            Return f
        End Function

        Protected Overrides Sub OnFontChanged(e As EventArgs)
            ' The old fonts may still be used by coloured spans, so they are left to the collector.
            _fonts.Clear()
            MyBase.OnFontChanged(e)
            _version += 1
            RestartDelay()
        End Sub
#End Region

#Region " Delayed visible-range event "
        Private Sub RestartDelay()
            _delay.Stop()
            _delay.Start()
        End Sub

        Private Sub OnDelayTick(sender As Object, e As EventArgs) Handles _delay.Tick
            _delay.Stop()
            If IsDisposed Then Return
            Dim vr = VisibleRange
            Dim key = vr.Start.iLine & ":" & vr.End.iLine & ":" & _version
            If key = _raisedKey Then Return
            _raisedKey = key
            RaiseEvent VisibleRangeChangedDelayed(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub OnVScroll(e As EventArgs)
            MyBase.OnVScroll(e)
            If _styling = 0 Then RestartDelay()
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            RestartDelay()
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            RestartDelay()
        End Sub

        Protected Overrides Sub OnSelectionChanged(e As EventArgs)
            MyBase.OnSelectionChanged(e)
            If _styling = 0 Then RestartDelay()
        End Sub
#End Region

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then
                _delay.Dispose()
                If _findDialog IsNot Nothing Then _findDialog.Dispose()
                For Each f In _fonts.Values
                    f.Dispose()
                Next
                _fonts.Clear()
            End If
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
