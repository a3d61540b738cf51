' Row shape for a journal-book listing: account, name, date text, debit and credit totals and a
' count.
Imports GarroRa
Imports BelneLio

Public Class LibroDiario

    Property Cta As String
    Property Nom As String
    Property Doc_FechaDoc As String
    Property DB As Decimal
    Property CR As Decimal
    Property cant As Integer

    ReadOnly Property Fecha As Date
        Get
            ' The date text converts implicitly to Date, so text that does not parse as a date
            ' throws here.
            Return Doc_FechaDoc
        End Get
    End Property

End Class
