' Shows plan XML in a dialog and lets the user save it to a file. XMLtext must be set before the
' form loads, because the load handler pretty-prints it into the rich text box. Save writes the
' unformatted XMLtext, not the text in the box, to a path picked in a save dialog. It also stores
' that path in the settings, so the next save opens in the same folder.
Imports System.IO
Imports System.Text
Imports System.Xml

Public Class Plan
    Private _xmlText As String
    Public Sub New()
        ' This call is required by the designer.
        Me.InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
    Public Property XMLtext As String
        Get
            Return _xmlText
        End Get
        Set(ByVal value As String)
            _xmlText = value
        End Set
    End Property
    ''' <summary>
    ''' Parses the XML, writes it indented into a UTF-16 memory stream, then reads it back as a
    ''' string. A parse or write failure shows the exception and returns an empty string, which
    ''' leaves the box blank.
    ''' </summary>
    Private Shared Function FormatXML(ByVal unformattedXml As String) As String
        Dim mStream As New MemoryStream()
        Dim writer As New XmlTextWriter(mStream, Encoding.Unicode)
        Dim document As New XmlDocument()
        ' With no resolver set, external resources referenced by the XML are not fetched during
        ' loading.
        document.XmlResolver = Nothing

        Try
            'Load the XmlDocument with the XML.
            document.LoadXml(unformattedXml)

            writer.Formatting = Formatting.Indented

            'Write the XML into a formatting XmlTextWriter
            document.WriteContentTo(writer)
            writer.Flush()
            ' Rewinding is required. The writer leaves the position at the end, so ReadToEnd would
            ' otherwise return an empty string.
            mStream.Seek(0, SeekOrigin.Begin)

            'Read MemoryStream contents into a StreamReader.
            Dim sReader As New StreamReader(mStream)

            'Extract the text from the StreamReader.
            Dim formattedXml As String = sReader.ReadToEnd()

            Return formattedXml
        Catch e As Exception
            MessageBox.Show(e.ToString())
            Return String.Empty

        End Try

    End Function
    Private Sub Plan_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.RTB.Text = FormatXML(XMLtext)
    End Sub

    Private Sub ButSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButSave.Click
        Try
            With SFD
                .FileName = ""

                Dim sDefaultSavePath As String
                ' The setting holds the full path of the last saved file. When it is empty, the
                ' dialog starts in a Plans folder under the user's documents folder.
                sDefaultSavePath = Settings.Instance.XMLfilename
                If sDefaultSavePath = "" Then sDefaultSavePath = Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\Plans"
                .InitialDirectory = sDefaultSavePath
                .Title = ButSave.Text
                .Filter = "XML files (*.xml)|*.xml"
                .DefaultExt = "XML files (*.xml)|*.xml"
                .AddExtension = True
                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' The path is stored and saved before the write, so it is remembered even if
                    ' the write then fails.
                    Settings.Instance.XMLfilename = .FileName
                    Settings.Instance.Save()
                    Try
                        ' Write errors show only their message here. The outer handler catches
                        ' failures while setting up or showing the dialog.
                        Using SW As New StreamWriter(SFD.FileName)
                            SW.Write(XMLtext)
                            SW.Close()
                        End Using
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try
                End If
            End With

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
End Class
