''' <summary>
''' Modal prompt that returns the typed text through its ShowDialog overload and, when the checkbox
''' is ticked, stores a hash of it in the shared cSDFviewer.m_arrPassword list and saves that list
''' to settings.
''' </summary>
Public Class FrmPassword
    Protected m_ReturnText As String

    Public Sub New()
        m_ReturnText = String.Empty
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub
    Public Function ShowDialog(ByVal PromptText As String, ByVal TitleText As String, ByRef EnteredText As String) As DialogResult
        LabPrompt.Text = PromptText
        Me.Text = TitleText
        MyBase.ShowDialog()
        EnteredText = m_ReturnText
        Return Me.DialogResult
    End Function
    Private Sub ButOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        If ChkPassword.Checked AndAlso TxtPassword.Text.Length > 0 Then
            Dim sHash As String
            sHash = cSDFviewer.TripleDESStringHash(TxtPassword.Text)
            Dim bFound As Boolean = False
            ' The last slot is kept as an empty spare, so only indexes below the upper bound are
            ' searched.
            If cSDFviewer.m_arrPassword.GetUpperBound(0) > 0 Then
                Dim i As Integer
                For i = 0 To cSDFviewer.m_arrPassword.GetUpperBound(0) - 1
                    If cSDFviewer.m_arrPassword(i) = sHash Then bFound = True : Exit For
                Next
            End If
            If Not bFound Then
                Try
                    ' The hash fills the spare and the array grows to make a new one, so hashes A
                    ' and B save as "A;B;;". Any failure here is ignored and the dialog still
                    ' returns OK.
                    cSDFviewer.m_arrPassword(cSDFviewer.m_arrPassword.GetUpperBound(0)) = sHash
                    ReDim Preserve cSDFviewer.m_arrPassword(cSDFviewer.m_arrPassword.GetUpperBound(0) + 1)
                    Dim s As String = String.Empty
                    For i = 0 To cSDFviewer.m_arrPassword.GetUpperBound(0)
                        s &= cSDFviewer.m_arrPassword(i) & ";"
                    Next
                    Setting.Instance.PasswordString = s
                    Setting.Instance.Save()
                Catch
                End Try
            End If
        End If
        Me.m_ReturnText = TxtPassword.Text
        Me.Close()
    End Sub
    Private Sub ButCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.m_ReturnText = String.Empty
        Me.Close()
    End Sub
End Class
