''' <summary>
''' Carries one interface row: year, month, type, accounting account, nature, value, movement date.
''' </summary>
Public Class InterfazVentas
    Property ANO As Integer
    Property MES As Integer
    Property TIPO As Integer
    Property CUENTA_CONTABLE As String
    Property NATURALEZA As String
    Property VALOR As Decimal
    Property COMCNUM As Integer
    Property FECHA_MOVIMIENTO As Date
End Class
