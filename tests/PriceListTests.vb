Imports soldaro.pos

Public Class PriceListTests
    <Fact>
    Public Sub Settings_AreSavedAtEachChange_AndShownAgain_NamesWithoutRemovedWords()
        Reset(Sub()
                  Dim p = NewPack(1)
                  ' A new price list starts with the default title.
                  Dim f = Open(Of frmPackPriceList)(p)
                  Assert.Equal("Прайс-лист", f.txtTitle.Text)
                  f.txtTitle.Text = "Акция"
                  f.txtExclude.Text = "МАСЛЯНЫЙ"
                  f.chkHideHead.Checked = True
                  f.cmbTemplate.SelectedIndex = 1
                  ' The record is read fresh while the form is still open, which shows that each
                  ' change is saved at once. GetEx returns the stored strings, such as "True" for
                  ' the checkbox and "1" for the template index.
                  Dim r As New TicketPacks(p.ID)
                  Assert.Equal({"Акция", "МАСЛЯНЫЙ", "True", "1"}, {"pricetitle", "exclude", "nohead", "template"}.Select(Function(n) r.GetEx(n)))
                  f.Close()
                  ' Reopening from the re-read record brings the controls back to the saved
                  ' values.
                  Dim g = Open(Of frmPackPriceList)(r)
                  Assert.Equal({"Акция", "МАСЛЯНЫЙ"}, {g.txtTitle.Text, g.txtExclude.Text})
                  Assert.True(g.chkHideHead.Checked)
                  Assert.Equal(1, g.cmbTemplate.SelectedIndex)
                  ' With the exclude text set, the added good's name is shown as checked below.
                  Pick(g.browser, 1)
                  Assert.Equal("Фильтр", Cell(g.grdItems, 1, "itmName").Value)
              End Sub)
    End Sub

    <Fact>
    Public Sub PriceList_AddsByBrowserAndScanner_AssignsLayout_PrintsByLayout()
        Reset(Sub()
                  Dim p = NewPack(1)
                  Dim f = Open(Of frmPackPriceList)(p)
                  ' Picking good 2 twice leaves one row. The scanned good 3 follows, and its price
                  ' is stored as well.
                  Pick(f.browser, 2)
                  Pick(f.browser, 2)
                  GlobalBarcode.Scan("NT000003/003")
                  Assert.Equal({2, 3}, Codes(f.grdItems))
                  Assert.Equal("6300.00", CStr(Sql("SELECT tiePrice FROM TicketPackEntry WHERE tieGood = 3")))
                  SelectRows(f.grdItems, 2)
                  ' The layout chosen from the row menu is saved as template 2 for good 2.
                  Choose(f.ctxRow, "Автошины")
                  Assert.Equal(2, CInt(Sql("SELECT titTemplete FROM TicketTemplatesAssign WHERE titGood = 2")))
                  f.chkHideHead.Checked = True
                  f.cmbTemplate.SelectedIndex = 1
                  ' Template index 1 with the hidden head selects repTicketsListCols.rpt. The
                  ' report gets the pack ID and the nohead flag as parameters.
                  f.btnPrint.PerformClick()
                  Dim rep = Windows(Of services.Reporting.frmReport).Single
                  Assert.Equal("repTicketsListCols.rpt", Text(rep, "lblReport"))
                  Assert.Equal("packid = " & p.ID & ";nohead = True", Text(rep, "lstParams"))
                  ' Printing from the report collapses the form's second panel and gives the pack
                  ' a Closed date.
                  rep.btnPrint.PerformClick()
                  Assert.True(f.SplitContainer1.Panel2Collapsed)
                  Assert.NotEqual(Date.MinValue, New TicketPacks(p.ID).Closed)
              End Sub)
    End Sub
End Class
