''' <summary>
''' Modelo para cuentas contables personalizadas por nomina (tabla saminconta_nomina_cuentas).
''' Id, Nomina, Concepto, Codigo.
''' </summary>
Public Class NominaCuenta
    Public Property Id As Integer
    Public Property Nomina As Integer
    ''' <summary>
    ''' Each row pairs a payroll number and a concept text with an account code.
    ''' </summary>
    Public Property Concepto As String
    Public Property Codigo As String
End Class
