' Shows XML text supplied by the caller, re-indented, with save, copy and print commands. The
' caller stores the raw text with SetXmlContent before the form loads. On Load that text is
' formatted into the text box, but saving writes the raw stored text rather than the indented
' view. Printing sends the text box's content to the printer page by page through a native
' message. The next starting character is carried between PrintPage calls in a field that
' PrintText resets.
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.Xml

Partial Public NotInheritable Class XmlViewerForm
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub CloseWindow(ByVal sender As Object, ByVal e As EventArgs) Handles CloseButton.Click
        ' DialogResult is set to Cancel before closing, so a caller using ShowDialog sees Cancel
        ' from this button.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public Function GetXmlContent() As String

        Return m_XMLtext

    End Function

    ''' <summary>
    ''' This must be called before the form loads, because Load reads the stored text only once to
    ''' fill the box.
    ''' </summary>
    Public Sub SetXmlContent(ByVal strXmlText As String)

        m_XMLtext = strXmlText

    End Sub

    ''' <summary>
    ''' Parses the text and serializes it again with indentation. If parsing fails, the error is
    ''' shown and an empty string is returned, which leaves the box empty.
    ''' </summary>
    Private Shared Function ConvertXMLToString(ByVal xml As String) As String
        Dim document As String
        Try
            Dim doc As New XmlDocument()
            ' With no resolver, external resources referenced by the document are not fetched
            ' while loading.
            doc.XmlResolver = Nothing
            doc.LoadXml(xml)
            Dim writerSettings As XmlWriterSettings = New XmlWriterSettings()
            writerSettings.Indent = True
            writerSettings.Encoding = System.Text.Encoding.Unicode

            Using sw As New IO.StringWriter()

                Using writer As XmlWriter = XmlWriter.Create(sw, writerSettings)
                    doc.WriteTo(writer)
                    writer.Flush()
                    ' The text is read after Flush while the writer is still open, so all buffered
                    ' output is already in the StringWriter.
                    document = sw.ToString()
                End Using

            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            document = String.Empty
        End Try

        Return document
    End Function

    Private Sub LoadMacro(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Me.XmlTextBox.Text = ConvertXMLToString(Me.GetXmlContent())
    End Sub

    ' ----------------------------------------------------------------------------------------
    ' Save as xml
    ' ----------------------------------------------------------------------------------------
    Private Sub Menu_Save(ByVal sender As Object, ByVal e As EventArgs) Handles SaveButton.Click
        Try
            ' The last saved file path, if there is one, becomes the dialog's starting location.
            ' Otherwise the SDF_FLDEXPORT folder under the user's documents is used.
            Dim strPathXmlFile As String = If(String.IsNullOrEmpty(Settings.XMLfilename), IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "SDF_FLDEXPORT"), Settings.XMLfilename)


            Using dialog As New SaveFileDialog() With {
                    .FileName = String.Empty,
                    .InitialDirectory = strPathXmlFile,
                    .Title = Me.SaveButton.Text,
                    .Filter = AppHelpers.Resources.GetString("TYPEEXPORT_TXT"),
                    .DefaultExt = AppHelpers.Resources.GetString("TYPE_XML_NM"),
                    .AddExtension = True
                }

                If dialog.ShowDialog() = DialogResult.OK Then
                    ' The chosen path is remembered before writing, so it is kept even if the
                    ' write then fails.
                    Settings.XMLfilename = dialog.FileName
                    Settings.Save()

                    Try
                        ' Writes the stored raw XML, not the indented text shown in the box.
                        IO.File.WriteAllText(dialog.FileName, Me.GetXmlContent())
                    Catch ex As Exception
                        MessageBox.Show(ex.Message)
                    End Try
                End If

            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ' ----------------------------------------------------------------------------------------
    ' Copy to clipboard with ctrl + C
    ' ----------------------------------------------------------------------------------------
    Private Sub QuickCopyKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        ' Manage keyboard Ctrl + C 
        If e.Control AndAlso e.KeyCode = Keys.C Then
            ' KeyPreview lets the form see Ctrl+C first. The whole text is copied, not the
            ' selection, and SuppressKeyPress keeps the box from also handling the key. An empty
            ' box (content that did not parse) has nothing to copy.
            If Me.XmlTextBox.TextLength > 0 Then Clipboard.SetText(Me.XmlTextBox.Text)
            e.SuppressKeyPress = True
        End If
    End Sub


    Private Sub BtnPrint_Click(sender As Object, e As EventArgs) Handles PrintButton.Click

        ' Portrait orientation and half-inch margins (50 hundredths of an inch on each side) are
        ' set again on every print, overriding any earlier page settings.
        _printDocument.DefaultPageSettings.Landscape = False
        _printDocument.DefaultPageSettings.Margins = New System.Drawing.Printing.Margins(50, 50, 50, 50)

        Dim dlg As New PrintDialog()
        dlg.Document = Me._printDocument

        Dim result As DialogResult = dlg.ShowDialog()
        If result = System.Windows.Forms.DialogResult.OK Then
            PrintText()
        End If

    End Sub

    Private m_pageCount As Integer = 0
    Private m_printFont As Font
    Private m_XMLtext As String
    Private WithEvents _printDocument As New PrintDocument()
    ''' <summary>
    ''' prev holds the index of the character the next page starts from. PrintText resets it, and
    ''' PrintPage advances it.
    ''' </summary>
    Private prev As Integer = 0


    Private Sub PrintText()
        prev = 0
        ' Print raises PrintPage once per page until a handler sets HasMorePages to False.
        _printDocument.Print()
    End Sub

    Private Sub PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs) Handles _printDocument.PrintPage

        ' The structure is filled with the device context, the page and margin rectangles in
        ' twips, and the character range. It is then copied to unmanaged memory for the message.
        Dim nPages As New PrintInfo()

        Dim ChrFit As Integer
        Dim LineFr As Integer


        ' The print bounds come in hundredths of an inch, on both axes.
        ChrFit = 100
        LineFr = ChrFit

        Dim marginBounds As Rectangle = e.MarginBounds


        nPages._pageRect.Left = 0
        nPages._pageRect.Top = 0
        ' Example: a page width of 850 gives 850 * 1440 / 100 = 12240 twips.
        nPages._pageRect.Right = CInt(e.PageBounds.Width * 1440 / ChrFit)
        nPages._pageRect.Bottom = CInt(e.PageBounds.Height * 1440 / LineFr)

        nPages._marginRect.Left = CInt(marginBounds.Left * 1440 / ChrFit)
        nPages._marginRect.Top = CInt(marginBounds.Top * 1440 / LineFr)
        nPages._marginRect.Right = CInt(marginBounds.Right * 1440 / ChrFit)
        nPages._marginRect.Bottom = CInt(marginBounds.Bottom * 1440 / LineFr)

        nPages._hdc = e.Graphics.GetHdc()
        ' The same handle fills both handle fields.
        nPages._hdcCopy = nPages._hdc

        ' Each page asks from prev onward, with the end of the range left at -1.
        nPages._charRange.FirstChar = prev

        nPages._charRange.LastChar = -1

        ' Unmanaged memory is needed because the message takes a pointer. The block is freed as
        ' soon as the call returns, and False is passed because the block is new and holds nothing
        ' to release.
        Dim lPrint As IntPtr = Marshal.AllocHGlobal(Marshal.SizeOf(nPages))
        Marshal.StructureToPtr(nPages, lPrint, False)

        ' The return value is read as the index of the first character that did not fit on this
        ' page.
        Dim nextCharIdx As Integer = SendMessage(XmlTextBox.Handle, 1081, New IntPtr(1), lPrint).ToInt32()

        Marshal.FreeHGlobal(lPrint)

        ' The handle taken with GetHdc is released here, before the printing framework uses the
        ' Graphics again.
        e.Graphics.ReleaseHdc(nPages._hdc)
        ' A result that does not move past the page start (Mono answers 0) ends the document too.
        If nextCharIdx > prev AndAlso nextCharIdx < XmlTextBox.TextLength Then
            ' Example: with 5000 characters, a page returning 2300 sets prev to 2300 and requests
            ' another page. A later return of 5000 is not below the length, so the job ends.
            prev = nextCharIdx
            e.HasMorePages = True
        Else
            e.HasMorePages = False
            SendMessage(XmlTextBox.Handle, 1081, IntPtr.Zero, IntPtr.Zero)
        End If

    End Sub


    Private Structure PageRect
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure

    Private Structure CharRange
        Public FirstChar As Integer
        Public LastChar As Integer
    End Structure

    ''' <summary>
    ''' Field order matters, because StructureToPtr lays the fields out in declaration order for the
    ''' native side.
    ''' </summary>
    Private Structure PrintInfo
        Public _hdc As IntPtr
        Public _hdcCopy As IntPtr
        Public _marginRect As PageRect
        Public _pageRect As PageRect
        Public _charRange As CharRange
    End Structure

    ''' <summary>
    ''' SendMessage is synchronous, so the unmanaged block and the device context stay valid for the
    ''' whole call.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Shared Function SendMessage(ByVal p0 As IntPtr, ByVal p1 As Integer, ByVal p2 As IntPtr, ByVal p3 As IntPtr) As IntPtr
    End Function


End Class
