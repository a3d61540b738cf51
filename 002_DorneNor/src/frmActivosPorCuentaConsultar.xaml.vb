' Shows fixed assets grouped by ledger account, or a trial balance with third parties and the
' assets under each account, filtered by month, office, account range and asset or third-party
' fields. The menu entry that opened the control decides the mode: its parameter "ConsultarCuenta"
' selects the account mode, and any other value selects the balance mode. The Loaded handler runs
' once. It builds the grid columns, loads the lookup lists off the UI thread and subscribes to
' refresh events. Consultar validates the filters, fetches the rows, binds them and fills the four
' total labels. The leave-field handlers fill empty range bounds from the cached lists, so they
' depend on the lists loaded earlier.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports PrireNor
Imports VelraRo
Imports ElreNor
Imports BelneLio
Imports MelnoLia
Imports AlbeNor
Imports AlbeNor.Helpers

''' <summary>
''' Implements IObserver so that, after Observable.Attach in the Loaded handler, refresh events for
''' third parties, accounts and offices reload the matching lookup lists.
''' </summary>
Public Class frmActivosPorCuentaConsultar
    Implements IObserver

    ''' <summary>
    ''' Rows from the last query that returned data. CalcularColumnasGrilla sums its amounts for the
    ''' totals.
    ''' </summary>
    Dim ListaActivoXCuenta As List(Of ConsultaActivoXCuenta)
    ''' <summary>
    ''' Chosen only in CrearGrillaListaActivos, from the checkbox state at that moment. A value of 0
    ''' binds and sums the fields ending in A (SAA, DBA, CRA, SFA); a value of 1 uses SA, DB, CR and
    ''' SF. Changing the checkbox later does not change it until the columns are rebuilt.
    ''' </summary>
    Dim Consulta As Integer = 0

    ''' <summary>
    ''' These start as True. Transacciones copies them onto the print button, the export button and
    ''' the search button.
    ''' </summary>
    <PermisoSistema(23067)> Dim PermiteImprimirActXCta As Boolean = True
    <PermisoSistema(23068)> Dim PermiteExportarActXCta As Boolean = True
    <PermisoSistema(23070)> Dim ConsultaBalance As Boolean = True

    ''' <summary>
    ''' Taken from the control's tag on load. Every mode check in the class compares its Parametro
    ''' with "ConsultarCuenta".
    ''' </summary>
    Dim MenuActual As PeldenixMenu
    ''' <summary>
    ''' Set at the end of the first load so that later Loaded events, which WPF raises each time the
    ''' control re-enters the visual tree, do not repeat the setup.
    ''' </summary>
    Dim cargoForm As Boolean

    ''' <summary>
    ''' These cached lookup lists give the leave-field handlers their first or last entry when a
    ''' range bound is left empty.
    ''' </summary>
    Dim ListaTipoA As List(Of ActivoTipos)
    Dim ListaActivos As List(Of ActivoClase)
    Dim ListaCuentas As List(Of PlanDeCuentas)
    Dim ListaClientes As List(Of Cliente)

    ''' <summary>
    ''' The order matters here. MenuActual must be read before CrearGrillaListaActivos and the mode
    ''' branch, because both inspect its Parametro. Each list is awaited in turn behind the loading
    ''' overlay. The office code is assigned only after the office list is in place.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            MenuActual = CType(GetTagPeldenixMenu(Me), PeldenixMenu)
            CargarImagenesFormulario()
            CrearGrillaListaActivos()
            txbMesDesde.ItemsSource = Parametros.ListaMeses
            txbMesHasta.ItemsSource = Parametros.ListaMeses
            txbMesDesde.ValordelControl = Date.Now().Month
            txbMesHasta.ValordelControl = Date.Now().Month

            PeldenixCargando.SetCargando(Me, "Cargando Lista Oficinas...")
            Await CargarOficinas()
            txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
            PeldenixCargando.SetText("Cargando Lista de plan de Cuentas...", Me)
            Await CargarListaPlandeCuentas()

            ' The account mode needs the asset type and asset class lists. The balance mode needs
            ' the third-party list and the bold-row rule, and it hides the checkbox that reorders
            ' the account-mode columns.
            If MenuActual.Parametro = "ConsultarCuenta" Then
                PeldenixCargando.SetText("Cargando Lista de Tipo Activo...", Me)
                Await CargarListaTipoActivo()
                PeldenixCargando.SetText("Cargando Lista de Activos...", Me)
                Await CargarListaActivos()
                PanelBusquedaXCuenta.Visibility = Visibility.Visible
                PanelBusquedaXBalance.Visibility = Visibility.Collapsed
            Else
                PeldenixCargando.SetText("Cargando Lista de Clientes...", Me)
                Await CargarClientes()
                CondicionGrilla()
                PanelBusquedaXCuenta.Visibility = Visibility.Collapsed
                PanelBusquedaXBalance.Visibility = Visibility.Visible
                ChbConsultaActXCuenta.Visibility = Visibility.Collapsed
            End If

            PeldenixCargando.RemoveCargando(Me)
            ' Subscribes only after the initial loads, so a refresh event cannot overlap them
            ' during setup.
            Observable.Attach(Me)
            cbxNivel.Enfocar()
            Transacciones()
            cargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' Async Sub, so the event source does not wait for the reload. The third-party list is
    ''' reloaded on its event in either mode, even though only the balance mode shows it.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarTerceros
                Await CargarClientes()
            Case TiposEventosObservables.ActualizarCuentas
                Await CargarListaPlandeCuentas()
            Case TiposEventosObservables.ActualizarOficinas
                Await CargarOficinas()
        End Select
    End Sub

    ''' <summary>
    ''' In the account mode, permissions govern printing and export. In the balance mode they govern
    ''' the search button, and export is always shown.
    ''' </summary>
    Private Sub Transacciones()

        If MenuActual.Parametro = "ConsultarCuenta" Then 
            btnImprimir.IsEnabled = PermiteImprimirActXCta
            gridListaActivosXCuenta.MostrarBotonExportar = PermiteExportarActXCta
        Else
            btnBuscar.IsEnabled = ConsultaBalance
            gridListaActivosXCuenta.MostrarBotonExportar = True
        End If
    End Sub
    ''' <summary>
    ''' Icons come from relative pack URIs into the AlbeNor assembly's resources.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        ImgBtnLimpiar.Source = New BitmapImage(New System.Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnBuscar.Source = New BitmapImage(New System.Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnImprimir.Source = New BitmapImage(New System.Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New System.Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))

    End Sub

    ''' <summary>
    ''' Each loader runs its API call in Task.Run to keep the UI responsive. It reads the returned
    ''' tuple, with the status in Item1 and the data in Item2, and shows a message on failure. It
    ''' always returns True, so callers cannot tell success from failure by the result.
    ''' </summary>
    Private Async Function CargarOficinas() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ApiGeneral.GetOficinas(0, True, 0, True))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            txbOficina.ListaDatos = respuesta.Item2
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error Consultando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' An OK response with zero types is reported to the user. The control's list is assigned only
    ''' when there is at least one entry.
    ''' </summary>
    Private Async Function CargarListaTipoActivo() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ApiActivos.GetTiposActivos(0, True))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            ListaTipoA = respuesta.Item2
            If ListaTipoA.Count > 0 Then
                txbTipoActivo.ListaDatos = ListaTipoA
            Else
                PeldenixMensaje.Mostrar("No existe Registros a Mostrar", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error Cargando la lista de Tipos de Activos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' As with the types, an empty asset list shows a message and keeps the control's previous
    ''' data.
    ''' </summary>
    Private Async Function CargarListaActivos() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ApiActivos.GetActivosFijos(0, True))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            ListaActivos = respuesta.Item2
            If ListaActivos.Count > 0 Then
                txbClaseActivo.ListaDatos = ListaActivos
            Else
                PeldenixMensaje.Mostrar("No existe Registros a Mostrar", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error Cargando la lista de Activos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' The same account list feeds both range controls. An empty result leaves them unchanged
    ''' without a message, unlike the asset loaders.
    ''' </summary>
    Private Async Function CargarListaPlandeCuentas() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ApiContabilidad.GetPlanDeCuentas(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, 0, Nothing, Nothing, Nothing, Nothing, Nothing))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            ListaCuentas = respuesta.Item2
            If ListaCuentas.Count > 0 Then
                txbCuentaDesde.ListaDatos = ListaCuentas
                txbCuentaHasta.ListaDatos = ListaCuentas
            End If
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error Cargando la lista de Plan de Cuentas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' The third-party list feeds both third-party range controls. Its first and last entries
    ''' become the default bounds in the leave-field handlers.
    ''' </summary>
    Private Async Function CargarClientes() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ApiGeneral.GetTercero(0, Nothing, Nothing))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            ListaClientes = respuesta.Item2
            If ListaClientes.Count > 0 Then
                txbTerceroDesde.ListaDatos = ListaClientes
                txbTerceroHasta.ListaDatos = ListaClientes
            End If
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error consultando Clientes", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' In the account mode, the checkbox puts either the asset columns or the account columns
    ''' first, and it sets Consulta. The four amount columns then bind to SAA/DBA/CRA/SFA when
    ''' Consulta is 0, and to SA/DB/CR/SF when it is 1. The balance mode builds a master-detail
    ''' grid: account rows use SA/DB/CR/SF, and each row's ActivosXCuenta collection is shown with
    ''' the detail columns from CrearColumnaActivo.
    ''' </summary>
    Private Sub CrearGrillaListaActivos()

        Dim columnas As New ListaColumnaGrilla

        If MenuActual.Parametro = "ConsultarCuenta" Then
            If ChbConsultaActXCuenta.IsChecked Then
                Consulta = 1
                columnas.Add(New ColumnaGrilla() With {.Dato = "CodACT", .Titulo = "Activo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
                columnas.Add(New ColumnaGrilla() With {.Dato = "Nombre", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
                columnas.Add(New ColumnaGrilla() With {.Dato = "Cuenta", .Titulo = "Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
                columnas.Add(New ColumnaGrilla() With {.Dato = "NomCuenta", .Titulo = "Nombre Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
            Else
                Consulta = 0
                columnas.Add(New ColumnaGrilla() With {.Dato = "Cuenta", .Titulo = "Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
                columnas.Add(New ColumnaGrilla() With {.Dato = "NomCuenta", .Titulo = "Nombre Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
                columnas.Add(New ColumnaGrilla() With {.Dato = "CodACT", .Titulo = "Activo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
                columnas.Add(New ColumnaGrilla() With {.Dato = "Nombre", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
            End If
            ' IIf evaluates both branches and returns Object, so CStr turns the chosen field name
            ' back into a String.
            columnas.Add(New ColumnaGrilla() With {.Dato = CStr(IIf(Consulta = 0, "SAA", "SA")), .Titulo = "Saldo Anterior", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
            columnas.Add(New ColumnaGrilla() With {.Dato = CStr(IIf(Consulta = 0, "DBA", "DB")), .Titulo = "Débitos", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
            columnas.Add(New ColumnaGrilla() With {.Dato = CStr(IIf(Consulta = 0, "CRA", "CR")), .Titulo = "Créditos", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
            columnas.Add(New ColumnaGrilla() With {.Dato = CStr(IIf(Consulta = 0, "SFA", "SF")), .Titulo = "Saldo Final", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
            columnas.Add(New ColumnaGrilla() With {.Dato = "NomTipo", .Titulo = "Tipo Activo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
            columnas.Add(New ColumnaGrilla() With {.Dato = "NomClase", .Titulo = "Clase Activo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})

        Else
            gridListaActivosXCuenta.Titulo = "Balance de Prueba Con Terceros"
            columnas.Add(New ColumnaGrilla() With {.Dato = "Cuenta", .Titulo = "Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
            gridListaActivosXCuenta.GrillaDetalleCampo = "ActivosXCuenta"
            gridListaActivosXCuenta.GrillaDetalle = CrearColumnaActivo()
            columnas.Add(New ColumnaGrilla() With {.Dato = "NomCuenta", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
            columnas.Add(New ColumnaGrilla() With {.Dato = "SA", .Titulo = "Saldo Anterior", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
            columnas.Add(New ColumnaGrilla() With {.Dato = "DB", .Titulo = "Débitos", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
            columnas.Add(New ColumnaGrilla() With {.Dato = "CR", .Titulo = "Créditos", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
            columnas.Add(New ColumnaGrilla() With {.Dato = "SF", .Titulo = "Saldo Final", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})

        End If

        gridListaActivosXCuenta.Columnas = columnas
    End Sub

    ''' <summary>
    ''' Returns a PeldenixGrilla typed as Object, since there is no As clause. The detail columns
    ''' always bind to the A-suffixed amount fields and are painted with fixed background and text
    ''' brushes. If building the columns throws, the exception is swallowed and the grid is returned
    ''' with whatever columns it had.
    ''' </summary>
    Private Function CrearColumnaActivo()
        Dim grillaDetalle As New PeldenixGrilla

        Try
            Dim columnasDetalle As New ListaColumnaGrilla

            Dim Fondo As New SolidColorBrush
            Dim Letra As New SolidColorBrush
            Fondo.Color = System.Windows.Media.Color.FromRgb(246, 247, 230)
            Letra.Color = System.Windows.Media.Color.FromRgb(112, 14, 30)

            columnasDetalle.Add(New ColumnaGrilla() With {.ColorTexto = Letra, .ColorFondo = Fondo, .Dato = "CodACT", .Titulo = "Activo", .TipoDato = TipoDatoGrilla.Texto, .FormatoDato = "N0", .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 110, .Alineacion = HorizontalAlignment.Right})
            columnasDetalle.Add(New ColumnaGrilla() With {.ColorTexto = Letra, .ColorFondo = Fondo, .Dato = "Nombre", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
            columnasDetalle.Add(New ColumnaGrilla() With {.ColorTexto = Letra, .ColorFondo = Fondo, .Dato = "SAA", .Titulo = "Saldo Anterior", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
            columnasDetalle.Add(New ColumnaGrilla() With {.ColorTexto = Letra, .ColorFondo = Fondo, .Dato = "DBA", .Titulo = "Débitos", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
            columnasDetalle.Add(New ColumnaGrilla() With {.ColorTexto = Letra, .ColorFondo = Fondo, .Dato = "CRA", .Titulo = "Créditos", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
            columnasDetalle.Add(New ColumnaGrilla() With {.ColorTexto = Letra, .ColorFondo = Fondo, .Dato = "SFA", .Titulo = "Saldo Final", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
            grillaDetalle.Columnas = columnasDetalle
        Catch ex As Exception

        End Try
        Return grillaDetalle
    End Function

    ''' <summary>
    ''' A DevExpress format condition makes a whole row 14-point bold whenever its EsdeActivos field
    ''' equals True. It is added only in the balance mode.
    ''' </summary>
    Private Sub CondicionGrilla()
        Dim condicion As New DevExpress.Xpf.Grid.FormatCondition
        With condicion
            .ApplyToRow = True
            .FieldName = "EsdeActivos"
            .ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.Equal
            .Value1 = True
            .Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format() With {.FontSize = 14, .FontWeight = FontWeights.Bold}
        End With

        gridListaActivosXCuenta.FormatoCondiciones.Add(condicion)
    End Sub

    Private Sub btnBuscar_Click(sender As Object, e As RoutedEventArgs)
        Consultar()
    End Sub

    ''' <summary>
    ''' Reads every filter control, whatever the mode, and sends the values that do not apply as
    ''' well. Validation does not stop at the first problem; it marks each failing control, and the
    ''' query runs only if none failed. A From account or From third party needs a To value, but a
    ''' To value alone is accepted. The month pickers are checked for 0, and the office for blank.
    ''' </summary>
    Private Async Sub Consultar()
        Dim tieneError As Boolean = False
        Dim parametro As String = MenuActual.Parametro
        Dim nivel As String = Nothing
        Dim oficina As Integer = 0
        Dim mesDesde As Integer = 0
        Dim mesHasta As Integer = 0
        Dim cuentaDesde As String = Nothing
        Dim cuentaHasta As String = Nothing
        Dim tipoActivo As String = Nothing
        Dim claseActivo As String = Nothing
        Dim consultaXCuenta As Boolean = False
        Dim terceroDesde As String = Nothing
        Dim terceroHasta As String = Nothing

        ' TryParse leaves the variable at 0 when the text is not numeric. The month checks below
        ' test the control values themselves rather than these variables.
        Integer.TryParse(CStr(txbMesDesde.ValordelControl), mesDesde)
        Integer.TryParse(CStr(txbMesHasta.ValordelControl), mesHasta)
        Integer.TryParse(txbOficina.ValordelControl, oficina)
        nivel = CStr(cbxNivel.ValordelControl)
        cuentaDesde = txbCuentaDesde.ValordelControl
        cuentaHasta = txbCuentaHasta.ValordelControl
        tipoActivo = txbTipoActivo.ValordelControl
        claseActivo = txbClaseActivo.ValordelControl
        consultaXCuenta = ChbConsultaActXCuenta.IsChecked.Value
        terceroDesde = txbTerceroDesde.ValordelControl
        terceroHasta = txbTerceroHasta.ValordelControl

        If txbMesDesde.ValordelControl = 0 Then
            tieneError = True
            txbMesDesde.TieneErrorControl = True
        End If
        If txbMesHasta.ValordelControl = 0 Then
            tieneError = True
            txbMesHasta.TieneErrorControl = True
        End If
        If String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then
            tieneError = True
            txbOficina.TieneErrorControl = True
        End If
        If Not String.IsNullOrWhiteSpace(txbCuentaDesde.ValordelControl) Then
            If String.IsNullOrWhiteSpace(txbCuentaHasta.ValordelControl) Then
                tieneError = True
                txbCuentaHasta.TieneErrorControl = True
            End If
        End If

        ' Asset type and asset class are required only in the account mode. The third-party range
        ' is checked only in the balance mode.
        If MenuActual.Parametro = "ConsultarCuenta" Then
            If String.IsNullOrWhiteSpace(txbTipoActivo.ValordelControl) Then
                tieneError = True
                txbTipoActivo.TieneErrorControl = True
            End If
            If String.IsNullOrWhiteSpace(txbClaseActivo.ValordelControl) Then
                tieneError = True
                txbClaseActivo.TieneErrorControl = True
            End If
        Else
            If Not String.IsNullOrWhiteSpace(txbTerceroDesde.ValordelControl) Then
                If String.IsNullOrWhiteSpace(txbTerceroHasta.ValordelControl) Then
                    tieneError = True
                    txbTerceroHasta.TieneErrorControl = True
                End If
            End If
        End If

        If Not tieneError Then
            Try
                PeldenixCargando.SetCargando(Me, "Cargando Activos Por Cuenta...")
                ' The variables captured here were read on the UI thread, so the lambda in
                ' Task.Run does not touch any controls.
                Dim respuesta = Await Task.Run(Function() ApiActivos.GetInformeActXCuenta_Balance(parametro, CInt(nivel), oficina, mesDesde, mesHasta, cuentaDesde, cuentaHasta, tipoActivo, claseActivo, terceroDesde, terceroHasta, consultaXCuenta, True))
                ' Runs only when the call returns normally; an exception skips it and is handled
                ' below.
                PeldenixCargando.RemoveCargando(Me)
                If respuesta.Item1.Resultado = ApiEstado.OK Then
                    ' A successful but empty result clears the grid and sets the totals to "$0",
                    ' instead of keeping the previous rows.
                    If respuesta.Item2.Count > 0 Then
                        ListaActivoXCuenta = respuesta.Item2
                        gridListaActivosXCuenta.Datos = ListaActivoXCuenta
                        CalcularColumnasGrilla()
                    Else
                        gridListaActivosXCuenta.Datos = Nothing
                        lbSaldoAnterior.Text = "$0"
                        lbDebito.Text = "$0"
                        lbCredito.Text = "$0"
                        lbSaldoFinal.Text = "$0"
                    End If
                Else
                    PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error Cargando Activos Por Cuenta", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            Catch ex As Exception
                ' The overlay is removed here too, so a failed call does not leave the control
                ' blocked.
                PeldenixCargando.RemoveCargando(Me)
                PeldenixMensaje.Mostrar(ex.Message, "Error Cargando Activos Por Cuenta", MessageBoxButton.OK, MessageBoxImage.Error)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' In the account mode, every row is summed, using the A-suffixed fields when Consulta is 0. In
    ''' the balance mode, only rows with Nivel = 1 are summed. For example, rows with SA 100 at
    ''' Nivel 1 and SA 40 at Nivel 2 give a Saldo Anterior total of $100.00. The custom format
    ''' prints 1234.5 as "$1,234.50".
    ''' </summary>
    Private Sub CalcularColumnasGrilla()
        Dim saldoanteriorTo, DebitosTo, CreditosTo, SaldoFinalTo As Decimal
        saldoanteriorTo = 0
        DebitosTo = 0
        CreditosTo = 0
        SaldoFinalTo = 0

        If MenuActual.Parametro = "ConsultarCuenta" Then
            ' CDec is needed because IIf returns Object. Both fields are read for every row,
            ' whichever one is kept.
            saldoanteriorTo = ListaActivoXCuenta.Sum(Function(s) CDec(IIf(Consulta = 0, s.SAA, s.SA)))
            DebitosTo = ListaActivoXCuenta.Sum(Function(s) CDec(IIf(Consulta = 0, s.DBA, s.DB)))
            CreditosTo = ListaActivoXCuenta.Sum(Function(s) CDec(IIf(Consulta = 0, s.CRA, s.CR)))
            SaldoFinalTo = ListaActivoXCuenta.Sum(Function(s) CDec(IIf(Consulta = 0, s.SFA, s.SF)))

        Else
            saldoanteriorTo = ListaActivoXCuenta.Where(Function(s) s.Nivel = 1).Sum(Function(a) a.SA)
            DebitosTo = ListaActivoXCuenta.Where(Function(s) s.Nivel = 1).Sum(Function(s) s.DB)
            CreditosTo = ListaActivoXCuenta.Where(Function(s) s.Nivel = 1).Sum(Function(s) s.CR)
            SaldoFinalTo = ListaActivoXCuenta.Where(Function(s) s.Nivel = 1).Sum(Function(s) s.SF)
        End If

        lbSaldoAnterior.Text = saldoanteriorTo.ToString("$#,##0.00")
        lbDebito.Text = DebitosTo.ToString("$#,##0.00")
        lbCredito.Text = CreditosTo.ToString("$#,##0.00")
        lbSaldoFinal.Text = SaldoFinalTo.ToString("$#,##0.00")
    End Sub

    ''' <summary>
    ''' Consultar is Async Sub and returns at its first Await. Because of that, the columns are
    ''' rebuilt before the new rows arrive.
    ''' </summary>
    Private Sub OpcionGrilla()
        Consultar()
        CrearGrillaListaActivos()
    End Sub

    ''' <summary>
    ''' Restores the same defaults as the load: level "6", the login office and the current month
    ''' for both bounds. It also clears the other filters, the grid and the totals. It does not
    ''' rebuild the columns or change Consulta.
    ''' </summary>
    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        cbxNivel.ValordelControl = "6"
        txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
        txbMesDesde.ValordelControl = Date.Now().Month
        txbMesHasta.ValordelControl = Date.Now().Month
        txbCuentaDesde.ValordelControl = Nothing
        txbCuentaHasta.ValordelControl = Nothing
        txbClaseActivo.ValordelControl = Nothing
        txbTipoActivo.ValordelControl = Nothing
        gridListaActivosXCuenta.Datos = Nothing
        txbTerceroDesde.ValordelControl = Nothing
        txbTerceroHasta.ValordelControl = Nothing
        ChbConsultaActXCuenta.IsChecked = False
        lbSaldoAnterior.Text = "$0"
        lbDebito.Text = "$0"
        lbCredito.Text = "$0"
        lbSaldoFinal.Text = "$0"
        cbxNivel.Enfocar()

    End Sub

    ''' <summary>
    ''' Runs only when the grid holds data. The month names come from the selected items, so both
    ''' month pickers must have a selection. The rows printed are the ones bound to the grid, cast
    ''' back to List(Of ConsultaActivoXCuenta), and the report is built in Task.Run before the
    ''' preview opens.
    ''' </summary>
    Private Async Sub btnImprimir_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(gridListaActivosXCuenta.Datos) Then
            Dim parametro As String = MenuActual.Parametro
            Dim mesDesde As CodigoNombreTipo = CType(txbMesDesde.SelectedItem, CodigoNombreTipo)
            Dim mesHasta As CodigoNombreTipo = CType(txbMesHasta.SelectedItem, CodigoNombreTipo)
            Dim cuentaDesde As String = txbCuentaDesde.ValordelControl
            Dim cuentaHasta As String = txbCuentaHasta.ValordelControl
            Dim tipoActivo As String = txbTipoActivo.ValordelControl
            Dim claseActivo As String = txbClaseActivo.ValordelControl
            Dim terceroDesde As String = txbTerceroDesde.ValordelControl
            Dim terceroHasta As String = txbTerceroHasta.ValordelControl
            Dim consultaXCuenta As Boolean? = ChbConsultaActXCuenta.IsChecked
            Dim lista As List(Of ConsultaActivoXCuenta) = CType(gridListaActivosXCuenta.Datos, List(Of ConsultaActivoXCuenta))

            PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
            Dim reporte As DevExpress.XtraReports.UI.XtraReport = Await Task.Run(Function() ReportControllerActivos.GetRptInformeActivosXCuentas(CType(Parametros.GetReportSesion(), ReportSesionInfo), mesDesde.Nombre, mesHasta.Nombre, cuentaDesde, cuentaHasta, lista, tipoActivo, claseActivo, consultaXCuenta.Value, Nothing, Nothing, parametro))
            PeldenixCargando.RemoveCargando(Me)
            PeldenixRptVisualizar.PrevisualizarReporte(reporte, Nothing, True)
        End If
    End Sub

    ''' <summary>
    ''' Leaving the level empty restores the default "6", the same value btnLimpiar uses.
    ''' </summary>
    Private Sub cbxNivel_SaleControl(sender As Object, e As EventArgs)
        If IsNothing(cbxNivel.ValordelControl) Then
            cbxNivel.ValordelControl = "6"
        End If
    End Sub

    ''' <summary>
    ''' Late-bound comparison of the selected values. If To is earlier than From, To is moved up to
    ''' From; for example, From 5 and To 3 set To to 5.
    ''' </summary>
    Private Sub txbMesDesde_SaleControl(sender As Object, e As EventArgs)
        Dim valMesDesde As Object = txbMesDesde.SelectedValue
        Dim valMesHasta As Object = txbMesHasta.SelectedValue
        If Not (valMesHasta >= valMesDesde) Then
            txbMesHasta.SelectedItem = txbMesDesde.SelectedItem
        End If

    End Sub

    ''' <summary>
    ''' Uses the same rule as the From handler: only the To month is adjusted, so leaving To earlier
    ''' than From makes it equal to From.
    ''' </summary>
    Private Sub txbMesHasta_SaleControl(sender As Object, e As EventArgs)
        Dim valMesDesde As Object = txbMesDesde.SelectedValue
        Dim valMesHasta As Object = txbMesHasta.SelectedValue
        If Not (valMesHasta >= valMesDesde) Then
            txbMesHasta.SelectedItem = txbMesDesde.SelectedItem
        End If

    End Sub

    ''' <summary>
    ''' An empty To account becomes the last account in the list order from the API. The empty From
    ''' account below becomes the first, so leaving both blank covers the whole list. Both need a
    ''' loaded, non-empty ListaCuentas.
    ''' </summary>
    Private Sub txbCuentaHasta_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbCuentaHasta.ValordelControl) Then
            txbCuentaHasta.ValordelControl = ListaCuentas.Last.Codigo
        End If

    End Sub

    ''' <summary>
    ''' Enter only moves focus to the search button. The search itself runs on the button click.
    ''' </summary>
    Private Sub txbClaseActivo_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            EnfocarControlAsync(btnBuscar)
        End If
    End Sub

    Private Sub txbCuentaDesde_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbCuentaDesde.ValordelControl) Then
            txbCuentaDesde.ValordelControl = ListaCuentas(0).Codigo

        End If
    End Sub


    ''' <summary>
    ''' An empty third-party bound becomes the first (From) or last (To) identification in
    ''' ListaClientes. This needs the list loaded, which happens only in the balance mode.
    ''' </summary>
    Private Sub txbTerceroDesde_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbTerceroDesde.ValordelControl) Then
            txbTerceroDesde.ValordelControl = ListaClientes(0).Identificacion

        End If
    End Sub

    Private Sub txbTerceroHasta_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbTerceroHasta.ValordelControl) Then
            txbTerceroHasta.ValordelControl = ListaClientes.Last.Identificacion

        End If
    End Sub

    ''' <summary>
    ''' Empty asset type and asset class fields take the first entry of their cached lists, which
    ''' are loaded only in the account mode.
    ''' </summary>
    Private Sub txbTipoActivo_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbTipoActivo.ValordelControl) Then
            txbTipoActivo.ValordelControl = ListaTipoA(0).Codigo

        End If
    End Sub

    Private Sub txbClaseActivo_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbClaseActivo.ValordelControl) Then
            txbClaseActivo.ValordelControl = ListaActivos(0).Codigo

        End If
    End Sub

    ''' <summary>
    ''' Closes the hosting window through PeldenixVentana.
    ''' </summary>
    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)

    End Sub

    Private Sub txbTerceroHasta_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            EnfocarControlAsync(btnBuscar)
        End If

    End Sub


    ''' <summary>
    ''' Export is handled entirely by the grid's own ExportarExcel. The button's visibility is set
    ''' in Transacciones.
    ''' </summary>
    Private Sub gridListaActivosXCuenta_PresionaBotonExportar(sender As Object, e As System.ComponentModel.CancelEventArgs)
        gridListaActivosXCuenta.ExportarExcel("", Nothing)
    End Sub
End Class
