''' <summary>
''' Reminder dialog: the buy button opens a web page through the shell, and the other button just
''' closes it.
''' </summary>
Public Class Remind

    Public Sub New()

        InitializeComponent()
    End Sub

    Private Sub ButBuy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButBuy.Click
        Try
            Dim myProcess As New Process
            With myProcess.StartInfo
                .UseShellExecute = True
                .FileName = "http://www.esofttools.com/page-compare-sql-compact-sql-server-databases.html?aff=AFFILIATE_ID"
            End With
            myProcess.Start()
        Catch ex As Exception
            MsgBox(ex.Message.ToString)
        End Try
        ' The form closes whether or not the page opened; a failure only shows its message.
        Me.Close()
    End Sub

    Private Sub ButAsk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButAsk.Click
        Me.Close()
    End Sub
End Class
