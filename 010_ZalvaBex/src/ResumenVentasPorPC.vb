''' <summary>
''' Sales count and total value for one document type on one PC.
''' </summary>
Public Class ResumenVentasPorPC
    Public Property TipoDoc As String

    Public Property PC As String

    Public Property cantidad As Integer

    Public Property ValorTotal As Decimal
End Class
