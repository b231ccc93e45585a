Imports DevExpress.XtraBars

Public Class ConnectTests
    <Fact>
    Public Sub Connect_AddsGroupWithPackTypesAndJournal_AndRegistersRights()
        Reset(Sub()
                  Dim links = Group().ItemLinks
                  Assert.Equal({"Новый пакет", "Журнал"}, links.Select(Function(l) l.Caption))
                  Assert.Equal({"Запчасти", "Прайс-лист"}, DirectCast(links(0), BarSubItem).ItemLinks.Select(Function(l) l.Caption))
                  ' Reset deletes every Rights row of logins other than admin, so the seller
                  ' values asserted next do not come from rows the setup stored.
                  pos.Program.LogIn("seller")
                  Assert.Equal("True", Rights.GetRight("tick_anydevision"))
                  Assert.Equal("False", Rights.GetRight("tick_lock"))
              End Sub)
    End Sub

    <Fact>
    Public Sub UserIn_EnablesButtonsOnlyForExactTrue()
        Reset(Sub()
                  Dim links = Group().ItemLinks
                  Assert.True(links(0).Enabled AndAlso links(1).Enabled)
                  pos.Program.LogIn("seller")
                  Assert.False(links(0).Enabled OrElse links(1).Enabled)
                  ' A lowercase value must not enable anything: after the next login the new-pack
                  ' button stays disabled, while the journal button, under Reset's "True" rights,
                  ' is enabled.
                  SetRight("tick_create", "true")
                  pos.Program.LogIn("admin")
                  Assert.False(links(0).Enabled)
                  Assert.True(links(1).Enabled)
              End Sub)
    End Sub
End Class
