' Brings related documents into the sales invoice form: a backup restored from disk, movements
' picked for a return, a historical document, or the lines of a customer order or quotation. Each
' handler opens a popup through PeldenixVentana.Mostrar and does nothing further when it returns
' Nothing. Otherwise the selection is either loaded as a whole document or its movements are
' passed to CalcularListaMovimientos. The handlers share form state: TipoDoc picks which document
' type to query, txbTercero supplies the third party, and DocumentoActual and Parametros supply
' the sequence, office and working date.
Imports VelraRo
Imports ZalvaBex
Imports AlbeNor
Imports System.Windows
Imports System.Windows.Controls

Partial Public Class frmFacturacionVentas
    Inherits UserControl
    Implements IObserver


    ''' <summary>
    ''' Acts only when the backup file exists and CargarDocVentaDisco returns a document.
    ''' DocumentoActual is replaced before SetDocumento(False) runs, so the form refreshes from the
    ''' restored document. Any exception is shown as an error message instead of escaping this Async
    ''' Sub.
    ''' </summary>
    Private Async Sub BtnRecuperar_Click(sender As Object, e As RoutedEventArgs)
        Dim backupDoc As DocumentoInventario
        Try
            If IO.File.Exists(ArchivoBackup) Then
                backupDoc = CargarDocVentaDisco()
                If Not IsNothing(backupDoc) Then
                    DocumentoActual = backupDoc

                    Await SetDocumento(False)
                End If
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar("No se pudo recuperar el documento: " & ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub


    Private Async Sub BtnDevolucionMovs_Click(sender As Object, e As RoutedEventArgs)
        Dim tipoDocOrigen As String
        tipoDocOrigen = Nothing
        ' A return type maps to the type it returns from: DV to VE, DC to CO. For any other
        ' TipoDoc the origin stays Nothing and the handler does nothing.
        If TipoDoc = "DV" Then
            tipoDocOrigen = "VE"
        ElseIf TipoDoc = "DC" Then
            tipoDocOrigen = "CO"
        End If
        If Not IsNothing(tipoDocOrigen) Then
            Dim tercero As Long = 0
            Dim secDoc As Integer = 0
            ' An empty or non-numeric third party leaves tercero at 0, which leads to the "no
            ' third party" message below.
            Long.TryParse(txbTercero.ValordelControl, tercero)
            If tercero > 0 Then
                ' Both date bounds are the working date with its time part dropped, so they are
                ' equal.
                Dim opcionesConsulta As New OpcionesConsultaMovimientos With {.Tercero = tercero, .TipoDocumento = tipoDocOrigen,
                        .FechaDesde = New DateTime(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, Parametros.FechaTrabajo.Day),
                        .FechaHasta = New DateTime(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, Parametros.FechaTrabajo.Day),
                        .Oficina = Parametros.OficinaIngreso.Codigo}
                ' With no DocumentoDevolver, the popup receives sequence 0.
                If Not IsNothing(DocumentoDevolver) Then
                    secDoc = DocumentoDevolver.Secuencial
                End If
                Dim nuevoBuscar As New frmPopupMovimientosDevolucion With {.OpcionesConsulta = opcionesConsulta, .SecDocumento = secDoc}
                Dim movimiento = PeldenixVentana.Mostrar(nuevoBuscar, "Seleccionar Movimientos a Devolver", Me, 0, 0, False, False, 0, SizeToContent.Manual)
                If Not IsNothing(movimiento) Then
                    Dim movimientosSeleccionados As List(Of MovimientosVentas) = CType(movimiento, List(Of MovimientosVentas))
                    Dim listaMovimientos As New List(Of MovimientoInventario)
                    For Each item In movimientosSeleccionados
                        Dim nuevoMovimiento = CType(item, MovimientoInventario)

                        nuevoMovimiento.ProductoDescripcion = item.ProductoDescripcion

                        ' Documento and Item are reset so the lines belong to the document being
                        ' built; CalcularNumeroItemMov assigns item numbers afterwards.
                        nuevoMovimiento.Documento = 0
                        nuevoMovimiento.Item = 0

                        ' Calcular valores
                        nuevoMovimiento.DC = If(TipoDoc = "DV", "D", "C")
                        ' The unit value is cost for credits (C) or sale value for debits (D),
                        ' plus IVA, divided by the presentation quantity. Example: a DV line with
                        ' ValorVenta 200, ValorIva 38 and CantidadPresentacion 2 gives (200 + 38)
                        ' / 2 = 119.
                        nuevoMovimiento.ValUnidadOriginal = (IIf(nuevoMovimiento.DC = "C", nuevoMovimiento.Costo, nuevoMovimiento.ValorVenta) + nuevoMovimiento.ValorIva) / nuevoMovimiento.CantidadPresentacion

                        listaMovimientos.Add(nuevoMovimiento)
                    Next

                    ' After the lines are processed, the handler waits 100 ms on a background
                    ' task, then numbers the items and recomputes the totals, in that order.
                    Await CalcularListaMovimientos(listaMovimientos)
                    Await Task.Run(Sub() System.Threading.Thread.Sleep(100))
                    CalcularNumeroItemMov()
                    CalcularTotales()
                End If
            Else
                PeldenixMensaje.Mostrar("No se ha seleccionado un tercero", "Invalido", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
    End Sub

    Private Async Sub BtnHistorico_Click(sender As Object, e As RoutedEventArgs)
        Dim tercero As Long
        Long.TryParse(txbTercero.ValordelControl, tercero)
        Dim tipoDocConsulta As String

        ' DS queries CO documents; every other type queries its own type. An unparsable third
        ' party is passed as 0.
        tipoDocConsulta = If(TipoDoc = "DS", "CO", TipoDoc)

        Dim opcionesConsultaMov As New OpcionesConsultaMovimientos With {.Tercero = tercero, .TipoDocumento = tipoDocConsulta, .Oficina = Parametros.OficinaIngreso.Codigo}
        Dim nuevoMov As New frmConsultaMovimientosVentas With {.PuedeCambiarFiltros = True, .OpcionesConsulta = opcionesConsultaMov}
        Dim movimiento = PeldenixVentana.Mostrar(nuevoMov, "Consulta Movimientos", Me, 0, 0, False, False, 0, SizeToContent.Manual)

        If Not IsNothing(movimiento) Then
            Dim movimientoCasteado As DocumentoInventarioConsulta = CType(movimiento, DocumentoInventarioConsulta)
            ' The selection is loaded only if three checks pass: its type matches the queried
            ' type, its office is the login office, and its type is VE, CO or NA. Each failure
            ' shows its own informational message.
            If movimientoCasteado.TipoDocumento = tipoDocConsulta Then

                If movimientoCasteado.Oficina = Parametros.OficinaIngreso.Codigo Then
                    If movimientoCasteado.TipoDocumento = "VE" Or movimientoCasteado.TipoDocumento = "CO" Or movimientoCasteado.TipoDocumento = "NA" Then
                        Await CargarDocumento(movimientoCasteado)
                    Else
                        PeldenixMensaje.Mostrar("El tipo de documento '" & movimientoCasteado.TipoDocumento & "' no esta soportado actualmente", "Invalido",
                                                MessageBoxButton.OK, MessageBoxImage.Information)
                    End If
                Else
                    PeldenixMensaje.Mostrar("La Oficina del documento seleccionado es diferente a la actual", "Invalido",
                                            MessageBoxButton.OK, MessageBoxImage.Information)
                End If
            Else
                PeldenixMensaje.Mostrar("El tipo del documento seleccionado es incorrecto para este menu", "Invalido",
                                        MessageBoxButton.OK, MessageBoxImage.Information)
            End If
        End If
    End Sub


    Private Async Sub BtnOrdenCliente_Click(sender As Object, e As RoutedEventArgs)
        Dim ordenDevolver As DocumentoInventario
        ' The search uses the typed third party if one is present, and 0 otherwise.
        Dim tercero = If(Not String.IsNullOrWhiteSpace(txbTercero.ValordelControl), txbTercero.ValordelControl, 0)
        ' The range covers the working month, from day 1 to the day before the first of the next
        ' month. For a working date in a 30-day month, that is day 1 through day 30.
        Dim nuevoBuscar As New frmBuscarDocumentoAuxiliar With {.FechaDesde = New DateTime(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1),
                                                                .FechaHasta = New DateTime(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1).AddMonths(1).AddDays(-1),
                                                                .TipoBusqueda = "Orden", .EsCliente = If(TipoDoc = "VE", 1, 0),
                                                                .Facturacion = True, .Tercero = tercero}
        ordenDevolver = PeldenixVentana.Mostrar(nuevoBuscar, "Buscar Orden de Compra", Me, 0, 0, False, False, 0, SizeToContent.Manual)
        If Not IsNothing(ordenDevolver) Then
            ' Header fields are copied from the order only where they are blank, so values the
            ' user already typed are kept.
            OrdenFacturar.Secuencial = DocumentoActual.Secuencial
            If String.IsNullOrWhiteSpace(txbTercero.ValordelControl) Then txbTercero.ValordelControl = ordenDevolver.Tercero
            If String.IsNullOrWhiteSpace(txbComentario.ValordelControl) Then txbComentario.ValordelControl = ordenDevolver.Comentario
            If String.IsNullOrWhiteSpace(txbVendedor.ValordelControl) Then txbVendedor.ValordelControl = ordenDevolver.Vendedor
            Await CalcularListaMovimientos(ordenDevolver.Movimientos)
        End If
    End Sub

    ''' <summary>
    ''' Unlike the order search, this one always sets EsCliente to 1 and does not filter by third
    ''' party.
    ''' </summary>
    Private Async Sub BtnCotizacion_Click(sender As Object, e As RoutedEventArgs)
        Dim nuevoBuscar As New frmBuscarDocumentoAuxiliar With {.FechaDesde = New DateTime(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1),
                                                                .FechaHasta = New DateTime(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1).AddMonths(1).AddDays(-1),
                                                                .TipoBusqueda = "Cotizacion", .EsCliente = 1, .Facturacion = True}
        Dim cotizacion As DocumentoInventario = PeldenixVentana.Mostrar(nuevoBuscar, "Buscar Cotización", Me, 0, 0, False, False, 0, SizeToContent.Manual)
        If Not IsNothing(cotizacion) Then
            ' The form is cleared before the quotation is copied in. CotizacionFacturar then takes
            ' the current document's sequence.
            LimpiarFormulario(True)
            CotizacionFacturar.Secuencial = DocumentoActual.Secuencial
            If String.IsNullOrWhiteSpace(txbTercero.ValordelControl) Then txbTercero.ValordelControl = cotizacion.Tercero
            ' The comment is filled only when DocumentoActual.Comentario is blank. This checks the
            ' document itself, not the text box.
            If String.IsNullOrWhiteSpace(DocumentoActual.Comentario) Then txbComentario.ValordelControl = cotizacion.Comentario
            If String.IsNullOrWhiteSpace(txbVendedor.ValordelControl) Then txbVendedor.ValordelControl = cotizacion.Vendedor
            Await CalcularListaMovimientos(cotizacion.Movimientos)
        End If
    End Sub

End Class
