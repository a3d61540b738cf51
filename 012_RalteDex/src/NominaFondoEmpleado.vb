''' <summary>
''' Pairs an employee number with a fund third-party number under a DIAN code; NominaEmpleado keeps
''' a list of these.
''' </summary>
Public Class NominaFondoEmpleado

    Public Property Empleado As Long

    Public Property CodigoDian As String

    Public Property TerceroFondo As Long

End Class
