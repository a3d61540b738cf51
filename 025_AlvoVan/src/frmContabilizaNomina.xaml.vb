' Turns a payroll period into accounting documents: it previews the posting movements the payroll
' API builds, then saves them as vouchers and links the result to each employee's liquidation. On
' load it fetches offices, cost centers, voucher types, the chart of accounts and the payroll
' defaults one after another, filling the lookup controls. Visualizar reads the chosen office,
' cost center, voucher, description and debit/credit accounts, asks the API for movements, and
' shows them grouped by employee with totals. Contabilizar groups those movements into documents,
' saves them in one request, and writes the first saved document's sequence onto each current
' liquidation. listMovimientos is the state shared by preview, totals and posting, so posting is
' refused until a preview has filled it.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports DevExpress.Printing.Core
Imports DevExpress.Utils.CommonDialogs
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports MaterialDesignThemes.Wpf
Imports Newtonsoft.Json.Linq
Imports VelraRo
Imports ElreNor
Imports BelneLio
Imports RalteDex
Imports AlbeNor


''' <summary>
''' When Empleado is set before the control loads, the form narrows to that employee: the preview
''' sends its identification, and listaEmpleadosPeriodo is filtered to it so only its liquidation is
''' linked.
''' </summary>
Public Class frmContabilizaNomina
    Implements IObserver


    ''' <summary>
    ''' Must be set by the caller before loading, since load, preview, export and the descriptions
    ''' read its Id, FechaDesde and Año.
    ''' </summary>
    Public Property PeriodoActual As NominaPeriodo
    ''' <summary>
    ''' Employees whose LiquidacionActual receives the posted document's sequence; replaced at load
    ''' with a one-employee list when Empleado is set.
    ''' </summary>
    Public Property listaEmpleadosPeriodo As List(Of NominaEmpleado)
    ''' <summary>
    ''' Optional; Nothing means the whole period is posted and the preview sends employee id 0.
    ''' </summary>
    Public Property Empleado As NominaEmpleado
    ''' <summary>
    ''' Loaded can fire again when a WPF control re-enters the visual tree; this flag makes the
    ''' column setup and the five lookups run only once.
    ''' </summary>
    Dim cargoForm As Boolean
    ''' <summary>
    ''' Rows of the last successful preview, replaced as a whole and never appended to; totals and
    ''' posting both read from here rather than from the grid.
    ''' </summary>
    Dim listMovimientos As New List(Of MovimientoImportacionNomina)
    Dim listacolumnas As ListaColumnaGrilla
    ''' <summary>
    ''' Chart of accounts, bound to both the debit and the credit account selectors so they offer
    ''' the same accounts.
    ''' </summary>
    Dim listaPlanCuentas As New List(Of PlanDeCuentas)
    ''' <summary>
    ''' Full voucher-type list; it is never bound directly, but is filtered by office into
    ''' txbComprobante whenever the office changes.
    ''' </summary>
    Dim listaComprobantes As New List(Of Comprobante)
    ''' <summary>
    ''' Pack URIs pointing into the AlbeNor assembly resources, resolved relative to the
    ''' application.
    ''' </summary>
    Private Sub CargarImagenesFormulario()

        Me.ImgBtnSalir.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        Me.ImgBtnVisualizar.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/BuscarMas_32x32.png", UriKind.Relative))
        Me.ImgBtnContabilizar.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Monedas_32x32.png", UriKind.Relative))
        Me.ImgBtnExportar.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
    End Sub
    ''' <summary>
    ''' Defines the preview grid's columns; the Debitos and Creditos column names must match the
    ''' FieldName of the summaries added in AgregarGrupoTotales.
    ''' </summary>
    Private Sub CrearGrillaNomina()
        listacolumnas = New ListaColumnaGrilla
        ' Agrupar groups the rows per employee; the group caption is rewritten by
        ' gridDocumentos_DisplayGroupText.
        listacolumnas.Add(New ColumnaGrilla With {.Dato = "Empleado", .Titulo = "Empleado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Ancho = 100, .Agrupar = True})
        listacolumnas.Add(New ColumnaGrilla With {.Dato = "DocOficina", .Titulo = "DocOficina", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Ancho = 100})
        listacolumnas.Add(New ColumnaGrilla With {.Dato = "DocTipoComp", .Titulo = "DocTipoComp", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 100})
        listacolumnas.Add(New ColumnaGrilla With {.Dato = "DocIdComp", .Titulo = "DocIdComp", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 100})
        listacolumnas.Add(New ColumnaGrilla With {.Dato = "DocNumero", .Titulo = "DocNumero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Ancho = 100})
        listacolumnas.Add(New ColumnaGrilla With {.Dato = "DocFecha", .Titulo = "DocFecha", .TipoDato = TipoDatoGrilla.FechaHora, .FormatoDato = "dd/MM/yyyy", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Ancho = 80})
        listacolumnas.Add(New ColumnaGrilla With {.Dato = "DocTercero", .Titulo = "DocTercero", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "N", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        listacolumnas.Add(New ColumnaGrilla With {.Dato = "DocDetalle", .Titulo = "DocDetalle", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        listacolumnas.Add(New ColumnaGrilla With {.Dato = "DocCheque", .Titulo = "DocCheque", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Ancho = 100})
        listacolumnas.Add(New ColumnaGrilla With {.Dato = "DocComentario", .Titulo = "DocComentario", .TipoDato = TipoDatoGrilla.Moneda, .Alineacion = HorizontalAlignment.Right, .AutoAncho = True})
        listacolumnas.Add(New ColumnaGrilla With {.Dato = "Item", .Titulo = "Item", .TipoDato = TipoDatoGrilla.Numero, .Alineacion = HorizontalAlignment.Left, .Ancho = 60})
        listacolumnas.Add(New ColumnaGrilla With {.Dato = "Cuenta", .Titulo = "Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        listacolumnas.Add(New ColumnaGrilla With {.Dato = "Tercero", .Titulo = "Tercero", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "N", .AlineacionHeader = HorizontalAlignment.Center})
        listacolumnas.Add(New ColumnaGrilla With {.Dato = "Estab", .Titulo = "Estab", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Left, .Ancho = 60})
        listacolumnas.Add(New ColumnaGrilla With {.Dato = "CentroCosto", .Titulo = "CentroCosto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 60})
        listacolumnas.Add(New ColumnaGrilla With {.Dato = "Detalle", .Titulo = "Detalle", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Left, .AnchoMinimo = 200})
        listacolumnas.Add(New ColumnaGrilla With {.Dato = "Naturaleza", .Titulo = "Naturaleza", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 80})
        ' Valor is hidden on screen but exported, while Debitos and Creditos are shown but not
        ' exported, so the spreadsheet carries one amount column plus Naturaleza instead of the
        ' split columns.
        listacolumnas.Add(New ColumnaGrilla With {.Dato = "Valor", .Titulo = "Valor", .Visible = False, .VisibleExporta = True, .TipoDato = TipoDatoGrilla.Moneda, .Ancho = 150, .Alineacion = HorizontalAlignment.Right})
        listacolumnas.Add(New ColumnaGrilla With {.Dato = "Debitos", .Titulo = "Débitos", .VisibleExporta = False, .TipoDato = TipoDatoGrilla.Moneda, .Ancho = 150, .Alineacion = HorizontalAlignment.Right, .ColorFondo = New BrushConverter().ConvertFrom("#e3e3e3")})
        listacolumnas.Add(New ColumnaGrilla With {.Dato = "Creditos", .Titulo = "Créditos", .VisibleExporta = False, .TipoDato = TipoDatoGrilla.Moneda, .Ancho = 150, .Alineacion = HorizontalAlignment.Right, .ColorFondo = New BrushConverter().ConvertFrom("#add2d9")})
        listacolumnas.Add(New ColumnaGrilla With {.Dato = "Factura", .Titulo = "Factura", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 60})
        listacolumnas.Add(New ColumnaGrilla With {.Dato = "Cuota", .Titulo = "Cuota", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 60})
        listacolumnas.Add(New ColumnaGrilla With {.Dato = "FechaVence", .Titulo = "FechaVence", .TipoDato = TipoDatoGrilla.FechaHora, .FormatoDato = "dd/MM/yyyy", .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 80})
        ' Runs once per form because of the cargoForm guard; the summaries are added before the
        ' columns are handed to the grid.
        AgregarGrupoTotales()
        gridDocumentos.Columnas = listacolumnas
    End Sub

    ''' <summary>
    ''' Sums the debit and credit columns over the whole grid; {0:c2} formats them as currency in
    ''' the current culture with two decimals.
    ''' </summary>
    Private Sub AgregarGrupoTotales()
        Dim TotalDebitos As New DevExpress.Xpf.Grid.GridSummaryItem With {
            .FieldName = "Debitos",
            .SummaryType = DevExpress.Data.SummaryItemType.Sum,
            .DisplayFormat = "Debitos: {0:c2}",
            .ShowInColumn = "Debitos"}
        Dim TotalCreditos As New DevExpress.Xpf.Grid.GridSummaryItem With {
            .FieldName = "Creditos",
            .SummaryType = DevExpress.Data.SummaryItemType.Sum,
            .DisplayFormat = "Creditos: {0:c2}",
            .ShowInColumn = "Creditos"}
        gridDocumentos.AgregarSumasGrupoTotal.Add(TotalDebitos)
        gridDocumentos.AgregarSumasGrupoTotal.Add(TotalCreditos)
    End Sub

    ''' <summary>
    ''' Prefills office, cost center and voucher from a payroll configuration; the voucher value is
    ''' built as "type-id", so TipoComprobante N with IdComprobante 3 becomes "N-3".
    ''' </summary>
    Private Sub CargarNominaParametros(nomina As NominaNomina)
        txbOficina.ValordelControl = nomina.Oficina
        txbCentroCosto.ValordelControl = nomina.CentroCosto
        txbComprobante.ValordelControl = $"{nomina.TipoComprobante}-{nomina.IdComprobante}"
        ' Called directly so the office-based description is written first; the employee
        ' description below must come after it or it would be overwritten.
        TxbOficina_SaleControl(Nothing, Nothing)
        If Not IsNothing(Empleado) Then
            txbNombre.ValordelControl = $"Causacion Nomina Mes de {PeriodoActual.FechaDesde:MMMMM} de {PeriodoActual.Año} Empleado {Empleado.PrimerNombre}"
        End If


    End Sub

    ''' <summary>
    ''' Restricts the voucher selector to the chosen office; with office 5, only vouchers whose
    ''' Oficina is 5 are offered. A blank office leaves the current list untouched.
    ''' </summary>
    Private Sub CargarComprobantesOficina()
        If Not String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then
            ' Implicit conversion from the control value, so it relies on the office value being
            ' numeric.
            Dim codigoOficina As Integer = txbOficina.ValordelControl
            txbComprobante.ListaDatos = listaComprobantes.Where(Function(c) c.Oficina = codigoOficina).ToList
        End If
    End Sub
    ''' <summary>
    ''' Keeps the voucher choices in step with each office change, including the change made by
    ''' CargarNominaParametros.
    ''' </summary>
    Private Sub TxbOficina_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        CargarComprobantesOficina()

    End Sub


    ''' <summary>
    ''' Uses the selected item, not the typed text; when no office item is selected, the description
    ''' is left as it was.
    ''' </summary>
    Private Sub TxbOficina_SaleControl(sender As Object, e As System.EventArgs)
        Dim Oficina = CType(txbOficina.ItemSeleccionado, VelraRo.Oficina)
        If Not IsNothing(Oficina) Then
            Dim Nombre As String = "Nomina de Oficina " & Oficina.Nombre
            txbNombre.ValordelControl = Nombre
        End If

    End Sub

    ''' <summary>
    ''' Recomputes from listMovimientos, not from the grid. With debits of 1,500.00 and credits of
    ''' 1,200.00, it shows $300.00 as the difference; a balanced preview shows $0.00.
    ''' </summary>
    Private Sub CalcularTotales()
        Dim SumaDebitos As Decimal = listMovimientos.Sum(Function(d) d.Debitos)
        Dim SumaCreditos As Decimal = listMovimientos.Sum(Function(d) d.Creditos)
        Dim Diferencia As Decimal = SumaDebitos - SumaCreditos

        ' The literal $ in the pattern is fixed text, so the labels do not follow the culture's
        ' currency symbol, unlike the grid summaries.
        lbSumaDebitos.Text = SumaDebitos.ToString("$#,##0.00")
        lbSumaCreditos.Text = SumaCreditos.ToString("$#,##0.00")
        lbDiferencia.Text = Diferencia.ToString("$#,##0.00")
    End Sub
    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
    ''' <summary>
    ''' Loads the chart of accounts on a worker thread and binds it to both account selectors. It
    ''' returns True in both branches, so a failure is only reported by the message.
    ''' </summary>
    Public Async Function CargarCuentasContables() As Task(Of Boolean)
        Dim resp = Await Task.Run(Function() ApiContabilidad.GetPlanDeCuentas(Nothing, Nothing, Nothing, Nothing, True, True, 0, Nothing, Nothing, Nothing, Nothing, Nothing))
        If resp.Item1.Resultado = ApiEstado.OK Then
            listaPlanCuentas = resp.Item2
            txbCuenta.ListaDatos = listaPlanCuentas
            txbCuentaCredito.ListaDatos = listaPlanCuentas
        Else
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error Consultando Plan de Cuentas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Fills the office selector; the list must be present before CargarNominaParametros sets an
    ''' office, so the selected item can be resolved.
    ''' </summary>
    Public Async Function CargarOficinas() As Task(Of Boolean)
        Dim resp = Await Task.Run(Function() ApiGeneral.GetOficinas(0, True, 0, False))
        If resp.Item1.Resultado = ApiEstado.OK Then
            txbOficina.ListaDatos = resp.Item2
        Else
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error Consultando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Public Async Function CargarCentroCosto() As Task(Of Boolean)
        Dim resp = Await Task.Run(Function() ApiContabilidad.GetCentroCosto(0, Nothing))
        If resp.Item1.Resultado = ApiEstado.OK Then
            txbCentroCosto.ListaDatos = resp.Item2
        Else
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error Consultando Centros de Costo", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Only stores the voucher types; they reach the selector through CargarComprobantesOficina
    ''' once an office is set.
    ''' </summary>
    Public Async Function CargarTipoComprobante() As Task(Of Boolean)
        Dim Resp = Await Task.Run(Function() ApiContabilidad.GetComprobante(Nothing, 0, 0, True, 0, False, False, Nothing))
        If Resp.Item1.Resultado = ApiEstado.OK Then
            listaComprobantes = Resp.Item2
        Else
            PeldenixMensaje.Mostrar(Resp.Item1.DetalleTexto, "Error Consultando Tipos de Comprobantes", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Reads the payroll configuration for the login office and uses only its first entry to
    ''' prefill the form; an empty list leaves the fields as they are.
    ''' </summary>
    Public Async Function CargarNominaAño() As Task(Of Boolean)
        Dim resp = Await Task.Run(Function() ApiNomina.GetNomina(0, Parametros.OficinaIngreso.Codigo, False))
        If resp.Item1.Resultado = ApiEstado.OK Then
            Dim ListaNomina = resp.Item2
            If ListaNomina.Count > 0 Then
                Dim PrimeraNomina = ListaNomina.FirstOrDefault
                CargarNominaParametros(PrimeraNomina)
            End If


        Else
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error Consultando Plan de Cuentas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Group rows show "employee code - employee name" instead of the raw grouped value.
    ''' </summary>
    Private Sub gridDocumentos_DisplayGroupText(sender As Object, e As DevExpress.Xpf.Grid.CustomGroupDisplayTextEventArgs)
        Dim MiFila = CType(e.Row, MovimientoImportacionNomina)
        e.DisplayText = $"{MiFila.Empleado} - {MiFila.EmpleadoNombre}"
    End Sub

    Private Sub btnExportar_Click(sender As Object, e As RoutedEventArgs)
        ' The file name carries the month name of the period start.
        gridDocumentos.ExportarExcel($"Nomina Periodo {PeriodoActual.FechaDesde:MMMM}", Nothing)
    End Sub

    ''' <summary>
    ''' Any exception from the preview is shown as a message and the loading overlay is always
    ''' removed. In that case the previous rows are cleared so they cannot be posted.
    ''' </summary>
    Private Async Sub btnVisualizar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixCargando.SetCargando(Me, "Preparando Contabilizacion...")
        Try
            ' The result is discarded. API errors are reported inside SubVisualizarContabilizacion
            ' and do not reach the Catch, so in that case the previous rows stay in place; only
            ' thrown exceptions clear them.
            Dim Respuesta = Await SubVisualizarContabilizacion()
        Catch ex As Exception
            listMovimientos = New List(Of MovimientoImportacionNomina)
            gridDocumentos.Datos = Nothing
            CalcularTotales()
            PeldenixMensaje.Mostrar(ex.Message, "Error generando documento Contable", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

        PeldenixCargando.RemoveCargando(Me)
    End Sub

    ''' <summary>
    ''' Gathers the posting parameters from the controls and asks the payroll API for the movements.
    ''' If no voucher item is selected, reading its fields throws, and btnVisualizar_Click reports
    ''' the exception.
    ''' </summary>
    Private Async Function SubVisualizarContabilizacion() As Task(Of Boolean)
        Dim IdOficina As Integer = 0
        Dim IdCentroCosto As Integer = 0
        Dim TipoComprobante As String = ""
        Dim IdComprobante As Integer = 0
        Dim NombreDocumento As String = ""
        Dim CuentaDebito As String = ""
        Dim CuentaCredito As String = ""
        Dim IdEmpleado As Long = 0
        If Not IsNothing(Empleado) Then
            IdEmpleado = Empleado.Identificacion
        End If
        ' TryParse leaves 0 when the office or cost center is blank or not numeric, and that 0 is
        ' sent as is.
        Integer.TryParse(txbOficina.ValordelControl, IdOficina)
        Integer.TryParse(txbCentroCosto.ValordelControl, IdCentroCosto)
        Dim ComprobanteSeleccionado = CType(txbComprobante.ItemSeleccionado, Comprobante)
        TipoComprobante = ComprobanteSeleccionado.TipoComprobante
        IdComprobante = ComprobanteSeleccionado.IdComprobante
        NombreDocumento = CStr(txbNombre.ValordelControl)
        CuentaDebito = txbCuenta.ValordelControl
        CuentaCredito = txbCuentaCredito.ValordelControl
        ' All control values are read into locals first, because WPF controls may only be touched
        ' on the UI thread and this lambda runs on a worker thread.
        Dim resp = Await Task.Run(Function() ApiNomina.GetContabilizacionNomina(PeriodoActual.Id, IdOficina, IdCentroCosto, TipoComprobante, IdComprobante, NombreDocumento, CuentaDebito, CuentaCredito, IdEmpleado))
        If resp.Item1.Resultado = ApiEstado.OK Then
            listMovimientos = resp.Item2
            gridDocumentos.Datos = Nothing
            gridDocumentos.Datos = listMovimientos
            CalcularTotales()
            ' An empty result still replaces the earlier rows, so posting is blocked until a
            ' preview returns movements.
            If listMovimientos.Count <= 0 Then
                PeldenixMensaje.Mostrar("No se encontraron nominas para contabilizar", "Mensaje", MessageBoxButton.OK, MessageBoxImage.Information)
            End If
        Else
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error generando documento Contable", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Posts the previewed movements after confirmation. On success it refreshes dependent views,
    ''' links the liquidations and closes; on failure it shows the most detailed error it can build.
    ''' </summary>
    Private Async Sub btnContabilizar_Click(sender As Object, e As RoutedEventArgs)
        If listMovimientos.Count <= 0 Then
            PeldenixMensaje.Mostrar("No se ha generado ningun movimimiento aun, por favor haga click en el boton de visualizar", "Mensaje", MessageBoxButton.OK, MessageBoxImage.Information)
            Exit Sub
        End If
        Dim Confirmacion = PeldenixMensaje.Mostrar("¿Esta Seguro de contabilizar la nomina?", "Mensaje", MessageBoxButton.YesNo)
        If Confirmacion <> MessageBoxResult.Yes Then
            Exit Sub
        End If
        ' Converts the grid rows into one Documento per voucher type, voucher id and number before
        ' wrapping them into the multi-document request.
        Dim DocumentosAImportar = ConvertirADocumentoContable(listMovimientos)
        Dim DocumentoContableAGuardar = RequestDocumento.CreateListRequestDocumentos(DocumentosAImportar, False)
        Dim ParametrosDocumento = New RequestMultiDocumento With {.Documentos = DocumentoContableAGuardar, .SoloValidar = False}
        PeldenixCargando.SetCargando(Me, "Guardando Documentos...")
        Dim Result = Await Task.Run(Function() ApiContabilidad.GuardarMultiplesDocumentos(ParametrosDocumento))
        PeldenixCargando.RemoveCargando(Me)
        If Result.Item1.Resultado = ApiEstado.OK Then
            ' Only the first returned document is linked to the liquidations, even when several
            ' documents were saved.
            Dim DocumentoContable = Result.Item2.FirstOrDefault
            PeldenixMensaje.Mostrar("Nomina contabilizada correctamente", "OK", MessageBoxButton.OK)
            ' Clears the cached voucher list and notifies observers, so other open views reload
            ' vouchers and payroll novelties.
            ApiContabilidad.ListaComprobantes = New List(Of Comprobante)
            Observable.Notify(TiposEventosObservables.ActualizarComprobantes)
            Observable.Notify(TiposEventosObservables.ActualizarNominaNovedades)
            If Not IsNothing(DocumentoContable) Then
                'Esta funcion Asocia el docmuento contable a la tabla de liquidaciones por periodo dentro del arreglo de liquidaciones 
                Dim Respuesta = Await AsociarDocumentoALiquidaciones(DocumentoContable)
            End If

            ' The form closes after the linking loop, whether or not individual liquidations
            ' failed to save.
            PeldenixVentana.Cerrar(Nothing, Me)
        Else
            Dim MensajeError = Result.Item1.DetalleTexto
            'Intentar capturar listado de errores en estructura JSON del detalle
            Try
                ' Parses ObjetoRes only when it looks like a JSON array. An element with
                ' Referencia N-3-15, Item 2 and Mensaje "cuenta inexistente" becomes "N-3-15 (Item
                ' 2): cuenta inexistente", one line per element. Any parse problem is swallowed,
                ' and DetalleTexto is shown instead.
                Dim ObjetoRes As String = If(Result.Item1.ObjetoRes Is Nothing, "", Result.Item1.ObjetoRes.ToString())

                If Not String.IsNullOrWhiteSpace(ObjetoRes) AndAlso ObjetoRes.TrimStart().StartsWith("[") Then
                    Dim JsonArray = JArray.Parse(ObjetoRes)
                    Dim ListadoErrores = JsonArray.Select(Function(x) $"{CStr(x("Referencia"))} (Item {CStr(x("Item"))}): {CStr(x("Mensaje"))}").ToList()
                    If ListadoErrores.Count > 0 Then
                        MensajeError = String.Join(vbCrLf, ListadoErrores)
                    End If
                End If
            Catch

            End Try

            PeldenixMensaje.Mostrar(MensajeError, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    ''' <summary>
    ''' Builds one Documento per distinct (DocTipoComp, DocIdComp, DocNumero). The Key fields give
    ''' the anonymous type value equality, so ten rows sharing two document numbers yield two
    ''' documents. Header fields come from the first matching row.
    ''' </summary>
    Private Function ConvertirADocumentoContable(ListaImportar As List(Of MovimientoImportacionNomina)) As List(Of Documento)
        Dim documentos As New List(Of Documento)
        Dim Agrupado = ListaImportar.GroupBy(Function(d) New With {Key d.DocTipoComp, Key d.DocIdComp, Key d.DocNumero}).ToList
        For Each Grupo In Agrupado

            Dim Encabezado = ListaImportar.First(Function(c) c.DocTipoComp = Grupo.Key.DocTipoComp And c.DocIdComp = Grupo.Key.DocIdComp And c.DocNumero = Grupo.Key.DocNumero)
            Dim Documento As New Documento
            ' A failed TryParse writes the type's default into the field, so an unparsable header
            ' silently becomes 0 or Date.MinValue.
            Integer.TryParse(Encabezado.DocOficina, Documento.Oficina)
            Documento.TipoComprobante = Encabezado.DocTipoComp
            Integer.TryParse(Encabezado.DocIdComp, Documento.IdComprobante)
            Integer.TryParse(Encabezado.DocNumero, Documento.NumeroDocumento)
            Date.TryParse(Encabezado.DocFecha, Documento.FechaDocumento)
            Int64.TryParse(Encabezado.DocTercero, Documento.Tercero)
            Documento.Detalle = Encabezado.DocDetalle
            Documento.NumeroCheque = Encabezado.DocCheque
            Documento.Comentario = Encabezado.DocComentario
            ' The default cost center comes from the form control, not from the rows, so every
            ' document gets the same one.
            Short.TryParse(txbCentroCosto.ValordelControl, Documento.CentroCostoPredeterminado)
            ' Terminal and user come from the current session, not from the imported rows.
            Documento.Terminal = Parametros.DatosSesionToken.Terminal
            Documento.Usuario = Parametros.UsuarioIngreso.Login
            Documento.Movimientos = New List(Of Movimiento)
            ' Same filter as the grouping key; the rows keep their order from the preview list.
            Dim ListaMovs As List(Of MovimientoImportacionNomina) = ListaImportar.Where(Function(c) c.DocTipoComp = Grupo.Key.DocTipoComp And c.DocIdComp = Grupo.Key.DocIdComp And c.DocNumero = Grupo.Key.DocNumero).ToList
            For Each Mov As MovimientoImportacionNomina In ListaMovs
                Dim NuevoMovimiento As New Movimiento
                ' Each string field is parsed independently; blank or invalid text leaves 0 or the
                ' default date rather than failing the document.
                Integer.TryParse(Mov.Item, NuevoMovimiento.Item)
                NuevoMovimiento.Cuenta = Mov.Cuenta
                Int64.TryParse(Mov.Tercero, NuevoMovimiento.Tercero)
                Integer.TryParse(Mov.Estab, NuevoMovimiento.TerceroEstablecimiento)
                Integer.TryParse(Mov.CentroCosto, NuevoMovimiento.CentroCosto)
                NuevoMovimiento.Detalle = Mov.Detalle
                NuevoMovimiento.NaturalezaDC = Mov.Naturaleza
                Decimal.TryParse(Mov.Valor, NuevoMovimiento.Valor)
                NuevoMovimiento.NumeroFactura = Mov.Factura
                Integer.TryParse(Mov.Cuota, NuevoMovimiento.Cuota)
                Date.TryParse(Mov.FechaVence, NuevoMovimiento.FechaVencimiento)
                Decimal.TryParse(Mov.BaseRet, NuevoMovimiento.Base)
                Integer.TryParse(Mov.ConceptoRet, NuevoMovimiento.ConceptoRetencion)
                ' Base holds one value: a withholding line keeps its BaseRet, the VAT base applies otherwise.
                If NuevoMovimiento.ConceptoRetencion = 0 Then Decimal.TryParse(Mov.BaseIva, NuevoMovimiento.Base)
                Integer.TryParse(Mov.CodigoIva, NuevoMovimiento.ConceptoIva)
                NuevoMovimiento.CodigoActivoFijo = Mov.Activo
                NuevoMovimiento.ControlPerzonalizado = Mov.CodigoCP
                Documento.Movimientos.Add(NuevoMovimiento)
            Next
            ' Stored as text; twelve rows give "12".
            Documento.TotalMovimientos = ListaMovs.Count.ToString
            documentos.Add(Documento)
        Next
        Return documentos
    End Function


    ''' <summary>
    ''' Writes the document's Secuencial into the current liquidation of every employee in
    ''' listaEmpleadosPeriodo, saving each in turn. A failure is shown and the loop goes on; earlier
    ''' saves are not undone.
    ''' </summary>
    Private Async Function AsociarDocumentoALiquidaciones(documentoContable As Documento) As Task(Of Boolean)

        If Not IsNothing(documentoContable) Then
            PeldenixCargando.SetCargando(Me, "Guardando Liquidaciones...")
            For Each EmpleadoLiquidacion In listaEmpleadosPeriodo
                ' Employees without a current liquidation are skipped and are not linked.
                If Not IsNothing(EmpleadoLiquidacion.LiquidacionActual) Then
                    Dim LiquidacionActual = EmpleadoLiquidacion.LiquidacionActual
                    LiquidacionActual.Documento = documentoContable.Secuencial
                    Dim Result = Await Task.Run(Function() ApiNomina.SetLiquidacion(LiquidacionActual))
                    If Result.Resultado <> ApiEstado.OK Then
                        PeldenixMensaje.Mostrar(Result.DetalleTexto, "Error Guardando Liquidacion", MessageBoxButton.OK, MessageBoxImage.Error)
                    End If
                End If

            Next
            PeldenixCargando.RemoveCargando(Me)
        End If

        Return True
    End Function


    ''' <summary>
    ''' Loads the lookups in sequence, updating the overlay text at each step. The payroll defaults
    ''' come last, because they set the office, cost center and voucher, which needs the office
    ''' list, cost centers and listaComprobantes already filled.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then Exit Sub
        CargarImagenesFormulario()
        CrearGrillaNomina()
        PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
        Await CargarOficinas()

        PeldenixCargando.SetText("Cargando Centros de Costo...", Me)
        Await CargarCentroCosto()

        PeldenixCargando.SetText("Cargando Tipos de Comprobantes...", Me)
        Await CargarTipoComprobante()

        PeldenixCargando.SetText("Cargando Listado de Cuentas...", Me)
        Await CargarCuentasContables()

        PeldenixCargando.SetText("Cargando Parametros Nomina...", Me)
        Await CargarNominaAño()

        PeldenixCargando.RemoveCargando(Me)
        If Not IsNothing(Empleado) Then
            ' Narrows the liquidations to the chosen employee. The description is set again here
            ' because CargarNominaParametros sets it only when a payroll configuration exists.
            listaEmpleadosPeriodo = listaEmpleadosPeriodo.Where(Function(em) em.Identificacion = Empleado.Identificacion).ToList
            txbNombre.ValordelControl = $"Causacion Nomina Mes de {PeriodoActual.FechaDesde:MMMMM} de {PeriodoActual.Año} Empleado {Empleado.PrimerNombre}"
        End If


        ' Set only after every lookup has been awaited.
        cargoForm = True
    End Sub

    ''' <summary>
    ''' Only reacts to ActualizarCuentas, reloading both account selectors; every other event is
    ''' ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As VelraRo.TiposEventosObservables) Implements VelraRo.IObserver.UpdateFromObservable

        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarCuentas
                Await CargarCuentasContables()
        End Select
    End Sub

End Class
