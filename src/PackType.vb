''' <summary>
''' Base for pack kinds, each giving an ID, a display name and an Open routine for TicketPacks.
''' </summary>
Public MustInherit Class PackType
    Private Shared c_types As Collection
    Public Shared ReadOnly Property Types As Collection
        Get
            ' Lookup runs once; later reads reuse the cached result.
            If c_types Is Nothing Then
                c_types = soldaro.services.Plugin.GetPluginsByType(GetType(PackType))
            End If
            Return c_types
        End Get
    End Property
    Public MustOverride ReadOnly Property ID As Integer
    Public MustOverride ReadOnly Property Name As String
    Public MustOverride Sub Open(p As TicketPacks)

End Class
