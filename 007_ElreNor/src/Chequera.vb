''' <summary>
''' Plain data holder for a chequebook's account, cheque count, number range and next number;
''' AgotadaTexto turns the Agotada flag into display text, "Agotada" when True, otherwise
''' "Disponible".
''' </summary>
Public Class Chequera

	Public Property CodChequera As Short
	Public Property NumCuenta As String
	Public Property NomChequera As String
	Public Property NumCheques As Integer
	Public Property NumInicial As Integer
	Public Property NumFinal As Integer
	Public Property NumSiguiente As Integer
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
