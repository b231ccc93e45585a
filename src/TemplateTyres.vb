''' <summary>
''' Ticket template with ID 2, named for tyres.
''' </summary>
Public Class TemplateTyres
    Inherits TicketTemplate
    Public Overrides ReadOnly Property ID As Integer
        Get
            ' Must not clash with other template IDs.
            Return 2
        End Get
    End Property
    Public Overrides ReadOnly Property Name As String
        Get
            Return "Автошины"
        End Get
    End Property
End Class
