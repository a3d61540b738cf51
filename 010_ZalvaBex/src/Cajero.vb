''' <summary>
''' Cashier record: its code, office, system user, description, return permission, active flag and a
''' Vendedor number, plus seven paired Ini/Fin Date properties, from Luini/LuFin through
''' Doini/DoFin, each pair being a start and end value.
''' </summary>
Public Class Cajero
    Public Property CodCajero As Short
    Public Property Oficina As Short
    Public Property UsuarioSys As String
    Public Property Descripcion As String
    Public Property PuedeHacerDev As Boolean
    Public Property Activo As Boolean
    Public Property Luini As Date
    Public Property Maini As Date
    Public Property MiIni As Date
    Public Property JuIni As Date
    Public Property ViIni As Date
    Public Property SaIni As Date
    Public Property Doini As Date
    Public Property LuFin As Date
    Public Property MaFin As Date
    Public Property MiFin As Date
    Public Property JuFin As Date
    Public Property ViFin As Date
    Public Property SaFin As Date
    Public Property DoFin As Date
    Public Property Vendedor As Short

End Class
