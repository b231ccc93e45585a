''' <summary>
''' Pack kind with ID 1 that opens a TicketPacks value in frmPackPriceList.
''' </summary>
Public Class PackTypePrice
    Inherits PackType
    Public Overrides ReadOnly Property ID As Integer
        Get
            Return 1
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Прайс-лист"
        End Get
    End Property

    Public Overrides Sub Open(p As TicketPacks)
        ' Each call builds a fresh form instance.
        Dim f As New frmPackPriceList
        f.Open(p)
    End Sub
End Class
