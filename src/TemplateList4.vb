Public Class TemplateList4
    Inherits TicketTemplate
    Public Overrides ReadOnly Property ID As Integer
        Get
            ' IDs are not consecutive (Template5 holds 8); a new template needs an unused one.
            Return 5
        End Get
    End Property
    Public Overrides ReadOnly Property Name As String
        Get
            Return "Список в 4 колонки"
        End Get
    End Property
End Class
