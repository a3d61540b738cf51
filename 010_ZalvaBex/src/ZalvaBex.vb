Imports BelneLio
Imports VelraRo
Imports ElreNor

#Region "CONVERSION"
Public Class ConversionDocumento
	Public Property Secuencial As Long
	Public Property Oficina As Integer
	Public Property TipoComp As String
	Public Property IdTipoComp As Byte

	Public Property SecComp As Long
	Public Property FechaDoc As Date
	Public Property FechaSys As Date
	Public Property Anulado As Boolean
	Public Property Contabilizado As Boolean
	Public Property DocInventario As Long

	Public Property UsuarioCrea As String
	Public Property FechaCrea As Date
	Public Property TerminalCrea As String
	Public Property Comentario As String
	Public Property Bodega As Integer
	Public Property CC As Integer

	Public ReadOnly Property TipoConId As String
		Get
			' Joins the type code and its numeric id with a hyphen, so TipoComp "FV" with
			' IdTipoComp 3 gives "FV-3".
			Return TipoComp & "-" & Me.IdTipoComp
		End Get
	End Property
	''' <summary>
	''' Starts as an empty list, so callers can add movements without creating one first.
	''' </summary>
	Public Property Movimientos As New List(Of ConversionDocumentoMovimiento)
End Class

Public Class ConversionDocumentoMovimiento
	' Variables en tabla 
	Public Property Secuencial As Integer
	Public Property DocConver As Long
	Public Property NumConversion As Integer
	Public Property Cantidad As Decimal
	Public Property BodOrigen As Integer
	Public Property BodDestino As Integer
	Public Property NombreConversion As String

	'Extras para manipulacion
	Public Property Conversion As Conversion
	Public Property CentroCostoOrigen As Integer
	Public Property CentroCostoDestino As Integer
End Class
Public Class ConversionOtros
	Public Property CodigoConversion As Integer
	Public Property CodigoConcepto As Integer
	Public Property Valor As Decimal
	Public Property Nombre As String
End Class

Public Class ConversionProducto
	Public Property CodigoConversion As String
	Public Property CodProducto As String
	Public Property Cantidad As Decimal
	Public Property Costo As Decimal
	Public Property Porcentaje As Decimal
	Public Property Tipoconversion As Byte
	Public Property Bodega As Byte

	''' <summary>
	''' extras para facil asignacion
	''' </summary>
	Public Property NombreProd As String
	Public Property Referencia As String

	''' <summary>
	''' Starts empty, like the document's movement list.
	''' </summary>
	Public Property ListaExistencias As New List(Of ProductoBodega)

End Class

#End Region


#Region "COTIZACIONES"
Public Class Cotizacion
	Public Property Secuencial As Integer
	Public Property IdentificacionCliente As String
	Public Property ClienteEstablecimiento As Integer
	Public Property NombreCliente As String
	Public Property Ciudad As String
	Public Property Fecha As Date
	Public Property Asunto As String
	Public Property ValorTotal As Decimal
	Public Property Notas As Byte()
	Public Property Fechasistema As Date
	Public Property Usuario As String
	Public Property Facturado As Boolean

	Public Property TipoComp As String
	Public Property IdTipoComp As Integer
	Public Property SecComp As Integer

	Public Property Comentario As String
	Public Property Vendedor As Integer

	Public Property Movimientos As New List(Of CotizacionMovimiento)

	Public ReadOnly Property CodigoConTipo As String
		Get
			Return Me.TipoComp & "-" & Me.IdTipoComp
		End Get
	End Property

	''' <summary>
	''' Each total below sums one field over Movimientos, and an empty list gives 0.
	''' </summary>
	Public ReadOnly Property DescuentoProductos As Decimal
		Get
			Return Movimientos.Sum(Function(d) d.Descuento)
		End Get
	End Property
	Public ReadOnly Property SubtotalProductos As Decimal
		Get
			Return Movimientos.Sum(Function(d) d.ValorVenta)
		End Get
	End Property

	Public ReadOnly Property ImpuestosProductos As Decimal
		Get
			Return Movimientos.Sum(Function(d) d.ValorIva)
		End Get
	End Property
	Public ReadOnly Property TotalProductos As Decimal
		Get
			Return Movimientos.Sum(Function(d) d.ValorTotalFinal)
		End Get
	End Property
	''' <summary>
	''' Fills only the header fields that have values and leaves the rest at their defaults.
	''' RespetarPreciosCotizados is passed on unchanged to each line's conversion.
	''' </summary>
	Public Function ToDocumentoInv(EmpresaIngreso As Empresa, ParametrosInventario As ParametrosGeneralesInv, Optional RespetarPreciosCotizados As Boolean = False) As DocumentoInventario
		Dim doc As New DocumentoInventario
		'encabezado
		If String.IsNullOrWhiteSpace(Me.IdentificacionCliente) = False Then
			' The identification must be numeric text, because CLng throws on anything else.
			doc.Tercero = CLng(Me.IdentificacionCliente)
		End If
		If Me.Vendedor > 0 Then
			' A seller of 0 or less leaves the default, and a value above 32767 makes CShort
			' overflow.
			doc.Vendedor = CShort(Me.Vendedor)
		End If

		If String.IsNullOrWhiteSpace(Me.Comentario) = False Then
			doc.Comentario = Me.Comentario
		End If
		Dim listmov As New List(Of MovimientoInventario)
		' The client is looked up once, before the loop, and the same result is passed to every
		' line. If no client matches, FirstOrDefault gives Nothing, which is also what happens
		' when the identification was blank and Tercero kept its default.
		Dim ter = ApiGeneral.ListaTerceros.FirstOrDefault(Function(x) x.Identificacion = doc.Tercero)
		For Each mov In Me.Movimientos
			' Lines with a blank product are skipped, so the inventory document can have fewer
			' lines than the quotation.
			If String.IsNullOrWhiteSpace(mov.Producto) = False Then
				'movimientos
				listmov.Add(mov.ToMovimientoInv("COTIZA", True, EmpresaIngreso, ter, ParametrosInventario, RespetarPreciosCotizados))
			End If
		Next
		doc.Movimientos = listmov
		Return doc
	End Function
End Class
Public Class CotizacionConsulta
	Inherits Cotizacion

	Public Property ObjetoComprobante As Comprobante

	Public Property TerceroObjeto As New Cliente
	Public Property OficinaObjeto As New Oficina
	Public Property EmpresaObjeto As New Empresa
	Public Property VendedorObjeto As New Vendedor

	Public Property TerceroEstabObjeto As ClienteEstab

	Public ReadOnly Property DireccionTercero As String
		Get
			' An establishment, when set, takes priority over the client. An empty string comes
			' back only when both are Nothing.
			If IsNothing(Me.TerceroEstabObjeto) Then
				If IsNothing(Me.TerceroObjeto) Then
					Return ""
				End If
				'Direccion
				Return Me.TerceroObjeto.Direccion & " Barrio: " & Me.TerceroObjeto.Barrio
			Else
				Return Me.TerceroEstabObjeto.Direccion & " Barrio: " & Me.TerceroEstabObjeto.Barrio
			End If

		End Get
	End Property

	Public ReadOnly Property TelefonosTercero As String
		Get
			'Telefonos
			If IsNothing(Me.TerceroEstabObjeto) Then
				If IsNothing(Me.TerceroObjeto) Then
					Return ""
				End If
				Return Me.TerceroObjeto.TelefonosTercero
			Else
				' Joins the phones and the mobile number with a space, then replaces each pair of
				' spaces with one in a single pass. For example, "555 " and "300" first give "555
				' 300", which becomes "555 300".
				Return (Me.TerceroEstabObjeto.Telefonos & " " & Me.TerceroEstabObjeto.Celular).Replace("  ", " ")
			End If
		End Get
	End Property
End Class
#End Region
