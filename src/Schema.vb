''' <summary>
''' Builds a formatted schema report for the open database in a rich text box when the form loads,
''' and lets the user save that report as an RTF file. The load handler appends each section's text
''' and then selects from the previous mark to the new end to apply that section's font and indent,
''' so formatting follows the order of appending. Connection details come from bTabV, and the table,
''' column, index and view lists come from the CoDabV form, which must already hold the open
''' database's metadata when this form loads.
''' </summary>
Public Class Schema
    ''' <summary>
    ''' Every label in the report and the save dialog is looked up by key in the embedded
    ''' "MPM_Mini.EngStrings" resource.
    ''' </summary>
    Dim ResX As Resources.ResourceManager = New Resources.ResourceManager("MPM_Mini.EngStrings", System.Reflection.Assembly.GetExecutingAssembly)

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Start1 marks where the unformatted text begins. After each append, End1 takes the new text
    ''' length and Select(Start1, End1) formats from Start1 onward. Select's second argument is a
    ''' length, but it is never shorter than the remaining text, so the selection always runs
    ''' through the end.
    ''' </summary>
    Private Sub Schema_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Cursor = Cursors.WaitCursor
        Dim Start1, End1 As Integer
        Dim UB As Integer
        Dim arTbls() As String
        Start1 = 0
        End1 = 0
        Dim objFont As New Font("Arial", 16, FontStyle.Bold Or FontStyle.Underline, GraphicsUnit.Point)
        RTBschema.AppendText(ResX.GetString("SDFschema") & vbCrLf)
        End1 = RTBschema.Text.Length
        RTBschema.Select(Start1, End1)
        RTBschema.SelectionFont = objFont
        RTBschema.SelectionAlignment = HorizontalAlignment.Center
        RTBschema.SelectionLength = 0
        Start1 = End1

        RTBschema.AppendText(ResX.GetString("Database") & vbCrLf)
        objFont = New Font("Arial", 12, FontStyle.Bold Or FontStyle.Underline, GraphicsUnit.Point)
        End1 = RTBschema.Text.Length
        RTBschema.Select(Start1, End1)
        RTBschema.SelectionFont = objFont
        Start1 = End1

        ' The bare file name goes on its own indented line, and the full path follows on the next
        ' line.
        RTBschema.AppendText(vbTab & System.IO.Path.GetFileName(bTabV.dbase) & vbCrLf)

        RTBschema.AppendText(ResX.GetString("FileName") & vbTab & vbTab & bTabV.dbase & vbCrLf)
        Dim Ver As String = String.Empty
        ' Any version other than these three leaves Ver empty, so the version line prints blank
        ' and the extended-properties block below is skipped.
        Select Case bTabV.dbverNo
            Case "3.0" : Ver = "3.0 (CE 1.0)"
            Case "3.1" : Ver = "3.1 (CE 2.0)"
            Case "3.5" : Ver = "3.5 (CE 3.5)"
        End Select
        RTBschema.AppendText(ResX.GetString("DBVer") & vbTab & vbTab & Ver & vbCrLf)
        ' The comparison prints as "True" when a password is set and "False" otherwise.
        RTBschema.AppendText(ResX.GetString("Encryption") & vbTab & vbTab & CBool(bTabV.dbpwd <> String.Empty) & vbCrLf)
        RTBschema.AppendText(ResX.GetString("PrimCol") & vbTab & vbTab & My.Forms.CoDabV.CB_dbase.Items("0").Text & vbCrLf)
        ' Only 3.0 and 3.1 databases list extended properties. The connection is opened just for
        ' schTabAD and closed straight after it. Pairs with an empty value are skipped, and keys
        ' are shown in proper case, so "sort order" becomes "Sort Order".
        If Ver = "3.1 (CE 2.0)" OrElse Ver = "3.0 (CE 1.0)" Then
            bTabV.cn.Open()
            Dim schTABS As List(Of KeyValuePair(Of String, String))
            schTABS = bTabV.cn.schTabAD()
            bTabV.cn.Close()
            For Each tRow As KeyValuePair(Of String, String) In schTABS
                If tRow.Value.Length > 0 Then
                    RTBschema.AppendText(StrConv(tRow.Key, VbStrConv.ProperCase) & ": " & tRow.Value & vbCrLf)
                End If
            Next
        End If
        RTBschema.AppendText(vbCrLf)
        ' This gives everything after the "Database" heading, including the property lines,
        ' 10-point regular text indented by 20.
        objFont = New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Point)
        End1 = RTBschema.Text.Length
        RTBschema.Select(Start1, End1)
        RTBschema.SelectionFont = objFont
        RTBschema.SelectionIndent = 20
        Start1 = End1
        RTBschema.AppendText(ResX.GetString("Tables") & vbCrLf)
        objFont = New Font("Arial", 12, FontStyle.Bold Or FontStyle.Underline, GraphicsUnit.Point)
        End1 = RTBschema.Text.Length
        RTBschema.Select(Start1, End1)
        RTBschema.SelectionFont = objFont
        Start1 = End1
        arTbls = My.Forms.CoDabV.tlNam
        ' The count prints as upper bound plus one. An upper bound of 4 prints 5, and an empty
        ' array gives -1, which prints 0 and skips the loop.
        UB = arTbls.GetUpperBound(0)
        RTBschema.AppendText(vbCrLf & ResX.GetString("TblCount") & (UB + 1) & vbCrLf)
        objFont = New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Point)
        End1 = RTBschema.Text.Length
        RTBschema.Select(Start1, End1)
        RTBschema.SelectionFont = objFont
        RTBschema.SelectionIndent = 20
        Start1 = End1
        Dim ar() As String
        Dim parts() As String
        Dim tname As String
        For j As Integer = 0 To UB
            tname = arTbls(j)
            RTBschema.AppendText(ResX.GetString("Table") & tname & vbCrLf)
            objFont = New Font("Arial", 12, FontStyle.Regular, GraphicsUnit.Point)
            End1 = RTBschema.Text.Length
            RTBschema.Select(Start1, End1)
            RTBschema.SelectionFont = objFont
            Start1 = End1
            ' c and t are read in parallel. c(i) is the column name used for the primary-key test
            ' and t(i) is the text displayed, so t needs at least as many entries as c.
            Dim c As String() = My.Forms.CoDabV.GetColNames(tname)
            Dim t As String() = My.Forms.CoDabV.GetTVcols(tname)
            For i As Integer = 0 To c.GetUpperBound(0)
                ' Primary-key columns are labelled with the "Column" string and all others with
                ' "Col".
                If My.Forms.CoDabV.IsPrim(tname, c(i)) Then
                    RTBschema.AppendText(ResX.GetString("Column") & vbTab & vbTab & t(i) & vbCrLf)
                Else
                    RTBschema.AppendText(ResX.GetString("Col") & vbTab & vbTab & t(i) & vbCrLf)
                End If
            Next
            objFont = New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Point)
            End1 = RTBschema.Text.Length
            RTBschema.Select(Start1, End1)
            RTBschema.SelectionFont = objFont
            RTBschema.SelectionIndent = 20
            Start1 = End1

            ' Now insert linefeed
            RTBschema.AppendText(vbCrLf)
        Next

        ' INDEXES
        RTBschema.AppendText(vbCrLf & ResX.GetString("Idxes") & vbCrLf)
        objFont = New Font("Arial", 12, FontStyle.Bold Or FontStyle.Underline, GraphicsUnit.Point)
        End1 = RTBschema.Text.Length
        RTBschema.Select(Start1, End1)
        RTBschema.SelectionFont = objFont
        Start1 = End1

        ar = My.Forms.CoDabV.GetIdxes
        For i As Integer = 0 To ar.GetUpperBound(0)
            ' Each index entry is comma-separated, with the name first and "True" second when the
            ' index is unique, so every entry must contain a comma.
            parts = Split(ar(i), ",")
            If parts(1) = "True" Then
                RTBschema.AppendText(ResX.GetString("Unique") & vbTab & vbTab & parts(0) & vbCrLf)
            Else
                RTBschema.AppendText(ResX.GetString("Index") & vbTab & vbTab & parts(0) & vbCrLf)
            End If
        Next

        objFont = New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Point)
        End1 = RTBschema.Text.Length
        RTBschema.Select(Start1, End1)
        RTBschema.SelectionFont = objFont
        RTBschema.SelectionIndent = 20
        Start1 = End1

        ' Views
        RTBschema.AppendText(vbCrLf & ResX.GetString("Views") & vbCrLf)
        objFont = New Font("Arial", 12, FontStyle.Bold Or FontStyle.Underline, GraphicsUnit.Point)
        End1 = RTBschema.Text.Length
        RTBschema.Select(Start1, End1)
        RTBschema.SelectionFont = objFont
        Start1 = End1

        ar = My.Forms.CoDabV.GetViews
        For i As Integer = 0 To ar.GetUpperBound(0)
            parts = Split(ar(i), ",")
            ' Only the first comma-separated field, the view name, is shown.
            RTBschema.AppendText(ResX.GetString("View") & vbTab & vbTab & parts(0) & vbCrLf)
        Next

        objFont = New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Point)
        End1 = RTBschema.Text.Length
        RTBschema.Select(Start1, End1)
        RTBschema.SelectionFont = objFont
        RTBschema.SelectionIndent = 20
        Start1 = End1

        'Select Top Text and Override Tabs
        RTBschema.SelectAll()
        ' This runs last so that tab stops at 20 and 220 pixels cover the whole report, lining up
        ' every label/value pair written with tabs. AcceptsTab lets the Tab key insert a tab
        ' instead of moving focus.
        RTBschema.SelectionTabs = New Integer() {20, 220}
        RTBschema.AcceptsTab = True

        ' Collapsing the selection to position 0 shows the top of the report with no text
        ' highlighted.
        RTBschema.Select(0, 0)
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub ButSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSave.Click
        With SaveFD
            .Title = ResX.GetString("SaveRTF")
            .FileName = String.Empty
            .Filter = ResX.GetString("RTFiles")
            .DefaultExt = "rtf"
            ' Cancelling saves nothing. Otherwise SaveFile writes the box's content in RTF format
            ' to the chosen path.
            If .ShowDialog = DialogResult.Cancel Then Exit Sub
            RTBschema.SaveFile(.FileName)
        End With
    End Sub

    Private Sub ButClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButClose.Click
        Me.Close()
    End Sub

End Class
