' Plain property bag describing one table: an identifier, its name, two synchronization timestamps
' and a data count, with no behavior.
Imports VelraRo

Public Class BdLocalTablas

   Public Property id As Decimal
   Public Property NombreTabla As String
   Public Property FechaUltSincronizacion As DateTime
   Public Property FechaUltIntentoSincronizacion As DateTime
   Public Property CantidadDatos As Integer

End Class
