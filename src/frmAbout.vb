Public Class frmAbout
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.Close()
    End Sub
 
    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        llProduct.Links(0).LinkData = "http://www.cadtools.example"
        llCompany.Links(0).LinkData = webXSHomePage
        lblCpr.Text = "Copyright ® 1999-2005 Example Tools Ltd."
        ' Read from the running application at load time, so the label follows the build's
        ' version.
        lblVersion.Text = "Version   " + Application.ProductVersion
    End Sub

    Private Sub llCompany_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llCompany.LinkClicked
        ' LinkData must already be set in Load, because ToString on Nothing would throw here.
        Process.Start(e.Link.LinkData.ToString)
    End Sub

    Private Sub llProduct_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llProduct.LinkClicked
        Process.Start(e.Link.LinkData.ToString)
    End Sub

    Private Sub lblMail_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblMail.LinkClicked
        ' The address is built from the label text at click time. When the first link is clicked,
        ' e.Link is read after this assignment, so the mailto target is what gets started.
        lblMail.Links(0).LinkData = "mailto:" + lblMail.Text
        Process.Start(e.Link.LinkData.ToString)
    End Sub


End Class
