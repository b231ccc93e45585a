Imports soldaro.pos
Imports soldaro.services
Public Class frmPack
    ''' <summary>
    ''' Set only by Open, and every handler reads its ID, Devision or Closed, so Open must run
    ''' before the form is used.
    ''' </summary>
    Private c_pack As TicketPacks
    ''' <summary>
    ''' Two WHERE fragments joined by mdlSQL.GetFilter: slot 0 ties the query to the pack
    ''' (SetFilter), and slot 1 holds the search condition from btnSearch, empty when no search is
    ''' active.
    ''' </summary>
    Private c_filter() As String = {"", ""}
    ''' <summary>
    ''' The pack is stored before LoadItems, which reads it; the barcode handler is added after Show
    ''' and removed again on FormClosed so the global event stops calling this form once it is
    ''' closed.
    ''' </summary>
    Public Sub Open(p As TicketPacks)
        c_pack = p
        browser.OverrrideDevision = shop.DevisionServices.CurrentDevision
        LoadItems()
        MdiParent = pos.Program.PrimaryWindow
        Show()
        AddHandler GlobalBarcode.BarcodeData, AddressOf OnBarcode
        AddHandler FormClosed, Sub() RemoveHandler GlobalBarcode.BarcodeData, AddressOf OnBarcode
    End Sub
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Close()
    End Sub
    Private Sub btnLoadChanged_Click(sender As Object, e As EventArgs) Handles btnLoadChanged.Click
        If Not UI.Question("Загрузить в пакет товары по которым были изменения с момента последней печати? Пакет будет очищен.") Then Return
        ' A new pack is saved first so that c_pack.ID refers to a stored pack before it is passed
        ' to ticket_fillchanged.
        If c_pack.IsNew Then
            If Not c_pack.Save() Then
                UI.Error("Не удалось подготовить документ к загрузке")
                Return
            End If
        End If
        Program.Session.Execute($"exec ticket_fillchanged {c_pack.ID}")
        ' The grid is reloaded only when the procedure raised no exception; otherwise it keeps its
        ' old contents.
        If (Program.Session.LastException Is Nothing) Then
            LoadItems()
        End If
    End Sub
    Private Sub SetFilter()
        ' Rebuilt on every load from the current ID, so a pack saved after Open is picked up; pack
        ' 15 gives "tiePack = 15".
        c_filter(0) = $"tiePack = {c_pack.ID}"
    End Sub
    Private Sub LoadItems()
        ' A new pack has no stored entries, so the grid is left as it is.
        If c_pack.IsNew Then Return
        SetFilter()
        Dim r As SessionReader = Program.Session.ExecuteReader($"select * from ticket_packentry {mdlSQL.GetFilter(c_filter)} order by tvName")
        With grdItems
            .BeginInit()
            .DataRows.Clear()
            While r.Read
                With .DataRows.AddNew
                    ' Tag holds the entry key tieID, used by DeleteSelected and EditCount; itmCode
                    ' holds the good code, used for locks, template changes and duplicate checks.
                    .Tag = r("tieID")
                    .Cells("itmCode").Value = CInt(r("tieGood"))
                    .Cells("itmArt").Value = CStr(r("tvArt"))
                    .Cells("itmName").Value = CStr(r("tvName"))
                    .Cells("itmPrice").Value = CDbl(r("tiePrice"))
                    .Cells("itmCount").Value = CInt(r("tieCount"))
                    ' The template is looked up by the titTemplete key; a template with ID 0 is
                    ' shown in gray, matching the gray that ctxRow_ItemClicked sets when such a
                    ' template is chosen.
                    Dim p = CType(TemplatesModule.Templates(CStr(r("titTemplete"))), TicketTemplate)
                    With .Cells("itmTemplate")
                        .Value = p.Name
                        If p.ID = 0 Then .ForeColor = Color.Gray
                    End With
                    .EndEdit()
                End With
            End While
            r.Close()
            .EndInit()
        End With
    End Sub
    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        If Not UI.QuestionImportant("Вы действительно хотите очистить пакет?") Then Return
        ' The question is asked before this check, so confirming on a new pack simply does
        ' nothing, since it has no stored entries.
        If c_pack.IsNew Then Return
        Program.Session.Execute($"delete from [dbo].[TicketPackEntry] where [tiePack] = {c_pack.ID}")
        If (Program.Session.LastException Is Nothing) Then
            LoadItems()
        End If
    End Sub

    Private Sub browser_InsertGood(goodid As Integer, count As Integer, devision As Integer, forcenew As Boolean, price As Double, eInfo As shop.ExtInsertGoodInformation) Handles browser.InsertGood
        ' An entry needs a stored pack ID; if saving fails, the good is dropped silently.
        If c_pack.IsNew Then
            If Not c_pack.Save() Then Return
        End If
        ' Closed is set when the report's print button is clicked, and from then on no goods are
        ' added.
        If c_pack.Closed <> Nothing Then Return
        ' With the option checked, a good already in the grid has its count raised by one in the
        ' database and in the grid, and no new entry is made.
        If chkNoDublicate.Checked Then
            For Each pr As Xceed.Grid.DataRow In grdItems.DataRows
                If pr.Cells("itmCode").Value = goodid Then
                    Program.Session.Execute("update [dbo].[TicketPackEntry] set [tieCount] += 1 where [tieID] = " & pr.Tag)
                    pr.Cells("itmCount").Value += 1
                    Return
                End If
            Next
        End If
        Dim sql As New SQL.classSQLCollection
        With sql
            .Add("[tiePack]", c_pack.ID)
            .Add("[tieGood]", goodid)
            .Add("[tieVersion]", 0)
            .Add("[tiePrice]", price)
            .Add("[tieCount]", 1)
        End With
        ' One batch removes any earlier entry for this good in this pack, inserts a fresh one with
        ' count 1 at the given price and returns its identity, which becomes the row's Tag. So
        ' without the duplicate option, adding a good again resets its count to 1.
        Dim pid As Integer = Program.Session.ExecuteScalar($"delete from [dbo].[TicketPackEntry] where tieGood = {goodid} and tiePack = {c_pack.ID}{vbCrLf}insert into [dbo].[TicketPackEntry] {sql.InsertData}{vbCrLf}select @@identity")
        If (Program.Session.LastException Is Nothing) Then
            ' The entry replaced above leaves the grid too.
            For Each pr As Xceed.Grid.DataRow In grdItems.DataRows
                If pr.Cells("itmCode").Value = goodid Then
                    pr.Remove()
                    Exit For
                End If
            Next
            With grdItems.DataRows.AddNew
                .Tag = pid
                .Cells("itmCode").Value = goodid
                ' The insert returns only the key, so article and name come from GoodData; the
                ' template cell stays empty until the next LoadItems.
                Dim gd As New shop.GoodData(goodid)
                .Cells("itmArt").Value = gd.Art
                .Cells("itmName").Value = gd.Name
                .Cells("itmPrice").Value = price
                .Cells("itmCount").Value = 1
                .EndEdit()
                .BringIntoView()
            End With
        End If

    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        ' Empty text clears the search slot; otherwise the text is matched across tieGood, tvArt
        ' and tvName.
        If txtSearch.Text = "" Then
            c_filter(1) = ""
        Else
            c_filter(1) = mdlSQL.GetSearchConditionByMultyField(txtSearch.Text, "tieGood,tvArt,tvName")
        End If
        LoadItems()
    End Sub

    Private Sub txtSearch_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtSearch.KeyPress
        If e.KeyChar = ControlChars.Cr Then
            ' Marking Enter as handled keeps it out of the text box, and the search runs as if the
            ' button were clicked.
            e.Handled = True
            btnSearch.PerformClick()
        End If
    End Sub

    Private Sub ShowContext(sender As Object, e As MouseEventArgs) Handles celldataRowTemplate1Column1.MouseUp, celldataRowTemplate1Column11.MouseUp, celldataRowTemplate1Column12.MouseUp, celldataRowTemplate1Column13.MouseUp, celldataRowTemplate1Column14.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' The menu is placed at the cell's left edge and just below the row. With the cursor
            ' at (500,300), a click at (20,8) in the cell and a row height of 18, p becomes
            ' (480,310).
            Dim p = Cursor.Position
            p.X -= e.X
            p.Y -= (e.Y - sender.ParentRow.Height)
            With ctxRow
                ' The clicked cell is kept in Tag, but ctxRow_ItemClicked acts on
                ' grdItems.SelectedRows.
                .Tag = sender
                .Show(p)
            End With

        End If
    End Sub
    Private Sub LoadTemplates()
        ' Adds one menu item per template, sorted by name, with the template in Tag. Items are
        ' enabled only when the tick_changetemplate right equals the string "True", and the ID 0
        ' template is shown in bold.
        For Each tpl As TicketTemplate In (From tti As TicketTemplate In TemplatesModule.Templates Order By tti.Name)
            Dim itm As New ToolStripMenuItem(tpl.Name)
            itm.Tag = tpl
            With itm
                .Enabled = (Rights.GetRight("tick_changetemplate") = "True")
                If tpl.ID = 0 Then
                    .Font = New Font(Font, FontStyle.Bold)
                End If
            End With
            ctxRow.Items.Add(itm)
        Next
    End Sub
    Private Sub frmPack_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadTemplates()
        btnLock.Enabled = Rights.GetRight("tick_lock") = "True"
    End Sub
    Private Sub DeleteSelected()
        ' Builds a comma list of entry keys; tags 7 and 9 give "7,9". An empty selection returns
        ' before any SQL is sent.
        Dim ids As String = ""
        For Each p As Xceed.Grid.DataRow In grdItems.SelectedRows
            ids &= If(ids = "", "", ",") & p.Tag
        Next
        If ids = "" Then Return
        Program.Session.Execute($"delete from [dbo].[TicketPackEntry] where [tieID] in ({ids})")
        If (Program.Session.LastException Is Nothing) Then
            LoadItems()
        End If
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        DeleteSelected()
    End Sub

    Private Sub btnLock_Click(sender As Object, e As EventArgs) Handles btnLock.Click
        If Not UI.QuestionImportant("Вы действительно хотите навсегда заблокировать печать ценников по выбранным товарам?") Then Return
        Dim ids As String = ""
        For Each p As Xceed.Grid.DataRow In grdItems.SelectedRows
            ' Uses good codes rather than entry keys, since locks are kept per good and division.
            ids &= If(ids = "", "", ",") & p.Cells("itmCode").Value
        Next
        If ids = "" Then Return
        ' First adds a lock in the pack's division for each selected good found in Goods and not
        ' already locked there, then removes those goods from this pack.
        Program.Session.Execute($"insert into [dbo].[TicketLocks] ([tilDevision], [tilGood]) select {c_pack.Devision}, tvCode from Goods where tvCode in ({ids}) and tvCode not in (select [tilGood] from [dbo].[TicketLocks]  where [tilDevision] = {c_pack.Devision}){vbCrLf}delete from [dbo].[TicketPackEntry] where [tieGood] in ({ids}) and [tiePack] ={c_pack.ID}")
        If (Program.Session.LastException Is Nothing) Then
            LoadItems()
        End If
    End Sub

    Private Sub DeleteHandle(sender As Object, e As KeyEventArgs) Handles celldataRowTemplate1Column1.KeyUp, celldataRowTemplate1Column11.KeyUp, celldataRowTemplate1Column12.KeyUp, celldataRowTemplate1Column13.KeyUp, celldataRowTemplate1Column14.KeyUp
        If e.KeyCode = Keys.Delete Then
            e.Handled = True
            DeleteSelected()
        End If
    End Sub
    Private Sub ctxRow_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles ctxRow.ItemClicked
        If TypeOf e.ClickedItem.Tag Is TicketTemplate Then
            Dim tt As TicketTemplate = e.ClickedItem.Tag
            Dim ids As String = ""
            For Each p As Xceed.Grid.DataRow In grdItems.SelectedRows
                ids &= If(ids = "", "", ",") & p.Cells("itmCode").Value
            Next
            If ids = "" Then Return
            ' Existing assignments for the selected goods in the pack's division are always
            ' removed. A new row is inserted only when the template ID is above 0, so choosing the
            ' ID 0 template leaves the goods with no assignment.
            Dim asql As String = $"delete from [dbo].[TicketTemplatesAssign] where [titGood] in ({ids}) and [titDevision] = {c_pack.Devision}{vbCrLf}"
            If tt.ID > 0 Then
                asql &= $"insert into [dbo].[TicketTemplatesAssign] ([titGood], [titDevision], [titTemplete]) {vbCrLf}select tvCode, {c_pack.Devision}, {tt.ID} from Goods where tvCode in ({ids})"
            End If
            Program.Session.Execute(asql)
            If (Program.Session.LastException Is Nothing) Then
                ' The grid is updated in place rather than reloaded, so the selection is kept.
                For Each p As Xceed.Grid.DataRow In grdItems.SelectedRows
                    With p.Cells("itmTemplate")
                        .Value = tt.Name
                        If tt.ID > 0 Then
                            .ResetForeColor()
                        Else
                            .ForeColor = Color.Gray
                        End If
                    End With
                Next
            End If
        End If
    End Sub

    Private Sub LockPacketInterface()
        ' Applied after a printed pack is saved: the panel in Panel2 is hidden and deleting and
        ' the btnPack button are disabled.
        SplitContainer1.Panel2Collapsed = True
        btnDelete.Enabled = False
        btnPack.Enabled = False
    End Sub
    ''' <summary>
    ''' Used to re-enter OnBarcode on the form's thread.
    ''' </summary>
    Private Delegate Sub OnBarcodeCall(bd As GlobalBarcode.BarcodeDataEventArgs)
    Public Sub OnBarcode(bd As GlobalBarcode.BarcodeDataEventArgs)
        If bd.Goods Is Nothing Then Return
        If c_pack.Closed <> Nothing Then Return
        ' Barcode events may arrive on another thread; Invoke runs this same method on the UI
        ' thread and waits for it to finish.
        If InvokeRequired Then
            Dim ocall As New OnBarcodeCall(AddressOf OnBarcode)
            Invoke(ocall, {bd})
        Else
            Dim dv As New shop.Devision(c_pack.Devision)
            For Each gd As String In bd.Goods
                ' The price is the warehouse price in the pack's division, with a fallback to the
                ' good's SalePrice when that is 0.
                Dim gp As Double = dv.GetWarehousePrice(CInt(gd))
                Dim actualticket As Boolean = False
                Dim good As New shop.GoodData(CInt(gd))
                If gp = 0 Then gp = good.SalePrice
                ' With the option checked, a good is skipped when its scanned ticket is current.
                ' The barcode must start with "NT", be 12 characters long, and end in a "/"
                ' segment equal to PriceVersion. For "NT1234/00005" and PriceVersion 5, the good
                ' is not added.
                If chkIgnoreActual.Checked Then
                    If bd.Barcode.StartsWith("NT") And bd.Barcode.Length = 12 Then
                        Dim pv As Integer = CInt(bd.Barcode.Split("/".ToCharArray).Last)
                        If pv = good.PriceVersion Then
                            actualticket = True
                        End If
                    End If
                End If
                If Not actualticket Then
                    ' The event is marked handled only when at least one good is added; of these
                    ' arguments, browser_InsertGood uses only the good ID and the price.
                    bd.Handled = True
                    browser_InsertGood(CInt(gd), 1, c_pack.Devision, False, gp, New shop.ExtInsertGoodInformation)
                End If
            Next
        End If
    End Sub

    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        ' If the user agrees, the unselected goods are deleted from the pack for good before the
        ' report is built.
        If grdItems.SelectedRows.Count > 1 Then
            If UI.Question("Вы выбрали несколько позиций, распечатать только их?") Then
                Dim ids As String = ""
                For Each p As Xceed.Grid.DataRow In grdItems.SelectedRows
                    ids &= If(ids = "", "", ",") & p.Cells("itmCode").Value
                Next
                Program.Session.Execute($"delete from [dbo].[TicketPackEntry] where [tieGood] not in ({ids}) and [tiePack] = {c_pack.ID}")
                If (Program.Session.LastException Is Nothing) Then
                    LoadItems()
                End If
            End If
        End If
        Dim rep As New services.Reporting.frmReport
        Dim prms As New Collection
        ' The report receives the pack's ID as its packid parameter.
        prms.Add(New services.Reporting.frmReport.ReportSettings.ReportParams("packid", c_pack.ID))
        rep.LoadReport(".\reports\repTickets.rpt", Program.Session, prms)
        With rep
            .CanExport = False
            .MdiParent = pos.Program.PrimaryWindow
            .Show()
            ' The pack is closed and saved only when the report window's own print button is
            ' clicked; opening the preview alone leaves it editable.
            AddHandler .btnPrint.Click,
                Sub()
                    With c_pack
                        .Closed = Now
                        If .Save Then
                            LockPacketInterface()
                        End If
                    End With
                End Sub

        End With

    End Sub

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        LoadItems()
    End Sub

    Private Sub EditCount(sender As Object, e As Xceed.Grid.EditLeftEventArgs) Handles celldataRowTemplate1Column15.EditLeft
        ' A count below 1 is stored as 1, so 0 or -3 both become 1. The row's Tag supplies the
        ' entry key for the update.
        If sender.Value < 1 Then sender.value = 1
        Program.Session.Execute("update [dbo].[TicketPackEntry] set tieCount = " & sender.Value & " where tieID = " & sender.ParentRow.Tag)
    End Sub

End Class
