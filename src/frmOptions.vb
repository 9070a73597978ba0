Option Explicit On

Public Class frmOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Puts the built-in defaults into the controls only; nothing reaches the configuration until
    ''' OK is pressed, so pressing Cancel after Default drops them.
    ''' </summary>
    Private Sub btnDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefault.Click
        'Database
        txtServer.Text = "(local)"
        txtDbName.Text = "BomFull"
        txtUserName.Text = "sa"
        txtPassw.Text = "sa"
        txtConfirmPassw.Text = "sa"
        chkTrusted.Checked = True
        'Reports (open w/ same window)
        rbOpenRpSameW.Checked = True
        ' Sets the second radio button from the first so the two report modes always stay
        ' opposite, whatever the group's own handling does.
        rbOpenRpNewW.Checked = Not rbOpenRpSameW.Checked
        MaxCountFrmReports.Value = 4
        'other
        chkAutoLoadProducts.Checked = True

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs the same field checks as Test first; if one fails, its warning has already been shown
    ''' and the form stays open with nothing saved. Otherwise each setting is written as a string
    ''' under the "DB" or "Other" section, then SaveXML persists them before the form closes.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        If Not checkDbFields() Then Exit Sub
        'Database
        gobjConfig("DB", "DBServer") = txtServer.Text
        gobjConfig("DB", "UID") = txtUserName.Text
        gobjConfig("DB", "Password") = txtPassw.Text
        ' Booleans are stored in their string form, "True" or "False", which the Load handler
        ' turns back into values with CBool.
        gobjConfig("DB", "Trusted_Connection") = CStr(chkTrusted.Checked)

        gobjConfig("Other", "ReportInNewWindows") = rbOpenRpNewW.Checked.ToString
        'Max count forms with similar Reports 
        gobjConfig("Other", "MaxCountFrmReport") = MaxCountFrmReports.Value.ToString
        'Other
        gobjConfig("Other", "AutoLoadProducts") = chkAutoLoadProducts.Checked.ToString
        'Save config
        gobjConfig.SaveXML()
        Me.Close()

    End Sub

    ''' <summary>
    ''' Fills the controls from the stored configuration, converting the strings back with CBool and
    ''' CInt, so a stored value that can't be converted raises an error while the form loads.
    ''' </summary>
    Private Sub frmOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'DB
        txtServer.Text = gobjConfig("Db", "DBServer")
        txtDbName.Text = gobjConfig("Db", "DBName")
        txtUserName.Text = gobjConfig("Db", "UID")
        txtPassw.Text = gobjConfig("Db", "Password")
        ' Seeds the confirmation box from the stored password so that an unchanged password passes
        ' the match check in checkDbFields.
        txtConfirmPassw.Text = txtPassw.Text
        chkTrusted.Checked = CBool(gobjConfig("Db", "Trusted_Connection"))

        rbOpenRpNewW.Checked = CBool(gobjConfig("Other", "ReportInNewWindows"))
        rbOpenRpSameW.Checked = Not rbOpenRpNewW.Checked
        'Max count forms with similar reports 
        MaxCountFrmReports.Value = CInt(gobjConfig("Other", "MaxCountFrmReport", "1"))
        'Call this event function for disabling Label7 and
        ' MaxCountFrmReports fields
        rbOpenRpNewW_CheckedChanged(Nothing, Nothing)

        'Other
        chkAutoLoadProducts.Checked = CBool(gobjConfig("Other", "AutoLoadProducts"))
    End Sub

    ''' <summary>
    ''' With a trusted connection, user name and password are not typed in, so their boxes are
    ''' disabled; checkDbFields also skips their empty and match checks in that case.
    ''' </summary>
    Private Sub chkTrusted_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTrusted.CheckedChanged
        txtUserName.Enabled = Not chkTrusted.Checked
        txtPassw.Enabled = Not chkTrusted.Checked
        txtConfirmPassw.Enabled = Not chkTrusted.Checked
    End Sub

    ''' <summary>
    ''' Uses the current, unsaved field values, so a connection can be tried before anything is
    ''' stored; the same validation as OK runs first.
    ''' </summary>
    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click

        If Not checkDbFields() Then Exit Sub
        Dim objTdb As New clsTestDB
        objTdb.TestDb(txtServer.Text, txtUserName.Text, txtPassw.Text, chkTrusted.Checked, True, True)
        objTdb = Nothing
        Exit Sub

    End Sub

    ''' <summary>
    ''' Runs the checks in a fixed order and stops at the first failure: server not empty, user name
    ''' not empty, passwords equal, then no forbidden characters in the server or user name. Each
    ''' failure switches to the first tab, focuses the field if it can take focus, warns, and
    ''' returns False.
    ''' </summary>
    Private Function checkDbFields() As Boolean
        ' define check database fields
        checkDbFields = True

        ' Trim makes a server name of only spaces count as empty.
        If Trim(txtServer.Text) = vbNullString Then
            tbTab.SelectedTab = tbTab.TabPages(0)
            If txtServer.Visible Then txtServer.Focus()
            MessageBox.Show("The field 'SQL Server Name' is empty.", "Wrong server name.", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            checkDbFields = False
            Exit Function
        End If

        If Trim(txtUserName.Text) = vbNullString AndAlso Not chkTrusted.Checked Then
            tbTab.SelectedTab = tbTab.TabPages(0)
            If txtUserName.Enabled Then txtUserName.Focus()
            MessageBox.Show("The field 'User name' is empty.", "Wrong User name.", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            checkDbFields = False
            Exit Function
        End If
        
        If txtPassw.Text <> txtConfirmPassw.Text AndAlso Not chkTrusted.Checked Then
            tbTab.SelectedTab = tbTab.TabPages(0)
            If txtPassw.Enabled Then txtPassw.Focus()
            MessageBox.Show("The passwords you typed do not match. Type your password in both text boxes.", "Wrong Confirmation.", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            checkDbFields = False
            Exit Function
        End If

        If Not IsValidString(txtServer.Text, "*?""<>|") Then
            tbTab.SelectedTab = tbTab.TabPages(0)
            If txtServer.Visible Then txtServer.Focus()
            MessageBox.Show("The field 'SQL Server Name' contains invalid symbols.", "Invalid symbols.", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            checkDbFields = False
            Exit Function
        End If

        ' Unlike the empty check above, this one also runs when the connection is trusted.
        If Not IsValidString(txtUserName.Text, "*?""<>|") Then
            tbTab.SelectedTab = tbTab.TabPages(0)
            If txtUserName.Enabled Then txtUserName.Focus()
            MessageBox.Show("The field 'User Name' contains invalid symbols.", "Invalid symbols.", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            checkDbFields = False
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' The report-window limit and its label can be used only when reports open in new windows.
    ''' </summary>
    Private Sub rbOpenRpNewW_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbOpenRpNewW.CheckedChanged
        MaxCountFrmReports.Enabled = rbOpenRpNewW.Checked
        Label7.Enabled = MaxCountFrmReports.Enabled
    End Sub

    Private Sub MaxCountFrmReports_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MaxCountFrmReports.Validating
        ' If the typed value is above Maximum, validation is cancelled so focus stays in the box,
        ' and all of its text is selected so the user can type over it.
        If MaxCountFrmReports.Value > MaxCountFrmReports.Maximum Then
            e.Cancel = True
            MaxCountFrmReports.Select(0, MaxCountFrmReports.Text.Length)
        End If
    End Sub

    Private Sub MaxCountFrmReports_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaxCountFrmReports.ValueChanged
    End Sub

    Private Sub rbOpenRpSameW_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbOpenRpSameW.CheckedChanged

    End Sub

End Class
