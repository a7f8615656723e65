Imports System.Reflection
Imports SDFviewer

Public Class ExportImportTests
    <Fact>
    Public Sub Explore()
        OnUi(Sub()
                 Try
                     Dim v As New XmlViewerForm
                     v.SetXmlContent("<plan><step id=""1""/></plan>")
                     v.Show()
                     Application.DoEvents()
                     Console.WriteLine("TEXT:" & v.XmlTextBox.Text)
                     Dim seen = Answering(Sub() v.SaveButton.PerformClick(), Sub(f)
                                                                                  Console.WriteLine("FORM " & f.GetType().FullName & " " & f.Text)
                                                                                  Dump(f, "  ")
                                                                                  f.Close()
                                                                              End Sub)
                     Console.WriteLine("SEEN " & String.Join("|", seen))
                 Finally
                 End Try
             End Sub)
    End Sub

    Private Shared Sub Dump(ByVal c As Control, ByVal ind As String)
        For Each x As Control In c.Controls
            Console.WriteLine(ind & x.GetType().FullName & " name=" & x.Name & " text=" & x.Text & " vis=" & x.Visible)
            Dump(x, ind & "  ")
        Next
    End Sub
End Class
