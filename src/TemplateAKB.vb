''' <summary>
''' Ticket template with ID 3, named for batteries.
''' </summary>
Public Class TemplateAKB
    Inherits TicketTemplate
    Public Overrides ReadOnly Property ID As Integer
        Get
            ' Unique; Tyres holds 2 and A5 holds 4.
            Return 3
        End Get
    End Property
    Public Overrides ReadOnly Property Name As String
        Get
            Return "Аккумуляторы"
        End Get
    End Property
End Class
