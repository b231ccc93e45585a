Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>The module's images (blank placeholders), from My\Resources.resx.</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("soldaro.tickets.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property book() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("book"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property page_ticket_add() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("page_ticket_add"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
