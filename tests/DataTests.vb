''' <summary>
''' These tests check how packs and plugin lists persist and load, each inside Reset, so no packs,
''' locks or layouts are left over. The first saves a new pack and expects it to stop being new,
''' with one unclosed journal row for it. Reloading it by ID gives back its type, department,
''' author, GUID and extra values, including a value with a quote in it. An unset Closed reads as
''' Date.MinValue until a save stores a time. The second expects 7 layouts and 2 pack kinds, keyed
''' by their ID strings.
''' </summary>
Public Class DataTests
    <Fact>
    Public Sub NewPack_IsSavedUnprinted_AndReadBack()
        Reset(Sub()
                  Dim p As New TicketPacks(0) With {.Type = 1, .Devision = 2}
                  p.SetEx("pricetitle", "Акция 'лето'")
                  Assert.True(p.Save())
                  Assert.False(p.IsNew)
                  Assert.Equal(1L, CLng(Sql("SELECT COUNT(*) FROM ticket_journal WHERE tipID = @p0 AND tipClosed IS NULL AND mngName = 'Администратор'", p.ID)))
                  Dim r As New TicketPacks(p.ID)
                  Assert.Equal({1, 2}, {r.Type, r.Devision})
                  Assert.Equal("admin", r.Author)
                  Assert.Equal(p.GUID, r.GUID)
                  Assert.Equal(Date.MinValue, r.Closed)
                  Assert.Equal("Акция 'лето'", r.GetEx("pricetitle"))
                  Assert.Equal("нет", r.GetEx("exclude", "нет"))
                  Assert.IsType(Of PackTypePrice)(r.GetDefinition())
                  r.Closed = Now
                  Assert.True(r.Save())
                  Assert.NotEqual(Date.MinValue, New TicketPacks(p.ID).Closed)
              End Sub)
    End Sub

    <Fact>
    Public Sub LayoutsAndPackKinds_AreFoundAsPluginsById()
        Reset(Sub()
                  Assert.Equal(7, TemplatesModule.Templates.Count)
                  Assert.Equal("4 в ряд", CType(TemplatesModule.Templates("0"), TicketTemplate).Name)
                  Assert.Equal("5 в ряд", CType(TemplatesModule.Templates("8"), TicketTemplate).Name)
                  Assert.Equal(2, PackType.Types.Count)
                  Assert.IsType(Of PackTypeDefault)(PackType.Types("0"))
                  Assert.Equal("Прайс-лист", CType(PackType.Types("1"), PackType).Name)
              End Sub)
    End Sub
End Class
