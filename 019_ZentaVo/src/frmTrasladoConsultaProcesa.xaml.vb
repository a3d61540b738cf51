' A WPF user control that searches transfers between offices by type, origin office, destination
' office and date range, and acts on the selected transfer: receive, annul, print or export to
' Excel. On its first Loaded event it builds the grid columns, sets the button icons, fills the
' type and office lookups and registers itself as an observer. Each server call runs on a worker
' thread through Task.Run, inside a PeldenixCargando overlay that is set before the call and
' removed after it. Every successful receive, annul or update re-runs ConsultarTraslados, so the
' grid shows the new state. The Estado of the focused row decides which action buttons are
' enabled.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports AlbeNor
Imports DevExpress.XtraReports.UI
Imports MelnoLia
Imports ElreNor
Imports ZalvaBex
Imports VelraRo.Seguridad
Imports VelraRo


Public Class frmTrasladoConsultaProcesa
    Implements IObserver

    ''' <summary>
    ''' Holds the result of the last successful query and is bound to the grid. It is replaced as a
    ''' whole, never edited in place.
    ''' </summary>
    Dim listaTraslados As List(Of TrasladosBusqueda) = New List(Of TrasladosBusqueda)
    ''' <summary>
    ''' Filled by CargarOficinas and used for both office lookups. Printing also uses it to turn
    ''' office codes into names, and leaves the names unset while the list is empty.
    ''' </summary>
    Dim listaOficinas As List(Of Oficina) = New List(Of Oficina)
    ''' <summary>
    ''' Holds the transfer types after the inventory class is filtered out. Pressing Enter in an
    ''' empty type field fills in the first one.
    ''' </summary>
    Dim listaTiposTraslados As List(Of TrasladosTipo) = New List(Of TrasladosTipo)
    ''' <summary>
    ''' Read only when receiving a transfer in state "E"; a False value blocks that receive. It
    ''' starts True and is tagged with the PermisoSistema attribute.
    ''' </summary>
    <PermisoSistema(2067)>
    Private RecibeTrasladoEspera As Boolean = True
    ''' <summary>
    ''' Guards UserControl_Loaded. A WPF Loaded event can fire again when the control re-enters the
    ''' visual tree, and without this guard the lookups would reload and Attach would register the
    ''' control a second time.
    ''' </summary>
    Dim cargoForm As Boolean = False


    ''' <summary>
    ''' Each ColumnaGrilla binds its Dato to the TrasladosBusqueda property of that name and shows
    ''' Titulo as the header. Detalle is the only AutoAncho column, and Total uses the
    ''' DecimalCondicionado format. This must run before any data is assigned to gridTraslados.
    ''' </summary>
    Private Sub CrearGrillaTraslados()
        Dim columnas As ListaColumnaGrilla = New ListaColumnaGrilla

        columnas.Add(New ColumnaGrilla With {.Dato = "CodTraslado", .Titulo = "Numero", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "Tipo", .Titulo = "Tipo", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        columnas.Add(New ColumnaGrilla With {.Dato = "Tr_NomTipo", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        columnas.Add(New ColumnaGrilla With {.Dato = "Detalle", .Titulo = "Detalle", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        columnas.Add(New ColumnaGrilla With {.Dato = "FechaTras", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "Total", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla With {.Dato = "OfiOrigen", .Titulo = "Ofi Origen", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "TxtDocOrigen", .Titulo = "Doc Origen", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        columnas.Add(New ColumnaGrilla With {.Dato = "OfiDestino", .Titulo = "Ofi Destino", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "TxtDocDestino", .Titulo = "Doc Destino", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        columnas.Add(New ColumnaGrilla With {.Dato = "EstadoT", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        columnas.Add(New ColumnaGrilla With {.Dato = "UsrRecibe", .Titulo = "Usuario Recibe", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        columnas.Add(New ColumnaGrilla With {.Dato = "FecRecibe", .Titulo = "Fecha Recibe", .TipoDato = TipoDatoGrilla.FechaHora, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        columnas.Add(New ColumnaGrilla With {.Dato = "UsrAnula", .Titulo = "Usuario Anula", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        columnas.Add(New ColumnaGrilla With {.Dato = "FecAnula", .Titulo = "Fecha Anula", .TipoDato = TipoDatoGrilla.FechaHora, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})


        ' The whole column set is assigned at once, and then the row-count footer is switched on.
        gridTraslados.Columnas = columnas
        gridTraslados.MostrarTotalFilas = True
    End Sub

    ''' <summary>
    ''' Loads each button icon from the AlbeNor assembly's resources through a relative pack URI.
    ''' </summary>
    Private Sub CargarImagenesBotones()
        imgBtnCosultar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        imgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        imgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        imgBtnRecibir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Recibir_32x32.png", UriKind.Relative))
        imgBtnAnular.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        imgBtnExportar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Clears the three code filters and sets both dates back to now. It disables Recibir, drops
    ''' the current result list and unbinds the grid, so a later export or selection sees no rows.
    ''' </summary>
    Private Sub LimpiarFormulario()
        txbTipoTraslado.ValordelControl = Nothing
        txbOficinaOrigen.ValordelControl = Nothing
        txbOficinaDestino.ValordelControl = Nothing
        txbFechaDesde.ValordelControl = Date.Now
        txbFechaHasta.ValordelControl = Date.Now
        btnRecibir.IsEnabled = False
        listaTraslados = New List(Of TrasladosBusqueda)
        gridTraslados.Datos = Nothing

    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario()
    End Sub

    Private Sub BtnExportar_Click(sender As Object, e As RoutedEventArgs)
        gridTraslados.ExportarExcel("", Nothing)
    End Sub

    ''' <summary>
    ''' Leaving the end date sends focus to Consultar without waiting. It also makes sure the range
    ''' is not reversed before a query.
    ''' </summary>
    Private Sub TxbFechaHasta_SaleControl(sender As Object, e As EventArgs)
        Helpers.EnfocarControlAsync(btnConsultar)

        Dim cambiaomes As Object = txbFechaDesde.ValordelControl
        Dim cambiaomesHasta As Object = txbFechaHasta.ValordelControl
        ' The Object values are compared at run time. When Hasta is earlier than Desde, for
        ' example day 3 against day 10, the Else branch sets Hasta to day 10. Equal dates are kept
        ' as they are.
        If cambiaomesHasta >= cambiaomes Then
        Else
            txbFechaHasta.ValordelControl = txbFechaDesde.ValordelControl
        End If
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Maps the Estado of the focused row to the buttons. "A" and "E" enable both buttons, "R"
    ''' enables only Anular, and "N" disables both. Any other state, or no selection, leaves the
    ''' buttons as they were. These flags are only a first filter, because BtnAnular_Click and
    ''' BtnRecibir_Click check the state again against a fresh copy from the server.
    ''' </summary>
    Private Sub GridTraslados_EnfocaItem(sender As Object, e As EventArgs)
        Dim trasladoActual As TrasladosBusqueda = gridTraslados.ItemSeleccionado

        If Not IsNothing(trasladoActual) Then
            Select Case trasladoActual.Estado
                Case "A"
                    btnRecibir.IsEnabled = True
                    btnAnular.IsEnabled = True
                Case "R"
                    btnRecibir.IsEnabled = False
                    btnAnular.IsEnabled = True
                Case "N"
                    btnRecibir.IsEnabled = False
                    btnAnular.IsEnabled = False
                Case "E"
                    btnRecibir.IsEnabled = True
                    btnAnular.IsEnabled = True

            End Select

        End If

    End Sub

    ''' <summary>
    ''' The returned flag is ignored, and the overlay is removed once the query returns.
    ''' </summary>
    Private Async Sub BtnConsultar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixCargando.SetCargando(Me, "Consultando Traslados")
        Dim Hecho As Boolean = Await ConsultarTraslados()
        PeldenixCargando.RemoveCargando(Me)

    End Sub

    ''' <summary>
    ''' Empty or non-numeric code filters become 0, and dates that fail to parse stay at the default
    ''' Date. The results are passed as they are to GetTrasladosBusqueda.
    ''' </summary>
    Private Async Function ConsultarTraslados() As Task(Of Boolean)

        Dim respuesta As (ApiResponse, List(Of TrasladosBusqueda))
        Dim CodTipoTraslado As Integer = 0
        Dim CodOficinaOrigen As Integer = 0
        Dim CodOfiDestino As Integer = 0
        Dim FechaDesde As Date = Nothing
        Dim FechaHasta As Date = Nothing

        Integer.TryParse(txbTipoTraslado.ValordelControl, CodTipoTraslado)
        Integer.TryParse(txbOficinaOrigen.ValordelControl, CodOficinaOrigen)
        Integer.TryParse(txbOficinaDestino.ValordelControl, CodOfiDestino)

        Date.TryParse(txbFechaDesde.ValordelControl, FechaDesde)
        Date.TryParse(txbFechaHasta.ValordelControl, FechaHasta)
        ' The lambda captures the parsed locals, so it does not read the UI controls from the
        ' worker thread. The last two arguments are always Nothing and False here.
        respuesta = Await Task.Run(Function() GetTrasladosBusqueda(CodTipoTraslado, CodOficinaOrigen, CodOfiDestino, FechaDesde, FechaHasta, Nothing, False))

        ' On OK the result list replaces listaTraslados and is rebound. On any other result the
        ' error detail is shown and the grid keeps its previous rows.
        If respuesta.Item1.Resultado = VelraRo.ApiEstado.OK Then
            listaTraslados = respuesta.Item2
            gridTraslados.Datos = listaTraslados

        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error al consultar traslados", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        ' Returns True on both the success path and the error path, so callers cannot use the
        ' value to detect failure.
        Return True
    End Function

    ''' <summary>
    ''' Requests types with the arguments 0 and "V", then drops every type whose Clase is
    ''' Inventario_de_Mercancías. When the result is not OK, the previous list and lookup stay as
    ''' they were.
    ''' </summary>
    Private Async Function CargarTrasladosTipo() As Task(Of Boolean)
        Dim respuesta As (ApiResponse, List(Of TrasladosTipo)) = Await Task.Run(Function() GetTrasladoTipo(0, "V"))
        If respuesta.Item1.Resultado = VelraRo.ApiEstado.OK Then
            listaTiposTraslados = respuesta.Item2.Where(Function(a) a.Clase <> ClaseRecursoTraslado.Inventario_de_Mercancías).ToList
            txbTipoTraslado.ListaDatos = listaTiposTraslados
        End If
        Return True
    End Function

    ''' <summary>
    ''' Both office lookups share the same list instance. The result status is not checked, so Item2
    ''' is assigned whatever came back.
    ''' </summary>
    Private Async Function CargarOficinas() As Task(Of Boolean)
        Dim respuesta As (ApiResponse, List(Of Oficina)) = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, True))
        listaOficinas = respuesta.Item2
        txbOficinaOrigen.ListaDatos = listaOficinas
        txbOficinaDestino.ListaDatos = listaOficinas
        Return True
    End Function

    ''' <summary>
    ''' Reads the full transfer again by code, so the checks use the server's current data rather
    ''' than the grid row. The order is: the origin office must be the logged-in office, states "R"
    ''' and "A" are refused, the user confirms, and then AnulaTraslado runs. A successful annul
    ''' refreshes the grid.
    ''' </summary>
    Private Async Sub BtnAnular_Click(sender As Object, e As RoutedEventArgs)
        Dim trasladoBuscado As TrasladosBusqueda = gridTraslados.ItemSeleccionado

        Try

            If Not IsNothing(trasladoBuscado) Then
                Dim trasladoActual As (ApiResponse, Traslados)

                PeldenixCargando.SetCargando(Me, "Consultando Traslado Actual")
                trasladoActual = Await Task.Run(Function() GetTrasladoPorCodigo(trasladoBuscado.CodTraslado, 0, 0))
                PeldenixCargando.RemoveCargando(Me)

                ' If the transfer could not be read, nothing is shown and the handler ends.
                If Not IsNothing(trasladoActual.Item2) Then

                    Dim trasladoParametro As Traslados = trasladoActual.Item2
                    If trasladoParametro.OficinaOrigen <> Parametros.OficinaIngreso.Codigo Then
                        PeldenixMensaje.Mostrar("El traslado solo puede ser anulado en la oficina que fue generado: " & trasladoParametro.OficinaOrigen, "Error")
                        Exit Sub
                    End If

                    If trasladoParametro.Estado = "R" Then
                        PeldenixMensaje.Mostrar("El traslado ya fue recibido, no se puede anular", "Error")
                        Exit Sub
                    End If

                    If trasladoParametro.Estado = "A" Then
                        PeldenixMensaje.Mostrar("El traslado ya fue actualizado, no se puede anular", "Error")
                        Exit Sub
                    End If

                    If PeldenixMensaje.Mostrar("Esta Seguro de Anular el traslado seleccionado", "Mensaje", MessageBoxButton.YesNo) <> MessageBoxResult.Yes Then
                        Exit Sub
                    End If

                    Dim respuesta As (ApiResponse, String)

                    PeldenixCargando.SetCargando(Me, "Anulando Traslado Actual")
                    respuesta = Await Task.Run(Function() AnulaTraslado(trasladoParametro))
                    PeldenixCargando.RemoveCargando(Me)

                    If respuesta.Item1.Resultado = VelraRo.ApiEstado.OK Then
                        Dim Hecho As Boolean = Await ConsultarTraslados()
                    Else
                        PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error")
                    End If

                End If
            End If
        Catch ex As Exception
            ' Any exception from these steps is shown as a message instead of escaping the Async
            ' Sub.
            PeldenixMensaje.Mostrar(ex.Message(), "ERROR")
        End Try

    End Sub

    ''' <summary>
    ''' The user confirms first, then the transfer is read again. Next come the destination office
    ''' check and the accounting lock-date check. Only then does the code branch on the server-side
    ''' Estado.
    ''' </summary>
    Private Async Sub BtnRecibir_Click(sender As Object, e As RoutedEventArgs)
        Try

            Dim trasladoBuscado As TrasladosBusqueda = gridTraslados.ItemSeleccionado

            If Not IsNothing(trasladoBuscado) Then

                If PeldenixMensaje.Mostrar("Esta Seguro de Recibir el traslado seleccionado", "Mensaje", MessageBoxButton.YesNo) <> MessageBoxResult.Yes Then
                    Exit Sub
                End If

                Dim trasladoActual As (ApiResponse, Traslados)

                PeldenixCargando.SetCargando(Me, "Consultando Traslado Actual")
                trasladoActual = Await Task.Run(Function() GetTrasladoPorCodigo(trasladoBuscado.CodTraslado, 0, 0))
                PeldenixCargando.RemoveCargando(Me)

                If Not IsNothing(trasladoActual.Item2) Then

                    Dim trasladoRecibir As Traslados = trasladoActual.Item2
                    ' The destination is taken from the grid row, not from the fresh copy, and is
                    ' compared with the logged-in office code.
                    If trasladoBuscado.OfiDestino <> Parametros.OficinaIngreso.Codigo Then
                        PeldenixMensaje.Mostrar("No puede recibir el Traslado. Este debe ser recibido estando en la Oficina: " & trasladoBuscado.OfiDestino, "Error")
                        Exit Sub
                    End If

                    ' The comparison uses <=, so a transfer dated exactly on the lock date is
                    ' refused just like an earlier one.
                    If trasladoRecibir.FechaTraslado <= Parametros.EmpresaIngreso.FechaBloqueoContabilidad Then
                        PeldenixMensaje.Mostrar("No se puede recibir el traslado, porque la contabilidad en esa fecha esta bloqueada", "Error")
                        Exit Sub
                    End If

                    ' Only "E" and "A" are handled. Any other state ends the handler silently,
                    ' with no message.
                    Select Case trasladoRecibir.Estado

                        ' A waiting transfer goes through RecibeTraslado and requires
                        ' RecibeTrasladoEspera. On success the grid refreshes before the
                        ' confirmation message appears.
                        Case "E" 'EN ESPERA

                            If Not RecibeTrasladoEspera Then
                                PeldenixMensaje.Mostrar("Transaccion no autorizada (2067) no puede recibir traslados en espera ", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                                Exit Sub
                            End If

                            Dim respuesta As (ApiResponse, String)

                            PeldenixCargando.SetCargando(Me, "Recibiendo Traslado")
                            respuesta = Await Task.Run(Function() RecibeTraslado(trasladoRecibir))
                            PeldenixCargando.RemoveCargando(Me)

                            If respuesta.Item1.Resultado = VelraRo.ApiEstado.OK Then
                                Dim Hecho As Boolean = Await ConsultarTraslados()
                                PeldenixMensaje.Mostrar("El traslado fue Recibido y Actualizado", "OK")
                            Else
                                PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error")
                            End If

                        ' A sent transfer is marked "R" in the fetched copy, stamped with the
                        ' current login and time, and saved as a whole through GuardarTraslado.
                        ' Success only refreshes the grid, with no message. On failure the changed
                        ' copy is simply discarded.
                        Case "A" 'ENVIADO

                            trasladoRecibir.Estado = "R"
                            trasladoRecibir.UsuarioRecibe = Parametros.UsuarioIngreso.Login
                            trasladoRecibir.FechaRecibe = Date.Now

                            Dim respuesta As (ApiResponse, Traslados)

                            PeldenixCargando.SetCargando(Me, "Recibiendo Traslado")
                            respuesta = Await Task.Run(Function() GuardarTraslado(trasladoRecibir))
                            PeldenixCargando.RemoveCargando(Me)

                            If respuesta.Item1.Resultado = VelraRo.ApiEstado.OK Then
                                Dim Hecho As Boolean = Await ConsultarTraslados()

                            Else
                                PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error")
                            End If

                    End Select

                End If
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message(), "ERROR")
        End Try

    End Sub

    ''' <summary>
    ''' A public entry point that saves a transfer built elsewhere and then refreshes the grid.
    ''' Because it is Async Sub, the caller cannot await it or see whether it failed; errors only
    ''' show up as a message.
    ''' </summary>
    Public Async Sub ActualizarTraslado(ByVal trasladoActual As Traslados)

        Dim respuesta As (ApiResponse, Traslados)

        PeldenixCargando.SetCargando(Me, "Actualizando Traslado")
        respuesta = Await Task.Run(Function() GuardarTraslado(trasladoActual))
        PeldenixCargando.RemoveCargando(Me)

        If respuesta.Item1.Resultado = VelraRo.ApiEstado.OK Then
            Dim Hecho As Boolean = Await ConsultarTraslados()

        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error")
        End If
    End Sub

    ''' <summary>
    ''' Fetches the print rows for the selected transfer and builds an rptTraslados report. The
    ''' report gets the company header subreport, the current login and office names looked up from
    ''' listaOficinas using the first row's codes. When nothing is found for a code, the origin
    ''' falls back to its raw code, while the destination label keeps its design-time text.
    ''' </summary>
    Private Async Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)

        Dim trasladoActual As TrasladosBusqueda = gridTraslados.ItemSeleccionado

        If Not IsNothing(trasladoActual) Then

            Dim respuesta As (ApiResponse, List(Of TrasladosBusqueda))
            Dim reporte As rptTraslados
            PeldenixCargando.SetCargando(Me, "Cargando...")
            respuesta = Await Task.Run(Function() GetImprimeTraslado(trasladoActual.CodTraslado, False))

            ' A Nothing or empty result shows no report, but the overlay is still removed below.
            If Not IsNothing(respuesta.Item2) Then
                If respuesta.Item2.Count > 0 Then

                    reporte = New rptTraslados
                    reporte.subHeader.ReportSource = GetReporteCabecera(Parametros.OficinaIngreso.NombreComercial, Parametros.GetReportSesion(), True, "", TipoLogoReporte.LogoEmpresa, TipoLogoReporte.Ninguno, Nothing)
                    reporte.lbUsuario.Text = Parametros.UsuarioIngreso.Login
                    If listaOficinas.Count > 0 Then
                        Dim OficinaOrigen As List(Of Oficina) = listaOficinas.Where(Function(a) a.Codigo = respuesta.Item2(0).OfiOrigen).ToList
                        Dim OficinaDestino As List(Of Oficina) = listaOficinas.Where(Function(a) a.Codigo = respuesta.Item2(0).OfiDestino).ToList
                        If OficinaOrigen.Count > 0 Then
                            reporte.lbNombreOficinaOrigen.Text = OficinaOrigen(0).Nombre
                        Else
                            reporte.lbNombreOficinaOrigen.Text = respuesta.Item2(0).OfiOrigen
                        End If

                        If OficinaDestino.Count > 0 Then
                            reporte.lbNombreOficinaDestino.Text = OficinaDestino(0).Nombre
                        End If

                    End If

                    reporte.DataSource = respuesta.Item2
                    ' Reuses the same overlay and only changes its text while the preview opens.
                    PeldenixCargando.SetText("Cargando Reporte...", Me)
                    PeldenixRptVisualizar.PrevisualizarReporte(reporte, Nothing, True)
                End If
            End If

            PeldenixCargando.RemoveCargando(Me)

        End If
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            Try
                CrearGrillaTraslados()
                CargarImagenesBotones()

                ' Converting through a day-month-year string drops the time of day, so both
                ' filters start at midnight today. CDate parses the string using the current
                ' culture's date order.
                txbFechaDesde.ValordelControl = CDate(Date.Now.ToString("dd/MM/yyyy"))
                txbFechaHasta.ValordelControl = CDate(Date.Now.ToString("dd/MM/yyyy"))

                ' Types and offices load one after the other under a single overlay whose text
                ' changes between the two steps.
                PeldenixCargando.SetCargando(Me, "Consultando Tipos Traslados")
                Dim respuestatt As Boolean = Await CargarTrasladosTipo()

                PeldenixCargando.SetText("Consultando Oficinas", Me)
                Dim respuestaOfi = Await CargarOficinas()

                PeldenixCargando.RemoveCargando(Me)

                txbTipoTraslado.Enfocar()
            Catch ex As Exception
                PeldenixMensaje.Mostrar(ex.Message(), "ERROR")
            End Try

            ' Attach sits outside the Try, so the control subscribes to notifications even if
            ' loading failed. cargoForm is set afterwards, so a later Loaded event will not repeat
            ' any of this.
            Attach(Me)
            cargoForm = True
        End If

    End Sub

    ''' <summary>
    ''' Observer callback that reloads the matching lookup when types or offices change elsewhere.
    ''' Other event types are ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(ByVal tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable

        Select Case tipoEvento
            Case VelraRo.TiposEventosObservables.ActualizarTrasladoTipo
                Dim Hecho As Boolean = Await CargarTrasladosTipo()
            Case VelraRo.TiposEventosObservables.ActualizarOficinas
                Dim Hecho As Boolean = Await CargarOficinas()
        End Select

    End Sub

    ''' <summary>
    ''' Enter in an empty type field fills in the first filtered type. If the list is empty, the
    ''' field stays blank.
    ''' </summary>
    Private Sub TxbTipoTraslado_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            If String.IsNullOrWhiteSpace(txbTipoTraslado.ValordelControl) Then
                If listaTiposTraslados.Count > 0 Then
                    txbTipoTraslado.ValordelControl = listaTiposTraslados.First.Tipo
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter in an empty origin field fills in the code of the office the user is logged into.
    ''' </summary>
    Private Sub TxbOficinaOrigen_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            If String.IsNullOrWhiteSpace(txbOficinaOrigen.ValordelControl) Then
                txbOficinaOrigen.ValordelControl = Parametros.OficinaIngreso.Codigo
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same default for the destination field: the logged-in office code.
    ''' </summary>
    Private Sub TxbOficinaDestino_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            If String.IsNullOrWhiteSpace(txbOficinaDestino.ValordelControl) Then
                txbOficinaDestino.ValordelControl = Parametros.OficinaIngreso.Codigo
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same reversal guard as TxbFechaHasta_SaleControl, but without moving focus. Moving Desde
    ''' past Hasta pulls Hasta forward to match it.
    ''' </summary>
    Private Sub TxbFechaDesde_SaleControl(sender As Object, e As EventArgs)

        Dim cambiaomes As Object = txbFechaDesde.ValordelControl
        Dim cambiaomesHasta As Object = txbFechaHasta.ValordelControl
        If cambiaomesHasta >= cambiaomes Then
        Else
            txbFechaHasta.ValordelControl = txbFechaDesde.ValordelControl
        End If

    End Sub


End Class
