' Refreshes locally stored reference tables (clients, locations, catalogs, accounts, inventory,
' billing and office data) from server endpoints, then reloads the in-memory data and notifies
' observers on the UI thread. ConsultarTablas stops TimerSync and, if asked, returns early using
' local data when the database file exists. Otherwise it calls GrabarDatosEnLiteDB for each
' selected table in a fixed order, checking the shared DetenerSicronizacion flag between steps. It
' then applies server-side deletions, calls AsignarDatosLocales, dispatches the observer update,
' restarts TimerSync and clears EjecutandoTimer.
Imports System.IO
Imports System.Windows


Partial Public Class PeldenixModulo
    ''' <summary>
    ''' Returns True when the run finishes or the local-file path is taken, and False when
    ''' DetenerSicronizacion stops it partway. NombreTabla picks a single table by its key. Leaving
    ''' it Nothing with IgnorarFechaBusqueda False downloads all of them. IgnorarFechaBusqueda is
    ''' also passed to each GrabarDatosEnLiteDB call, along with the table key and service path, and
    ''' the generic argument gives that table's record type. ActualizarObservadorEspecifico only
    ''' chooses which observers ActualizarObservadores notifies.
    ''' </summary>
    Public Shared Async Function ConsultarTablas(Optional NombreTabla As String = Nothing,
                                                  Optional IgnorarFechaBusqueda As Boolean = False,
                                                  Optional VerificarExistenciaBD As Boolean = False,
                                                  Optional ActualizarObservadorEspecifico As VelraRo.TiposEventosObservables = VelraRo.TiposEventosObservables.ActualizarTodos) As Task(Of Boolean)

        ' Observers hear of the reloaded lists on the UI thread (it was left unassigned, so Invoke threw).
        Dim _ConsultarTablas As Action = Sub() ActualizarObservadores(ActualizarObservadorEspecifico)

        ' TimerSync stays stopped for the whole run. It is started again only on the two paths
        ' that return True.
        TimerSync.Stop()


        ' With VerificarExistenciaBD, the database location is checked first. An existing file
        ' means no server download happens at all.
        If VerificarExistenciaBD Then
            PeldenixOffline.DatabaseSesion.DatabaseActual.ComprobarUbicacionBD()
            ' If the file is missing, execution falls through to the normal download sequence
            ' below, which runs just as if VerificarExistenciaBD were False.
            If File.Exists(PeldenixOffline.DatabaseSesion.SesionActual.RutaDatabaseFile) Then
                AsignarDatosLocales(NombreTabla)
                Application.Current.Dispatcher.Invoke(_ConsultarTablas)
                ' This early path does not reset EjecutandoTimer; only the final return does.
                TimerSync.Start()
                Return True
            End If
        End If

        ' VB precedence makes this (IsNothing(NombreTabla) And Not IgnorarFechaBusqueda) OrElse
        ' NombreTabla = "DatosCliente", and a Nothing string compares equal to "" here, not to the
        ' key. Examples: (Nothing, False) enters every block; ("DatosPaises", any) enters only the
        ' DatosPaises block; (Nothing, True) enters none, yet the validation, deletion and reload
        ' steps below still run.
        If IsNothing(NombreTabla) And Not IgnorarFechaBusqueda OrElse NombreTabla = "DatosCliente" Then
            Dim StDatosPasados = Await GrabarDatosEnLiteDB(Of BelneLio.Cliente)("DatosCliente", "/General/GetGeneral.asmx/GetTercerosFecha", IgnorarFechaBusqueda)
        End If

        ' Each stop check returns False without restarting TimerSync, reloading local data or
        ' notifying observers. Tables already downloaded in this run stay written.
        If DetenerSicronizacion Then Return False
        If IsNothing(NombreTabla) And Not IgnorarFechaBusqueda OrElse NombreTabla = "DatosClienteEstab" Then
            Dim StDatosPasados = Await GrabarDatosEnLiteDB(Of BelneLio.ClientesEstabConsulta)("DatosClienteEstab", "/General/GetGeneral.asmx/GetTercerosEstabFecha", IgnorarFechaBusqueda)
        End If

        If DetenerSicronizacion Then Return False
        If IsNothing(NombreTabla) And Not IgnorarFechaBusqueda OrElse NombreTabla = "DatosPaises" Then
            Dim StDatosPasados = Await GrabarDatosEnLiteDB(Of BelneLio.Pais)("DatosPaises", "/General/GetGeneral.asmx/GetPaisesFecha", IgnorarFechaBusqueda)
        End If

        If DetenerSicronizacion Then Return False
        If IsNothing(NombreTabla) And Not IgnorarFechaBusqueda OrElse NombreTabla = "DatosDepartamentos" Then
            Dim StDatosPasados = Await GrabarDatosEnLiteDB(Of BelneLio.Departamentos)("DatosDepartamentos", "/General/GetGeneral.asmx/GetDepartamentosFecha", IgnorarFechaBusqueda)
        End If

        If DetenerSicronizacion Then Return False
        If IsNothing(NombreTabla) And Not IgnorarFechaBusqueda OrElse NombreTabla = "DatosMunicipios" Then
            Dim StDatosPasados = Await GrabarDatosEnLiteDB(Of BelneLio.Municipios)("DatosMunicipios", "/General/GetGeneral.asmx/GetMunicipiosFecha", IgnorarFechaBusqueda)
        End If

        If DetenerSicronizacion Then Return False

        ' ValidarTablasFL runs no matter which table was named, between the location tables and
        ' the catalog tables. Any reordering of the blocks should keep it at this point in the
        ' sequence.
        Await ValidarTablasFL()

        If DetenerSicronizacion Then Return False
        If IsNothing(NombreTabla) And Not IgnorarFechaBusqueda OrElse NombreTabla = "DatosTablasCatalogo" Then
            Dim StDatosPasados = Await GrabarDatosEnLiteDB(Of BelneLio.Tablas)("DatosTablasCatalogo", "/General/GetGeneral.asmx/GetTablasFecha", IgnorarFechaBusqueda)
        End If

        If DetenerSicronizacion Then Return False
        If IsNothing(NombreTabla) And Not IgnorarFechaBusqueda OrElse NombreTabla = "DatosCatalogo" Then
            Dim StDatosPasados = Await GrabarDatosEnLiteDB(Of BelneLio.Catalogo)("DatosCatalogo", "/General/GetGeneral.asmx/GetCatalogoFecha", IgnorarFechaBusqueda)
        End If

        If DetenerSicronizacion Then Return False
        If IsNothing(NombreTabla) And Not IgnorarFechaBusqueda OrElse NombreTabla = "DatosDivisas" Then
            Dim StDatosPasados = Await GrabarDatosEnLiteDB(Of BelneLio.Divisa)("DatosDivisas", "/General/GetGeneral.asmx/GetDivisasFecha", IgnorarFechaBusqueda)
        End If

        If DetenerSicronizacion Then Return False
        If IsNothing(NombreTabla) And Not IgnorarFechaBusqueda OrElse NombreTabla = "DatosCuentas" Then
            ' From here the accounting tables use the Contabilidad service path. Later blocks
            ' switch between the Facturacion, Inventario and Seguridad paths per table, so each
            ' key must stay paired with its own endpoint and record type.
            Dim StDatosPasados = Await GrabarDatosEnLiteDB(Of ElreNor.PlanDeCuentas)("DatosCuentas", "/Contabilidad/GetContabilidad.asmx/GetPlandeCuentasFecha", IgnorarFechaBusqueda)
        End If

        If DetenerSicronizacion Then Return False
        If IsNothing(NombreTabla) And Not IgnorarFechaBusqueda OrElse NombreTabla = "DatosCentrosCosto" Then
            Dim StDatosPasados = Await GrabarDatosEnLiteDB(Of ElreNor.CentroCosto)("DatosCentrosCosto", "/Contabilidad/GetContabilidad.asmx/GetCentroCostoFecha", IgnorarFechaBusqueda)
        End If

        If DetenerSicronizacion Then Return False
        If IsNothing(NombreTabla) And Not IgnorarFechaBusqueda OrElse NombreTabla = "DatosComprobantes" Then
            Dim StDatosPasados = Await GrabarDatosEnLiteDB(Of ElreNor.Comprobante)("DatosComprobantes", "/Contabilidad/GetContabilidad.asmx/GetComprobantesFecha", IgnorarFechaBusqueda)
        End If

        If DetenerSicronizacion Then Return False
        If IsNothing(NombreTabla) And Not IgnorarFechaBusqueda OrElse NombreTabla = "DatosComprobantesResDian" Then
            Dim StDatosPasados = Await GrabarDatosEnLiteDB(Of ElreNor.ComprobantesResDian)("DatosComprobantesResDian", "/Contabilidad/GetContabilidad.asmx/GetResolucionesDianFecha", IgnorarFechaBusqueda)
        End If

        If DetenerSicronizacion Then Return False
        If IsNothing(NombreTabla) And Not IgnorarFechaBusqueda OrElse NombreTabla = "DatosVendedores" Then
            Dim StDatosPasados = Await GrabarDatosEnLiteDB(Of ZalvaBex.Vendedor)("DatosVendedores", "/Facturacion/GetFacturacion.asmx/GetVendedoresFecha", IgnorarFechaBusqueda)
        End If

        If DetenerSicronizacion Then Return False
        If IsNothing(NombreTabla) And Not IgnorarFechaBusqueda OrElse NombreTabla = "DatosBodegas" Then
            Dim StDatosPasados = Await GrabarDatosEnLiteDB(Of ZalvaBex.Bodegas)("DatosBodegas", "/Inventario/GetInventario.asmx/GetBodegasFecha", IgnorarFechaBusqueda)
        End If

        If DetenerSicronizacion Then Return False
        If IsNothing(NombreTabla) And Not IgnorarFechaBusqueda OrElse NombreTabla = "DatosFormaPago" Then
            Dim StDatosPasados = Await GrabarDatosEnLiteDB(Of ZalvaBex.FormaPago)("DatosFormaPago", "/Contabilidad/GetContabilidad.asmx/GetFormasPagoFecha", IgnorarFechaBusqueda)
        End If

        If DetenerSicronizacion Then Return False
        If IsNothing(NombreTabla) And Not IgnorarFechaBusqueda OrElse NombreTabla = "DatosPresentacion" Then
            Dim StDatosPasados = Await GrabarDatosEnLiteDB(Of ZalvaBex.Presentacion)("DatosPresentacion", "/Inventario/GetInventario.asmx/GetPresentacionesFecha", IgnorarFechaBusqueda)
        End If

        If DetenerSicronizacion Then Return False
        If IsNothing(NombreTabla) And Not IgnorarFechaBusqueda OrElse NombreTabla = "DatosPerfilImpuesto" Then
            Dim StDatosPasados = Await GrabarDatosEnLiteDB(Of ZalvaBex.PerfilImpuesto)("DatosPerfilImpuesto", "/Facturacion/GetFacturacion.asmx/GetPerfilImpuestoFecha", IgnorarFechaBusqueda)
        End If

        If DetenerSicronizacion Then Return False
        If IsNothing(NombreTabla) And Not IgnorarFechaBusqueda OrElse NombreTabla = "DatosPerfilImpuestoConfig" Then
            Dim StDatosPasados = Await GrabarDatosEnLiteDB(Of ZalvaBex.PerfilImpuestoConfiguracion)("DatosPerfilImpuestoConfig", "/Facturacion/GetFacturacion.asmx/GetPerfilImpConfigFecha", IgnorarFechaBusqueda)
        End If

        If DetenerSicronizacion Then Return False
        If IsNothing(NombreTabla) And Not IgnorarFechaBusqueda OrElse NombreTabla = "DatosSeriales" Then
            Dim StDatosPasados = Await GrabarDatosEnLiteDB(Of ZalvaBex.Seriales)("DatosSeriales", "/Inventario/GetInventario.asmx/GetSerialesFecha", IgnorarFechaBusqueda)
        End If

        If DetenerSicronizacion Then Return False
        If IsNothing(NombreTabla) And Not IgnorarFechaBusqueda OrElse NombreTabla = "DatosListaPrecios" Then
            Dim StDatosPasados = Await GrabarDatosEnLiteDB(Of ZalvaBex.ListaPrecios)("DatosListaPrecios", "/Facturacion/GetFacturacion.asmx/GetListaPreciosFecha", IgnorarFechaBusqueda)
        End If

        If DetenerSicronizacion Then Return False
        If IsNothing(NombreTabla) And Not IgnorarFechaBusqueda OrElse NombreTabla = "DatosCargosDeducciones" Then
            Dim StDatosPasados = Await GrabarDatosEnLiteDB(Of ZalvaBex.CargoDeduccionesConcepto)("DatosCargosDeducciones", "/Inventario/GetInventario.asmx/GetCargoDeduccionesConceptoFecha", IgnorarFechaBusqueda)
        End If

        If DetenerSicronizacion Then Return False
        If IsNothing(NombreTabla) And Not IgnorarFechaBusqueda OrElse NombreTabla = "DatosIvaTipo" Then
            Dim StDatosPasados = Await GrabarDatosEnLiteDB(Of ZalvaBex.IvaTipo)("DatosIvaTipo", "/Facturacion/GetFacturacion.asmx/GetTiposIvaFecha", IgnorarFechaBusqueda)
        End If

        If DetenerSicronizacion Then Return False
        If IsNothing(NombreTabla) And Not IgnorarFechaBusqueda OrElse NombreTabla = "DatosProducto" Then
            ' Products are downloaded after the tax profiles, lists and types above and before
            ' promotions. A selective call such as ConsultarTablas("DatosProducto") fetches only
            ' this table, not those earlier ones.
            Dim StDatosPasados = Await GrabarDatosEnLiteDB(Of ZalvaBex.Producto)("DatosProducto", "/Inventario/GetInventario.asmx/GetProductosFecha", IgnorarFechaBusqueda)
        End If

        If DetenerSicronizacion Then Return False
        If IsNothing(NombreTabla) And Not IgnorarFechaBusqueda OrElse NombreTabla = "DatosPrecioPromocion" Then
            Dim StDatosPasados = Await GrabarDatosEnLiteDB(Of ZalvaBex.PrecioPromocion)("DatosPrecioPromocion", "/Facturacion/GetFacturacion.asmx/GetListaPromocionesFecha", IgnorarFechaBusqueda)
        End If
        If DetenerSicronizacion Then Return False
        If IsNothing(NombreTabla) And Not IgnorarFechaBusqueda OrElse NombreTabla = "DatosOficina" Then
            ' Offices are the last table in the sequence and use the Seguridad API path rather
            ' than a GetX.asmx service.
            Dim StDatosPasados = Await GrabarDatosEnLiteDB(Of VelraRo.Oficina)("DatosOficina", "/Seguridad/ApiSeguridad.asmx/GetOficinasFecha", IgnorarFechaBusqueda)
        End If

        ' This is the final stop check. Once past it, deletions, reload and notification all run.
        If DetenerSicronizacion Then Return False

        ' Server-reported deletions are processed on every completed run, including single-table
        ' and (Nothing, True) calls. This step comes before AsignarDatosLocales reads the store.
        EliminarDatosLocalesBorrados("/General/GetGeneral.asmx/GetRegistrosEliminadosServidor")
        ' The same NombreTabla is passed on, so a single-table call reloads according to that
        ' name, and a Nothing call passes Nothing.
        AsignarDatosLocales(NombreTabla)
        ' Dispatcher.Invoke is synchronous: this await continuation blocks until
        ' ActualizarObservadores has run on the UI thread, so observers see the reloaded data
        ' before the timer restarts.
        Application.Current.Dispatcher.Invoke(_ConsultarTablas)

        TimerSync.Start()
        ' EjecutandoTimer is cleared only on this completed path, not on early returns or the
        ' local-file path.
        EjecutandoTimer = False
        Return True
    End Function

End Class
