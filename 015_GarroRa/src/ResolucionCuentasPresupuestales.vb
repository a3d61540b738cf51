''' <summary>
''' Groups a resolution title with its accounts; the list starts empty.
''' </summary>
Public Class ResolucionCuentasPresupuestales

    Public Property TituloResolucion As String
    Public Property CuentasPresupuestales As New List(Of ResPtoCtas)

End Class
