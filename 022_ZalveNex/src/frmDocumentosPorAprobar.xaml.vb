' Lists the inventory documents waiting for approval in a date range, optionally for one customer,
' shows the lines of the chosen document, and lets a permitted user approve or reject it. On load
' it builds the grids, sets the range from the first day of the working month to the working date,
' loads the customer and establishment list, and then queries pending documents. Selecting a row
' fills the summary labels and then loads its lines. Approving re-reads the document, moves its
' dates to the approval date, collects extra data in a popup, calls the approval API, may send it
' electronically and opens a print preview. The shared Ocupado flag stops query, approve and
' reject from overlapping, and each successful action ends by reloading the pending list.
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports AlbeNor
Imports VelraRo
Imports ZalvaBex
Imports BelneLio
Imports ElreNor
Imports DevExpress.Xpf.Grid
Imports Newtonsoft.Json

Public Class frmDocumentosPorAprobar

#Region " Declaraciones "
    ''' <summary>
    ''' The field carries a system permission attribute and starts True. The shown code reads it in
    ''' HabilitarAcciones and at the start of the approve and reject handlers, so when it is False
    ''' those two buttons stay disabled and both handlers return at once.
    ''' </summary>
    <PermisoSistema(3957)>
    Private PuedeAprobarDocumentos As Boolean = True

    ''' <summary>
    ''' Holds the list from the last successful ConsultarPendientes and is bound to gridPendientes.
    ''' Each query replaces it as a whole, and a failed query keeps the previous one.
    ''' </summary>
    Private ListaPendientes As New List(Of DocumentoInventarioConsulta)
    ''' <summary>
    ''' Filled by CargarTerceros. It feeds the customer filter box and is handed to the data popup
    ''' during approval, so it should be loaded before any approval starts.
    ''' </summary>
    Private ListaTercerosEstablecimientos As New List(Of ClientesEstabConsulta)

    ''' <summary>
    ''' Holds the row now shown in the detail panel, or Nothing when no row is chosen. The view,
    ''' audit, approve and reject handlers act on it, and CargarDetalleDocumento compares against it
    ''' to drop late responses.
    ''' </summary>
    Private DocumentoSeleccionado As DocumentoInventarioConsulta
    ''' <summary>
    ''' Set by UserControl_Loaded so that grid setup and the first loads run only once, even if the
    ''' Loaded event fires again.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Guards against re-entry. ConsultarPendientes, btnAprobar_Click and btnRechazar_Click each
    ''' set it True while they run and reset it in Finally. A click that arrives while it is True is
    ''' ignored.
    ''' </summary>
    Private Ocupado As Boolean
#End Region

#Region " Clases Auxiliares "
    ''' <summary>
    ''' Holds the popup data that PedirDatosDocumento returns for the approval call. Every property
    ''' is non-Nothing when built there, because missing JSON values fall back to empty lists or an
    ''' empty string.
    ''' </summary>
    Private Class DatosAprobacion
        Public Property Otros As List(Of DocumentoOtros)
        Public Property Adjuntos As List(Of DocumentoInventarioAdjunto)
        Public Property FormaPago As String
    End Class
#End Region

#Region " Formulario "
    Private Sub CargarImagenesFormulario()
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Each Dato names a DocumentoInventarioConsulta property bound to a column. Comprobante and
    ''' Cliente filter by prefix instead of the grid default. DiasEnEspera must stay a column name,
    ''' because the row format rules test it.
    ''' </summary>
    Private Sub CrearGrillaPendientes()
        Dim listaColumnas As New ListaColumnaGrilla

        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Doc", .Titulo = "Comprobante", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .CriterioFiltro = DevExpress.Data.Filtering.Helpers.ClauseType.BeginsWith})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Factura", .Titulo = "Factura", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "FechaDocumento", .Titulo = "Fecha Doc.", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Tercero", .Titulo = "Identificacion", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "N0", .AlineacionHeader = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Cliente", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True, .CriterioFiltro = DevExpress.Data.Filtering.Helpers.ClauseType.BeginsWith})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "NombreVendedor", .Titulo = "Vendedor", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "TotalMovimientos", .Titulo = "Items", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "ValorTotal", .Titulo = "Valor Total", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "N2", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Usuario", .Titulo = "Creado Por", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "FechaSistema", .Titulo = "Fecha Creacion", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "DiasEnEspera", .Titulo = "Dias Espera", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})

        gridPendientes.Columnas = listaColumnas
    End Sub

    ''' <summary>
    ''' The old rules are cleared first so that repeated calls do not stack duplicates. The three
    ''' expressions split DiasEnEspera into three ranges: zero or less, above zero and below 3, and
    ''' 3 or more. For example, 0 uses the first background, 2 the second, and 5 the third, which
    ''' also makes the row bold.
    ''' </summary>
    Private Sub CrearCondicionesGrilla()
        gridPendientes.FormatoCondiciones.Clear()

        Dim condicionreciente As New FormatCondition With {.ApplyToRow = True, .Expression = "[DiasEnEspera] <= 0"}
        Dim condicionvigilar As New FormatCondition With {.ApplyToRow = True, .Expression = "[DiasEnEspera] > 0 AND [DiasEnEspera] < 3"}
        Dim condicioncritico As New FormatCondition With {.ApplyToRow = True, .Expression = "[DiasEnEspera] >= 3"}

        condicionreciente.Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format With {.Background = New SolidColorBrush(Color.FromRgb(232, 245, 233))}
        condicionvigilar.Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format With {.Background = New SolidColorBrush(Color.FromRgb(255, 248, 231))}
        condicioncritico.Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format With {.FontWeight = FontWeights.Bold, .Background = New SolidColorBrush(Color.FromRgb(253, 224, 224))}

        gridPendientes.FormatoCondiciones.Add(condicionreciente)
        gridPendientes.FormatoCondiciones.Add(condicionvigilar)
        gridPendientes.FormatoCondiciones.Add(condicioncritico)
    End Sub

    ''' <summary>
    ''' The columns bind to MovimientoInventario properties from CargarDetalleDocumento, which sorts
    ''' the rows by Item.
    ''' </summary>
    Private Sub CrearGrillaDetalle()
        Dim listaColumnas As New ListaColumnaGrilla

        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Item", .Titulo = "Item", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Producto", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True, .CriterioFiltro = DevExpress.Data.Filtering.Helpers.ClauseType.BeginsWith})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Presenta", .Titulo = "Presentacion", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "CantidadPresentacion", .Titulo = "Cantidad", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "N2", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "ValUnidad", .Titulo = "Vr. Unitario", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "N2", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "ValorVenta", .Titulo = "Vr. Venta", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "N2", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "ValorIva", .Titulo = "Vr. Iva", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "N2", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "ValorTotal", .Titulo = "Total", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "N2", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})

        gridDetalle.Columnas = listaColumnas
    End Sub

    ''' <summary>
    ''' Resets the panel to its empty state and disables the actions. It runs when the grid
    ''' selection becomes empty and after every successful reload, so a selection from an old list
    ''' never survives a refresh.
    ''' </summary>
    Private Sub LimpiarSeleccion()
        DocumentoSeleccionado = Nothing
        gridDetalle.Datos = Nothing
        lbDocumentoSeleccionado.Text = "Ninguno seleccionado"
        lbUsuarioCreo.Text = "..."
        lbComentarioDocumento.Text = "..."
        lbTotalDocumento.Text = "0,00"
        HabilitarAcciones(False)
    End Sub

    ''' <summary>
    ''' Viewing and auditing need only a selected document. Approving and rejecting also need
    ''' PuedeAprobarDocumentos.
    ''' </summary>
    Private Sub HabilitarAcciones(habilitar As Boolean)
        btnVerDocumento.IsEnabled = habilitar
        btnAuditar.IsEnabled = habilitar
        btnAprobar.IsEnabled = habilitar AndAlso PuedeAprobarDocumentos
        btnRechazar.IsEnabled = habilitar AndAlso PuedeAprobarDocumentos
    End Sub

    ''' <summary>
    ''' Opens the transaction view for the selected document, passing the date range typed in the
    ''' filters. CDate raises an exception if either filter text cannot be converted to a date.
    ''' </summary>
    Private Sub btnAuditar_Click(sender As Object, e As RoutedEventArgs)
        If IsNothing(DocumentoSeleccionado) Then
            Return
        End If

        Dim frmTrans As New frmTransaccionesDocumentos With {
            .Documento = DocumentoSeleccionado.Doc,
            .Secuencial = DocumentoSeleccionado.Secuencial,
            .FechaDesde = CDate(txbFechaDesde.ValordelControl),
            .FechaHasta = CDate(txbFechaHasta.ValordelControl)
        }
        PeldenixVentana.Mostrar(frmTrans, "Transacciones del Documento", Me)
    End Sub

    Private Sub btnVerDocumento_Click(sender As Object, e As RoutedEventArgs)
        If IsNothing(DocumentoSeleccionado) Then
            Return
        End If

        ' The preview needs only the sequence number and loads the rest itself.
        Dim frmPrint As New frmDocumentoPrint With {
            .SecuencialDocumento = DocumentoSeleccionado.Secuencial
        }
        PeldenixVentana.Mostrar(frmPrint, "Vista Previa del Documento", Me)
    End Sub

    ''' <summary>
    ''' For example, if the office sales date and the document are in the same year, the sales date
    ''' is returned. If the document is from an earlier year, the working date is used instead. The
    ''' caller still rejects any result that falls before the document date.
    ''' </summary>
    Private Function GetFechaAprobacion(documento As DocumentoInventarioConsulta) As Date
        ' Si la fecha de ventas no es del mismo año que el documento usamos la fecha de trabajo
        ' ya que no se puede dejar un documento antes del 01/01 del año actual
        Dim fechaVentas As Date = Parametros.OficinaIngreso.FechaVentas.Date

        If fechaVentas.Year = documento.FechaDocumento.Year Then
            Return fechaVentas
        Else
            Return Parametros.FechaTrabajo.Date
        End If
    End Function

    ''' <summary>
    ''' Moves the document to the approval date in whole days and shifts the due dates of its Otros
    ''' entries by the same amount. For example, a document dated the 5th and approved on the 8th
    ''' gives 3 days, so an entry due on the 10th moves to the 13th. The object is changed in place,
    ''' and those changed entries are what the approval popup then shows and returns.
    ''' </summary>
    Private Sub CorrerFechasAprobacion(documento As DocumentoInventarioConsulta, fechaAprobacion As Date)
        Dim fechaOriginal As Date = documento.FechaDocumento.Date
        Dim diasMovidos As Integer = (fechaAprobacion - fechaOriginal).Days

        ' Approval on the document's own date leaves all dates untouched.
        If diasMovidos = 0 Then
            Return
        End If

        ' Mover los vencimientos de retenciones/otros
        If Not IsNothing(documento.Otros) Then
            For Each regOtro As DocumentoOtros In documento.Otros
                ' Only entries due on or after the original document date move. Entries already
                ' due earlier keep their dates.
                If regOtro.FechaVence >= fechaOriginal Then
                    regOtro.FechaVence = regOtro.FechaVence.AddDays(diasMovidos)
                End If
            Next
        End If

        ' The document date and the invoice date are both set to the approval date.
        documento.FechaDocumento = fechaAprobacion
        documento.FechaFactura = fechaAprobacion
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
#End Region

#Region " Consulta Documentos Pendientes "
    ''' <summary>
    ''' Returns at once if another operation holds Ocupado, so callers that already hold the flag
    ''' must clear it first. A failed query shows a message and leaves the grid and the current
    ''' selection as they were.
    ''' </summary>
    Private Async Function ConsultarPendientes() As Task
        If Ocupado Then
            Return
        Else
            Ocupado = True
        End If

        Try
            Dim fechaDesde As Date = Nothing
            Dim fechaHasta As Date = Nothing

            ' A filter that does not parse leaves its date at the default Date value. That value
            ' is still sent to the query.
            Date.TryParse(CStr(txbFechaDesde.ValordelControl), fechaDesde)
            Date.TryParse(CStr(txbFechaHasta.ValordelControl), fechaHasta)

            Dim tercero As Long = 0
            ' An empty or non-numeric customer filter leaves tercero at 0.
            If Not IsNothing(txbTercero.ValordelControl) Then Long.TryParse(txbTercero.ValordelControl.ToString(), tercero)

            PeldenixCargando.SetCargando(Me, "Cargando documentos pendientes...")
            ' The API call runs on a worker thread so the window stays responsive. The awaited
            ' tuple is read back on the UI thread.
            Dim respuesta As (ApiResponse As ApiResponse, ListaPendientes As List(Of DocumentoInventarioConsulta)) = Await Task.Run(
                Function() As (ApiResponse, List(Of DocumentoInventarioConsulta))
                    Return ApiFacturacion.GetDocumentosPorAprobar(fechaDesde, fechaHasta, , , tercero)
                End Function)
            PeldenixCargando.RemoveCargando(Me)

            If IsNothing(respuesta.ApiResponse) Then
                PeldenixMensaje.Mostrar("No fue posible consultar los documentos pendientes, revise la conexion con el servidor.", "Error de Conexion", MessageBoxButton.OK, MessageBoxImage.Error)
                Return
            End If

            If respuesta.ApiResponse.Resultado <> ApiEstado.Ok Then
                PeldenixMensaje.Mostrar(respuesta.ApiResponse.DetalleTexto, "Error consultando Documentos Pendientes", MessageBoxButton.OK, MessageBoxImage.Error)
                Return
            End If

            ListaPendientes = respuesta.ListaPendientes
            ' The selection is cleared because the previously chosen object is not part of the
            ' newly returned list.
            LimpiarSeleccion()

            gridPendientes.Datos = Nothing
            gridPendientes.Datos = ListaPendientes
            ' The counter shows the number of rows returned by the query, before any grid
            ' filtering.
            lbTotalPendientes.Text = ListaPendientes.Count.ToString()
        Finally
            PeldenixCargando.RemoveCargando(Me)
            Ocupado = False
        End Try
    End Function

    ''' <summary>
    ''' The labels are filled at once from the grid row, and the document lines load afterwards.
    ''' Quick changes of selection can start overlapping loads, which CargarDetalleDocumento handles
    ''' by checking the sequence number when each response arrives.
    ''' </summary>
    Private Async Sub gridPendientes_SeleccionaItem(sender As Object, e As EventArgs)
        Dim documentoSel As DocumentoInventarioConsulta = TryCast(gridPendientes.ItemSeleccionado, DocumentoInventarioConsulta)
        If IsNothing(documentoSel) Then
            LimpiarSeleccion()
            Return
        End If

        DocumentoSeleccionado = documentoSel

        lbDocumentoSeleccionado.Text = $"{documentoSel.Doc}   {documentoSel.Factura}   -   {documentoSel.Tercero} {documentoSel.Nombre}"
        ' The hh and tt format gives a 12-hour clock with an AM/PM marker.
        lbUsuarioCreo.Text = $"{documentoSel.Usuario} ({documentoSel.FechaSistema:dd/MM/yyyy hh:mm tt})"
        ' A blank or whitespace-only comment is shown as a fixed placeholder text.
        lbComentarioDocumento.Text = If(String.IsNullOrWhiteSpace(documentoSel.Comentario), "Sin comentario", documentoSel.Comentario)
        lbTotalDocumento.Text = documentoSel.ValorTotal.ToString("N2")
        HabilitarAcciones(True)

        Await CargarDetalleDocumento(documentoSel.Secuencial)
    End Sub

    ''' <summary>
    ''' Loads the lines of one document on a worker thread, sorts them by Item, and binds them to
    ''' the detail grid. A failed or rejected call clears the grid instead of showing lines from an
    ''' earlier document.
    ''' </summary>
    Private Async Function CargarDetalleDocumento(secuencial As Integer) As Task
        PeldenixCargando.SetCargando(Me, "Cargando contenido del documento...")
        Dim respuesta As (ApiRespose As ApiResponse, Lista As List(Of MovimientoInventario)) = Await Task.Run(
            Function() As (ApiRespose As ApiResponse, Lista As List(Of MovimientoInventario))
                Return ApiFacturacion.GetMovimientosInventarioPorDocumento(secuencial)
            End Function)
        PeldenixCargando.RemoveCargando(Me)

        ' A response for a document that is no longer selected is discarded.
        If IsNothing(DocumentoSeleccionado) OrElse DocumentoSeleccionado.Secuencial <> secuencial Then
            Return
        End If

        If IsNothing(respuesta.ApiRespose) OrElse respuesta.ApiRespose.Resultado <> ApiEstado.Ok Then
            gridDetalle.Datos = Nothing
            Return
        End If

        gridDetalle.Datos = Nothing
        gridDetalle.Datos = respuesta.Lista.OrderBy(Function(m) m.Item).ToList()
    End Function
#End Region

#Region " Aprobacion "
    ''' <summary>
    ''' Returns quietly if no document is selected, the user lacks permission, or another operation
    ''' is running. Every Return inside the Try still passes through Finally, which removes the
    ''' loading indicator and releases Ocupado.
    ''' </summary>
    Private Async Sub btnAprobar_Click(sender As Object, e As RoutedEventArgs)
        If IsNothing(DocumentoSeleccionado) OrElse Not PuedeAprobarDocumentos OrElse Ocupado Then
            Return
        Else
            Ocupado = True
        End If

        Try
            PeldenixCargando.SetCargando(Me, "Cargando documento...")
            ' The document is read again instead of trusting the grid row, so that the
            ' pending-state check, the dates and the totals reflect the server at the moment of
            ' approval.
            Dim respuestaDoc As (ApiResponse As ApiResponse, Resultado As DocumentoInventarioConsulta) = Await Task.Run(
                Function() As (ApiResponse, DocumentoInventarioConsulta)
                    Return ApiFacturacion.GetDocumentoPorSecuencial(DocumentoSeleccionado.Secuencial)
                End Function)
            PeldenixCargando.RemoveCargando(Me)

            If IsNothing(respuestaDoc.Item1) OrElse respuestaDoc.Item1.Resultado <> ApiEstado.Ok Then
                PeldenixMensaje.Mostrar(If(IsNothing(respuestaDoc.Item1), "No hay conexion con el servidor", respuestaDoc.Item1.DetalleTexto), "Error cargando Documento", MessageBoxButton.OK, MessageBoxImage.Error)
                Return
            End If

            Dim documentoCompleto As DocumentoInventarioConsulta = respuestaDoc.Item2
            ' A document with sequence number 0 is treated the same as a missing one.
            If IsNothing(documentoCompleto) OrElse documentoCompleto.Secuencial = 0 Then
                PeldenixMensaje.Mostrar("No fue posible cargar el documento seleccionado.", "Error cargando Documento", MessageBoxButton.OK, MessageBoxImage.Error)
                Return
            End If

            ' This covers another session approving or rejecting the same document after the list
            ' was loaded. Ocupado is cleared first so the reload is not skipped.
            If Not documentoCompleto.EstaPendientePorAprobar Then
                PeldenixMensaje.Mostrar("El documento ya no esta pendiente por aprobar, otro usuario lo pudo haber procesado.", "Documento Procesado", MessageBoxButton.OK, MessageBoxImage.Information)
                Ocupado = False
                Await ConsultarPendientes()
                Return
            End If

            Dim fechaAprobacion As Date = GetFechaAprobacion(documentoCompleto)

            ' GetFechaAprobacion can return the working date, which may fall before the document
            ' date. Stopping here also keeps CorrerFechasAprobacion from ever shifting the dates
            ' backwards.
            If fechaAprobacion < documentoCompleto.FechaDocumento.Date Then
                PeldenixMensaje.Mostrar($"La fecha de aprobacion {fechaAprobacion:dd/MM/yyyy} es anterior a la fecha en que se digito el documento ({documentoCompleto.FechaDocumento:dd/MM/yyyy}). Revise la fecha de ventas de la oficina.", "Fecha Invalida", MessageBoxButton.OK, MessageBoxImage.Warning)
                Return
            End If

            ' This must run before the popup, so that the popup sees the new document date and the
            ' moved due dates.
            CorrerFechasAprobacion(documentoCompleto, fechaAprobacion)

            ' A result of Nothing means the popup was cancelled. Only the local copy had its dates
            ' changed, and nothing has been sent to the server yet.
            Dim datosAprobacion As DatosAprobacion = Await PedirDatosDocumento(documentoCompleto)
            If IsNothing(datosAprobacion) Then
                Return
            End If

            PeldenixCargando.SetCargando(Me, "Aprobando documento...")
            Dim respApi As ApiResponse = Await Task.Run(
                Function() As ApiResponse
                    ' The approval date is sent explicitly, together with the entries, attachments
                    ' and payment form gathered by the popup.
                    Return ApiFacturacion.AprobarDocumentoInventario(documentoCompleto.Secuencial, datosAprobacion.Otros, datosAprobacion.Adjuntos, datosAprobacion.FormaPago, fechaAprobacion)
                End Function)
            PeldenixCargando.RemoveCargando(Me)

            ' No response does not prove the approval failed, so the message asks the user to
            ' check the document state before retrying.
            If IsNothing(respApi) Then
                PeldenixMensaje.Mostrar("No fue posible aprobar el documento, revise la conexion con el servidor. Verifique el estado del documento antes de reintentar.", "Error de Conexion", MessageBoxButton.OK, MessageBoxImage.Error)
                Return
            End If

            If respApi.Resultado <> ApiEstado.Ok Then
                PeldenixMensaje.Mostrar(respApi.DetalleTexto, "Error al Aprobar el Documento", MessageBoxButton.OK, MessageBoxImage.Error)
                Return
            End If

            ' Observers are notified only after the server confirms the approval, and before the
            ' final re-read of the document.
            Observable.Notify(TiposEventosObservables.DocumentoInventario)

            PeldenixCargando.SetCargando(Me, "Actualizando documento...")
            Dim respuestaFinal As (ApiResponse As ApiResponse, Resultado As DocumentoInventarioConsulta) = Await Task.Run(
                Function() As (ApiResponse, DocumentoInventarioConsulta)
                    Return ApiFacturacion.GetDocumentoPorSecuencial(documentoCompleto.Secuencial)
                End Function)
            PeldenixCargando.RemoveCargando(Me)

            ' Si la consulta falla, no bloqueamos el flujo: el documento ya quedo aprobado en backend.
            ' Ya actualizamos la fecha que modifcamos si la aprobacion fue en otra fecha
            If Not IsNothing(respuestaFinal.ApiResponse) AndAlso respuestaFinal.ApiResponse.Resultado = ApiEstado.Ok AndAlso Not IsNothing(respuestaFinal.Resultado) Then
                documentoCompleto = respuestaFinal.Resultado
            End If

            ' FacturaNo and the date come from the re-read document when that call succeeded.
            ' Otherwise they come from the local copy, whose date was already moved.
            PeldenixNotificacion.Mostrar($"Documento {documentoCompleto.Doc} aprobado, actualizado y contabilizado. Quedo con el numero {documentoCompleto.FacturaNo} y fecha {documentoCompleto.FechaDocumento:dd/MM/yyyy}", "Documento Aprobado", 4, Nothing, Brushes.Green)

            ' The electronic send happens only after a confirmed approval. Its failures only
            ' produce messages and do not undo the approval.
            Await EnviarDocumentoElectronico(documentoCompleto)

            Dim frmPrint As New frmDocumentoPrint With {.SecuencialDocumento = documentoCompleto.Secuencial}
            PeldenixVentana.Mostrar(frmPrint, "Imprimir Documento", Me)
            ' The flag is released before the reload, because ConsultarPendientes returns at once
            ' while it is set. Finally clears it again.
            Ocupado = False
            Await ConsultarPendientes()
        Finally
            PeldenixCargando.RemoveCargando(Me)
            Ocupado = False
        End Try
    End Sub

    ''' <summary>
    ''' Sets ValorTotal to the computed total and gathers the customer's balance and overdue state.
    ''' It then opens the data popup and turns the JSON string the popup returns into a
    ''' DatosAprobacion. Closing the popup without a value gives Nothing, which cancels the
    ''' approval.
    ''' </summary>
    Private Async Function PedirDatosDocumento(documento As DocumentoInventarioConsulta) As Task(Of DatosAprobacion)
        documento.ValorTotal = documento.TotalCalculado
        Dim carteraInfo = Await GetCarteraTercero(documento.Tercero, documento.TerceroEstablecimiento)

        Dim objJSON As Object = PeldenixVentana.Mostrar(New frmPopupDatosDocumento With {
                                                  .DocumentoActual = documento,
                                                  .ComprobanteDocumento = documento.ObjetoComprobante,
                                                  .ListaTercerosEstablecimientos = ListaTercerosEstablecimientos,
                                                  .ValorTotalFactura = documento.TotalCalculado,
                                                  .SaldoCarteraTercero = carteraInfo.Saldo,
                                                  .CupoCreditoTercero = If(IsNothing(documento.Cliente), 0, documento.Cliente.ValorCupoCreditoCliente),
                                                  .TieneFacturasVencidas = carteraInfo.TieneFacturasVencidas},
                                              "Otros Datos del Comprobante", Me, 500, 750, , , , , 70)
        If IsNothing(objJSON) Then
            Return Nothing
        End If

        ' The anonymous object only supplies the shape for deserialization. Its property names
        ' have to match the names in the popup's JSON.
        Dim objOtros = New With {.listaRetenciones = New List(Of DocumentoOtros), .listaAdjuntos = New List(Of DocumentoInventarioAdjunto), .FormaDePago = ""}
        Dim objGuardar = JsonConvert.DeserializeAnonymousType(CStr(objJSON), objOtros)

        ' Entries missing from the JSON, or given as null, become empty lists or an empty string,
        ' so the approval call never receives Nothing for them.
        Return New DatosAprobacion With {
            .Otros = If(objGuardar.listaRetenciones, New List(Of DocumentoOtros)),
            .Adjuntos = If(objGuardar.listaAdjuntos, New List(Of DocumentoInventarioAdjunto)),
            .FormaPago = If(objGuardar.FormaDePago, "")}
    End Function

    ''' <summary>
    ''' Sums SaldoFinal over the customer's rows and flags any row due before the working date. For
    ''' example, rows with balances of 100 and 50, one of them due yesterday, give (150, True). A
    ''' customer number of 0 or less, or a failed query, gives (0, False), so the popup then shows
    ''' no balance and no overdue invoices.
    ''' </summary>
    Private Async Function GetCarteraTercero(tercero As Long, establecimiento As Integer) As Task(Of (Saldo As Decimal, TieneFacturasVencidas As Boolean))
        If tercero <= 0 Then
            Return (0, False)
        End If

        Dim respuesta As (ApiResponse As ApiResponse, Lista As List(Of ValidarFacturasVencidas)) = Await Task.Run(
            Function() As (ApiResponse, List(Of ValidarFacturasVencidas))
                Return ApiFacturacion.ValidarFacturasVencidasTercero(tercero, "C", establecimiento)
            End Function)

        If IsNothing(respuesta.ApiResponse) OrElse respuesta.ApiResponse.Resultado <> ApiEstado.Ok OrElse IsNothing(respuesta.Lista) Then
            Return (0, False)
        End If

        Dim saldo As Decimal = respuesta.Lista.Sum(Function(c) c.SaldoFinal)
        Dim tieneFacturasVencidas As Boolean = respuesta.Lista.Any(Function(fv) fv.FechaVence.Date < Parametros.FechaTrabajo.Date)

        Return (saldo, tieneFacturasVencidas)
    End Function

    ''' <summary>
    ''' The document is sent only when its resolution is one of the listed invoice types and has a
    ''' non-blank ClaveTecnica. In every other case the method returns without calling the server.
    ''' </summary>
    Private Async Function EnviarDocumentoElectronico(documento As DocumentoInventarioConsulta) As Task
        Dim objResolucion As ComprobantesResDian = documento.ObjetoResolucionDIAN
        Dim esElectronica As Boolean = False

        If Not IsNothing(objResolucion) AndAlso (objResolucion.TipoFactura = 4 Or objResolucion.TipoFactura = 6 Or objResolucion.TipoFactura = FactElect_TipoRes.PosElectronica) Then
            If Not String.IsNullOrWhiteSpace(objResolucion.ClaveTecnica) Then
                esElectronica = True
            End If
        End If

        If Not esElectronica Then
            Return
        End If

        PeldenixCargando.SetCargando(Me, "Enviando documento electronico...")
        Dim respuesta As ApiResponse = Await Task.Run(
            Function() As ApiResponse
                Return ApiFacturacion.EnviarFacturaElectronica(documento.Secuencial, Parametros.UsuarioIngreso.Login, documento.TipoDocumento)
            End Function)
        PeldenixCargando.RemoveCargando(Me)

        ' The approval already stands at this point, so a missing response only warns the user and
        ' points to resending from another screen.
        If IsNothing(respuesta) Then
            PeldenixMensaje.Mostrar("El documento quedo aprobado, pero no fue posible enviarlo a la DIAN. Reenvielo desde Consulta de Documentos Electronicos.", "Facturacion Electronica", MessageBoxButton.OK, MessageBoxImage.Warning)
            Return
        End If

        If respuesta.Resultado = ApiEstado.Ok Then
            ' The attachment upload starts on a worker thread and is not awaited. The success
            ' notice therefore shows without waiting for it, and the upload's result is not
            ' checked here.
            Task.Run(Function() ApiFacturacion.SubirAdjuntosFacturaElectronica(documento.Secuencial))
            Dim imgDocumentoElec As New BitmapImage(New Uri("/AlbeNor;component/Recursos/dian.png", UriKind.Relative))
            PeldenixNotificacion.Mostrar("Documento electronico enviado correctamente", "Facturacion Electronica", 3, imgDocumentoElec, Brushes.Green)
        Else
            PeldenixMensaje.Mostrar(respuesta.DetalleTexto, "Error Facturacion Electronica", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Function
#End Region

#Region " Rechazos "
    ''' <summary>
    ''' The reason is asked for before Ocupado is set, so cancelling the popup changes no state. The
    ''' popup's return value, converted with ToString, is used as the rejection reason.
    ''' </summary>
    Private Async Sub btnRechazar_Click(sender As Object, e As RoutedEventArgs)
        If IsNothing(DocumentoSeleccionado) OrElse Not PuedeAprobarDocumentos OrElse Ocupado Then
            Return
        End If

        Dim descripcionDoc As String = $"{DocumentoSeleccionado.Doc}   {DocumentoSeleccionado.Factura}   -   {DocumentoSeleccionado.Nombre}"
        Dim objJSON As Object = PeldenixVentana.Mostrar(New frmPopUpMotivoRechazo With {.DescripcionDocumento = descripcionDoc}, "Motivo del Rechazo", Me)
        If IsNothing(objJSON) Then
            Return
        End If

        Dim motivoRechazo As String = objJSON.ToString()

        Ocupado = True

        Try
            PeldenixCargando.SetCargando(Me, "Rechazando documento...")
            Dim respApi As ApiResponse = Await Task.Run(
                Function() As ApiResponse
                    Return ApiFacturacion.RechazarDocumentoInventario(DocumentoSeleccionado.Secuencial, motivoRechazo)
                End Function)
            PeldenixCargando.RemoveCargando(Me)

            ' As with approval, no response leaves the document's state on the server unknown.
            If IsNothing(respApi) Then
                PeldenixMensaje.Mostrar("No fue posible rechazar el documento, revise la conexion con el servidor.", "Error de Conexion", MessageBoxButton.OK, MessageBoxImage.Error)
                Return
            End If

            If respApi.Resultado <> ApiEstado.Ok Then
                PeldenixMensaje.Mostrar(respApi.DetalleTexto, "Error al Rechazar el Documento", MessageBoxButton.OK, MessageBoxImage.Error)
                Return
            End If

            PeldenixNotificacion.Mostrar("El documento quedo anulado con el motivo registrado", "Documento Rechazado", 3, Nothing, Brushes.OrangeRed)
            ' The flag is released before the reload so that ConsultarPendientes is not skipped.
            ' Finally clears it again.
            Ocupado = False
            Await ConsultarPendientes()
        Finally
            PeldenixCargando.RemoveCargando(Me)
            Ocupado = False
        End Try
    End Sub
#End Region

#Region " Filtros "
    ''' <summary>
    ''' The search button and pressing Enter in either filter box all run the same query. Each one
    ''' is ignored while Ocupado is set.
    ''' </summary>
    Private Async Sub btnBuscar_Click(sender As Object, e As RoutedEventArgs)
        Await ConsultarPendientes()
    End Sub

    Private Async Sub txbFechaHasta_PresionaTecla(sender As Object, e As System.Windows.Input.KeyEventArgs)
        If e.Key = Input.Key.Enter Then
            Await ConsultarPendientes()
        End If
    End Sub

    Private Async Sub txbTercero_PresionaTecla(sender As Object, e As Input.KeyEventArgs)
        If e.Key = Input.Key.Enter Then
            Await ConsultarPendientes()
        End If
    End Sub
#End Region

#Region " Carga Formulario "
    ''' <summary>
    ''' cargoForm is set before the first await, so a second Loaded event during the loads returns
    ''' at once. The customers load before the pending list, so the list is ready before any
    ''' approval popup can open.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then
            Return
        End If

        CargarImagenesFormulario()
        CrearGrillaPendientes()
        CrearCondicionesGrilla()
        CrearGrillaDetalle()

        ' The range starts on the first day of the working month and ends on the working date,
        ' written as dd/MM/yyyy text for the filter boxes.
        txbFechaDesde.ValordelControl = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1).ToString("dd/MM/yyyy")
        txbFechaHasta.ValordelControl = Parametros.FechaTrabajo.ToString("dd/MM/yyyy")

        cargoForm = True

        Await CargarTerceros()
        Await ConsultarPendientes()

        txbFechaDesde.Enfocar()
    End Sub

    ''' <summary>
    ''' If the load throws, the error is shown and the form goes on with its previous customer list,
    ''' which is empty on first load. Finally removes the loading indicator in both cases.
    ''' </summary>
    Private Async Function CargarTerceros() As Task
        Try
            PeldenixCargando.SetCargando(Me, "Cargando Clientes...")
            ListaTercerosEstablecimientos = Await Task.Run(Function() ApiGeneral.GetTercerosConEstabLiteBD())

            txbTercero.ListaDatos = ListaTercerosEstablecimientos
        Catch ex As Exception
            PeldenixCargando.RemoveCargando(Me)
            PeldenixMensaje.Mostrar($"No fue posible cargar los clientes, revise la conexion con el servidor. {ex.Message}", "Error de Conexion", MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            PeldenixCargando.RemoveCargando(Me)
        End Try
    End Function
#End Region

End Class
