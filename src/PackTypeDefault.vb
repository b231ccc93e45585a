''' <summary>
''' Pack kind with ID 0 that opens a TicketPacks value in frmPack.
''' </summary>
Public Class PackTypeDefault
    Inherits PackType
    Public Overrides ReadOnly Property ID As Integer
        Get
            Return 0
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Запчасти"
        End Get
    End Property

    Public Overrides Sub Open(p As TicketPacks)
        ' A new form is made on each call.
        Dim f As New frmPack
        f.Open(p)
    End Sub
End Class
