''' <summary>
''' Carries the same chequebook fields as Chequera plus a Banco string; AgotadaTexto keeps the same
''' rule, "Agotada" for True and "Disponible" for False.
''' </summary>
Public Class ChequeraDTO

	Public Property NumCuenta As String
	Public Property Banco As String
	Public Property CodChequera As Short
	Public Property NomChequera As String
	Public Property NumSiguiente As Integer
	Public Property NumInicial As Integer
	Public Property NumFinal As Integer
	Public Property NumCheques As Integer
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
