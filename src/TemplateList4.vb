Public Class TemplateList4
    Inherits TicketTemplate
    Public Overrides ReadOnly Property ID As Integer
        Get
            ' ID 5 is the highest in use; a new template can take 6.
            Return 5
        End Get
    End Property
    Public Overrides ReadOnly Property Name As String
        Get
            Return "Список в 4 колонки"
        End Get
    End Property
End Class
