' Lists received electronic invoice documents for a chosen issuer and date range in a grid, and
' lets the user add, edit, delete and inspect them. On first load the form builds the grid
' columns, row colours and context menu, fills the date fields with the current working month,
' checks the session user and loads the issuer list. Searching calls the billing API on a
' background thread, puts the result in the grid and then reapplies the checkbox status filter.
' The cargoForm flag is shared state: it stops the setup from running twice and keeps filtering
' off until setup finishes. After setup the form registers as an observer so other windows can
' trigger a reload.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports ZalvaBex
Imports BelneLio
Imports AlbeNor

Public Class frmDocumentoRadian
    Implements IObserver

    ''' <summary>
    ''' The default range covers the whole month of the working date: day 1 of that month, and day 1
    ''' plus one month minus one day, which gives 30, 31, 28 or 29 depending on the month.
    ''' </summary>
    Private ReadOnly FechaDesde As Date = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1)
    Private ReadOnly FechaHasta As Date = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1).AddMonths(1).AddDays(-1)
    ''' <summary>
    ''' False until UserControl_Loaded completes; FiltrarLista does nothing while it is false, and
    ''' Loaded skips its setup once it is true.
    ''' </summary>
    Private cargoForm As Boolean

    ''' <summary>
    ''' Reloads the grid only for the Radian refresh event and ignores all other events; it is
    ''' reached only after Loaded has attached this form.
    ''' </summary>
    Public Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.RefrescaDocumentosRadian
                CargarDocumentosEnGrid()
        End Select
    End Sub

    Private Sub CargarImagenesFormulario()
        ImgBtnAgregar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Agregar_32x32.png", UriKind.Relative))
        ImgBtnEditar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/EditarDatos_32x32.png", UriKind.Relative))
        ImgBtnBuscar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' The code-defined columns are placed first and any columns the grid already holds are
    ''' appended after them before the whole list is assigned back. The three hidden status columns
    ''' have to exist because FiltrarLista and the format conditions refer to those fields by name.
    ''' </summary>
    Private Sub CrearGrillaDocumentos()
        Dim columnas As New ListaColumnaGrilla

        columnas.Add(New ColumnaGrilla() With {.Dato = "Id", .Titulo = "Consecutivo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla() With {.Dato = "Identificacion", .Titulo = "Nit Emisor", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla() With {.Dato = "Emisor", .Titulo = "Razón Social Emisor", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .AutoAncho = True})
        columnas.Add(New ColumnaGrilla() With {.Dato = "Cufe", .Titulo = "Cufe/Cude", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .AutoAncho = True})
        columnas.Add(New ColumnaGrilla() With {.Dato = "FechaEmision", .Titulo = "Fecha Emision", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla() With {.Dato = "NumeroFactura", .Titulo = "Factura", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla() With {.Dato = "Resolucion", .Titulo = "Resolucion", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla() With {.Dato = "Valor", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla() With {.Dato = "FacturaRecibida", .Titulo = "FacturaRecibida", .TipoDato = TipoDatoGrilla.Texto, .Visible = False})
        columnas.Add(New ColumnaGrilla() With {.Dato = "BienesRecibidos", .Titulo = "BienesRecibidos", .TipoDato = TipoDatoGrilla.Texto, .Visible = False})
        columnas.Add(New ColumnaGrilla() With {.Dato = "FacturaAceptada", .Titulo = "FacturaAceptada", .TipoDato = TipoDatoGrilla.Texto, .Visible = False})
        For Each columna As Object In gridDocumentos.Columnas
            columnas.Add(columna)
        Next
        gridDocumentos.Columnas = columnas
    End Sub

    ''' <summary>
    ''' Each rule colours the whole row when its status field equals 1: received invoice in sky
    ''' blue, received goods in pale turquoise, accepted invoice in light green.
    ''' </summary>
    Public Sub CrearCondicionesGrilla()
        Dim facturasRecibidas As New DevExpress.Xpf.Grid.FormatCondition With {
        .ApplyToRow = True,
        .FieldName = "FacturaRecibida",
        .Value1 = 1,
        .ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.Equal,
        .Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format With {
        .FontWeight = FontWeights.Bold,
        .Background = Media.Brushes.SkyBlue
        }
    }

        Dim bienesRecibidos As New DevExpress.Xpf.Grid.FormatCondition With {
        .ApplyToRow = True,
        .FieldName = "BienesRecibidos",
        .Value1 = 1,
        .ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.Equal,
        .Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format With {
        .FontWeight = FontWeights.Bold,
        .Background = Media.Brushes.PaleTurquoise
        }
    }

        Dim facturasAceptadas As New DevExpress.Xpf.Grid.FormatCondition With {
        .ApplyToRow = True,
        .FieldName = "FacturaAceptada",
        .Value1 = 1,
        .ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.Equal,
        .Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format With {
        .FontWeight = FontWeights.Bold,
        .Background = Media.Brushes.LightGreen
        }
    }

        gridDocumentos.FormatoCondiciones.Add(facturasRecibidas)
        gridDocumentos.FormatoCondiciones.Add(bienesRecibidos)
        gridDocumentos.FormatoCondiciones.Add(facturasAceptadas)
    End Sub

    ''' <summary>
    ''' Adds a Delete entry to the grid's action menu; it works on whatever row is selected when it
    ''' is clicked.
    ''' </summary>
    Private Sub CrearBotonesGrilla()
        Dim botonEliminar As New DevExpress.Xpf.Bars.BarButtonItem With {.Content = "Eliminar", .Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))}
        AddHandler botonEliminar.ItemClick, AddressOf BotonEliminar_ItemClick
        gridDocumentos.AccionesMenu.Add(botonEliminar)
    End Sub

    ''' <summary>
    ''' Needs a linked third party (Tercero other than 0) and a non-blank role name; it shows a
    ''' message for the first check that fails and returns False.
    ''' </summary>
    Private Function ValidarInformacionUsuario() As Boolean
        If Parametros.UsuarioIngreso.Tercero = 0 Then
            PeldenixMensaje.Mostrar("El usuario en sesión debe tener un tercero relacionado para poder generar eventos radian")
            Return False
        End If

        If String.IsNullOrWhiteSpace(Parametros.RolIngreso.Nombre) Then
            PeldenixMensaje.Mostrar("El rol actual debe tener un nombre", "Datos Invalidos")
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Builds a grid filter expression that joins one clause per checked status box with OR. Each
    ''' clause matches one exact combination of the three flags. For example, checking only received
    ''' invoice and no events gives "(received only) OR (no flags set)". The blank check before each
    ''' append keeps the expression from starting with OR. If no box is checked the filter becomes
    ''' "(False)", which hides every row instead of showing all of them.
    ''' </summary>
    Private Sub FiltrarLista()
        If Not cargoForm Then
            Return
        End If

        Dim filtroString As String = ""
        If chbFacturaRecibida.Seleccionado Then
            If Not String.IsNullOrWhiteSpace(filtroString) Then
                filtroString &= " OR "
            End If
            filtroString &= "([FacturaRecibida] = True AND [BienesRecibidos] = False AND [FacturaAceptada] = False)"
        End If

        If chbBienesRecibidos.Seleccionado Then
            If Not String.IsNullOrWhiteSpace(filtroString) Then
                filtroString &= " OR "
            End If
            filtroString &= "([FacturaRecibida] = True AND [BienesRecibidos] = True AND [FacturaAceptada] = False)"
        End If

        If chbFacturaAceptada.Seleccionado Then
            If Not String.IsNullOrWhiteSpace(filtroString) Then
                filtroString &= " OR "
            End If
            filtroString &= "([FacturaRecibida] = True AND [BienesRecibidos] = True AND [FacturaAceptada] = True)"
        End If

        If chbSinEventos.Seleccionado Then
            If Not String.IsNullOrWhiteSpace(filtroString) Then
                filtroString &= " OR "
            End If
            filtroString &= "([FacturaRecibida] = False AND [BienesRecibidos] = False AND [FacturaAceptada] = False)"
        End If

        If String.IsNullOrWhiteSpace(filtroString) Then
            filtroString = "(False)"
        End If

        gridDocumentos.grid.FilterString = filtroString.Trim
    End Sub

    ''' <summary>
    ''' All status checkboxes share this handler, so any change rebuilds the whole filter.
    ''' </summary>
    Private Sub SamitIndicadorSeleccionable_CambiaSeleccion(sender As Object, e As EventArgs)
        FiltrarLista()
    End Sub

    ''' <summary>
    ''' Pressing Enter in the end-date field moves focus to the search button, so the user can
    ''' search from the keyboard.
    ''' </summary>
    Private Sub txbFechaHasta_PresionaTecla(sender As Object, e As Input.KeyEventArgs)
        If e.Key = Input.Key.Enter Then
            Helpers.EnfocarControlAsync(btnBuscar)
        End If
    End Sub

    ''' <summary>
    ''' Appends the selected document's Cufe to a remote PDF download address as the trackId
    ''' parameter and shows it in a 600 by 1000 viewer window. Nothing happens when no row is
    ''' selected.
    ''' </summary>
    Private Sub BtnVerPdf_Click(sender As Object, e As Windows.RoutedEventArgs)
        Dim documento As DocumentoRadian = gridDocumentos.ItemSeleccionado
        If Not IsNothing(documento) Then
            Dim url As String = "https://catalogo-vpfe.dian.gov.co/Document/DownloadPDF?trackId=" & documento.Cufe
            PeldenixVentana.Mostrar(New PeldenixVisorPdf With {.Url = url}, "", Me, 600, 1000)
        End If
    End Sub

    Private Sub btnBuscar_Click(sender As Object, e As Windows.RoutedEventArgs)
        PeldenixCargando.SetCargando(Me, "Cargando Documentos Radian...")
        CargarDocumentosEnGrid()
        PeldenixCargando.RemoveCargando(Me)
    End Sub

    Private Sub btnAgregar_Click(sender As Object, e As Windows.RoutedEventArgs)
        PeldenixVentana.Mostrar(New frmPopUpAgregarRadian, "Registro de Factura", Me)
    End Sub

    ''' <summary>
    ''' Opens the same popup used for adding, but passes the selected row as RadianActual so it is
    ''' edited instead of created.
    ''' </summary>
    Private Sub btnEditar_Click(sender As Object, e As Windows.RoutedEventArgs)
        Dim factura = gridDocumentos.ItemSeleccionado
        If Not IsNothing(factura) Then
            PeldenixVentana.Mostrar(New frmPopUpAgregarRadian With {.RadianActual = factura}, "Editar Datos Factura", Me)
        End If
    End Sub

    ''' <summary>
    ''' Clears the issuer field when its text is not a whole number. The parsed value is only used
    ''' to test the text and is then discarded.
    ''' </summary>
    Private Sub txbEmisor_SaleControl(sender As Object, e As EventArgs)
        If Not String.IsNullOrWhiteSpace(txbEmisor.ValordelControl) Then
            Dim nit As Long
            If Not Long.TryParse(txbEmisor.ValordelControl, nit) Then
                txbEmisor.ValordelControl = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs the API call off the UI thread. On failure it shows the error and leaves the list
    ''' unchanged. It returns True in both cases, so callers only await it for ordering.
    ''' </summary>
    Private Async Function CargarTerceros() As Task(Of Boolean)
        Dim resultado = Await Task.Run(Function() BelneLio.ApiGeneral.GetTercero)
        If resultado.Item1.Resultado = ApiEstado.OK Then
            txbEmisor.ListaDatos = resultado.Item2
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto, "Error consultando Terceros", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' On failure the error is shown and an empty list is returned rather than Nothing, so the grid
    ''' is cleared instead of left without a data source.
    ''' </summary>
    Private Async Function CargarDocumentosRadian(Optional idDocumento As Integer = 0, Optional emisor As Long = 0, Optional fechaDesde As Date? = Nothing, Optional fechaHasta As Date? = Nothing) As Task(Of List(Of DocumentoRadian))
        Dim listaRadian As New List(Of DocumentoRadian)
        Dim resultado = Await Task.Run(Function() ZalvaBex.ApiFacturacion.GetDocumentoRadian(idDocumento, emisor, fechaDesde, fechaHasta))
        If resultado.Item1.Resultado = ApiEstado.OK Then
            listaRadian = resultado.Item2
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto, "Error Cargando Documentos Radian", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return listaRadian
    End Function

    ''' <summary>
    ''' Uses the same pattern as CargarDocumentosRadian: an empty list on API failure, so the
    ''' timeline popup still opens.
    ''' </summary>
    Private Async Function ConsultarEventosDocumento(idDocumento As Integer) As Task(Of List(Of EventoRadian))
        Dim listaEventos As New List(Of EventoRadian)
        Dim resultado = Await Task.Run(Function() ZalvaBex.ApiFacturacion.GetEventosRadian(idDocumento))
        If resultado.Item1.Resultado = ApiEstado.OK Then
            listaEventos = resultado.Item2
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto, "Error consultando eventos del Documento", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return listaEventos
    End Function

    ''' <summary>
    ''' Reads the issuer and both dates straight from the filter controls and asks for every
    ''' document id (0). The status filter is reapplied after the new data is bound, so checkbox
    ''' choices carry over between searches.
    ''' </summary>
    Private Async Sub CargarDocumentosEnGrid()
        Dim emisor As String = txbEmisor.ValordelControl
        Dim fechaDesde As Object = txbFechaDesde.ValordelControl
        Dim fechaHasta As Object = txbFechaHasta.ValordelControl
        Dim radian = Await CargarDocumentosRadian(0, emisor, fechaDesde, fechaHasta)

        gridDocumentos.Datos = radian
        FiltrarLista()
    End Sub

    ''' <summary>
    ''' Selecting a row fetches that document's event history, hiding the loading overlay before the
    ''' popup opens, and shows it as a timeline.
    ''' </summary>
    Private Async Sub gridDocumentos_SeleccionaItem(sender As Object, e As EventArgs)
        Dim documento As DocumentoRadian = gridDocumentos.ItemSeleccionado
        If Not IsNothing(documento) Then
            PeldenixCargando.SetCargando(Me, "Cargando...")
            Dim listaEventos As List(Of EventoRadian) = Await ConsultarEventosDocumento(documento.Id)
            PeldenixCargando.RemoveCargando(Me)

            Dim timeLine As New frmPopUpTimeLine With {
           .IdDocumento = documento.Id,
           .ListaEventos = listaEventos
       }
            PeldenixVentana.Mostrar(timeLine, "Historial de Eventos", Me)
        End If
    End Sub

    ''' <summary>
    ''' Asks for confirmation, deletes on a background thread and reloads the grid only if the API
    ''' reports OK; otherwise the API's detail text is shown.
    ''' </summary>
    Private Async Sub BotonEliminar_ItemClick(sender As Object, e As DevExpress.Xpf.Bars.ItemClickEventArgs)
        Dim documento As DocumentoRadian = gridDocumentos.ItemSeleccionado
        If Not IsNothing(documento) Then
            Dim respuesta = PeldenixMensaje.Mostrar($"Seguro que desea Eliminar el documento de consecutivo {documento.Id}?", "Confirmación", MessageBoxButton.YesNo)
            If respuesta = MessageBoxResult.Yes Then
                PeldenixCargando.SetCargando(Me, "Eliminando Documento...")
                Dim respuestaApi = Await Task.Run(Function() ApiFacturacion.EliminarDocumentoRadian(documento.Id))
                PeldenixCargando.RemoveCargando(Me)
                If respuestaApi.Resultado = ApiEstado.OK Then
                    CargarDocumentosEnGrid()
                Else
                    PeldenixMensaje.Mostrar(respuestaApi.DetalleTexto, "Error")
                End If

            End If

        End If
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As Windows.RoutedEventArgs)
        PeldenixVentana.Cerrar((Nothing), Me)
    End Sub

    ''' <summary>
    ''' Runs once per form instance, guarded by cargoForm, because Loaded can fire again when the
    ''' control re-enters the visual tree. The grid columns, conditions and menu must exist before
    ''' any data is loaded. The flag is set last, so the status filter stays off until setup
    ''' finishes.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As Windows.RoutedEventArgs)
        If Not cargoForm Then
            CargarImagenesFormulario()
            CrearGrillaDocumentos()
            CrearCondicionesGrilla()
            CrearBotonesGrilla()
            txbFechaDesde.ValordelControl = FechaDesde
            txbFechaHasta.ValordelControl = FechaHasta
            Dim usuarioValido As Boolean = ValidarInformacionUsuario()
            If Not usuarioValido Then
                PeldenixVentana.Cerrar((Nothing), Me)
            End If
            PeldenixCargando.SetCargando(Me, "Cargando Terceros...")
            Await CargarTerceros()
            PeldenixCargando.RemoveCargando(Me)
            ' Attached only after the issuers have loaded, so refresh events cannot reach a form
            ' that is not fully set up.
            Observable.Attach(Me)
            txbEmisor.Enfocar()
            cargoForm = True
        End If
    End Sub
End Class
