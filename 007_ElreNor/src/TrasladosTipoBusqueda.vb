''' <summary>
''' One transfer type as the types screen lists it: the TrasladosTipo fields plus the names of its
''' resource class (Clase, with its code in CodigoClase) and of its account.
''' </summary>
Public Class TrasladosTipoBusqueda
	Public Property Clase As String
	Public Property CodigoClase As Byte
	Public Property Tipo As Byte
	Public Property Nombre As String
	Public Property Cuenta As String
	Public Property NombreCuenta As String
	Public Property Descripcion As String
	Public Property Estado As String
	Public Property Confirma As Boolean
End Class
