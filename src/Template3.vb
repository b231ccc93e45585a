Public Class Template3
    Inherits TicketTemplate
    Public Overrides ReadOnly Property ID As Integer
        Get
            ' Each template holds its own ID; a new one needs an unused value.
            Return 1
        End Get
    End Property
    Public Overrides ReadOnly Property Name As String
        Get
            Return "3 в ряд"
        End Get
    End Property
End Class
