Public Class Template3
    Inherits TicketTemplate
    Public Overrides ReadOnly Property ID As Integer
        Get
            ' Templates hold IDs 0 to 5, one each; new ones need unused values.
            Return 1
        End Get
    End Property
    Public Overrides ReadOnly Property Name As String
        Get
            Return "3 в ряд"
        End Get
    End Property
End Class
