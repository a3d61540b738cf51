''' <summary>
''' Plain data holders with no behavior of their own: SaldoTercero stores an opening and a closing
''' amount around D and C pairs for periods 01 through 13. TipoDeRetencion stores totals plus a
''' nested list of RetencionConceptos. Traslados stores origin and destination fields with a list of
''' Movimiento.
''' </summary>
Public Class SaldoTercero
	Public Property CodCP As String
	Public Property Tercero As Long
	Public Property Cuenta As String
	''' <summary>
	''' Byte holds only 0 to 255, so converting a larger number into it raises an OverflowException.
	''' </summary>
	Public Property Sucursal As Byte
	Public Property SaldoInicial As Decimal
	Public Property Mes01D As Decimal
	Public Property Mes01C As Decimal
	Public Property Mes02D As Decimal
	Public Property Mes02C As Decimal
	Public Property Mes03D As Decimal
	Public Property Mes03C As Decimal
	Public Property Mes04D As Decimal
	Public Property Mes04C As Decimal
	Public Property Mes05D As Decimal
	Public Property Mes05C As Decimal
	Public Property Mes06D As Decimal
	Public Property Mes06C As Decimal
	Public Property Mes07D As Decimal
	Public Property Mes07C As Decimal
	Public Property Mes08D As Decimal
	Public Property Mes08C As Decimal
	Public Property Mes09D As Decimal
	Public Property Mes09C As Decimal
	Public Property Mes10D As Decimal
	Public Property Mes10C As Decimal
	Public Property Mes11D As Decimal
	Public Property Mes11C As Decimal
	Public Property Mes12D As Decimal
	Public Property Mes12C As Decimal
	Public Property Mes13D As Decimal
	Public Property Mes13C As Decimal
	''' <summary>
	''' Nothing here derives SaldoFinal from SaldoInicial and the period pairs, so callers must keep
	''' them consistent.
	''' </summary>
	Public Property SaldoFinal As Decimal
End Class

Public Class TipoDeRetencion
	Public Property TipoR As Decimal
	Public Property NomTR As String
	Public Property ValorRetenido As Decimal
	Public Property ValorBase As Decimal
	Public Property Cant As Decimal
	''' <summary>
	''' The list starts as Nothing; callers must create it before adding entries.
	''' </summary>
	Public Property ConcepRet As List(Of RetencionConceptos)
End Class

Public Class Traslados
	Public Property Tipo As Byte
	Public Property CodigoTraslado As Integer
	Public Property FechaTraslado As Date
	Public Property OficinaOrigen As Byte
	Public Property DocumentoOrigen As Integer
	Public Property UsuarioOrigen As String
	Public Property FechaSistema As Date
	Public Property OficinaDestino As Byte
	Public Property DocumentoDestino As Integer
	Public Property Estado As String
	Public Property UsuarioRecibe As String
	''' <summary>
	''' Date cannot be Nothing, so an unset reception or cancellation date reads as Date.MinValue.
	''' </summary>
	Public Property FechaRecibe As Date
	Public Property Total As Decimal
	Public Property UsuarioAnula As String
	Public Property FechaAnula As Date
	Public Property Actualizado As Boolean
	Public Property Anulado As Boolean
	''' <summary>
	''' Starts as Nothing until assigned, like ConcepRet.
	''' </summary>
	Public Property Movimientos As List(Of Movimiento)
	Public Property EsInventario As Boolean

End Class
