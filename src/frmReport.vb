Public Class frmReport
    Private Sub frmReport_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' BuildReport keys each preview window by its handle and waits for the oldest to leave.
        If Not gColRepForms Is Nothing AndAlso gColRepForms.Contains(Handle.ToString) Then gColRepForms.Remove(Handle.ToString)
    End Sub
End Class
