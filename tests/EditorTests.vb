Imports soldaro.pos

Public Class EditorTests
    ''' <summary>
    ''' Opens an editor on a freshly saved pack of type 0 and double-clicks each code in its goods
    ''' browser, so a code may be given twice.
    ''' </summary>
    Private Shared Function Filled(ParamArray codes() As Integer) As frmPack
        Dim f = Open(Of frmPack)(NewPack(0))
        For Each c In codes
            Pick(f.browser, c)
        Next
        Return f
    End Function

    ''' <summary>
    ''' Relies on the pack saved last having the highest tipID.
    ''' </summary>
    Private Shared Function NewestPack() As Integer
        Return CInt(Sql("SELECT MAX(tipID) FROM TicketPacks"))
    End Function

    ''' <summary>
    ''' Gives the pack's entries as "good:count:price", sorted by good and joined by commas, for
    ''' example "1:2:330.00,2:1:180.00" for good 1 picked twice and good 2 once.
    ''' </summary>
    Private Shared Function Stored(pack As Integer) As String
        Return CStr(Sql("SELECT GROUP_CONCAT(CONCAT(tieGood, ':', tieCount, ':', tiePrice) ORDER BY tieGood) FROM TicketPackEntry WHERE tiePack = @p0", pack))
    End Function

    <Fact>
    Public Sub Browser_AddsEntryWithBrowserPrice_RaisingCountOfListedGoodWithNoDuplicates_ReplacingItWithout()
        Reset(Sub()
                  Dim f = Filled(1, 2, 1)
                  Assert.Equal("1:2:330.00,2:1:180.00", Stored(NewestPack()))
                  Assert.Equal({1, 2}, Codes(f.grdItems))
                  Assert.Equal(2, Cell(f.grdItems, 1, "itmCount").Value)
                  Assert.Equal("Фильтр масляный", Cell(f.grdItems, 1, "itmName").Value)
                  ' With no-duplicate turned on, picking a listed good again replaces its entry:
                  ' the count of good 1 falls back to 1 and its row moves to the end, giving {2,
                  ' 1}.
                  f.chkNoDublicate.PerformClick()
                  Pick(f.browser, 1)
                  Assert.Equal("1:1:330.00,2:1:180.00", Stored(NewestPack()))
                  Assert.Equal({2, 1}, Codes(f.grdItems))
              End Sub)
    End Sub

    <Fact>
    Public Sub Browser_SavesNewPackFirst_AndAddsNothingToPrintedPack()
        Reset(Sub()
                  ' This pack is never saved before it opens, so the pick itself has to save it
                  ' before the entry can reference its ID.
                  Dim p As New TicketPacks(0)
                  Dim f = Open(Of frmPack)(p)
                  Pick(f.browser, 3)
                  Assert.False(p.IsNew)
                  Assert.Equal("3:1:6300.00", Stored(p.ID))
                  Dim printed = NewPack(0)
                  ' A closed pack counts as printed, and picks into its editor must store nothing.
                  printed.Closed = Now
                  printed.Save()
                  Pick(Open(Of frmPack)(printed).browser, 3)
                  Assert.Equal(0, Entries(printed.ID))
              End Sub)
    End Sub

    <Fact>
    Public Sub Scanner_AddsScannedGoods_SkippingCurrentPriceTagsWhenIgnored()
        Reset(Sub()
                  Dim f = Open(Of frmPack)(NewPack(0))
                  GlobalBarcode.Scan("4600000000011")
                  ' Before the click below, this tag adds nothing while the next one adds good 5,
                  ' so the stored list holds only goods 1 and 5.
                  GlobalBarcode.Scan("NT000002/001")
                  GlobalBarcode.Scan("NT000005/004")
                  Assert.Equal("1:1:330.00,5:1:420.00", Stored(NewestPack()))
                  f.chkIgnoreActual.PerformClick()
                  ' After chkIgnoreActual is clicked, the same tag that added nothing before now
                  ' adds good 2 at the end of the grid.
                  GlobalBarcode.Scan("NT000002/001")
                  Assert.Equal({1, 5, 2}, Codes(f.grdItems))
                  ' With the editor closed, a scan must reach no pack, so the newest pack keeps
                  ' its 3 entries.
                  f.Close()
                  GlobalBarcode.Scan("4600000000035")
                  Assert.Equal(3, Entries(NewestPack()))
              End Sub)
    End Sub

    <Fact>
    Public Sub Search_FiltersByCodeArticleOrName_EmptyShowsAll()
        Reset(Sub()
                  Dim f = Filled(1, 2, 3)
                  For Each s In {"свеча", "AK-", "3", ""}
                      f.txtSearch.Text = s
                      f.btnSearch.PerformClick()
                      ' Goods were picked as 1, 2, 3, yet after a search the grid lists them in
                      ' reverse: an empty search gives all three as {3, 2, 1}, "свеча" only good
                      ' 2, and both "AK-" and "3" only good 3.
                      Assert.Equal(If(s = "", {3, 2, 1}, If(s = "свеча", {2}, {3})), Codes(f.grdItems))
                  Next
              End Sub)
    End Sub

    <Fact>
    Public Sub LoadChanged_FillsGoodsChangedSinceDepartmentsLastPrint_SkippingLocked()
        Reset(Sub()
                  Dim f = Filled(2)
                  ' Queues a yes for the question the button asks before loading.
                  ui.QueueAnswer(True)
                  f.btnLoadChanged.PerformClick()
                  ' With no printed pack in department 1 yet, the load fills the grid to 5 rows,
                  ' good 2 included.
                  Assert.Equal(5, f.grdItems.DataRows.Count)
                  Dim printed = NewPack(0)
                  printed.Closed = #3/1/2026#
                  printed.Save()
                  ' With a closed pack dated for department 1 and these lock rows in place, the
                  ' new pack loads only goods 3 and 5.
                  Sql("INSERT INTO TicketLocks VALUES (1, 4), (3, 5)")
                  Dim g = Open(Of frmPack)(NewPack(0))
                  ui.QueueAnswer(True)
                  g.btnLoadChanged.PerformClick()
                  Assert.Equal("3:1:6300.00,5:1:420.00", Stored(NewestPack()))
                  Assert.Equal(5, CInt(Sql("SELECT tieVersion FROM TicketPackEntry WHERE tieGood = 5")))
              End Sub)
    End Sub

    <Fact>
    Public Sub Clear_AfterQuestion_RemovesAllEntries()
        Reset(Sub()
                  Dim f = Filled(1, 2)
                  ' A no answer must leave both entries, and only the yes that follows clears the
                  ' pack and empties the grid.
                  ui.QueueAnswer(False)
                  f.btnClear.PerformClick()
                  Assert.Equal(2, Entries(NewestPack()))
                  ui.QueueAnswer(True)
                  f.btnClear.PerformClick()
                  Assert.Equal(0, Entries(NewestPack()))
                  Assert.Empty(f.grdItems.DataRows)
              End Sub)
    End Sub

    <Fact>
    Public Sub Delete_RemovesSelectedEntries_ByMenuOrDeleteKey()
        Reset(Sub()
                  Dim f = Filled(1, 2, 3)
                  SelectRows(f.grdItems, 1, 3)
                  f.btnDelete.PerformClick()
                  Assert.Equal({2}, Codes(f.grdItems))
                  View(f.grdItems).CurrentCell = View(f.grdItems).Rows(0).Cells(0)
                  ' Deleting by key goes through the grid's own OnKeyUp on its current row, the
                  ' only row left, so no entries remain.
                  Fire(View(f.grdItems), "OnKeyUp", New KeyEventArgs(Keys.Delete))
                  Assert.Equal(0, Entries(NewestPack()))
              End Sub)
    End Sub

    <Fact>
    Public Sub Lock_LocksSelectedGoodsOnceForPacksDepartment_AndNeedsRight()
        Reset(Sub()
                  Dim f = Filled(1, 2)
                  Assert.True(f.btnLock.Enabled)
                  ' Good 1 is picked, selected and locked twice, yet one lock row, "1:1"
                  ' (department, good), is stored, and the locked good leaves the grid each time.
                  For i = 1 To 2
                      Pick(f.browser, 1)
                      SelectRows(f.grdItems, 1)
                      ui.QueueAnswer(True)
                      f.btnLock.PerformClick()
                  Next
                  Assert.Equal({2}, Codes(f.grdItems))
                  Assert.Equal("1:1", CStr(Sql("SELECT GROUP_CONCAT(CONCAT(tilDevision, ':', tilGood)) FROM TicketLocks")))
                  SetRight("tick_lock", "False")
                  ' The right is read when an editor opens, so a freshly filled editor shows the
                  ' lock button disabled.
                  Assert.False(Filled().btnLock.Enabled)
              End Sub)
    End Sub

    <Fact>
    Public Sub Layout_MenuListsLayouts_ChoiceIsAssignedInPacksDepartmentAndShown()
        Reset(Sub()
                  Dim f = Filled(1, 2)
                  ' Layout entries are told apart from other menu items by a TicketTemplate Tag,
                  ' one per layout in TemplatesModule.Templates, and only "4 в ряд" is bold.
                  Dim items = f.ctxRow.Items.OfType(Of ToolStripMenuItem).Where(Function(i) TypeOf i.Tag Is TicketTemplate).ToList
                  Assert.Equal(7, items.Count)
                  Assert.True(items.All(Function(i) i.Enabled))
                  Assert.Equal({"4 в ряд"}, items.Where(Function(i) i.Font.Bold).Select(Function(i) i.Text))
                  SelectRows(f.grdItems, 1)
                  Choose(f.ctxRow, "А5")
                  ' Choosing "А5" for good 1 stores good 1, department 1 and layout 4, and after a
                  ' refresh the grid shows the name; good 2, with no assignment, is drawn in gray.
                  Assert.Equal("1:1:4", CStr(Sql("SELECT CONCAT(titGood, ':', titDevision, ':', titTemplete) FROM TicketTemplatesAssign")))
                  f.btnRefresh.PerformClick()
                  Assert.Equal("А5", Cell(f.grdItems, 1, "itmTemplate").Value)
                  Assert.Equal(Color.Gray, Cell(f.grdItems, 2, "itmTemplate").ForeColor)
                  SelectRows(f.grdItems, 1)
                  ' Choosing the bold layout deletes the assignment instead of storing one, so
                  ' good 1 turns gray again.
                  Choose(f.ctxRow, "4 в ряд")
                  Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM TicketTemplatesAssign")))
                  Assert.Equal(Color.Gray, Cell(f.grdItems, 1, "itmTemplate").ForeColor)
                  SetRight("tick_changetemplate", "False")
                  Assert.False(Filled().ctxRow.Items.OfType(Of ToolStripMenuItem).Any(Function(i) TypeOf i.Tag Is TicketTemplate AndAlso i.Enabled))
              End Sub)
    End Sub

    <Fact>
    Public Sub Count_EditIsStored_BelowOneBecomesOne()
        Reset(Sub()
                  Dim f = Filled(1)
                  Dim v = View(f.grdItems)
                  Dim col = v.Columns("itmCount").Index
                  Assert.False(v.Columns(col).ReadOnly)
                  For Each n In {5, 0}
                      v.Rows(0).Cells(col).Value = n
                      ' Setting a cell's value in code raises no end of edit, so OnCellEndEdit is
                      ' called directly to make the editor store the count.
                      Fire(v, "OnCellEndEdit", New DataGridViewCellEventArgs(col, 0))
                      ' A count of 5 is stored as it is, while 0 is raised to 1 in the database
                      ' and in the cell.
                      Assert.Equal("1:" & Math.Max(n, 1) & ":330.00", Stored(NewestPack()))
                  Next
                  Assert.Equal(1, v.Rows(0).Cells(col).Value)
              End Sub)
    End Sub

    <Fact>
    Public Sub Print_KeepsOnlySelectedAfterQuestion_ReportPrintClosesPackAndLocksEditor()
        Reset(Sub()
                  Dim f = Filled(1, 2, 3)
                  SelectRows(f.grdItems, 1, 3)
                  ui.QueueAnswer(True)
                  ' Answering yes to the print question removes the unselected good 2 and opens a
                  ' report window for repTickets.rpt with the pack's ID as its parameter.
                  f.btnPrint.PerformClick()
                  Dim pack = NewestPack()
                  Assert.Equal("1:1:330.00,3:1:6300.00", Stored(pack))
                  Dim rep = Windows(Of services.Reporting.frmReport).Single
                  Assert.Equal("repTickets.rpt", Text(rep, "lblReport"))
                  Assert.Equal("packid = " & pack, Text(rep, "lstParams"))
                  Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM TicketPacks WHERE tipClosed IS NOT NULL")))
                  ' Opening the report does not close the pack: only the report's own print button
                  ' sets tipClosed, and it also collapses the browser panel and disables the pack
                  ' button.
                  rep.btnPrint.PerformClick()
                  Assert.Equal(1, CInt(Sql("SELECT COUNT(*) FROM TicketPacks WHERE tipClosed IS NOT NULL")))
                  Assert.True(f.SplitContainer1.Panel2Collapsed)
                  Assert.False(f.btnPack.Enabled)
                  ' The closed pack takes no more scans, so it keeps its 2 entries.
                  GlobalBarcode.Scan("4600000000028")
                  Assert.Equal(2, Entries(pack))
              End Sub)
    End Sub
End Class
