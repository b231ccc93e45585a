''' <summary>
''' Fetches TicketTemplate plugins on first read and caches them; each template subclass supplies an
''' ID and display name.
''' </summary>
Module TemplatesModule
    Dim c_templates As Collection
    ReadOnly Property Templates As Collection
        Get
            ' Only the first read triggers the lookup.
            If c_templates Is Nothing Then
                c_templates = soldaro.services.Plugin.GetPluginsByType(GetType(TicketTemplate))
            End If
            Return c_templates
        End Get
    End Property
End Module
Public MustInherit Class TicketTemplate
    Public MustOverride ReadOnly Property ID As Integer
    Public MustOverride ReadOnly Property Name As String
End Class
