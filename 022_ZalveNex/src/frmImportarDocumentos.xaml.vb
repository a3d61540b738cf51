' Runs the document import wizard. On first load it builds a data control and a wizard, defines
' the grid columns for the import sheet, and shows the wizard in the content panel. When the
' wizard confirms, the rows become typed records and are sent, with the header values from the
' control, to the billing API on a background task. On success the grid is cleared; on failure the
' API's detail text is shown and the grid is refilled from the returned listing.
Imports VelraRo
Imports ZalvaBex
Imports AlbeNor
Imports System.Windows
Imports System.Windows.Controls

Partial Public Class frmImportarDocumentos

	''' <summary>
	''' The value is handed to the data control as PermitirOficinaDiferente when the wizard is
	''' built.
	''' </summary>
	<PermisoSistema(3929)>
	Private ReadOnly PuedeGuardarDocOficinaDiferente As Boolean = True

	''' <summary>
	''' Stays False until the first wizard build finishes and is never reset, so the wizard is built
	''' once per instance.
	''' </summary>
	Private cargoForm As Boolean

	Private Sub UserControl_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
		' WPF can raise Loaded again when the control re-enters the visual tree; this guard keeps
		' the wizard, and any grid data already in it, from being replaced.
		If Not cargoForm Then
			Me.MostrarImportarAsistente()

			cargoForm = True
		End If
	End Sub

	Private Sub MostrarImportarAsistente()
		Dim Control As New ctrlDatosImportarDocumentos
		Control.PermitirOficinaDiferente = PuedeGuardarDocOficinaDiferente
		Control.FormPadre = Me
		' The flag is set only after this method returns, so the control always receives False
		' here.
		Control.cargoForm = cargoForm

		Dim FrmImportar As New frmImportarAsistente
		FrmImportar.NombreTipoObjeto = "Documentos"
		FrmImportar.Control = Control
		FrmImportar.FormPadre = Me

		' The wizard raises this event with the grid rows and the control's values; all importing
		' happens in the handler below.
		AddHandler FrmImportar.ConfirmaImportacion, AddressOf FrmImportar_ConfirmaImportacion

		Dim LColumnas As New ListaColumnaGrilla
		LColumnas.Add(New ColumnaGrilla With {.Dato = "NumeroDoc", .Titulo = "NumeroDoc", .TipoDato = TipoDatoGrilla.Numero, .Nota = "Se enumeran los documentos que se van a importar iniciando en 1"})
		LColumnas.Add(New ColumnaGrilla With {.Dato = "FechaDoc", .Titulo = "FechaDoc", .TipoDato = TipoDatoGrilla.Fecha})
		LColumnas.Add(New ColumnaGrilla With {.Dato = "Tercero", .Titulo = "Tercero", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "N0", .Nota = "Nit del tercero sin puntos ni comas. Debe estar creado en PELDENIX"})
		LColumnas.Add(New ColumnaGrilla With {.Dato = "NumeroComprobante", .Titulo = "NumeroComprobante", .TipoDato = TipoDatoGrilla.Texto, .Nota = "Solo ingresar en compras, es el numero de comprobante que da el proveedor"})
		LColumnas.Add(New ColumnaGrilla With {.Dato = "CodigoVendedor", .Titulo = "CodigoVendedor", .TipoDato = TipoDatoGrilla.Numero, .Nota = "Solo en Ventas. Es el mismo que se selecciona en el menu de facturacion"})
		LColumnas.Add(New ColumnaGrilla With {.Dato = "Bodega", .Titulo = "Bodega", .TipoDato = TipoDatoGrilla.Numero, .Nota = "Codigo numerico. Bodega donde ingresa el producto"})
		LColumnas.Add(New ColumnaGrilla With {.Dato = "CodigoProducto", .Titulo = "CodigoProducto", .TipoDato = TipoDatoGrilla.Texto, .Nota = "Debe estar creado en PELDENIX", .FormatoEnExcel = FormatoColumna.Texto})
		LColumnas.Add(New ColumnaGrilla With {.Dato = "Descripcion", .Titulo = "Descripcion", .TipoDato = TipoDatoGrilla.Texto, .Nota = "Descripcion del producto solo si es diferente al registrado", .AutoAncho = True})
		LColumnas.Add(New ColumnaGrilla With {.Dato = "CodigoPresentacion", .Titulo = "CodigoPresentacion", .TipoDato = TipoDatoGrilla.Numero, .Alineacion = HorizontalAlignment.Center, .Nota = "Codigo numerico. Debe estar creada en el producto"})
		LColumnas.Add(New ColumnaGrilla With {.Dato = "Cantidad", .Titulo = "Cantidad", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .Alineacion = HorizontalAlignment.Center})
		LColumnas.Add(New ColumnaGrilla With {.Dato = "ValorTotal", .Titulo = "ValorTotal", .TipoDato = TipoDatoGrilla.Moneda, .Alineacion = HorizontalAlignment.Right, .Nota = "Valor del producto por la cantidad incluido el iva"})
		' Holds per-row validation text; VisibleExporta False keeps it out of export.
		LColumnas.Add(New ColumnaGrilla With {.Dato = "ErrorValidacion", .Titulo = "Error", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True, .VisibleExporta = False})
		FrmImportar.ListaColumnas = LColumnas

		pnlContenido.Content = FrmImportar
	End Sub

	''' <summary>
	''' Async Sub, as event handlers require, so every failure must be caught here rather than by a
	''' caller.
	''' </summary>
	Private Async Sub FrmImportar_ConfirmaImportacion(sender As Object, e As ImportacionEventArgs)
		Dim dtDatos As DataTable = e.ListaDatos
		Dim DatosControl = e.DatosControl

		Dim Resp As (Resultado As ApiResponse, Listado As List(Of DatosImportarDocumento))

		Try
			Dim lista = TableToClass.ToLIst(Of DatosImportarDocumento)(dtDatos)
			Dim frmImportar = CType(sender, frmImportarAsistente)

			' Returns before the loading indicator is set, so nothing needs to be removed on this
			' path.
			If lista.Count = 0 Then
				PeldenixMensaje.Mostrar("La lista de Movimientos no contiene ningun elemento", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
				Exit Sub
			End If

			PeldenixCargando.SetCargando(frmImportar, "Importando listado de Documentos")

			' The API call runs off the UI thread so the indicator can show; the keys tipoDoc,
			' comprobante, formaPago, fechaVence and oficina must be present in DatosControl.
			Resp = Await System.Threading.Tasks.Task.Run(Function()
															 Return ApiFacturacion.SetImportarDocumentos(lista, DatosControl("tipoDoc"), DatosControl("comprobante"), DatosControl("formaPago"), DatosControl("fechaVence"), DatosControl("oficina"))
														 End Function)

			' Removed before the result is inspected, so the messages below appear without the
			' indicator.
			PeldenixCargando.RemoveCargando(frmImportar)
			If Not IsNothing(Resp) Then
				If Resp.Resultado.Resultado = ApiEstado.OK Then
					PeldenixMensaje.Mostrar("Datos de Documentos importados correctamente", "OK", MessageBoxButton.OK, MessageBoxImage.Information)
					frmImportar.LimpiarGrilla()
				Else
					' The hint is appended to the API detail list before it is turned into the
					' message text.
					Resp.Resultado.Detalle.Add("Revise el listado de Documentos para ver el error")

					PeldenixMensaje.Mostrar(Resp.Resultado.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)

					' The returned listing replaces the grid contents so the user can correct the
					' rows and confirm again.
					frmImportar.ActualizarDatosGrilla(TableToClass.ToDataTable(Resp.Listado))
				End If
			End If
		Catch ex As Exception
			' Also reached when the conversion fails before the indicator was set.
			PeldenixCargando.RemoveCargando(CType(sender, frmImportarAsistente))
			PeldenixMensaje.Mostrar(ex.Message, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
		End Try
	End Sub


End Class
