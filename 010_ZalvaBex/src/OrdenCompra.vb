Imports VelraRo
Imports ZalvaBex.Movimiento
Imports BelneLio
Imports ElreNor

Public Class OrdenCompra

#Region "CAMPOS"
	Public Property Secuencial As Integer
	Public Property Oficina As Short
	Public Property Bodega As Short
	Public Property Tercero As Long
	Public Property TerceroEstab As Integer
	Public Property TipoComp As String
	Public Property IdTipoComp As Integer
	Public Property Seccomp As Integer
	Public Property Facturado As Boolean
	Public Property Entregado As Boolean
	Public Property Vendedor As Short
	Public Property Anulado As Boolean
	Public Property Fecha As Date
	Public Property TotalMov As Short
	Public Property ValorMov As Decimal
	Public Property ValorIva As Decimal
	Public Property VrNoBaseTotal As Decimal
	Public Property Comentario As String
	Public Property Usuario As String
	Public Property Terminal As String
	Public Property FechaSys As Date
	Public Property Estado As String
	Public Property Cliente As Boolean
#End Region

	''' <summary>
	''' Campos para el módulo de Restaurante:
	''' </summary>
	Public Property NumMesa As Short
	Public Property RE_Mesero As Integer
	Public Property EsDeRestaurante As Boolean

	Public Property Movimientos As New List(Of OrdenDetalle)
	Public Property ValorTotal As Decimal
	''' <summary>
	''' Convierte un documento de recepción a un documento de inventario
	''' </summary>
	''' <returns>Retorna el mismo documento convertido</returns>
	Public Function ToDocumentoInv() As DocumentoInventario
		Dim Documento As New DocumentoInventario
		' Tercero and Vendedor are copied only when positive, so a zero or negative value leaves
		' the document's own value untouched.
		If Tercero > 0 Then Documento.Tercero = Tercero
		If Vendedor > 0 Then Documento.Vendedor = Vendedor
		' The Cliente flag picks the code passed to every line conversion: "C" when true, "D"
		' otherwise.
		Dim CteProv = If(Cliente, "C", "D")
		Dim ListaMov As New List(Of MovimientoInventario)
		For Each Item In Movimientos
			' Lines whose Producto is null, empty or whitespace produce no movement, so the
			' document can hold fewer movements than the order has lines.
			If String.IsNullOrWhiteSpace(Item.Producto) Then
				Continue For
			End If
			ListaMov.Add(Item.ToMovimientoInv(CteProv, Nothing, False, Nothing, Nothing, Nothing, False))
		Next
		Documento.Movimientos = ListaMov
		Return Documento
	End Function
End Class

Public Class OrdenCompraConsulta
	Inherits OrdenCompra

	Public Property TerceroObjeto As New BelneLio.Cliente
	''' <summary>
	''' Starts from the third party's address and appends the barrio and city labels only when each
	''' is non-empty. For example, address A, barrio B and no city give "A Barrio: B". A missing
	''' TerceroObjeto gives an empty string.
	''' </summary>
	Public ReadOnly Property DireccionTercero As String
		Get
			Dim Direccion As String = ""

			If IsNothing(TerceroObjeto) Then
				Return ""
			End If

			Direccion = TerceroObjeto.Direccion
			If Not String.IsNullOrEmpty(TerceroObjeto.Barrio) Then
				Direccion &= " Barrio: " & TerceroObjeto.Barrio
			End If
			If Not String.IsNullOrEmpty(TerceroObjeto.NombreCiudad) Then
				Direccion &= " - Ciudad: " & TerceroObjeto.NombreCiudad
			End If
			Return Direccion
		End Get
	End Property
	Public Property ObjetoOficina As New VelraRo.Oficina()
	Public Property ObjetoComprobante As New ElreNor.Comprobante()
	Public Property VendedorObjeto As New Vendedor
End Class

Public Class ConsultaPedidos
	Inherits OrdenCompra

	Public Property Documento As String
	Public Property Nombre As String
	Public Property Total As Decimal
End Class

Public Class OrdenDetalle

	Public Sub New()

	End Sub

	Public Property Sec As Integer
	Public Property Item As Short
	Public Property NumOrden As Integer
	Public Property Producto As String
	Public Property Bodega As Short
	Public Property Descripcion As String
	Public Property Cantidad As Decimal
	Public Property Valor As Decimal
	Public Property CantPres As Decimal
	Public Property UnidPres As Decimal
	Public Property CodPres As Short
	Public Property ValIva As Decimal
	Public Property PorcIva As Decimal
	Public Property VrNoBase As Decimal
	Public Property Presenta As String
	Public Property TextoSeriales As String
	Public Property Facturado As Boolean
	Public Property Comentario As String
	Public Property Descuento As Decimal
	Public Property PorcDesc As Decimal
	Public Property Individualizado As Boolean
	Public Property CodConfigInd As Integer
	Public Property Talla As String
	Public Property Lote As String
	Public Property FechaVence As String
	Public Property Anulado As Boolean
	Public Property NumEquipo As Long
	Public Property Despachado As Boolean
	Public Property Entregado As Boolean
	Public Property EsDeProdItem As Boolean
	Public Property SecProdItem As Integer
	Public Property EstadoEnCocina As Byte
	Public Property TablaImp As Integer
	Public Property ValorImp As Decimal

	Public Property TablaIva As Integer

	Public Property CodigoProveedor As String

	Public Property CodigoBarras As String

	Public Property CantDesp As Decimal

	''' <summary>The line itself, as the selection popup's Editar trigger (DetalleADestinoConverter) reads it; not sent to the API.</summary>
	<Newtonsoft.Json.JsonIgnore> Public ReadOnly Property DatoAnalisar As Object
		Get
			Return Me
		End Get
	End Property

	Private _ValorTotal As Decimal

	''' <summary>
	''' A stored zero counts as unset, so the getter falls back to Valor + ValIva. For example,
	''' Valor 100 and ValIva 19 give 119. Assigning 0 brings the fallback back.
	''' </summary>
	Public Property ValorTotalFinal As Decimal
		Get
			If _ValorTotal = 0 Then
				Return Valor + ValIva
			Else
				Return _ValorTotal
			End If
		End Get
		Set(value As Decimal)
			_ValorTotal = value
		End Set
	End Property


	Private _ValorUnidad As Decimal

	Public Property ValorUnidad As Decimal
		Get
			' A stored zero again means unset. The derived value also needs a positive final
			' total, so a zero or negative ValorTotalFinal returns 0.
			If _ValorUnidad = 0 Then
				If ValorTotalFinal > 0 AndAlso CantPres <> 0 Then
					' When no unit value is stored, it is derived from the final total plus
					' the discount, spread over CantPres. For example, total 110, discount 10
					' and CantPres 4 give 30. A zero CantPres gives a unit value of 0.
					Return (ValorTotalFinal + Descuento) / CantPres
				Else
					Return 0
				End If

			Else
				Return _ValorUnidad
			End If
		End Get
		Set(value As Decimal)
			_ValorUnidad = value
		End Set
	End Property

	''' <summary>
	''' Sale value without the extra tax, for example Valor 100 and ValorImp 8 give 92.
	''' </summary>
	Public ReadOnly Property ValorVenta As Decimal
		Get
			Return Valor - ValorImp
		End Get
	End Property

	''' <summary>
	''' ItemOrden reads Item. Its setter ignores the value, so writing to it never changes Item.
	''' </summary>
	Public Property ItemOrden As Short
		Get
			Return Item
		End Get
		Set(value As Short)

		End Set
	End Property

End Class
