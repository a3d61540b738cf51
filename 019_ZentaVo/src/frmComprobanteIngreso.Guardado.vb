' Saves the current accounting document from the voucher entry control. The save handler rejects
' documents generated in inventory and runs ValidarDocumento. It then asks for confirmation, with
' an extra month warning when FechaComprobanteValida is false, and sends the document to
' ApiContabilidad on a background task. On success it opens the print window for the returned
' sequence number, clears the form, empties the cached voucher list and notifies observers.
Imports System.Drawing.Printing
Imports System.Windows
Imports AlbeNor
Imports VelraRo
Imports PrireNor
Imports BelneLio
Imports ElreNor
Imports ZalvaBex

Partial Public Class frmComprobanteIngreso
	Inherits System.Windows.Controls.UserControl

	Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
		Try
			If GeneradoEnInventario = True Then
				PeldenixMensaje.Mostrar("El documento fue generado en inventario, no se puede modificar por este menu", "Accion Invalida", MessageBoxButton.OK, MessageBoxImage.Error)
				Return
			Else
				If ValidarDocumento() = False Then
					txbTipo.Enfocar()
					Return
				End If
			End If
			Dim mensaje As String
			Dim botones As MessageBoxButton
			If FechaComprobanteValida() = True Then
				mensaje = "¿Desea guardar el documento contable?"
				botones = MessageBoxButton.OKCancel
			Else
				mensaje = "La fecha del comprobante tiene un mes diferente al de la fecha de trabajo, ¿Seguro que desea guardar el documento contable?"
				botones = MessageBoxButton.YesNo
			End If
			Dim popup As MessageBoxResult = PeldenixMensaje.Mostrar(mensaje, "Confirmacion", botones, MessageBoxImage.Question)
			' Only OK (from OKCancel) or Yes (from YesNo) continues; Cancel, No or closing the
			' dialog ends the save.
			If popup <> MessageBoxResult.OK AndAlso popup <> MessageBoxResult.Yes Then
				Return
			End If
			Dim xModificacionPorNumeroAutomatico As Boolean = False
			' Automatic numbering is requested only for a new document (Secuencial 0); for an
			' existing one the flag stays False.
			If DocumentoActual.Secuencial = 0 Then
				xModificacionPorNumeroAutomatico = ComprobanteActual.NumeroAutomatica
			End If
			Dim xRequest As New RequestDocumento With {.Documento = DocumentoActual, .NumeroDocumentoAutomatico = xModificacionPorNumeroAutomatico}
			PeldenixCargando.SetCargando(Me, "Guardando Documento...")
			' The API call runs off the UI thread while the loading overlay is shown.
			Dim respuesta As (Resultado As ApiResponse, documento As Documento) = Await Task.Run(Function() ApiContabilidad.GuardarDocumento(xRequest))
			PeldenixCargando.RemoveCargando(Me)
			If respuesta.Resultado.Resultado = ApiEstado.OK Then

				Dim xDocumento As Documento = respuesta.Item2
				Dim xformPrint As New frmComprobantePrint
				xformPrint.SecuencialDocumento = xDocumento.Secuencial
				Call PeldenixVentana.Mostrar(xformPrint, "Imprimir Documento Contable", Me)
				LimpiarFormulario()
				' Empties the cached voucher list before ActualizarComprobantes is raised.
				ApiContabilidad.ListaComprobantes = New List(Of Comprobante)
				Observable.Notify(TiposEventosObservables.ActualizarComprobantes)
			Else
				PeldenixMensaje.Mostrar(respuesta.Resultado.DetalleTexto(), "Error al guardar Documento", MessageBoxButton.OK, MessageBoxImage.Error)
			End If
		Catch ex As Exception
			' Clears the overlay in case the exception happened while it was shown.
			PeldenixCargando.RemoveCargando(Me)
			PeldenixMensaje.Mostrar(ex.Message, "ERROR")
		End Try
	End Sub
	Private Async Sub TxbCuenta_SaleControl(sender As Object, e As EventArgs)
		Await ValidarCuentaMovimiento()
	End Sub

End Class
