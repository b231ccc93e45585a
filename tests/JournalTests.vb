Imports DevExpress.XtraBars
Imports soldaro.shop

Public Class JournalTests
    ''' <summary>
    ''' Collects the group's links together with the links under its first item, which the cast
    ''' requires to be a sub-menu. It then returns the one item with this caption; Single throws if
    ''' no item or more than one item matches.
    ''' </summary>
    Private Shared Function Button(caption As String) As BarItem
        Dim links = Group().ItemLinks
        Return links.Concat(DirectCast(links(0), BarSubItem).ItemLinks).Single(Function(l) l.Caption = caption)
    End Function

    ''' <summary>
    ''' Counts every pack row, so tests can check that nothing was created or deleted.
    ''' </summary>
    Private Shared Function Packs() As Integer
        Return CInt(Sql("SELECT COUNT(*) FROM TicketPacks"))
    End Function

    <Fact>
    Public Sub NewPack_ForEachType_IsSavedInCurrentDepartmentAndOpensItsEditor()
        ' One click per caption: type 0 opens frmPack and type 1 opens frmPackPriceList. Both rows
        ' are stored in department 1, and the type 0 row starts unclosed.
        Reset(Sub()
                  Button("Запчасти").PerformClick()
                  Button("Прайс-лист").PerformClick()
                  Assert.Equal(1, Windows(Of frmPack).Length)
                  Assert.Equal(1, Windows(Of frmPackPriceList).Length)
                  Assert.Equal(1, CInt(Sql("SELECT COUNT(*) FROM TicketPacks WHERE tipType = 0 AND tipDevision = 1 AND tipClosed IS NULL")))
                  Assert.Equal(1, CInt(Sql("SELECT COUNT(*) FROM TicketPacks WHERE tipType = 1 AND tipDevision = 1")))
              End Sub)
    End Sub

    <Fact>
    Public Sub NewPack_WithoutCurrentDepartmentRight_AsksDepartmentOfCurrentWarehouse_CancelCreatesNothing()
        Reset(Sub()
                  ' Without this right, creating a pack first asks for a department in
                  ' frmDevisionSelect.
                  SetRight("tick_anydevision", "False")
                  Dim offered As String = Nothing
                  Answer(Of frmDevisionSelect)(Sub(f)
                                                   offered = Text(f, "lstDevisions")
                                                   CType(f.Controls.Find("btnCancel", True)(0), Button).PerformClick()
                                               End Sub)
                  Button("Запчасти").PerformClick()
                  ' The offered list puts department 2 before department 1.
                  Assert.Equal("[2, Запчасти];[1, Магазин]", offered)
                  ' Cancelling the department dialog must leave the table empty.
                  Assert.Equal(0, Packs())
                  Answer(Of frmDevisionSelect)(Sub(f)
                                                   ' Index 0 is department 2, as the stored tipDevision
                                                   ' checked below confirms.
                                                   CType(f.Controls.Find("lstDevisions", True)(0), ListBox).SelectedIndex = 0
                                                   CType(f.Controls.Find("btnOK", True)(0), Button).PerformClick()
                                               End Sub)
                  Button("Запчасти").PerformClick()
                  Assert.Equal(2, CInt(Sql("SELECT tipDevision FROM TicketPacks")))
              End Sub)
    End Sub

    <Fact>
    Public Sub NewPack_FailedSave_ShowsErrorAndOpensNothing()
        Reset(Sub()
                  ' Renaming the table makes the insert fail. Finally renames it back even if the
                  ' click throws, so the table stays usable afterwards.
                  Sql("RENAME TABLE TicketPacks TO TicketPacksAway")
                  Try
                      ' Queued before the click because the error message is shown during it.
                      ui.QueueAnswer(True)
                      Button("Запчасти").PerformClick()
                  Finally
                      Sql("RENAME TABLE TicketPacksAway TO TicketPacks")
                  End Try
                  Assert.Equal("Не удалось создать пакет выбранного типа", ui.LastMessage)
                  Assert.Empty(Windows(Of frmPack))
              End Sub)
    End Sub

    <Fact>
    Public Sub Journal_ListsUnprintedPacksNewestFirst_ByDepartmentOrWarehouseRight_AndKeepsOneWindow()
        Reset(Sub()
                  ' Only p1 can appear with the full right: p2 and p3 are in other departments,
                  ' and p4 is closed below. An unprinted pack is one with no Closed value.
                  Dim p1 = NewPack(0, 1), p2 = NewPack(1, 2), p3 = NewPack(0, 3), p4 = NewPack(0, 1)
                  p4.Closed = Now
                  p4.Save()
                  Button("Журнал").PerformClick()
                  Dim j As frmJournal = Windows(Of frmJournal).Single
                  Dim row = j.grdItems.DataRows.Single
                  ' The grid shows captions for type, department and author, not their numeric
                  ' codes.
                  Assert.Equal({CObj(p1.ID), "Запчасти", "Магазин", "Администратор"}, {"itmID", "itmType", "itmDevision", "itmAuthor"}.Select(Function(f) row.Cells(f).Value))
                  ' Without the right, the list covers the warehouse's departments 2 and 1 but not
                  ' 3.
                  SetRight("tick_anydevision", "False")
                  Button("Журнал").PerformClick()
                  ' A second click reuses the open journal instead of opening another one.
                  Assert.Same(j, Windows(Of frmJournal).Single)
                  ' Newest first: p2 has the higher ID, so it comes before p1.
                  Assert.Equal({p2.ID, p1.ID}, j.grdItems.DataRows.Select(Function(r) CInt(r.Tag)))
                  Dim p5 = NewPack(1, 2)
                  ' The journal only changes on refresh, and the new pack goes to the top.
                  j.btnRefresh.PerformClick()
                  Assert.Equal({p5.ID, p2.ID, p1.ID}, j.grdItems.DataRows.Select(Function(r) CInt(r.Tag)))
              End Sub)
    End Sub

    <Fact>
    Public Sub Journal_DoubleClick_OpensPackInItsEditor_ButNotOnePrintedMeanwhile()
        Reset(Sub()
                  ' Newest first puts p2 (type 0) in row 0 and p1 (type 1) in row 1.
                  Dim p1 = NewPack(1), p2 = NewPack(0)
                  Button("Журнал").PerformClick()
                  Dim j As frmJournal = Windows(Of frmJournal).Single
                  ' A double-click on row 1 opens p1 in the price list editor.
                  Fire(View(j.grdItems), "OnCellDoubleClick", New DataGridViewCellEventArgs(0, 1))
                  Assert.Single(Windows(Of frmPackPriceList))
                  ' p2 is printed after the list was loaded, so row 0 still shows it.
                  p2.Closed = Now
                  p2.Save()
                  ui.QueueAnswer(True)
                  ' The handler rechecks the pack, shows a warning and opens no editor.
                  Fire(View(j.grdItems), "OnCellDoubleClick", New DataGridViewCellEventArgs(0, 0))
                  Assert.Equal("Пакет был уже распечатан другим пользователем. Обновите список", ui.LastMessage)
                  Assert.Empty(Windows(Of frmPack))
              End Sub)
    End Sub

    <Fact>
    Public Sub Journal_Delete_RemovesSelectedPacksAfterQuestion_AndAsksNothingWithoutSelection()
        Reset(Sub()
                  Dim p1 = NewPack(0), p2 = NewPack(0), p3 = NewPack(1)
                  Button("Журнал").PerformClick()
                  Dim j As frmJournal = Windows(Of frmJournal).Single
                  ' Clearing the message lets the Null check prove that no question was asked
                  ' while no rows were selected.
                  ui.LastMessage = Nothing
                  ui.QueueAnswer(False)
                  j.btnDelete.PerformClick()
                  Assert.Null(ui.LastMessage)
                  Assert.Equal(3, Packs())
                  ' Uses up the False answer queued earlier, because the first delete did not
                  ' consume it.
                  ui.Question("")
                  ' Rows 0 and 2 are p3 and p1, so only p2 should remain in both the table and the
                  ' grid.
                  View(j.grdItems).Rows(0).Selected = True
                  View(j.grdItems).Rows(2).Selected = True
                  ui.QueueAnswer(True)
                  j.btnDelete.PerformClick()
                  Assert.Equal(p2.ID, CInt(Sql("SELECT tipID FROM TicketPacks")))
                  Assert.Equal({p2.ID}, j.grdItems.DataRows.Select(Function(r) CInt(r.Tag)))
              End Sub)
    End Sub
End Class
