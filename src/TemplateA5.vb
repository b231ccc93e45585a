''' <summary>
''' Ticket template with ID 4, named for the A5 format.
''' </summary>
Public Class TemplateA5
    Inherits TicketTemplate
    Public Overrides ReadOnly Property ID As Integer
        Get
            ' No other template may reuse 4.
            Return 4
        End Get
    End Property
    Public Overrides ReadOnly Property Name As String
        Get
            Return "А5"
        End Get
    End Property
End Class
