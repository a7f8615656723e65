' Stand-in for the outside SQL editor control (SQLTextBoxNS) that no registry serves.
' Range (a span of lines and characters that can be coloured), its places, the styles, and the
' small enums and event arguments the callers name.
Imports System.Drawing
Imports System.Text.RegularExpressions

Namespace SQLTextBoxNS

    ''' <summary>A character position given as line and column, both from 0.</summary>
    Public Structure Place
        Public iChar As Integer
        Public iLine As Integer

        Public Sub New(iChar As Integer, iLine As Integer)
            Me.iChar = iChar
            Me.iLine = iLine
        End Sub
    End Structure

    Public Class Range
        Private ReadOnly _tb As SQLTextBox

        Public Sub New(tb As SQLTextBox, iStartChar As Integer, iStartLine As Integer, iEndChar As Integer, iEndLine As Integer)
            _tb = tb
            Start = New Place(iStartChar, iStartLine)
            [End] = New Place(iEndChar, iEndLine)
        End Sub

        Public ReadOnly Property Start As Place
        Public ReadOnly Property [End] As Place

        ''' <summary>Gives the span back the editor's own colour and font.</summary>
        Public Sub ClearStyle(styles As StyleIndex)
            If styles = StyleIndex.None Then Return
            Dim s = _tb.PlaceToPosition(Start)
            Dim e = _tb.PlaceToPosition([End])
            If e <= s Then Return
            _tb.BeginStyling()
            Try
                _tb.PaintSpan(s, e - s, _tb.ForeColor, _tb.Font.Style)
            Finally
                _tb.EndStyling()
            End Try
        End Sub

        ''' <summary>Colours every match of the pattern inside the span; the caret stays.</summary>
        Public Sub SetStyle(style As Style, regex As Regex)
            Dim s = _tb.PlaceToPosition(Start)
            Dim e = _tb.PlaceToPosition([End])
            If e <= s Then Return
            Dim matches = regex.Matches(_tb.Text.Substring(s, e - s))
            If matches.Count = 0 Then Return
            _tb.BeginStyling()
            Try
                For Each m As Match In matches
                    If m.Length > 0 Then _tb.PaintSpan(s + m.Index, m.Length, style.ForeColor, style.FontStyle)
                Next
            Finally
                _tb.EndStyling()
            End Try
        End Sub
    End Class

    Public Class Style
        Friend ReadOnly ForeColor As Color
        Friend ReadOnly FontStyle As FontStyle

        Friend Sub New(foreColor As Color, fontStyle As FontStyle)
            Me.ForeColor = foreColor
            Me.FontStyle = fontStyle
        End Sub
    End Class

    ''' <summary>The styles an editor offers for colouring SQL.</summary>
    Public Class SyntaxHighlighter
        Public ReadOnly Property RedStyle As New Style(Color.Red, FontStyle.Regular)
        Public ReadOnly Property MagentaStyle As New Style(Color.Magenta, FontStyle.Regular)
        Public ReadOnly Property MaroonStyle As New Style(Color.Maroon, FontStyle.Regular)
        Public ReadOnly Property BlueStyle As New Style(Color.Blue, FontStyle.Regular)
        Public ReadOnly Property BlueBoldStyle As New Style(Color.Blue, FontStyle.Bold)

        Friend Sub New()
        End Sub
    End Class

    <Flags>
    Public Enum StyleIndex
        None = 0
        All = &HFFFF
    End Enum

    Public Enum HighlightingRangeType
        VisibleRange
    End Enum

    Public Class TextChangedEventArgs
        Inherits EventArgs
    End Class

End Namespace
