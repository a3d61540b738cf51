''' <summary>
''' Carries one interface row with bank, branch, accounting account, sign, value and status dates.
''' Only FECHA is nullable and can be empty; the other dates become Date.MinValue when not set.
''' </summary>
Public Class InterfazRecaudos
    Property CD_BANCO As String
    Property SUCURSAL As Integer
    Property EXTRACTO As String
    Property CUENTA_CONTABLE As String
    Property SIGNO As String
    Property VALOR As Decimal
    Property SBRBRO_PRSPSTAL As String
    Property COMCNUM As Integer
    Property FECHA As Date?
    Property COMCNUMP As Integer
    Property NOMBRE_BANCO As String
    Property FECHA_CONSIGNACION_SIEC As Date
    Property FECHA_CONSIGNACION As Date
    Property FECHA_CONTABILIZACION_SIEC As Date
    Property NUMERO_COMPROBANTE As Integer
    Property ESTADO_SIEC As String
    Property FECHA_ESTADO As Date
End Class
