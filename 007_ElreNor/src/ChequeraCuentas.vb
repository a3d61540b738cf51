''' <summary>
''' Holds only code, name and Agotada flag; AgotadaTexto yields "Agotada" when the flag is True,
''' else "Disponible".
''' </summary>
Public Class ChequeraCuentas

	Public Property CodChequera As Short
	Public Property NomChequera As String

	Public Property Agotada As Boolean
	Public ReadOnly Property AgotadaTexto As String
		Get
			If Agotada = False Then
				Return "Disponible"
			Else
				Return "Agotada"
			End If
		End Get
	End Property
End Class
