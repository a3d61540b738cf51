''' <summary>
''' Pairs a base account with an account, each with code and name, plus a plan number and seven
''' flags; there is no logic, and unset flags read False.
''' </summary>
Public Class PlanCuentasBase
    Public Property CodigoCuentaBase As String
    Public Property CodigoCuenta As String
    Public Property NombreCuentaBase As String
    Public Property NombreCuenta As String
    Public Property PlanContable As Integer
    Public Property Disponible As Boolean
    Public Property Clasificacion As Boolean
    Public Property CentroCosto As Boolean
    Public Property Naturaleza As Boolean
    Public Property Detalla As Boolean
    Public Property Adicionar As Boolean

End Class
