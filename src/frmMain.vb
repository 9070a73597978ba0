''' <summary>
''' Main window that lists products, shows the parts of the selected one, and previews or prints a
''' report for it, with all data access going through the one objDB instance. Selecting a product or
''' pressing the part filter button reloads the parts grid from the product's name and the part
''' filter text. RunReport looks up the product's id and loads its tree data. It then shapes that
''' data with BuildAtomicDs or BuildTreeReportDs according to gintReportType, which the rbAtomic
''' button sets, and finally calls BuildReport. The menu opens the options dialog, a single about
''' box, and web pages or mail messages through the shell.
''' </summary>
Public Class frmMain
    Private objDB As New clsDB

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' CBool throws on text it cannot read as a Boolean or a number, so this setting must hold
        ' such text.
        If CBool(gobjConfig("Other", "AutoLoadProducts", "False")) Then LoadProducts()
    End Sub

    Private Sub LoadProducts()
        ' An empty filter lets the procedure's own default list every product.
        Dim ds As DataSet = objDB.GetProducts(txtProductFilter.Text)
        If ds Is Nothing Then Exit Sub
        lstProducts.DisplayMember = "AssemblyName"
        ' DisplayMember is set before the data is bound, so the list shows AssemblyName.
        ' lstProducts.Text then returns that name, which LoadParts and RunReport pass to objDB as
        ' the product key.
        lstProducts.DataSource = ds.Tables("tblProducts")
    End Sub

    Private Sub LoadParts()
        ' SelectedIndex is -1 when nothing is selected, so no parts query runs without a product.
        If lstProducts.SelectedIndex < 0 Then Exit Sub
        Dim ds As DataSet = objDB.GetAtomicParts(lstProducts.Text, txtPartFilter.Text)
        If ds Is Nothing Then Exit Sub
        dgParts.DataSource = ds.Tables("tblProducts")
    End Sub

    Private Sub RunReport(ByVal aPreview As Boolean, ByVal aPrint As Boolean)
        If lstProducts.SelectedIndex < 0 Then
            stbar.Panels(0).Text = "Select a product first."
            Exit Sub
        End If
        gintProductId = objDB.GetProductId(lstProducts.Text)
        ' The data that GetTreeData loads is read back through objDB.dsTreeData, so GetTreeData
        ' must run before either Build call. A Nothing result stops the report.
        If objDB.GetTreeData(1, gintProductId) Is Nothing Then Exit Sub
        If gintReportType = ReportType.AtomicParts Then
            objDB.BuildAtomicDs(objDB.dsTreeData)
        Else
            objDB.BuildTreeReportDs(objDB.dsTreeData)
        End If
        objDB.BuildReport(aPreview, aPrint)
    End Sub

    Private Sub btnLoadProducts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadProducts.Click
        LoadProducts()
    End Sub

    Private Sub lstProducts_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstProducts.SelectedIndexChanged
        LoadParts()
    End Sub

    Private Sub btnFilterParts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFilterParts.Click
        LoadParts()
    End Sub

    Private Sub rbAtomic_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbAtomic.CheckedChanged
        ' Only rbAtomic is handled here: when it turns off because another option was picked, the
        ' full tree report is selected.
        If rbAtomic.Checked Then gintReportType = ReportType.AtomicParts Else gintReportType = ReportType.FullTree
    End Sub

    Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreview.Click
        RunReport(True, False)
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        RunReport(False, True)
    End Sub

    Private Sub mnuOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOptions.Click
        Dim fOptions As New frmOptions
        fOptions.ShowDialog(Me)
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    Private Sub mnuHomePage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHomePage.Click
        Process.Start(webSeReportHomePage)
    End Sub

    Private Sub mnuOrder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOrder.Click
        Process.Start(webSEToolsOrder)
    End Sub

    Private Sub mnuSupport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSupport.Click
        Process.Start("mailto:" & mailSupport)
    End Sub

    Private Sub mnuSuggest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSuggest.Click
        Process.Start("mailto:" & mailSuggest)
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        ' frmAbout.Dispose sets gfAbout back to Nothing, so only one box is open at a time.
        If gfAbout Is Nothing Then
            gfAbout = New frmAbout
            gfAbout.Show(Me)
        Else
            gfAbout.Activate()
        End If
    End Sub
End Class
