<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAbout
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
        gfAbout = Nothing
    End Sub
    Private components As System.ComponentModel.IContainer
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents lblCpr As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents lblApp As System.Windows.Forms.Label
    Friend WithEvents pbElvelix As System.Windows.Forms.PictureBox
    Friend WithEvents label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents llCompany As LinkLabel
    Friend WithEvents llProduct As LinkLabel
    Friend WithEvents Label4 As Label
    Friend WithEvents lblMail As LinkLabel
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents lRegInfo As Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmAbout))
        Me.btnOk = New System.Windows.Forms.Button()
        Me.lblCpr = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.label1 = New System.Windows.Forms.Label()
        Me.lblApp = New System.Windows.Forms.Label()
        Me.pbElvelix = New System.Windows.Forms.PictureBox()
        Me.llProduct = New System.Windows.Forms.LinkLabel()
        Me.label2 = New System.Windows.Forms.Label()
        Me.llCompany = New System.Windows.Forms.LinkLabel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblMail = New System.Windows.Forms.LinkLabel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lRegInfo = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(435, 225)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(72, 24)
        Me.btnOk.TabIndex = 2
        Me.btnOk.Text = "&OK"
        '
        'lblCpr
        '
        Me.lblCpr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblCpr.Location = New System.Drawing.Point(265, 85)
        Me.lblCpr.Name = "lblCpr"
        Me.lblCpr.Size = New System.Drawing.Size(235, 16)
        Me.lblCpr.TabIndex = 15
        Me.lblCpr.Text = "Copyright ® 1999-2005,  Example Tools Ltd."
        '
        'lblVersion
        '
        Me.lblVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblVersion.Location = New System.Drawing.Point(265, 60)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(235, 16)
        Me.lblVersion.TabIndex = 14
        Me.lblVersion.Text = "Version"
        '
        'label1
        '
        Me.label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.label1.Location = New System.Drawing.Point(15, 105)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(230, 16)
        Me.label1.TabIndex = 11
        Me.label1.Text = "Database:"
        Me.label1.Visible = False
        '
        'lblApp
        '
        Me.lblApp.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblApp.Location = New System.Drawing.Point(265, 25)
        Me.lblApp.Name = "lblApp"
        Me.lblApp.Size = New System.Drawing.Size(235, 30)
        Me.lblApp.TabIndex = 10
        Me.lblApp.Text = "SE BOM Reports"
        '
        'pbElvelix
        '
        Me.pbElvelix.BackColor = System.Drawing.SystemColors.Window
        Me.pbElvelix.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pbElvelix.Image = CType(resources.GetObject("pbElvelix.Image"), System.Drawing.Image)
        Me.pbElvelix.Location = New System.Drawing.Point(15, 25)
        Me.pbElvelix.Name = "pbElvelix"
        Me.pbElvelix.Size = New System.Drawing.Size(236, 80)
        Me.pbElvelix.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbElvelix.TabIndex = 8
        Me.pbElvelix.TabStop = False
        '
        'llProduct
        '
        Me.llProduct.Location = New System.Drawing.Point(325, 155)
        Me.llProduct.Name = "llProduct"
        Me.llProduct.Size = New System.Drawing.Size(170, 16)
        Me.llProduct.TabIndex = 16
        Me.llProduct.TabStop = True
        Me.llProduct.Text = "http://www.cadtools.example"
        '
        'label2
        '
        Me.label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.label2.Location = New System.Drawing.Point(265, 130)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(235, 16)
        Me.label2.TabIndex = 17
        Me.label2.Text = "All rights reserved."
        '
        'llCompany
        '
        Me.llCompany.Location = New System.Drawing.Point(265, 105)
        Me.llCompany.Name = "llCompany"
        Me.llCompany.Size = New System.Drawing.Size(235, 16)
        Me.llCompany.TabIndex = 18
        Me.llCompany.TabStop = True
        Me.llCompany.Text = "http://www.vendor.example"
        Me.llCompany.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(265, 155)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(55, 16)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "Web-site:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(265, 185)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 16)
        Me.Label4.TabIndex = 21
        Me.Label4.Text = "E-mail:"
        '
        'lblMail
        '
        Me.lblMail.Location = New System.Drawing.Point(325, 185)
        Me.lblMail.Name = "lblMail"
        Me.lblMail.Size = New System.Drawing.Size(170, 16)
        Me.lblMail.TabIndex = 20
        Me.lblMail.TabStop = True
        Me.lblMail.Text = "info@bomtools.example"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lRegInfo)
        Me.GroupBox1.Controls.Add(Me.label1)
        Me.GroupBox1.Location = New System.Drawing.Point(5, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(505, 210)
        Me.GroupBox1.TabIndex = 22
        Me.GroupBox1.TabStop = False
        '
        'lRegInfo
        '
        Me.lRegInfo.Location = New System.Drawing.Point(15, 125)
        Me.lRegInfo.Name = "lRegInfo"
        Me.lRegInfo.Size = New System.Drawing.Size(230, 75)
        Me.lRegInfo.TabIndex = 0
        '
        'frmAbout
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(514, 255)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblMail)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.llCompany)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.llProduct)
        Me.Controls.Add(Me.lblCpr)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblApp)
        Me.Controls.Add(Me.pbElvelix)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmAbout"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About SE Bom Reports"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
