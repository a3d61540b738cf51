''' <summary>
''' ProcesoCierre holds a closing run's id and date, while ProcesoCierreDetalles records one command
''' each, with its table, reply, success flag and a command total.
''' </summary>
Public Class ProcesoCierre
    Public Property Id As String
    Public Property Fecha As Date
End Class

Public Class ProcesoCierreDetalles
    Public Property Cierre As String
    Public Property NombreTabla As String
    Public Property Comando As String
    Public Property Respuesta As String
    Public Property Exitoso As Boolean
    Public Property Fecha As Date
    Public Property TotalComandos As Integer
End Class
