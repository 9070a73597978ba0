Imports System.Drawing

''' <summary>The rules under the reports and the owner-drawn menu, on data made here.</summary>
Public Class RuleTests
    ''' <summary>A product 1 whose subassemblies and parts are rows of {id, parent id, parent type, quantity}.</summary>
    Private Shared Function Tree(ByVal subAssemblies As Integer()(), ByVal parts As Integer()()) As clsDB
        ' Builds only the tables that the report builders read. In the rows passed in, ParentType
        ' 0 points at product 1 and 1 points at a subassembly.
        Dim ds As New DataSet
        ds.Tables.Add("tblResultProducts").Columns.Add("ProductId", GetType(Integer))
        ds.Tables(0).Rows.Add(1)
        For Each table As String In {"tblResultSubAssm", "tblResultParts"}
            Dim kind As String = If(table = "tblResultParts", "Part", "SubAssm")
            With ds.Tables.Add(table).Columns
                .Add(kind & "Id", GetType(Integer)) : .Add("ParentId", GetType(Integer)) : .Add("ParentType", GetType(Integer)) : .Add("Quantity", GetType(Integer))
                .Add(kind & "Name") : .Add("Description") : .Add("Revision")
            End With
            For Each row As Integer() In If(table = "tblResultParts", parts, subAssemblies)
                ' The five values fill the id, parent, type, quantity and name columns, giving a
                ' name of "N" plus the id. Description and Revision stay DBNull.
                ds.Tables(table).Rows.Add(row(0), row(1), row(2), row(3), "N" & row(0))
            Next
        Next
        Return New clsDB With {.dsTreeData = ds}
    End Function

    <Fact>
    Public Sub AtomicQuantitySumsEveryPathOfASubassemblyListedUnderSeveralParents()
        ' Subassembly 10 is on the frame twice, and inside 20 three times; 20 is on the frame once.
        Dim db As clsDB = Tree({New Integer() {10, 1, 0, 2}, New Integer() {20, 1, 0, 1}, New Integer() {10, 20, 1, 3}}, {New Integer() {100, 10, 1, 1}})
        ' Part 100 has quantity 1 under subassembly 10. Subassembly 10 reaches the product 2 times
        ' directly, plus 1 × 3 times through 20, so the part's quantity is 2 + 3 = 5.
        Assert.Equal(5, db.BuildAtomicDs(db.dsTreeData).Tables("Parts").Rows(0)("Quantity"))
    End Sub

    <Fact>
    Public Sub TreeNumberingStopsAtThirtyLevelsWhenParentsFormACycle()
        ' Subassembly 20 sits under 10, and 10 is also listed under 20, so the descent 1, 1.1,
        ' 1.1.1, … never ends on its own.
        Dim db As clsDB = Tree({New Integer() {10, 1, 0, 1}, New Integer() {20, 10, 1, 1}, New Integer() {10, 20, 1, 1}}, {})
        Dim rows As DataRowCollection = db.BuildTreeReportDs(db.dsTreeData).Tables("Parts").Rows
        Assert.Equal(30, rows.Count)
        ' The last row is the 30th level, with 30 ones joined by dots.
        Assert.Equal(String.Join(".", Enumerable.Repeat("1", 30)), rows(29)("SNO"))
    End Sub

    ''' <summary>
    ''' The subclass exists only to call the protected OnMeasureItem and return the sizes it sets.
    ''' </summary>
    Private Class MeasuredMenuItem
        Inherits DrawMenuItem

        Public Function Measure(ByVal g As Graphics) As MeasureItemEventArgs
            Dim e As New MeasureItemEventArgs(g, 0)
            OnMeasureItem(e)
            Return e
        End Function
    End Class

    <Fact>
    Public Sub MenuItemMakesRoomForItsImageAndOffsetAndGrowsOnlyForATallImage()
        Using canvas As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(canvas)
            Dim item As New MeasuredMenuItem With {.Text = "&About...", .StartTextPosition = 4}
            Dim plain As MeasureItemEventArgs = item.Measure(g)
            item.Image = New Bitmap(16, 8)
            Dim small As MeasureItemEventArgs = item.Measure(g)
            ' A 16-pixel-wide image widens the item by exactly 16. Its 8-pixel height is shorter
            ' than the text line, so the height stays the same.
            Assert.Equal(plain.ItemWidth + 16, small.ItemWidth)
            Assert.Equal(plain.ItemHeight, small.ItemHeight)
            item.Image = New Bitmap(16, plain.ItemHeight + 10)
            ' An image 10 pixels taller than the plain item makes the item 2 pixels taller than
            ' the image: plain + 10 + 2 = plain + 12.
            Assert.Equal(plain.ItemHeight + 12, item.Measure(g).ItemHeight)
        End Using
    End Sub
End Class
