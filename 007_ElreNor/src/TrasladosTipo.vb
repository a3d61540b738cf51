''' <summary>
''' Logic-free record; Clase and Tipo are Byte (0–255), and Confirma is False until set.
''' </summary>
Public Class TrasladosTipo
#Region "Propiedades"
	Public Property Clase As Byte
	Public Property Tipo As Byte
	Public Property NombreTipo As String
	Public Property Cuenta As String
	Public Property Descripcion As String
	Public Property Estado As String
	Public Property Confirma As Boolean
#End Region

End Class
