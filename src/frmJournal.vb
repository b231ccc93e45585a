' Shows a journal of ticket packs that have no close date, read from the ticket_journal view into
' the grdItems grid. LoadItems first calls SetFilter to rewrite the scope half of the shared
' c_filter array, then rebuilds every grid row; loading the form, clicking refresh and ReloadData
' all run it. Each row's Tag holds its tipID, which double-click opening and deletion read back.
Imports soldaro.pos
Imports soldaro.shop
Imports soldaro.services
Imports soldaro.ui

Public Class frmJournal
    ''' <summary>
    ''' Element 0 keeps only unclosed packs; element 1 is overwritten by SetFilter before each
    ''' query.
    ''' </summary>
    Dim c_filter() As String = {"[tipClosed] is null", ""}

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Public Sub ReloadData()
        LoadItems()
    End Sub

    Private Sub SetFilter()
        ' Прочитаем права доступа к складу
        Dim _current_devision_only As Boolean = Rights.GetRight("tick_anydevision") = "True"

        ' Если доступ не ограничен текущим отделом, то
        ' покажем пакеты всех отделов его склада
        If Not _current_devision_only Then
            ' Unless the tick_anydevision right reads exactly "True", rows are scoped to the
            ' current division's warehouse; with it, only to the current division's ID.
            c_filter(1) = String.Format("otdWarehouse={0}", DevisionServices.CurrentDevision.Warehouse)
        Else
            c_filter(1) = String.Format("otdID = {0}", DevisionServices.CurrentDevision.ID)
        End If
    End Sub

    Private Sub LoadItems()
        SetFilter()

        ' Highest tipID comes first, so the newest packs head the list.
        Dim _sql As String = String.Format("select * from ticket_journal {0} order by tipID desc", _
                                           mdlSQL.GetFilter(c_filter))
        Dim rs As SessionReader = Session.ExecuteReader(_sql, False, Nothing)
        Dim _rw As Xceed.Grid.DataRow

        grdItems.BeginInit()
        grdItems.DataRows.Clear()

        Do While rs.Read
            _rw = grdItems.DataRows.AddNew

            ' The Tag keeps the raw tipID for ShowPack and btnDelete_Click.
            _rw.Tag = rs("tipID")
            _rw.Cells("itmID").Value = CInt(rs("tipID"))
            ' Определяем тип пакета
            Dim _PackType As PackType = PackType.Types(CStr(rs("tipType")))
            _rw.Cells("itmType").Value = _PackType.Name
            _rw.Cells("itmDevision").Value = CStr(rs("otdName"))
            _rw.Cells("itmDate").Value = CDate(rs("tipDate"))
            _rw.Cells("itmAuthor").Value = CStr(rs("mngName"))

            _rw.EndEdit()
        Loop


        rs.Close()
        grdItems.EndInit()

    End Sub

    Private Sub frmJournal_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadItems()
    End Sub

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        LoadItems()
    End Sub

    Private Sub ShowPack(sender As Object, e As EventArgs) Handles celldataRowTemplate1Column1.DoubleClick, celldataRowTemplate1Column11.DoubleClick, celldataRowTemplate1Column12.DoubleClick, celldataRowTemplate1Column13.DoubleClick
        ' если еще не закрыт..
        Dim _pack As TicketPacks = New TicketPacks(CInt(sender.ParentRow.Tag), Nothing)
        ' The pack is reread by its ID, so a close date other than Date.MinValue means it was
        ' closed after this list was loaded.
        If _pack.Closed <> Date.MinValue Then
            UI.Alert("Пакет был уже распечатан другим пользователем. Обновите список", Nothing)
            Exit Sub
        End If

        _pack.Open()
    End Sub


    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        ' Собираем ID пакетов для удаления
        Dim _ids As String = ""
        For Each _dr As Xceed.Grid.DataRow In grdItems.SelectedRows
            ' Tags 5 and 9 give "5,9", which goes straight into the IN clause.
            _ids &= If(_ids = "", "", ",") & _dr.Tag
        Next
        If _ids = "" Then Exit Sub

        ' удаляем выбранные пакеты ценников
        If UI.Question("Вы действительно хотите удалить выбранные пакеты?", Nothing) Then
            Session.Execute(String.Format("delete from [dbo].[TicketPacks] where tipID in ({0})", _ids), False, Nothing)

            ' The list is reloaded only when the delete raised no exception.
            If Session.LastException Is Nothing Then LoadItems()
        End If
    End Sub

End Class
