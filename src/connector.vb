' Plugs a price-ticket module into the point-of-sale host by declaring its identifier and rights.
' On connect it adds a ribbon group to the primary window's sales page, holding a new-pack submenu
' with one button per pack type and a journal button. Button availability is recomputed from
' rights each time GlobalAutentification raises UserIn. Creating a pack saves a TicketPacks record
' for the chosen division and then opens it, while the journal form is kept as a single reused
' instance.
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Ribbon
Imports soldaro.shop
Imports soldaro.pos

Public Class connector
    Inherits classEmptyJournal
#Region "Demands"
    Public Overrides ReadOnly Property ID As String
        Get
            Return "tickets"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Ценники"
        End Get
    End Property

    Public Overrides ReadOnly Property IsEnabled As Boolean
        Get
            Return True
        End Get
    End Property
#End Region

#Region "Rights"
    Private Sub RefreshRights(s As services.Session)
        ' Rights come back as strings, and only the exact text "True" enables a button, so any
        ' other value disables it.
        btnNewPack.Enabled = Rights.GetRight("tick_create") = "True"
        btnJornal.Enabled = Rights.GetRight("tick_journal") = "True"
    End Sub

    Public Overrides Function GetRightsDefinition() As RightsDefinitions
        ' The third argument of each right uses the same "True"/"False" text that RefreshRights
        ' and the pack handler compare against.
        Dim definitions As New RightsDefinitions("tickets")
        With definitions
            With .AddGroup("ticket_main", "Общее")
                .AddRight("tick_create", "Создание пакета", "False")
                .AddRight("tick_journal", "Журнал", "False")
                .AddRight("tick_anydevision", "Только текущий отдел", "True")
                .AddRight("tick_lock", "Блокировка печати", "False")
                .AddRight("tick_changetemplate", "Смена шаблона ценника", "False")
            End With
        End With
        Return definitions
    End Function
#End Region

#Region "Connect"
    Public Overrides Sub OnConnect()
        ' Rights are applied only when UserIn fires after connection; nothing here applies them
        ' for a session already active at connect time.
        AddHandler GlobalAutentification.UserIn, AddressOf RefreshRights
        pos.Program.PrimaryWindow.ripSales.Groups.Add(grpTickets)
        grpTickets.ItemLinks.Add(btnNewPack)

        For Each t As PackType In PackType.Types
            ' The PackType is kept in Tag so the one shared click handler can tell which type was
            ' chosen.
            Dim b As New BarButtonItem With {.Caption = t.Name, .Tag = t}

            AddHandler b.ItemClick,
                Sub(sender As Object, e As ItemClickEventArgs)
                    Dim tp As PackType = DirectCast(e.Item.Tag, PackType)
                    Dim p As New TicketPacks(0, Nothing) With {.Type = tp.ID}
                    ' With this right set to "True" the current division is used directly;
                    ' otherwise the user picks a division limited to the current division's
                    ' warehouse.
                    If Rights.GetRight("tick_anydevision") = "True" Then
                        p.Devision = DevisionServices.CurrentDevision.ID
                    Else
                        Dim frm As New frmDevisionSelect
                        Dim dev As Devision = frm.SelectDevision({String.Format("otdWarehouse = {0}", DevisionServices.CurrentDevision.Warehouse)})
                        ' Cancelling the selection returns before Save, so no pack is created.
                        If dev Is Nothing Then Return
                        p.Devision = dev.ID
                    End If
                    ' Open is reached only after a successful Save; on failure an error is shown
                    ' and nothing opens.
                    If p.Save(Nothing) Then
                        p.Open()
                    Else
                        UI.Error("Не удалось создать пакет выбранного типа", Nothing)
                    End If
                End Sub
            btnNewPack.ItemLinks.Add(b)
        Next

        ' The journal button is added after the loop, so it follows the new-pack submenu in the
        ' group.
        grpTickets.ItemLinks.Add(btnJornal)
    End Sub
#End Region

#Region "Ribbon"
    Private WithEvents grpTickets As New RibbonPageGroup("Ценники") With {.ShowCaptionButton = False}
    Private WithEvents btnNewPack As New BarSubItem With {.Caption = "Новый пакет", .Hint = "Новый пакет ценников", .RibbonStyle = RibbonItemStyles.Large, .LargeGlyph = My.Resources.page_ticket_add}
    Private WithEvents btnJornal As New BarButtonItem With {.RibbonStyle = RibbonItemStyles.SmallWithText,
                                                            .Caption = "Журнал", .Hint = "Журнал пакетов ценников",
                                                            .Glyph = My.Resources.book}
    Private c_journal As frmJournal

    Private Sub btnJornal_ItemClick(ByVal sender As Object, ByVal e As ItemClickEventArgs) Handles btnJornal.ItemClick
        ' The form is created and shown as an MDI child the first time or after it was closed and
        ' disposed; otherwise the existing instance reloads its data and is brought forward.
        If c_journal Is Nothing OrElse c_journal.IsDisposed Then
            c_journal = New frmJournal
            With c_journal
                .MdiParent = pos.Program.PrimaryWindow
                .Show()
            End With
        Else
            c_journal.ReloadData()
            c_journal.Activate()
        End If
    End Sub
#End Region

End Class
