' Shows one cash-register process, with its totals, open or closed state and transaction grid, and
' lets the user close it or print its transactions. ProcesoCajaActual is the state every handler
' reads. It must be assigned before the control loads, or the fields stay empty. On load the grid
' columns are built first, then SetProceso fills the fields and calls CargarTransacciones. Closing
' saves a "CI" transaction and the closure data built from the current totals, then reloads the
' process by code and its transactions, and raises a change notification.
Imports System.Collections.Generic
Imports System.Windows
Imports System.Windows.Media
Imports DevExpress.XtraReports.UI
Imports MaterialDesignThemes.Wpf
Imports VelraRo
Imports DradeNo
Imports MelnoLia
Imports AlbeNor

Public Class frmPopupTransaccionesCaja
    ''' <summary>
    ''' Set by the caller before Loaded, and replaced by the server copy after a successful close so
    ''' the Cerrado state shown comes from the server.
    ''' </summary>
    Public Property ProcesoCajaActual As ConsultaProcesoCaja
    ''' <summary>
    ''' Holds the last list returned by CargarTransacciones, which is also the grid's data source.
    ''' </summary>
    Dim ListaTransacciones As New List(Of TranCaja)

    Private Sub CrearGrillaTransaccionesCaja()
        Dim listaColumnas As New ListaColumnaGrilla

        ' Each Dato value names a TranCaja property: TipoTran, Detalle and Valor. Valor is shown
        ' as currency and right-aligned.
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "TipoTran", .Titulo = "Tipo", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center, .AlineacionHeader = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Detalle", .Titulo = "Detalle", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Valor", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})

        gridTransacciones.Columnas = listaColumnas

    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Both objects take the amount from TotalEfectivo. For example, 1500 becomes both the
    ''' transaction Valor and SaldoCierre. The closing user is the logged-in login from Parametros.
    ''' </summary>
    Private Function GetTransaccionCaja(proceso As ConsultaProcesoCaja) As (TranCaja, DatosCierreProceso)

        Dim Transaccioncaja As New TranCaja With {.ProCaja = proceso.CodProceso, .TipoTran = "CI", .FechaTran = DateTime.Now, .Detalle = "Cierre de Caja", .Valor = proceso.TotalEfectivo, .FechaSys = DateTime.Now}
        Dim cierreProceso As New DatosCierreProceso With {.CodProceso = proceso.CodProceso, .FechaCierre = DateTime.Now, .SaldoCierre = proceso.TotalEfectivo, .UsuarioCierra = Parametros.UsuarioIngreso.Login}
        Return (Transaccioncaja, cierreProceso)
    End Function

    ''' <summary>
    ''' Does nothing when no process is assigned. For an open one it asks for confirmation first,
    ''' and the "$#,##0.00" format turns 1234.5 into "$1,234.50".
    ''' </summary>
    Private Async Sub btnCerrarCaja_Click(sender As Object, e As RoutedEventArgs)
        Dim mensajeCerrarCaja As String

        If (Not IsNothing(ProcesoCajaActual)) Then
            If ProcesoCajaActual.Cerrado = False Then
                mensajeCerrarCaja = $"Esta seguro de Cerrar la Caja:{vbCr}Caja No {ProcesoCajaActual.NumCaja}{vbCr}Cajero No {ProcesoCajaActual.Cajero}{vbCr}Valor Efectivo: {ProcesoCajaActual.TotalEfectivo.ToString("$#,##0.00")}"
                If (PeldenixMensaje.Mostrar(mensajeCerrarCaja, "Mensaje", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes) Then
                    Await CerrarCaja(ProcesoCajaActual)

                End If

            Else
                PeldenixMensaje.Mostrar("Esta Caja ya se encuentra cerrada", "Mensaje", MessageBoxButton.OK, MessageBoxImage.Information)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Always returns True whatever the API answer is, so callers cannot tell success from failure
    ''' through the result.
    ''' </summary>
    Private Async Function CerrarCaja(proceso As ConsultaProcesoCaja) As Task(Of Boolean)
        Dim msgNotificacion As String

        Dim datosCierre = GetTransaccionCaja(proceso)
        PeldenixCargando.SetCargando(Me, "Guardando Cajero...")
        Dim apiRes = Await Task.Run(Function() ApiPos.GuardarTransaccionCaja(datosCierre.Item1, datosCierre.Item2))
        ' The loading overlay is removed before the result is checked, so it disappears on both
        ' outcomes.
        PeldenixCargando.RemoveCargando(Me)
        If (apiRes.Resultado = ApiEstado.OK) Then
            msgNotificacion = $"Caja Cerrada Correctamente"
            PeldenixMensaje.Mostrar(msgNotificacion, "Mensaje", MessageBoxButton.OK, MessageBoxImage.Information)

            ' GetProcesoPorCodigo already runs SetProceso, which loads transactions, so the next
            ' line fetches them a second time.
            Await GetProcesoPorCodigo(proceso.CodProceso)
            Await CargarTransacciones()
            ' Raises ActualizarConsultaProcesosCaja for the subscribers of that event.
            Observable.Notify(TiposEventosObservables.ActualizarConsultaProcesosCaja)
        Else
            PeldenixMensaje.Mostrar(apiRes.DetalleTexto, "No se pudo hacer el cierre de la caja", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    Private Async Function GetProcesoPorCodigo(CodProceso As Integer) As Task(Of Boolean)
        PeldenixCargando.SetCargando(Me, "Cargando Proceso...")

        Dim apiRes = Await Task.Run(Function() ApiPos.GetProcesoConsultaPorCodigo(CodProceso, False))
        PeldenixCargando.RemoveCargando(Me)
        If (apiRes.Item1.Resultado = ApiEstado.OK) Then
            ' The new process object drives SetProceso. A closed process turns the card coral and
            ' disables the close button.
            ProcesoCajaActual = apiRes.Item2
            Await SetProceso()
        Else
            PeldenixMensaje.Mostrar(apiRes.Item1.DetalleTexto, "No se pudo consultar el proceso", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Relies on ProcesoCajaActual being set. It queries the process with the flag True and passes
    ''' the result, plus the report session, to the report builder. The preview opens only if that
    ''' query succeeds.
    ''' </summary>
    Private Async Sub btnImprimir_Click(sender As Object, e As RoutedEventArgs)

        Dim objRpt As XtraReport

        PeldenixCargando.SetCargando(Me, "Consultando Transacciones...")
        Dim apiRes = Await Task.Run(Function() ApiPos.GetProcesoConsultaPorCodigo(ProcesoCajaActual.CodProceso, True))
        PeldenixCargando.RemoveCargando(Me)
        If (apiRes.Item1.Resultado = ApiEstado.OK) Then
            PeldenixCargando.SetCargando(Me, "Preparando La Impresión de las transacciones...")
            objRpt = Await Task.Run(Function() ReportControllerFacturacion.GetRptTransaccionesProcesoCaja(apiRes.Item2, Parametros.GetReportSesion()))
            PeldenixCargando.RemoveCargando(Me)
            PeldenixRptVisualizar.PrevisualizarReporte(objRpt, Nothing, True)
        Else
            PeldenixMensaje.Mostrar(apiRes.Item1.DetalleTexto, "No se pudo consultar las transacciones del proceso para imprimir", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        ' Columns must exist before SetProceso assigns data to the grid.
        Me.CrearGrillaTransaccionesCaja()
        If (Not IsNothing(ProcesoCajaActual)) Then
            Await SetProceso()
        End If

    End Sub

    Private Async Function SetProceso() As Task(Of Boolean)
        txbNombreCaja.ValordelControl = ProcesoCajaActual.NombreCaja
        txbNombreCajero.ValordelControl = ProcesoCajaActual.NombreCajero
        txbCodProceso.ValordelControl = ProcesoCajaActual.CodProceso
        txbTipoProceso.ValordelControl = ProcesoCajaActual.TipoProceso
        txbBaseInicial.ValordelControl = ProcesoCajaActual.baseinicial
        txbValorEfectivo.ValordelControl = ProcesoCajaActual.vrefectivo
        txbValorNoEfectivo.ValordelControl = ProcesoCajaActual.vrnoefectivo

        ' The close button is enabled only while the process is open, so btnCerrarCaja_Click's
        ' closed branch is reached only if the state changed elsewhere.
        If ProcesoCajaActual.Cerrado = False Then
            lbEstadoCaja.Text = "Caja Abierta"
            cardEstado.Background = Brushes.LightGreen
            btnCerrarCaja.IsEnabled = True
        Else
            lbEstadoCaja.Text = "Caja Cerrada"
            cardEstado.Background = Brushes.LightCoral
            btnCerrarCaja.IsEnabled = False
        End If
        ' This overlay covers the transaction load, because CargarTransacciones sets none itself.
        PeldenixCargando.SetCargando(Me, "Cargando Transacciones...")
        Await CargarTransacciones()
        PeldenixCargando.RemoveCargando(Me)

        Return True
    End Function

    Private Async Function CargarTransacciones() As Task(Of Boolean)

        ' Passes 0 as the first argument and the current process code as the second. On failure
        ' the previous list and grid data stay as they were.
        Dim apiRes = Await Task.Run(Function() ApiPos.GetTransaccionesCaja(0, ProcesoCajaActual.CodProceso))
        If apiRes.Item1.Resultado = ApiEstado.OK Then
            ListaTransacciones = apiRes.Item2
            gridTransacciones.Datos = ListaTransacciones
        Else
            PeldenixMensaje.Mostrar(apiRes.Item1.DetalleTexto(), "Error consultando las Transacciones", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function
End Class
