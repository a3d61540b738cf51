''' <summary>
''' Holds one row of balance detail for a document: Sucursal, Cuenta, Tercero, the document number
''' and two dates, an opening balance, a pair of Decimal amounts for each of thirteen numbered month
''' slots, a closing balance, NumAbonos, remarks and Estado. Every property reads and writes its own
''' private backing field directly. None of them validates, derives a value or shares state with
''' another member or instance. Whatever fills the object is responsible for making the numbers
''' agree.
''' </summary>
Public Class Ndetalles
	''' <summary>
	''' Sucursal is a Byte, so it holds only 0 to 255. Converting a larger or negative number into
	''' it, for example from an Integer, raises an OverflowException before the setter runs.
	''' </summary>
	Private _Sucursal As Byte
	Private _Cuenta As String
	''' <summary>
	''' Tercero is a Long here, but ObligacionExtrajudicial keeps its Tercero as an Integer. Moving
	''' a value from this class into that one narrows it, and it overflows above 2,147,483,647.
	''' </summary>
	Private _Tercero As Long
	Private _NumDoc As String
	''' <summary>
	''' A Date field that is never set stays at Date.MinValue (1 January 0001, midnight), not
	''' Nothing. To detect a missing date, compare against Date.MinValue.
	''' </summary>
	Private _FechaDoc As Date
	Private _FechaVence As Date
	''' <summary>
	''' SaldoInicial, the month fields and SaldoFinal are stored independently. No member sums them,
	''' so SaldoFinal equals SaldoInicial adjusted by the month amounts only if whoever fills the
	''' object makes it so.
	''' </summary>
	Private _SaldoInicial As Decimal
	''' <summary>
	''' The month amounts come in D and C pairs numbered 01 to 13, giving 26 Decimal fields. Each
	''' defaults to 0D, so an unfilled month reads as zero rather than as absent.
	''' </summary>
	Private _Mes01D As Decimal
	Private _Mes01C As Decimal
	Private _Mes02D As Decimal
	Private _Mes02C As Decimal
	Private _Mes03D As Decimal
	Private _Mes03C As Decimal
	Private _Mes04D As Decimal
	Private _Mes04C As Decimal
	Private _Mes05D As Decimal
	Private _Mes05C As Decimal
	Private _Mes06D As Decimal
	Private _Mes06C As Decimal
	Private _Mes07D As Decimal
	Private _Mes07C As Decimal
	Private _Mes08D As Decimal
	Private _Mes08C As Decimal
	Private _Mes09D As Decimal
	Private _Mes09C As Decimal
	Private _Mes10D As Decimal
	Private _Mes10C As Decimal
	Private _Mes11D As Decimal
	Private _Mes11C As Decimal
	Private _Mes12D As Decimal
	Private _Mes12C As Decimal
	''' <summary>
	''' Mes13 is a thirteenth slot beyond twelve, and the class treats it exactly like the other
	''' twelve.
	''' </summary>
	Private _Mes13D As Decimal
	Private _Mes13C As Decimal
	Private _SaldoFinal As Decimal
	''' <summary>
	''' NumAbonos is a plain Integer with no range check, so zero and negative counts are stored as
	''' given.
	''' </summary>
	Private _NumAbonos As Integer
	''' <summary>
	''' String fields start as Nothing, not as empty strings. Reading Observaciones or Estado before
	''' assignment returns Nothing, and calling a string method on that result throws a
	''' NullReferenceException.
	''' </summary>
	Private _Observaciones As String
	Private _Estado As String

	''' <summary>
	''' Each property below is a pass-through. Get returns the backing field and Set overwrites it
	''' with no validation or change notification, so setting a value twice keeps only the last one.
	''' </summary>
	Public Property Sucursal As Byte
		Get
			Return _Sucursal
		End Get
		Set(value As Byte)
			_Sucursal = value
		End Set
	End Property

	Public Property Cuenta As String
		Get
			Return _Cuenta
		End Get
		Set(value As String)
			_Cuenta = value
		End Set
	End Property

	Public Property Tercero As Long
		Get
			Return _Tercero
		End Get
		Set(value As Long)
			_Tercero = value
		End Set
	End Property

	Public Property NumDoc As String
		Get
			Return _NumDoc
		End Get
		Set(value As String)
			_NumDoc = value
		End Set
	End Property

	Public Property FechaDoc As Date
		Get
			Return _FechaDoc
		End Get
		Set(value As Date)
			_FechaDoc = value
		End Set
	End Property

	Public Property FechaVence As Date
		Get
			Return _FechaVence
		End Get
		Set(value As Date)
			_FechaVence = value
		End Set
	End Property

	Public Property SaldoInicial As Decimal
		Get
			Return _SaldoInicial
		End Get
		Set(value As Decimal)
			_SaldoInicial = value
		End Set
	End Property

	''' <summary>
	''' Mes01D through Mes13C all follow the same pattern, and nothing here reaches them by index.
	''' To add or rename a month pair, change the field and its property together.
	''' </summary>
	Public Property Mes01D As Decimal
		Get
			Return _Mes01D
		End Get
		Set(value As Decimal)
			_Mes01D = value
		End Set
	End Property

	Public Property Mes01C As Decimal
		Get
			Return _Mes01C
		End Get
		Set(value As Decimal)
			_Mes01C = value
		End Set
	End Property

	Public Property Mes02D As Decimal
		Get
			Return _Mes02D
		End Get
		Set(value As Decimal)
			_Mes02D = value
		End Set
	End Property

	Public Property Mes02C As Decimal
		Get
			Return _Mes02C
		End Get
		Set(value As Decimal)
			_Mes02C = value
		End Set
	End Property

	Public Property Mes03D As Decimal
		Get
			Return _Mes03D
		End Get
		Set(value As Decimal)
			_Mes03D = value
		End Set
	End Property

	Public Property Mes03C As Decimal
		Get
			Return _Mes03C
		End Get
		Set(value As Decimal)
			_Mes03C = value
		End Set
	End Property

	Public Property Mes04D As Decimal
		Get
			Return _Mes04D
		End Get
		Set(value As Decimal)
			_Mes04D = value
		End Set
	End Property

	Public Property Mes04C As Decimal
		Get
			Return _Mes04C
		End Get
		Set(value As Decimal)
			_Mes04C = value
		End Set
	End Property

	Public Property Mes05D As Decimal
		Get
			Return _Mes05D
		End Get
		Set(value As Decimal)
			_Mes05D = value
		End Set
	End Property

	Public Property Mes05C As Decimal
		Get
			Return _Mes05C
		End Get
		Set(value As Decimal)
			_Mes05C = value
		End Set
	End Property

	Public Property Mes06D As Decimal
		Get
			Return _Mes06D
		End Get
		Set(value As Decimal)
			_Mes06D = value
		End Set
	End Property

	Public Property Mes06C As Decimal
		Get
			Return _Mes06C
		End Get
		Set(value As Decimal)
			_Mes06C = value
		End Set
	End Property

	Public Property Mes07D As Decimal
		Get
			Return _Mes07D
		End Get
		Set(value As Decimal)
			_Mes07D = value
		End Set
	End Property

	Public Property Mes07C As Decimal
		Get
			Return _Mes07C
		End Get
		Set(value As Decimal)
			_Mes07C = value
		End Set
	End Property

	Public Property Mes08D As Decimal
		Get
			Return _Mes08D
		End Get
		Set(value As Decimal)
			_Mes08D = value
		End Set
	End Property

	Public Property Mes08C As Decimal
		Get
			Return _Mes08C
		End Get
		Set(value As Decimal)
			_Mes08C = value
		End Set
	End Property

	Public Property Mes09D As Decimal
		Get
			Return _Mes09D
		End Get
		Set(value As Decimal)
			_Mes09D = value
		End Set
	End Property

	Public Property Mes09C As Decimal
		Get
			Return _Mes09C
		End Get
		Set(value As Decimal)
			_Mes09C = value
		End Set
	End Property

	Public Property Mes10D As Decimal
		Get
			Return _Mes10D
		End Get
		Set(value As Decimal)
			_Mes10D = value
		End Set
	End Property

	Public Property Mes10C As Decimal
		Get
			Return _Mes10C
		End Get
		Set(value As Decimal)
			_Mes10C = value
		End Set
	End Property

	Public Property Mes11D As Decimal
		Get
			Return _Mes11D
		End Get
		Set(value As Decimal)
			_Mes11D = value
		End Set
	End Property

	Public Property Mes11C As Decimal
		Get
			Return _Mes11C
		End Get
		Set(value As Decimal)
			_Mes11C = value
		End Set
	End Property

	Public Property Mes12D As Decimal
		Get
			Return _Mes12D
		End Get
		Set(value As Decimal)
			_Mes12D = value
		End Set
	End Property

	Public Property Mes12C As Decimal
		Get
			Return _Mes12C
		End Get
		Set(value As Decimal)
			_Mes12C = value
		End Set
	End Property

	Public Property Mes13D As Decimal
		Get
			Return _Mes13D
		End Get
		Set(value As Decimal)
			_Mes13D = value
		End Set
	End Property

	Public Property Mes13C As Decimal
		Get
			Return _Mes13C
		End Get
		Set(value As Decimal)
			_Mes13C = value
		End Set
	End Property

	''' <summary>
	''' SaldoFinal is set directly and never recalculated. Changing any month amount afterwards
	''' leaves it unchanged until it is assigned again.
	''' </summary>
	Public Property SaldoFinal As Decimal
		Get
			Return _SaldoFinal
		End Get
		Set(value As Decimal)
			_SaldoFinal = value
		End Set
	End Property

	Public Property NumAbonos As Integer
		Get
			Return _NumAbonos
		End Get
		Set(value As Integer)
			_NumAbonos = value
		End Set
	End Property

	Public Property Observaciones As String
		Get
			Return _Observaciones
		End Get
		Set(value As String)
			_Observaciones = value
		End Set
	End Property

	''' <summary>
	''' Estado is free text here, unlike NotasEstadosFinancieros.Estado, which is a Byte. No set of
	''' allowed values is enforced.
	''' </summary>
	Public Property Estado As String
		Get
			Return _Estado
		End Get
		Set(value As String)
			_Estado = value
		End Set
	End Property
End Class
