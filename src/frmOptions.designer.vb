<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnDefault As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents rbOpenRpNewW As System.Windows.Forms.RadioButton
    Friend WithEvents rbOpenRpSameW As System.Windows.Forms.RadioButton
    Friend WithEvents chkAutoLoadProducts As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents tpDatabase As System.Windows.Forms.TabPage
    Friend WithEvents tpOther As System.Windows.Forms.TabPage
    Friend WithEvents tpReports As System.Windows.Forms.TabPage
    Friend WithEvents tbTab As System.Windows.Forms.TabControl
    Friend WithEvents imgList As System.Windows.Forms.ImageList
    Friend WithEvents txtConfirmPassw As System.Windows.Forms.TextBox
    Friend WithEvents txtPassw As System.Windows.Forms.TextBox
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents txtDbName As System.Windows.Forms.TextBox
    Friend WithEvents txtServer As System.Windows.Forms.TextBox
    Friend WithEvents chkTrusted As System.Windows.Forms.CheckBox
    Friend WithEvents btnTest As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents MaxCountFrmReports As System.Windows.Forms.NumericUpDown
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmOptions))
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnDefault = New System.Windows.Forms.Button()
        Me.tbTab = New System.Windows.Forms.TabControl()
        Me.tpDatabase = New System.Windows.Forms.TabPage()
        Me.btnTest = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtConfirmPassw = New System.Windows.Forms.TextBox()
        Me.txtPassw = New System.Windows.Forms.TextBox()
        Me.txtUserName = New System.Windows.Forms.TextBox()
        Me.txtDbName = New System.Windows.Forms.TextBox()
        Me.txtServer = New System.Windows.Forms.TextBox()
        Me.chkTrusted = New System.Windows.Forms.CheckBox()
        Me.tpReports = New System.Windows.Forms.TabPage()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.MaxCountFrmReports = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.rbOpenRpNewW = New System.Windows.Forms.RadioButton()
        Me.rbOpenRpSameW = New System.Windows.Forms.RadioButton()
        Me.tpOther = New System.Windows.Forms.TabPage()
        Me.chkAutoLoadProducts = New System.Windows.Forms.CheckBox()
        Me.imgList = New System.Windows.Forms.ImageList(Me.components)
        Me.tbTab.SuspendLayout()
        Me.tpDatabase.SuspendLayout()
        Me.tpReports.SuspendLayout()
        CType(Me.MaxCountFrmReports, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.tpOther.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(295, 265)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(70, 25)
        Me.btnOk.TabIndex = 3
        Me.btnOk.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(375, 265)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(70, 25)
        Me.btnCancel.TabIndex = 0
        Me.btnCancel.Text = "Cancel"
        '
        'btnDefault
        '
        Me.btnDefault.Location = New System.Drawing.Point(10, 265)
        Me.btnDefault.Name = "btnDefault"
        Me.btnDefault.Size = New System.Drawing.Size(70, 25)
        Me.btnDefault.TabIndex = 2
        Me.btnDefault.Text = "Default"
        '
        'tbTab
        '
        Me.tbTab.Controls.Add(Me.tpDatabase)
        Me.tbTab.Controls.Add(Me.tpReports)
        Me.tbTab.Controls.Add(Me.tpOther)
        Me.tbTab.ImageList = Me.imgList
        Me.tbTab.Location = New System.Drawing.Point(10, 5)
        Me.tbTab.Name = "tbTab"
        Me.tbTab.SelectedIndex = 0
        Me.tbTab.Size = New System.Drawing.Size(435, 250)
        Me.tbTab.TabIndex = 0
        '
        'tpDatabase
        '
        Me.tpDatabase.Controls.Add(Me.btnTest)
        Me.tpDatabase.Controls.Add(Me.Label6)
        Me.tpDatabase.Controls.Add(Me.Label5)
        Me.tpDatabase.Controls.Add(Me.Label4)
        Me.tpDatabase.Controls.Add(Me.Label3)
        Me.tpDatabase.Controls.Add(Me.Label2)
        Me.tpDatabase.Controls.Add(Me.Label1)
        Me.tpDatabase.Controls.Add(Me.txtConfirmPassw)
        Me.tpDatabase.Controls.Add(Me.txtPassw)
        Me.tpDatabase.Controls.Add(Me.txtUserName)
        Me.tpDatabase.Controls.Add(Me.txtDbName)
        Me.tpDatabase.Controls.Add(Me.txtServer)
        Me.tpDatabase.Controls.Add(Me.chkTrusted)
        Me.tpDatabase.ImageIndex = 0
        Me.tpDatabase.Location = New System.Drawing.Point(4, 23)
        Me.tpDatabase.Name = "tpDatabase"
        Me.tpDatabase.Size = New System.Drawing.Size(427, 223)
        Me.tpDatabase.TabIndex = 0
        Me.tpDatabase.Text = "Database"
        '
        'btnTest
        '
        Me.btnTest.Location = New System.Drawing.Point(10, 185)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(70, 25)
        Me.btnTest.TabIndex = 6
        Me.btnTest.Text = "Test"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(185, 10)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(235, 15)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Format Domain\ServerName may be required."
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(10, 150)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(155, 20)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Confirm password:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(10, 120)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(155, 20)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Password for SQL:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(10, 90)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(155, 20)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "User Name:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(10, 60)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(155, 20)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Database Name:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(10, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(155, 20)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "SQL Server Name:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtConfirmPassw
        '
        Me.txtConfirmPassw.Location = New System.Drawing.Point(185, 150)
        Me.txtConfirmPassw.Name = "txtConfirmPassw"
        Me.txtConfirmPassw.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtConfirmPassw.Size = New System.Drawing.Size(235, 20)
        Me.txtConfirmPassw.TabIndex = 4
        Me.txtConfirmPassw.Text = "TextBox5"
        '
        'txtPassw
        '
        Me.txtPassw.Location = New System.Drawing.Point(185, 120)
        Me.txtPassw.Name = "txtPassw"
        Me.txtPassw.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassw.Size = New System.Drawing.Size(235, 20)
        Me.txtPassw.TabIndex = 3
        Me.txtPassw.Text = "TextBox4"
        '
        'txtUserName
        '
        Me.txtUserName.Location = New System.Drawing.Point(185, 90)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(235, 20)
        Me.txtUserName.TabIndex = 2
        Me.txtUserName.Text = "TextBox3"
        '
        'txtDbName
        '
        Me.txtDbName.Enabled = False
        Me.txtDbName.Location = New System.Drawing.Point(185, 60)
        Me.txtDbName.Name = "txtDbName"
        Me.txtDbName.Size = New System.Drawing.Size(235, 20)
        Me.txtDbName.TabIndex = 1
        Me.txtDbName.Text = "BomFull"
        '
        'txtServer
        '
        Me.txtServer.Location = New System.Drawing.Point(185, 30)
        Me.txtServer.Name = "txtServer"
        Me.txtServer.Size = New System.Drawing.Size(235, 20)
        Me.txtServer.TabIndex = 0
        Me.txtServer.Text = "TextBox1"
        '
        'chkTrusted
        '
        Me.chkTrusted.Location = New System.Drawing.Point(185, 190)
        Me.chkTrusted.Name = "chkTrusted"
        Me.chkTrusted.Size = New System.Drawing.Size(235, 15)
        Me.chkTrusted.TabIndex = 5
        Me.chkTrusted.Text = "Trusted Connection"
        '
        'tpReports
        '
        Me.tpReports.Controls.Add(Me.Label7)
        Me.tpReports.Controls.Add(Me.MaxCountFrmReports)
        Me.tpReports.Controls.Add(Me.GroupBox3)
        Me.tpReports.ImageIndex = 2
        Me.tpReports.Location = New System.Drawing.Point(4, 23)
        Me.tpReports.Name = "tpReports"
        Me.tpReports.Size = New System.Drawing.Size(427, 223)
        Me.tpReports.TabIndex = 2
        Me.tpReports.Text = "Reports"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(15, 110)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(220, 20)
        Me.Label7.TabIndex = 37
        Me.Label7.Text = "Maximum quantity of report windows"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MaxCountFrmReports
        '
        Me.MaxCountFrmReports.Location = New System.Drawing.Point(245, 110)
        Me.MaxCountFrmReports.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.MaxCountFrmReports.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.MaxCountFrmReports.Name = "MaxCountFrmReports"
        Me.MaxCountFrmReports.Size = New System.Drawing.Size(45, 20)
        Me.MaxCountFrmReports.TabIndex = 36
        Me.MaxCountFrmReports.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.rbOpenRpNewW)
        Me.GroupBox3.Controls.Add(Me.rbOpenRpSameW)
        Me.GroupBox3.Location = New System.Drawing.Point(10, 15)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(400, 85)
        Me.GroupBox3.TabIndex = 35
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Report windows"
        '
        'rbOpenRpNewW
        '
        Me.rbOpenRpNewW.Location = New System.Drawing.Point(15, 50)
        Me.rbOpenRpNewW.Name = "rbOpenRpNewW"
        Me.rbOpenRpNewW.Size = New System.Drawing.Size(215, 20)
        Me.rbOpenRpNewW.TabIndex = 1
        Me.rbOpenRpNewW.Text = "Open each report in its own window"
        '
        'rbOpenRpSameW
        '
        Me.rbOpenRpSameW.Location = New System.Drawing.Point(15, 25)
        Me.rbOpenRpSameW.Name = "rbOpenRpSameW"
        Me.rbOpenRpSameW.Size = New System.Drawing.Size(215, 20)
        Me.rbOpenRpSameW.TabIndex = 0
        Me.rbOpenRpSameW.Text = "Open each report in the same window"
        '
        'tpOther
        '
        Me.tpOther.Controls.Add(Me.chkAutoLoadProducts)
        Me.tpOther.ImageIndex = 1
        Me.tpOther.Location = New System.Drawing.Point(4, 23)
        Me.tpOther.Name = "tpOther"
        Me.tpOther.Size = New System.Drawing.Size(427, 223)
        Me.tpOther.TabIndex = 1
        Me.tpOther.Text = "Other"
        '
        'chkAutoLoadProducts
        '
        Me.chkAutoLoadProducts.Location = New System.Drawing.Point(15, 20)
        Me.chkAutoLoadProducts.Name = "chkAutoLoadProducts"
        Me.chkAutoLoadProducts.Size = New System.Drawing.Size(390, 24)
        Me.chkAutoLoadProducts.TabIndex = 36
        Me.chkAutoLoadProducts.Text = "Autoload list of Products on application start."
        '
        'imgList
        '
        Me.imgList.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgList.ImageStream = CType(resources.GetObject("imgList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgList.TransparentColor = System.Drawing.Color.Transparent
        '
        'frmOptions
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(454, 300)
        Me.Controls.Add(Me.tbTab)
        Me.Controls.Add(Me.btnDefault)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Options"
        Me.tbTab.ResumeLayout(False)
        Me.tpDatabase.ResumeLayout(False)
        Me.tpReports.ResumeLayout(False)
        CType(Me.MaxCountFrmReports, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.tpOther.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
