''' <summary>
''' Ticket template with ID 0, named for four per row.
''' </summary>
Public Class Template4
    Inherits TicketTemplate
    Public Overrides ReadOnly Property ID As Integer
        Get
            ' Must stay unique among templates.
            Return 0
        End Get
    End Property
    Public Overrides ReadOnly Property Name As String
        Get
            Return "4 в ряд"
        End Get
    End Property
End Class
