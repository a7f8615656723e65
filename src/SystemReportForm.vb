Public NotInheritable Class SystemReportForm
  ''' <summary>
  ''' Start of text that no AppendSection call has formatted yet.
  ''' </summary>
  Dim previousCaretIndex As Integer = 0

  Sub New()
    InitializeComponent()
  End Sub

#Region "Form"
  ''' <summary>
  ''' Runs once when the form loads, so the report reflects the database state at that moment; later
  ''' changes need the form reopened.
  ''' </summary>
  Private Sub Rules_Viewver_Load( _
           ByVal sender As Object, _
           ByVal e As System.EventArgs) Handles MyBase.Load
    Me.Cursor = Cursors.WaitCursor

    ' report header
    AppendSection(New Font("Arial", 16, FontStyle.Underline Or FontStyle.Bold, GraphicsUnit.Point), _
                  AppHelpers.Resources.GetString("strRules") & Environment.NewLine & Environment.NewLine, _
                  HorizontalAlignment.Center, 0)
    AppendSection(New Font("Arial", 12, FontStyle.Underline Or FontStyle.Bold, GraphicsUnit.Point), _
                  AppHelpers.Resources.GetString("strGeneralInformation") & Environment.NewLine, _
                  HorizontalAlignment.Left, 0)
    AppendSection(New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Point), _
                  Environment.NewLine & "Database File: " & IO.Path.GetFileName(AppHelpers.DatabasePath) & Environment.NewLine, _
                  HorizontalAlignment.Left, 0)
    ' file path
    ReportTextBox.AppendText(AppHelpers.Resources.GetString("strFilePath") & ": " & AppHelpers.DatabasePath & Environment.NewLine)
    ' synchronization type
    Dim syncTypeString As String = GetSyncTypeString(AppHelpers.DatabaseType)
    ReportTextBox.AppendText(AppHelpers.Resources.GetString("strSynchronizationType") & ": " & syncTypeString & Environment.NewLine)
    ' password
    ReportTextBox.AppendText(AppHelpers.Resources.GetString("strPassword") & ": " & (AppHelpers.DatabasePassword <> String.Empty).ToString & Environment.NewLine)
    ' balance threshold
    ReportTextBox.AppendText(AppHelpers.Resources.GetString("strBalanceThreshold") & ": " & MainForm.StatusLabel1.Text & Environment.NewLine)

    ' connection parameters of synchronized databases
    If syncTypeString = "MERGE_REPLICATION" _
        OrElse syncTypeString = "SNAPSHOT" Then
      ' The connection is closed after reading, even when it was already open on entry.
      If AppHelpers.Connection.State = ConnectionState.Closed Then
        AppHelpers.Connection.Open()
      End If
      Dim oCollection As List(Of KeyValuePair(Of String, String)) = AppHelpers.Connection.GetConnectionParameters()
      AppHelpers.Connection.Close()
      For Each keyPair As KeyValuePair(Of String, String) In oCollection
        ' Parameters with an empty value are left out of the report.
        If keyPair.Value.Length > 0 Then
          ' ProperCase turns a key like "DATA SOURCE" into "Data Source".
          ReportTextBox.AppendText(StrConv(keyPair.Key, VbStrConv.ProperCase) & ": " & keyPair.Value & Environment.NewLine)
        End If
      Next keyPair
    End If

#Region "Tables structure"
    AppendSection(New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Point), _
                  Environment.NewLine, _
                  HorizontalAlignment.Left, 0)
    AppendSection(New Font("Arial", 12, FontStyle.Underline Or FontStyle.Bold, GraphicsUnit.Point), _
                  AppHelpers.Resources.GetString("strStructureOfDatabaseTables") & Environment.NewLine, _
                  HorizontalAlignment.Left, 0)
    Dim tableNames As String() = MainForm.LoadNameList()
    ' Without an open database the list is Nothing, after LoadNameList's own message: the report
    ' keeps its general part only.
    If tableNames Is Nothing Then Me.Cursor = Cursors.Default : Return
    Dim tabCount As Integer = tableNames.Length
    AppendSection(New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Point), _
                  Environment.NewLine & AppHelpers.Resources.GetString("strNumberOfTables") & tabCount & Environment.NewLine & Environment.NewLine, _
                  HorizontalAlignment.Left, 20)
    For Each tableName As String In tableNames
      AppendSection(New Font("Arial", 12, FontStyle.Regular, GraphicsUnit.Point), _
                    AppHelpers.Resources.GetString("strTableName") & tableName & Environment.NewLine & Environment.NewLine, _
                    HorizontalAlignment.Left, 0)
      Dim columns() As String = MainForm.GetColumnValues(tableName)
      Dim columnDetails() As String = MainForm.BuildRowLines(tableName)
      ' Columns and details are paired by index, so GetColumnDetails must return at least as many
      ' entries as GetColumnNames, in the same order.
      For index = 0 To columns.GetUpperBound(0)
        Dim pkString As String = If(MainForm.HasRecord(tableName, columns(index)), AppHelpers.Resources.GetString("strYes"), AppHelpers.Resources.GetString("strNo"))
        ReportTextBox.AppendText(pkString & ": " & columnDetails(index) & Environment.NewLine)
      Next
      AppendSection(New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Point), _
                    Environment.NewLine, _
                    HorizontalAlignment.Left, 20)
    Next

    'add table relations
    AppendSection(New Font("Arial", 12, FontStyle.Underline Or FontStyle.Bold, GraphicsUnit.Point), _
                  Environment.NewLine & AppHelpers.Resources.GetString("strRelationshipsBetweenTables") & Environment.NewLine & Environment.NewLine, _
                  HorizontalAlignment.Left, 0)
    Dim relationNamesArray As String() = MainForm.GetEntryLabels()
    For Each relationname As String In relationNamesArray
      ' Each entry must hold a comma, or tmp(1) throws; the second field "FOREIGN KEY" marks the
      ' child side and any other value the parent side.
      Dim tmp = relationname.Split(","c)
      Dim relationString As String = If(tmp(1) = "FOREIGN KEY", AppHelpers.Resources.GetString("strChildOFsign"), AppHelpers.Resources.GetString("strParentOFsign"))
      ReportTextBox.AppendText(relationString & ": " & tmp(0) & Environment.NewLine)
    Next
    AppendSection(New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Point), _
                  Environment.NewLine, _
                  HorizontalAlignment.Left, 20)
#End Region

    ' add report triggers
    AppendSection(New Font("Arial", 12, FontStyle.Underline Or FontStyle.Bold, GraphicsUnit.Point), _
                  Environment.NewLine & AppHelpers.Resources.GetString("strTriggers") & Environment.NewLine & Environment.NewLine, _
                  HorizontalAlignment.Left, 0)
    Dim triggers As String() = MainForm.LoadFormattedItems()
    For Each name As String In triggers
      ' Only the first comma-separated field is printed.
      Dim tmp = name.Split(","c)
      ReportTextBox.AppendText(AppHelpers.Resources.GetString("strTriggerType") & ": " & tmp(0) & Environment.NewLine)
    Next
    AppendSection(New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Point), _
                  Environment.NewLine, _
                  HorizontalAlignment.Left, 20)

    ' Tab stops apply only to selected text, so the whole report is selected first.
    ReportTextBox.SelectAll()
    Dim tabStops As Integer() = New Integer(1) {20, 220}
    ReportTextBox.SelectionTabs = tabStops
    ReportTextBox.AcceptsTab = True
    ' Clears the selection and puts the caret at the start.
    ReportTextBox.Select(0, 0)

    Me.Cursor = Cursors.Default
  End Sub

  ''' <summary>
  ''' print text and adjust text box selection to insert the next text with no visible
  ''' jump of selection
  ''' </summary>
  ''' <param name="font"></param>
  ''' <param name="text"></param>
  ''' <param name="alignment"></param>
  ''' <param name="indent"></param>
  ''' <remarks></remarks>
  Public Sub AppendSection(ByVal font As Font, ByVal text As String, ByVal alignment As HorizontalAlignment, ByVal indent As Integer)
    Me.currentFont = font
    ReportTextBox.AppendText(text)
    Dim currentCaret As Integer = ReportTextBox.Text.Length
    ' The second argument is a length, so the selection runs from the end of the last section to
    ' the end of the text. Lines added with plain AppendText since the previous call are included
    ' and take this call's font, alignment and indent.
    ReportTextBox.Select(previousCaretIndex, currentCaret)
    ' apply fonts to selected text
    ReportTextBox.SelectionFont = currentFont
    ReportTextBox.SelectionAlignment = alignment
    ReportTextBox.SelectionIndent = indent
    ' The next section starts formatting after this text.
    previousCaretIndex = currentCaret
  End Sub

  Dim currentFont As Font

  ''' <summary>
  ''' Only these three values are passed through; anything else gives an empty string, which leaves
  ''' the sync type line blank and skips the connection parameters.
  ''' </summary>
  Private Function GetSyncTypeString(ByVal synType As String) As String
    Select Case synType
      Case "SNAPSHOT"
        Return "SNAPSHOT"
      Case "MERGE_REPLICATION"
        Return "MERGE_REPLICATION"
      Case "NONE"
        Return "NONE"
      Case Else
        Return String.Empty
    End Select
  End Function

#End Region

#Region "Button"
  ''' <summary>
  ''' open file explorer and let user define where to save file
  ''' </summary>
  ''' <param name="sender"></param>
  ''' <param name="e"></param>
  ''' <remarks></remarks>
  Private Sub SaveTextHandler(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveButton.Click

    With SaveDialog
      .Title = AppHelpers.Resources.GetString("strSaveReportADFfile")
      ' empty file name
      .FileName = String.Empty
      .Filter = AppHelpers.Resources.GetString("strTextFiles")

      ' define extensions
      .DefaultExt = "txt"

      ' open file explorer if not cancel
      If .ShowDialog() <> Windows.Forms.DialogResult.Cancel Then
        ' SaveFile with only a path writes rich text format, whatever extension the user picks.
        ReportTextBox.SaveFile(.FileName)
      End If
    End With
  End Sub

  ''' <summary>
  ''' close form
  ''' </summary>
  ''' <param name="sender"></param>
  ''' <param name="e"></param>
  ''' <remarks></remarks>
  Private Sub OkButtonHandler(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
    Me.Close()
  End Sub

  ''' <summary>
  ''' ctrl c copies the whole report
  ''' </summary>
  ''' <param name="sender"></param>
  ''' <param name="e"></param>
  ''' <remarks></remarks>
  Private Sub Rules_Viewver_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
    ' KeyPreview lets the form see Ctrl+C before the text box; suppressing the key stops the box
    ' from copying only its selection. The clipboard gets plain text without formatting.
    If e.Control AndAlso e.KeyCode = Keys.C Then
      Windows.Forms.Clipboard.SetText(ReportTextBox.Text)
      e.SuppressKeyPress = True
    End If
  End Sub

  ''' <summary>
  ''' open printer dialog and print report
  ''' </summary>
  ''' <param name="sender"></param>
  ''' <param name="e"></param>
  ''' <remarks></remarks>
  Private Sub PrintButtonClickHandler(ByVal sender As Object, ByVal e As EventArgs) Handles PrintButton.Click
    PrintDoc.DefaultPageSettings.Landscape = False
    ' Margins are in hundredths of an inch, so 50 is half an inch on each side.
    PrintDoc.DefaultPageSettings.Margins = New Printing.Margins(50, 50, 50, 50)
    Dim printDialog1 As New PrintDialog()
    printDialog1.Document = PrintDoc
    If printDialog1.ShowDialog() = DialogResult.OK Then
      PrintTextBox()
    End If
  End Sub

  ''' <summary>
  ''' print service
  ''' </summary>
  ''' <remarks></remarks>
  Private WithEvents PrintDoc As New Printing.PrintDocument

#End Region

#Region "RichTextBox print text"
  ' Declare the API function used to let the RichTextBox format a range of text on a device
  <System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="SendMessage", CharSet:=System.Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> _
    Private Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Int32, _
       ByVal wp As IntPtr, ByVal lp As IntPtr) As IntPtr
  End Function
  Const EM_FORMATRANGE As Integer = 1081

  ' Declare the structures needed by SendMessage to format the range
  ' of text to be printed
  <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential)> _
    Private Structure FormatRange
    Public Hdc As IntPtr
    Public HdcTarget As IntPtr
    Public PrintArea As PageRect
    Public PageArea As PageRect
    Public Chars As CharRange
  End Structure

  <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential)> _
    Private Structure CharRange
    Public Min As Integer
    Public Max As Integer
  End Structure

  <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential)> _
    Private Structure PageRect
    Public Left As Integer
    Public Top As Integer
    Public Right As Integer
    Public Bottom As Integer
  End Structure

  ' Print the RichTextBox contents (on selected printer and page)
  Dim m_nFirstCharOnPage As Integer = 0

  Private Sub PrintTextBox()
    ' Resets the start so printing begins at the first character.
    m_nFirstCharOnPage = 0
    PrintDoc.Print()
  End Sub

  ' Handle the PrintPage event to send to the printer the text that
  ' belongs on the page (and determine whether more pages should be printed)
  Private Sub PrintTextBox_PrintPage(ByVal sender As Object, ByVal ev As Printing.PrintPageEventArgs) Handles PrintDoc.PrintPage
    Dim charFormatRange As New FormatRange
    Dim leftMargin, topMargin As Integer
    Dim nPageOffset As Integer
    Dim rectBounds As Rectangle

    ' The page and margin bounds, in hundredths of an inch, are translated into twips.
    leftMargin = 100
    topMargin = leftMargin

    Dim bounds As New PageRect
    rectBounds = ev.MarginBounds
    bounds.Left = 0
    bounds.Top = 0
    ' Converts to twips, 1440 per inch; a width of 850 (8.5 inches) gives 850 * 1440 / 100 =
    ' 12240.
    bounds.Right = CInt(ev.PageBounds.Width * 1440 / leftMargin)
    bounds.Bottom = CInt(ev.PageBounds.Height * 1440 / topMargin)

    Dim margins As New PageRect
    margins.Left = CInt(rectBounds.Left * 1440 / leftMargin)
    margins.Top = CInt(rectBounds.Top * 1440 / topMargin)
    margins.Right = CInt(rectBounds.Right * 1440 / leftMargin)
    margins.Bottom = CInt(rectBounds.Bottom * 1440 / topMargin)

    ' Set the Device context (DC) for formatting, i.e. the graphics object.
    charFormatRange.Hdc = ev.Graphics.GetHdc()
    ' Text is measured and drawn on the same printer context.
    charFormatRange.HdcTarget = charFormatRange.Hdc

    ' Set the area to draw into, i.e. the rectangle in the graphics object.
    charFormatRange.PrintArea = margins
    charFormatRange.PageArea = bounds

    ' Set the range for formatting: from the first character of the page to the end.
    charFormatRange.Chars.Min = m_nFirstCharOnPage
    ' -1 formats up to the end of the text.
    charFormatRange.Chars.Max = -1

    ' Transform source structure to pointer for Win32 API calls into
    ' the text control.
    Dim lParam As IntPtr = System.Runtime.InteropServices.Marshal.AllocHGlobal(System.Runtime.InteropServices.Marshal.SizeOf(charFormatRange))
    ' False because the block was just allocated and holds no earlier structure to free.
    System.Runtime.InteropServices.Marshal.StructureToPtr(charFormatRange, lParam, False)

    ' Format and print the page; the result is the first character of the next page.
    nPageOffset = SendMessage(ReportTextBox.Handle, EM_FORMATRANGE, New System.IntPtr(1), lParam).ToInt32

    ' Free the Win32 data structure in the Global unmanaged memory heap that
    ' the pointer references. (Always do this to avoid a memory leak or resource
    ' exhaustion.)
    System.Runtime.InteropServices.Marshal.FreeHGlobal(lParam)

    ' Release the device context of the printer graphics
    ev.Graphics.ReleaseHdc(charFormatRange.Hdc)

    ' Determine whether text remains for another page
    ' A result that does not move past the page start (Mono answers 0) ends the document too.
    If nPageOffset > m_nFirstCharOnPage AndAlso nPageOffset < ReportTextBox.TextLength Then
      m_nFirstCharOnPage = nPageOffset
      ev.HasMorePages = True
    Else
      ev.HasMorePages = False
      ' Release the memory used by the RichTextBox
      SendMessage(ReportTextBox.Handle, EM_FORMATRANGE, New System.IntPtr(0), System.IntPtr.Zero)
    End If
  End Sub

#End Region
End Class
