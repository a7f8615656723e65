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
                     Dim seen = Answering(Sub() v.PrintButton.PerformClick(), Sub(f)
                                                                                   Console.WriteLine("FORM " & f.GetType().FullName & " " & f.Text)
                                                                                   Dump(f, "  ")
                                                                                   For Each b In Descendants(f).OfType(Of Button)()
                                                                                       If b.Text.Replace("&", "") = "OK" OrElse b.Text.Replace("&", "") = "Print" Then b.PerformClick() : Return
                                                                                   Next
                                                                                   f.Close()
                                                                               End Sub)
                     Console.WriteLine("SEEN " & String.Join("|", seen))
                     Console.WriteLine("visible " & v.Visible)
                     v.Close()
                 Finally
                 End Try
             End Sub)
    End Sub

    Private Shared Function Descendants(ByVal c As Control) As List(Of Control)
        Dim r As New List(Of Control)
        For Each x As Control In c.Controls
            r.Add(x)
            r.AddRange(Descendants(x))
        Next
        Return r
    End Function

    Private Shared Sub Dump(ByVal c As Control, ByVal ind As String)
        For Each x As Control In c.Controls
            Console.WriteLine(ind & x.GetType().FullName & " name=" & x.Name & " text=" & x.Text & " vis=" & x.Visible)
            Dump(x, ind & "  ")
        Next
    End Sub
End Class
