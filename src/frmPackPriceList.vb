''' <summary>
''' Edits one ticket pack: lists its entries from ticket_packentry in a grid and lets the user add
''' goods (from the goods browser or from global barcode scans), remove, lock, reassign templates
''' and print them. Open must be called first; it stores the pack, loads its saved settings and
''' rows, shows the form and hooks barcode events, which are unhooked again when the form closes.
''' c_filter holds the pack condition and the search condition that LoadItems combines into its
''' query. Printing from the report window stamps the pack as closed and locks the interface, after
''' which browser and barcode inserts are refused.
''' </summary>
Public Class frmPackPriceList
    Private c_pack As TicketPacks
    ''' <summary>
    ''' Stays True until Open finishes so that setting the controls in LoadInfo does not fire the
    ''' change handlers below, which would write each value back and save the pack.
    ''' </summary>
    Private c_loading As Boolean = True
    ''' <summary>
    ''' Slot 0 is the pack condition written by SetFilter and slot 1 is the search condition from
    ''' btnSearch; LoadItems passes both to GetFilter.
    ''' </summary>
    Private c_filter() As String = {"", ""}

    Public Sub Open(p As TicketPacks)
        c_pack = p
        browser.OverrrideDevision = shop.DevisionServices.CurrentDevision
        LoadInfo()
        LoadItems()
        MdiParent = soldaro.pos.Program.PrimaryWindow
        Show()
        ' The handler is removed on FormClosed so a closed form stops receiving scans.
        AddHandler pos.GlobalBarcode.BarcodeData, AddressOf OnBarcode
        AddHandler FormClosed, Sub() RemoveHandler pos.GlobalBarcode.BarcodeData, AddressOf OnBarcode
        ' Cleared last, after every control has its loaded value, so later edits are saved.
        c_loading = False
    End Sub
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub LoadInfo()
        Text = String.Format("Пакет ценников №{0}", c_pack.ID)
        services.TextServices.AddTextServices(txtTitle)
        services.TextServices.AddTextServices(txtExclude)
        txtTitle.Text = c_pack.GetEx("pricetitle", "Прайс-лист")
        txtExclude.Text = c_pack.GetEx("exclude", "")
        ' GetEx yields strings ("False", "0" by default), which VB converts implicitly to Boolean
        ' here and to Integer below.
        chkHideHead.Checked = c_pack.GetEx("nohead", "False")
        cmbTemplate.SelectedIndex = c_pack.GetEx("template", "0")
    End Sub

    Private Sub btnLoadChanged_Click(sender As Object, e As EventArgs) Handles btnLoadChanged.Click
        ' A new pack is saved first because ticket_fillchanged needs its ID.
        If Not UI.Question("Загрузить в пакет товары по которым были изменения с момента последней печати? Пакет будет очищен.", Nothing) Then  Exit Sub
        If c_pack.IsNew Then
            If Not c_pack.Save(Nothing) Then
                UI.Error("Не удалось подготовить документ к загрузке", Nothing)
                Exit Sub
            End If
        End If
        program.Session.Execute(String.Format("exec ticket_fillchanged {0}", c_pack.ID), False, Nothing)
        ' Execute reports failure through LastException rather than throwing, so the grid is
        ' reloaded only on success.
        If program.Session.LastException Is Nothing Then
            LoadItems()
        End If
    End Sub

    Private Sub SetFilter()
        ' Only slot 0 is rewritten, so the current search condition in slot 1 survives every
        ' reload.
        c_filter(0) = String.Format("tiePack = {0}", c_pack.ID)
    End Sub

    ''' <summary>
    ''' Drops every word found in txtExclude, comparing case-insensitively but returning the
    ''' original casing, e.g. "Milk Fresh 1L" with exclude "fresh" gives "Milk 1L". The lowered and
    ''' original arrays are split at the same spaces, so index i refers to the same word in both.
    ''' Empty tokens from repeated spaces are skipped, so runs of spaces collapse to one.
    ''' </summary>
    Private Function ClearName(src As String) As String
        If txtExclude.Text = "" Then Return src
        Dim res As String = ""
        Dim srcl() As String = Split(src.ToLower, " ")
        Dim srco() As String = Split(src, " ")
        Dim excl() As String = Split(txtExclude.Text.ToLower, " ")
        For i As Integer = 0 To srcl.Length - 1
            If srcl(i) <> "" Then
                If Not excl.Contains(srcl(i)) Then
                    res &= If(res = "", "", " ") & srco(i)
                End If
            End If
        Next

        Return res
    End Function

    Private Sub LoadItems()
        ' An unsaved pack has no ID to filter by, so the grid is left as it is.
        If c_pack.IsNew Then Exit Sub
        SetFilter()
        Dim qItems As services.SessionReader = program.Session.ExecuteReader(String.Format("select * from ticket_packentry {0} order by [tieID]", services.mdlSQL.GetFilter(c_filter)), False, Nothing)
        grdItems.BeginInit()
        grdItems.DataRows.Clear()
        While qItems.Read
            With grdItems.DataRows.AddNew
                ' The row Tag carries tieID, which DeleteSelected and EditCount use to address the
                ' entry.
                .Tag = qItems("tieID")
                .Cells("itmCode").Value = CInt(qItems("tieGood"))
                .Cells("itmArt").Value = CStr(qItems("tvArt"))
                ' Exclusions are applied when rows load, so editing txtExclude changes names shown
                ' only after the next reload.
                .Cells("itmName").Value = ClearName(CStr(qItems("tvName")))
                .Cells("itmPrice").Value = CDbl(qItems("tiePrice"))
                .EndEdit()
            End With
        End While
        qItems.Close()
        grdItems.EndInit()
    End Sub

    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        If Not UI.QuestionImportant("Вы действительно хотите очистить пакет?", Nothing) Then Exit Sub
        ' The confirmation is asked before this check, so for a new pack the user confirms and
        ' nothing happens.
        If c_pack.IsNew Then Exit Sub
        program.Session.Execute(String.Format("delete from [dbo].[TicketPackEntry] where [tiePack] = {0}", c_pack.ID), False, Nothing)
        If program.Session.LastException Is Nothing Then
            LoadItems()
        End If
    End Sub

    Private Sub browser_InsertGood(goodid As Integer, count As Integer, devision As Integer, forcenew As Boolean, price As Double, eInfo As shop.ExtInsertGoodInformation) Handles browser.InsertGood
        If c_pack.IsNew Then
            ' A closed pack (Closed set) accepts no new entries.
            If Not c_pack.Save(Nothing) Then Exit Sub
        End If
        If c_pack.Closed <> Nothing Then Exit Sub

        Dim qIns As New services.SQL.classSQLCollection()
        With qIns
            .Add("[tiePack]", c_pack.ID, False)
            .Add("[tieGood]", goodid, False)
            .Add("[tieVersion]", 0, False)
            .Add("[tiePrice]", price, False)
            .Add("[tieCount]", 1, False)
        End With

        ' One batch deletes any entry of this good in the pack, inserts the new one and returns
        ' its identity. Each good therefore appears at most once per pack and always with count 1,
        ' and res becomes the new tieID.
        Dim res As Integer = program.Session.ExecuteScalar(String.Format("delete from [dbo].[TicketPackEntry] where tieGood = {0} and tiePack = {1}{2}insert into [dbo].[TicketPackEntry] {3}{4}select @@identity", goodid, c_pack.ID, vbNewLine, qIns.InsertData, vbNewLine), False, Nothing)
        If program.Session.LastException Is Nothing Then
            ' The entry replaced above leaves the grid too.
            For Each dr As Xceed.Grid.DataRow In grdItems.DataRows
                If dr.Cells("itmCode").Value = goodid Then
                    dr.Remove()
                    Exit For
                End If
            Next
            With grdItems.DataRows.AddNew
                .Tag = res
                .Cells("itmCode").Value = goodid
                ' Article and name are read from GoodData instead of reloading the whole grid.
                Dim gi As New shop.GoodData(goodid)
                .Cells("itmArt").Value = gi.Art
                .Cells("itmName").Value = ClearName(gi.Name)
                .Cells("itmPrice").Value = price
                .EndEdit()
                .BringIntoView()
            End With
        End If
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        If txtSearch.Text = "" Then
            c_filter(1) = ""
        Else
            ' The search matches against good code, article and name; an empty box clears the
            ' condition so all pack entries show again.
            c_filter(1) = services.mdlSQL.GetSearchConditionByMultyField(txtSearch.Text, "tieGood,tvArt,tvName")
        End If
        LoadItems()
    End Sub

    Private Sub txtSearch_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtSearch.KeyPress
        If e.KeyChar = ControlChars.Cr Then
            ' Marking the key handled stops the Enter character from reaching the text box.
            e.Handled = True
            btnSearch.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Right-click on any of the four row cells opens ctxRow. Subtracting e.X and e.Y gives the
    ''' cell's top-left screen point, and adding the row height moves the menu just below the row.
    ''' </summary>
    Private Sub ShowContext(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles celldataRowTemplate1Column1.MouseUp, celldataRowTemplate1Column11.MouseUp, celldataRowTemplate1Column12.MouseUp, celldataRowTemplate1Column13.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim cPos = Cursor.Position
            cPos.X -= e.X
            cPos.Y -= e.Y - sender.ParentRow.Height
            With ctxRow
                .Tag = sender
                .Show(cPos)
            End With
        End If
    End Sub

    Private Sub LoadTemplates()
        ' Templates are listed by name, each item carrying its TicketTemplate in Tag for
        ' ctxRow_ItemClicked; items are enabled only when the right returns the string "True", and
        ' the template with ID 0 is shown in bold.
        For Each it As TicketTemplate In From tti As TicketTemplate In TemplatesModule.Templates Order By tti.Name
            Dim mi As New ToolStripMenuItem(it.Name)
            mi.Tag = it
            With mi
                .Enabled = pos.Rights.GetRight("tick_changetemplate") = "True"
                If it.ID = 0 Then
                    .Font = New Font(Font, FontStyle.Bold)
                End If
            End With
            ctxRow.Items.Add(mi)
        Next
    End Sub

    Private Sub frmPackPriceList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadTemplates()
        btnLock.Enabled = pos.Rights.GetRight("tick_lock") = "True"
    End Sub

    ''' <summary>
    ''' Collects the tieIDs from the selected rows' Tags into a comma list; with nothing selected no
    ''' query runs.
    ''' </summary>
    Private Sub DeleteSelected()
        Dim sel As String = ""
        For Each dr As Xceed.Grid.DataRow In grdItems.SelectedRows
            sel &= If(sel = "", "", ",") & dr.Tag
        Next
        If sel = "" Then Exit Sub

        program.Session.Execute(String.Format("delete from [dbo].[TicketPackEntry] where [tieID] in ({0})", sel), False, Nothing)
        If program.Session.LastException Is Nothing Then
            LoadItems()
        End If
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        DeleteSelected()
    End Sub

    Private Sub btnLock_Click(sender As Object, e As EventArgs) Handles btnLock.Click
        If Not UI.QuestionImportant("Вы действительно хотите навсегда заблокировать печать ценников по выбранным товарам?", Nothing) Then Exit Sub
        ' Good codes, not entry IDs, are collected here because locks apply to goods.
        Dim sel As String = ""
        For Each dr As Xceed.Grid.DataRow In grdItems.SelectedRows
            sel &= If(sel = "", "", ",") & dr.Cells("itmCode").Value
        Next
        If sel = "" Then Exit Sub

        ' Locks are added for the pack's division only for goods not already locked there, then
        ' those goods are removed from this pack.
        program.Session.Execute(String.Format("insert into [dbo].[TicketLocks] ([tilDevision], [tilGood]) select {0}, tvCode from Goods where tvCode in ({1}) and tvCode not in (select [tilGood] from [dbo].[TicketLocks]  where [tilDevision] = {2}){3}delete from [dbo].[TicketPackEntry] where [tieGood] in ({4}) and [tiePack] ={5}", c_pack.Devision, sel, c_pack.Devision, vbNewLine, sel, c_pack.ID), False, Nothing)
        If program.Session.LastException Is Nothing Then
            LoadItems()
        End If
    End Sub

    Private Sub DeleteHandle(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles celldataRowTemplate1Column1.KeyUp, celldataRowTemplate1Column11.KeyUp, celldataRowTemplate1Column12.KeyUp, celldataRowTemplate1Column13.KeyUp
        If e.KeyCode = Keys.Delete Then
            e.Handled = True
            DeleteSelected()
        End If
    End Sub

    Private Sub ctxRow_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles ctxRow.ItemClicked
        ' Only menu items tagged with a template act; any other item is ignored.
        If TypeOf e.ClickedItem.Tag Is TicketTemplate Then
            Dim tti As TicketTemplate = e.ClickedItem.Tag
            Dim sel As String = ""
            For Each dr As Xceed.Grid.DataRow In grdItems.SelectedRows
                sel &= If(sel = "", "", ",") & dr.Cells("itmCode").Value
            Next
            If sel = "" Then Exit Sub

            ' Existing assignments of the selected goods in this division are always removed; a
            ' new row is inserted only for ID above 0, so picking template 0 leaves those goods
            ' with no assignment row.
            Dim cmd As String = String.Format("delete from [dbo].[TicketTemplatesAssign] where [titGood] in ({0}) and [titDevision] = {1}{2}", sel, c_pack.Devision, vbNewLine)
            If tti.ID > 0 Then
                cmd &= String.Format("insert into [dbo].[TicketTemplatesAssign] ([titGood], [titDevision], [titTemplete]) {0}select tvCode, {1}, {2} from Goods where tvCode in ({3})", vbNewLine, c_pack.Devision, tti.ID, sel)
            End If
            program.Session.Execute(cmd, False, Nothing)
        End If
    End Sub
    Private Sub LockPacketInterface()
        SplitContainer1.Panel2Collapsed = True
        btnDelete.Enabled = False
        btnPack.Enabled = False
    End Sub

    ''' <summary>
    ''' Each scanned code is priced from the division's warehouse price, falling back to the good's
    ''' sale price when that is 0, then goes through browser_InsertGood, so the new-pack save, the
    ''' closed check and replace-by-good apply as for browser inserts.
    ''' </summary>
    Public Sub OnBarcode(bd As pos.GlobalBarcode.BarcodeDataEventArgs)
        If bd.Goods Is Nothing Then Exit Sub
        If c_pack.Closed <> Nothing Then Exit Sub

        Dim dev As New shop.Devision(c_pack.Devision, Nothing)

        For Each gd As String In bd.Goods
            ' Implicit String to Integer conversion; a non-numeric code throws here.
            Dim goodid As Integer = gd
            Dim price As Double = dev.GetWarehousePrice(goodid)
            Dim g As New shop.GoodData(goodid)
            If price = 0 Then price = g.SalePrice
            browser_InsertGood(goodid, 1, c_pack.Devision, False, price, New shop.ExtInsertGoodInformation())
        Next
    End Sub

    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        ' With several rows selected and the user agreeing, every other entry is deleted from the
        ' pack itself before printing, not only hidden.
        If grdItems.SelectedRows.Count > 1 AndAlso UI.Question("Вы выбрали несколько позиций, распечатать только их?", Nothing) Then
            Dim sel As String = ""
            For Each dr As Xceed.Grid.DataRow In grdItems.SelectedRows
                sel &= If(sel = "", "", ",") & dr.Cells("itmCode").Value
            Next

            program.Session.Execute(String.Format("delete from [dbo].[TicketPackEntry] where [tieGood] not in ({0}) and [tiePack] = {1}", sel, c_pack.ID), False, Nothing)
            If program.Session.LastException Is Nothing Then
                LoadItems()
            End If
        End If

        Dim rpt As New services.Reporting.frmReport
        Dim rptArgs As New Collection

        rptArgs.Add(New services.Reporting.frmReport.ReportSettings.ReportParams("packid", c_pack.ID))
        rptArgs.Add(New services.Reporting.frmReport.ReportSettings.ReportParams("nohead", chkHideHead.Checked))

        ' Index 0 selects the list report and any other index the column report.
        If cmbTemplate.SelectedIndex = 0 Then
            rpt.LoadReport(".\reports\repTicketsList.rpt", program.Session, rptArgs)
        Else
            rpt.LoadReport(".\reports\repTicketsListCols.rpt", program.Session, rptArgs)
        End If
        With rpt
            .MdiParent = pos.Program.PrimaryWindow
            .Show()
            ' The pack is closed only when the user presses Print in the report window, not when
            ' the preview opens; Closed is stamped and saved, and only a successful save locks the
            ' interface.
            AddHandler .btnPrint.Click, Sub(sc, se)
                                            With c_pack
                                                .Closed = Now
                                                If .Save(Nothing) Then
                                                    LockPacketInterface()
                                                End If
                                            End With
                                        End Sub
        End With
    End Sub

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        LoadItems()
    End Sub

    ''' <summary>
    ''' Values below 1 are raised to 1 before tieCount is written for the entry whose tieID is in
    ''' the row's Tag.
    ''' </summary>
    Private Sub EditCount(sender As Object, e As Xceed.Grid.EditLeftEventArgs)
        If sender.Value < 1 Then sender.value = 1
        program.Session.Execute("update [dbo].[TicketPackEntry] set tieCount = " & sender.Value & " where tieID = " & sender.ParentRow.Tag, False, Nothing)
    End Sub

    Private Sub txtTitle_TextChanged(sender As Object, e As EventArgs) Handles txtTitle.TextChanged
        ' Every change is saved immediately; a failed save shows the session's last exception.
        If c_loading Then Exit Sub
        c_pack.SetEx("pricetitle", txtTitle.Text)
        If Not c_pack.Save(Nothing) Then UI.Error(program.Session.LastException)
    End Sub

    Private Sub txtExclude_TextChanged(sender As Object, e As EventArgs) Handles txtExclude.TextChanged
        If c_loading Then Exit Sub
        c_pack.SetEx("exclude", txtExclude.Text)
        If Not c_pack.Save(Nothing) Then UI.Error(program.Session.LastException)
    End Sub

    Private Sub chkHideHead_CheckedChanged(sender As Object, e As EventArgs) Handles chkHideHead.CheckedChanged
        If c_loading Then Exit Sub
        ' Stored as the Boolean's string form, which LoadInfo converts back.
        c_pack.SetEx("nohead", chkHideHead.Checked)
        If Not c_pack.Save(Nothing) Then UI.Error(program.Session.LastException)
    End Sub

    Private Sub cmbTemplate_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbTemplate.SelectedIndexChanged
        If c_loading Then Exit Sub
        ' The stored index is what LoadInfo restores and btnPrint uses to pick the report.
        c_pack.SetEx("template", cmbTemplate.SelectedIndex)
        If Not c_pack.Save(Nothing) Then UI.Error(program.Session.LastException)
    End Sub
End Class
