''' <summary>
''' Ticket template that reports a fixed identifier of 8 and its own display name, with no other
''' behavior.
''' </summary>
Public Class Template5
    Inherits TicketTemplate

    Public Overrides ReadOnly Property ID As Integer
        Get
            Return 8
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "5 в ряд"
        End Get
    End Property
End Class
