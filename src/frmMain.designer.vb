<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
    Private components As System.ComponentModel.IContainer
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents mnuFile As DrawMenuItem
    Friend WithEvents mnuOptions As DrawMenuItem
    Friend WithEvents mnuExit As DrawMenuItem
    Friend WithEvents mnuHelp As DrawMenuItem
    Friend WithEvents mnuHomePage As DrawMenuItem
    Friend WithEvents mnuOrder As DrawMenuItem
    Friend WithEvents mnuSupport As DrawMenuItem
    Friend WithEvents mnuSuggest As DrawMenuItem
    Friend WithEvents mnuAbout As DrawMenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtProductFilter As System.Windows.Forms.TextBox
    Friend WithEvents btnLoadProducts As System.Windows.Forms.Button
    Friend WithEvents lstProducts As System.Windows.Forms.ListBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtPartFilter As System.Windows.Forms.TextBox
    Friend WithEvents btnFilterParts As System.Windows.Forms.Button
    Friend WithEvents dgParts As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbAtomic As System.Windows.Forms.RadioButton
    Friend WithEvents rbTree As System.Windows.Forms.RadioButton
    Friend WithEvents btnPreview As System.Windows.Forms.Button
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents stbar As System.Windows.Forms.StatusBar
    Friend WithEvents stbPanel As System.Windows.Forms.StatusBarPanel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.mnuMain = New System.Windows.Forms.MainMenu(Me.components)
        Me.mnuFile = New DrawMenuItem()
        Me.mnuOptions = New DrawMenuItem()
        Me.mnuExit = New DrawMenuItem()
        Me.mnuHelp = New DrawMenuItem()
        Me.mnuHomePage = New DrawMenuItem()
        Me.mnuOrder = New DrawMenuItem()
        Me.mnuSupport = New DrawMenuItem()
        Me.mnuSuggest = New DrawMenuItem()
        Me.mnuAbout = New DrawMenuItem()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtProductFilter = New System.Windows.Forms.TextBox()
        Me.btnLoadProducts = New System.Windows.Forms.Button()
        Me.lstProducts = New System.Windows.Forms.ListBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtPartFilter = New System.Windows.Forms.TextBox()
        Me.btnFilterParts = New System.Windows.Forms.Button()
        Me.dgParts = New System.Windows.Forms.DataGridView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rbAtomic = New System.Windows.Forms.RadioButton()
        Me.rbTree = New System.Windows.Forms.RadioButton()
        Me.btnPreview = New System.Windows.Forms.Button()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.stbar = New System.Windows.Forms.StatusBar()
        Me.stbPanel = New System.Windows.Forms.StatusBarPanel()
        CType(Me.dgParts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.stbPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuHelp})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOptions, Me.mnuExit})
        Me.mnuFile.OwnerDraw = True
        Me.mnuFile.Text = "&File"
        '
        'mnuOptions
        '
        Me.mnuOptions.Index = 0
        Me.mnuOptions.OwnerDraw = True
        Me.mnuOptions.Text = "&Options..."
        '
        'mnuExit
        '
        Me.mnuExit.Index = 1
        Me.mnuExit.OwnerDraw = True
        Me.mnuExit.Text = "E&xit"
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 1
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHomePage, Me.mnuOrder, Me.mnuSupport, Me.mnuSuggest, Me.mnuAbout})
        Me.mnuHelp.OwnerDraw = True
        Me.mnuHelp.Text = "&Help"
        '
        'mnuHomePage
        '
        Me.mnuHomePage.Index = 0
        Me.mnuHomePage.OwnerDraw = True
        Me.mnuHomePage.Text = "SE BOM Reports &Home Page"
        '
        'mnuOrder
        '
        Me.mnuOrder.Index = 1
        Me.mnuOrder.OwnerDraw = True
        Me.mnuOrder.Text = "&Order SE BOM Reports"
        '
        'mnuSupport
        '
        Me.mnuSupport.Index = 2
        Me.mnuSupport.OwnerDraw = True
        Me.mnuSupport.Text = "&Technical Support"
        '
        'mnuSuggest
        '
        Me.mnuSuggest.Index = 3
        Me.mnuSuggest.OwnerDraw = True
        Me.mnuSuggest.Text = "Send a &Suggestion"
        '
        'mnuAbout
        '
        Me.mnuAbout.Index = 4
        Me.mnuAbout.OwnerDraw = True
        Me.mnuAbout.Text = "&About..."
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(10, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Product filter:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtProductFilter
        '
        Me.txtProductFilter.Location = New System.Drawing.Point(100, 10)
        Me.txtProductFilter.Name = "txtProductFilter"
        Me.txtProductFilter.Size = New System.Drawing.Size(110, 20)
        Me.txtProductFilter.TabIndex = 1
        '
        'btnLoadProducts
        '
        Me.btnLoadProducts.Location = New System.Drawing.Point(215, 8)
        Me.btnLoadProducts.Name = "btnLoadProducts"
        Me.btnLoadProducts.Size = New System.Drawing.Size(65, 24)
        Me.btnLoadProducts.TabIndex = 2
        Me.btnLoadProducts.Text = "&Load"
        '
        'lstProducts
        '
        Me.lstProducts.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.lstProducts.Location = New System.Drawing.Point(10, 40)
        Me.lstProducts.Name = "lstProducts"
        Me.lstProducts.Size = New System.Drawing.Size(270, 290)
        Me.lstProducts.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(295, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 20)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Part filter:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPartFilter
        '
        Me.txtPartFilter.Location = New System.Drawing.Point(365, 10)
        Me.txtPartFilter.Name = "txtPartFilter"
        Me.txtPartFilter.Size = New System.Drawing.Size(150, 20)
        Me.txtPartFilter.TabIndex = 5
        '
        'btnFilterParts
        '
        Me.btnFilterParts.Location = New System.Drawing.Point(520, 8)
        Me.btnFilterParts.Name = "btnFilterParts"
        Me.btnFilterParts.Size = New System.Drawing.Size(65, 24)
        Me.btnFilterParts.TabIndex = 6
        Me.btnFilterParts.Text = "&Filter"
        '
        'dgParts
        '
        Me.dgParts.AllowUserToAddRows = False
        Me.dgParts.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dgParts.Location = New System.Drawing.Point(295, 40)
        Me.dgParts.Name = "dgParts"
        Me.dgParts.ReadOnly = True
        Me.dgParts.Size = New System.Drawing.Size(390, 230)
        Me.dgParts.TabIndex = 7
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.rbAtomic)
        Me.GroupBox1.Controls.Add(Me.rbTree)
        Me.GroupBox1.Location = New System.Drawing.Point(295, 275)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(240, 55)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Report"
        '
        'rbAtomic
        '
        Me.rbAtomic.Checked = True
        Me.rbAtomic.Location = New System.Drawing.Point(10, 20)
        Me.rbAtomic.Name = "rbAtomic"
        Me.rbAtomic.Size = New System.Drawing.Size(105, 25)
        Me.rbAtomic.TabIndex = 0
        Me.rbAtomic.TabStop = True
        Me.rbAtomic.Text = "Atomic Parts"
        '
        'rbTree
        '
        Me.rbTree.Location = New System.Drawing.Point(120, 20)
        Me.rbTree.Name = "rbTree"
        Me.rbTree.Size = New System.Drawing.Size(110, 25)
        Me.rbTree.TabIndex = 1
        Me.rbTree.Text = "Expanded Tree"
        '
        'btnPreview
        '
        Me.btnPreview.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnPreview.Location = New System.Drawing.Point(545, 282)
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Size = New System.Drawing.Size(65, 24)
        Me.btnPreview.TabIndex = 9
        Me.btnPreview.Text = "Pre&view"
        '
        'btnPrint
        '
        Me.btnPrint.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnPrint.Location = New System.Drawing.Point(620, 282)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(65, 24)
        Me.btnPrint.TabIndex = 10
        Me.btnPrint.Text = "&Print"
        '
        'stbar
        '
        Me.stbar.Location = New System.Drawing.Point(0, 340)
        Me.stbar.Name = "stbar"
        Me.stbar.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.stbPanel})
        Me.stbar.ShowPanels = True
        Me.stbar.Size = New System.Drawing.Size(695, 22)
        Me.stbar.TabIndex = 11
        '
        'stbPanel
        '
        Me.stbPanel.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.stbPanel.Name = "stbPanel"
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(695, 362)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtProductFilter)
        Me.Controls.Add(Me.btnLoadProducts)
        Me.Controls.Add(Me.lstProducts)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtPartFilter)
        Me.Controls.Add(Me.btnFilterParts)
        Me.Controls.Add(Me.dgParts)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnPreview)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.stbar)
        Me.Menu = Me.mnuMain
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SE BOM Reports"
        CType(Me.dgParts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.stbPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
