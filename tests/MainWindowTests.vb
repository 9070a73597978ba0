Imports System.IO
Imports System.Net.NetworkInformation
Imports System.Text.RegularExpressions

''' <summary>The main window's jobs against the sample data in the SQL Server stand-in.</summary>
Public Class MainWindowTests
    Implements IDisposable

    Public Sub New()
        StandIn.Configure()
        ' AutoLoadProducts is True in Configure, so showing the form already fills lstProducts.
        gfMain.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        StandIn.CloseForms()
    End Sub

    Private Shared Function Products() As String()
        ' GetItemText returns the text the list box shows for each item, not the item object.
        Return gfMain.lstProducts.Items.Cast(Of Object).Select(Function(item) gfMain.lstProducts.GetItemText(item)).ToArray
    End Function

    Private Shared Function Parts() As String()
        ' Reads the rows of the grid's DataTable, not the grid cells, so the order is the table's
        ' row order.
        Return CType(gfMain.dgParts.DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(row) CStr(row("PartName"))).ToArray
    End Function

    ''' <summary>The report text with its runs of spaces folded, a line each.</summary>
    Private Shared Function Lines(ByVal text As String) As String()
        ' Splits on CRLF or LF, drops empty lines and folds any run of whitespace into one space.
        ' For example, "1   Ball bearing    4" becomes "1 Ball bearing 4", so column padding does
        ' not matter.
        Return text.Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(line) Regex.Replace(line, "\s+", " ").Trim).ToArray
    End Function

    Private Shared Function LastReport() As frmReport
        ' gColRepForms is indexed from 1, so index Count is the last window added.
        Return CType(gColRepForms(gColRepForms.Count), frmReport)
    End Function

    <Fact>
    Public Sub ListsAllProductsAtStartThenThoseMatchingTheFilter()
        Assert.Equal({"Bicycle", "Scooter"}, Products)
        ' "S%" matches only names beginning with S, so Bicycle drops out.
        gfMain.txtProductFilter.Text = "S%"
        gfMain.btnLoadProducts.PerformClick()
        Assert.Equal({"Scooter"}, Products)
    End Sub

    <Fact>
    Public Sub ShowsAllPartsOfTheSelectedAssemblyThenThoseMatchingTheFilter()
        ' Setting the selection alone loads the parts; no button is clicked.
        gfMain.lstProducts.SelectedIndex = 0
        Assert.Equal({"Bearing", "Brake Pad", "Frame Tube", "Reflector", "Spoke"}, Parts)
        gfMain.txtPartFilter.Text = "B%"
        gfMain.btnFilterParts.PerformClick()
        Assert.Equal({"Bearing", "Brake Pad"}, Parts)
    End Sub

    <Fact>
    Public Sub AtomicPartsMultipliesQuantitiesUpTheTreeAndLeavesOutZeroQuantities()
        gfMain.lstProducts.SelectedIndex = 0
        gfMain.btnPreview.PerformClick()
        Assert.Equal("Atomic Parts Report", LastReport.Text)
        ' Quantities are multiplied down the tree. Spoke is 32 per wheel × 2 wheels = 64. Bearing
        ' is 2 per hub × 1 hub × 2 wheels = 4. Brake Pad is 2 per brake × 2 brakes = 4. Reflector,
        ' with quantity 0, is left out. The date is formatted with the current culture.
        Assert.Equal({"Bicycle Atomic Parts", "Last modified: " & New DateTime(2024, 3, 15, 10, 30, 0).ToString,
                      "SNO Description Quantity PartName Revision",
                      "1 Ball bearing 4 Bearing A", "2 Rubber pad 4 Brake Pad A",
                      "3 Aluminium tube 3 Frame Tube B", "4 Steel spoke 64 Spoke C"}, Lines(LastReport.rvwRpt.Text))
    End Sub

    <Fact>
    Public Sub ExpandedTreeNumbersSubassembliesDepthFirstThenParts()
        gfMain.lstProducts.SelectedIndex = 0
        gfMain.rbTree.Checked = True
        gfMain.btnPreview.PerformClick()
        Assert.Equal("Expanded Tree Reports", LastReport.Text)
        ' Skip(3) drops the title, date and header lines. Within each level, subassemblies are
        ' numbered before parts: Hub is 2.1 and Spoke is 2.2, and Frame Tube and Reflector follow
        ' as 3 and 4. Unlike the atomic report, the tree keeps the zero-quantity reflector.
        Assert.Equal({"1 Rim brake 2 Brake A", "1.1 Rubber pad 2 Brake Pad A",
                      "2 Spoked wheel 2 Wheel B", "2.1 Front hub 1 Hub A", "2.1.1 Ball bearing 2 Bearing A",
                      "2.2 Steel spoke 32 Spoke C", "3 Aluminium tube 3 Frame Tube B",
                      "4 Optional reflector 0 Reflector A"}, Lines(LastReport.rvwRpt.Text).Skip(3))
    End Sub

    <Fact>
    Public Sub PrintSendsTheReportToThePrinterWithoutAPreviewWindow()
        ' Index 1 is Scooter.
        gfMain.lstProducts.SelectedIndex = 1
        Dim printer As New StringWriter
        Dim console As TextWriter = System.Console.Out
        ' The printed report is caught by redirecting Console.Out. The Finally block restores it
        ' even if the click throws.
        System.Console.SetOut(printer)
        Try
            gfMain.btnPrint.PerformClick()
        Finally
            System.Console.SetOut(console)
        End Try
        ' Lines beginning with "Last" or "SNO" are dropped, so the date and the header are not
        ' compared.
        Assert.Equal({"Scooter Atomic Parts", "1 Anti-slip tape 1 Grip Tape A", "2 PU wheel 2 Scooter Wheel A"},
                     Lines(printer.ToString).Where(Function(line) Not line.StartsWith("Last") AndAlso Not line.StartsWith("SNO")))
        ' Printing opens no preview, so gColRepForms is either never created or left empty.
        Assert.Equal(0, If(gColRepForms Is Nothing, 0, gColRepForms.Count))
    End Sub

    <Fact>
    Public Sub PreviewKeepsAtMostMaxCountWindowsClosingTheOldestOrOneWhenNotInNewWindows()
        ' With a cap of 2, the third preview closes the first window, which is the oldest.
        gobjConfig("Other", "MaxCountFrmReport") = "2"
        gfMain.lstProducts.SelectedIndex = 0
        Dim opened As New List(Of frmReport)
        For i As Integer = 1 To 3
            gfMain.btnPreview.PerformClick()
            opened.Add(LastReport)
        Next
        Assert.Equal(2, gColRepForms.Count)
        Assert.True(opened(0).IsDisposed)
        Assert.False(opened(1).IsDisposed)
        ' With new windows turned off, the next preview leaves only one window, so the window from
        ' the third preview is closed too.
        gobjConfig("Other", "ReportInNewWindows") = "False"
        gfMain.btnPreview.PerformClick()
        Assert.Equal(1, gColRepForms.Count)
        Assert.True(opened(2).IsDisposed)
    End Sub

    <Fact>
    Public Sub ReportWithoutASelectedProductSaysSoInTheStatusBar()
        ' No product matches this filter, so the list is empty and nothing is selected.
        gfMain.txtProductFilter.Text = "None%"
        gfMain.btnLoadProducts.PerformClick()
        gfMain.btnPreview.PerformClick()
        Assert.Equal("Select a product first.", gfMain.stbar.Panels(0).Text)
        Assert.Null(gColRepForms)
    End Sub

    <Fact>
    Public Sub AFailedConnectionShowsInTheStatusBarAndEndsTheReport()
        ' Only the password is wrong, so loading fails and the next preview makes no report
        ' window.
        gobjConfig("DB", "Password") = "wrong"
        gfMain.btnLoadProducts.PerformClick()
        Assert.Equal("Connecting to SQL server is unsuccess.", gfMain.stbar.Panels(0).Text)
        gfMain.btnPreview.PerformClick()
        Assert.Null(gColRepForms)
    End Sub

    <Fact>
    Public Sub TreeDataIsBuiltUnderTheCallersUser()
        ' Both arguments are 2, and every tblResultProducts row must carry UserID 2.
        Dim ds As DataSet = New clsDB().GetTreeData(2, 2)
        Assert.Equal({2}, ds.Tables("tblResultProducts").Rows.Cast(Of DataRow).Select(Function(row) CInt(row("UserID"))))
    End Sub

    <Fact>
    Public Sub ListingPartsAndReportsCloseTheirConnections()
        ' Counts established TCP connections whose remote port is the server Port from StandIn.
        Dim connected As Func(Of Integer) = Function() IPGlobalProperties.GetIPGlobalProperties.GetActiveTcpConnections.Count(Function(c) c.RemoteEndPoint.Port = Port AndAlso c.State = TcpState.Established)
        Dim before As Integer = connected()
        For i As Integer = 1 To 3
            gfMain.btnLoadProducts.PerformClick()
            gfMain.btnFilterParts.PerformClick()
            gfMain.btnPreview.PerformClick()
        Next
        ' After three rounds of clicks, at most one extra connection may remain, so connections do
        ' not pile up with each click.
        Assert.InRange(connected() - before, 0, 1)
    End Sub
End Class
