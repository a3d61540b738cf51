' Handles the lookup, loading and printing steps of a bank reconciliation screen, using the month
' and account chosen in the form's controls together with the working year from
' Parametros.FechaTrabajo. The search for an existing reconciliation and the loading of ledger
' movements both check those two controls first and flag the control that is empty. The search
' restores a saved reconciliation into ConciliacionActual, and the movement loader fills the
' unreconciled-ledger grid, leaving out movements already in ListaConciliadasCuentas. The print
' routine turns ConciliacionActual into flat report rows. Each remote call runs through Task.Run
' so the UI thread stays free, and control returns there after each Await.
Imports System.Windows
Imports Newtonsoft.Json
Imports VelraRo
Imports PeldenixApiConciliacionBancaria
Imports ElreNor
Imports ZentaVo
Imports AlbeNor


Partial Public Class frmCrearConciliacionBancaria
    Inherits System.Windows.Controls.UserControl

    ''' <summary>
    ''' Verifica si existe ya una Configuracion de Conciliacion Si es así recupara los datos.
    ''' </summary>
    ''' <returns></returns>
    Private Async Function BuscarConciliacionesExistentes() As Task(Of Boolean)
        ' Stays False unless a matching reconciliation is found and fully restored, so a failed
        ' search, an empty result and an exception all give False.
        Dim Conciliado As Boolean
        'SE QUITO EL codOficina DEBIDO EN LA PANTALLA NO ESTA SIENDO GUARDADA NO SE SABE QUE OFICINA PONER 
        ''' Aqui vamos hacer algo muy peligroso si existe la concliacion para ese anio mes codigo   Vamos a recuperarla¡¡¡¡
        Dim Mes = cbxCodigoMes.ValordelControl
        Dim Cta = txbCodigoCuenta.ValordelControl
        Conciliado = False
        ' A missing month or a blank account marks that control as in error and returns False
        ' before any remote call is made.
        If Mes Is Nothing Then
            cbxCodigoMes.TieneErrorControl = True
            Return False
        End If
        If String.IsNullOrWhiteSpace(Cta) Then
            txbCodigoCuenta.TieneErrorControl = True
            Return False
        End If
        Try
            ' The search key is the working year, the selected month and the account code, sent in
            ' a new ConciliacionBancaria whose ConfigConcilia holds only those values.
            Dim Resultado = Await Task.Run(Function()
                                               Dim busquedaClass As New ConciliacionBancaria
                                               busquedaClass.ConfigConcilia.Anio = Parametros.FechaTrabajo.Year
                                               busquedaClass.ConfigConcilia.Mes = DirectCast(Mes, Integer?)
                                               busquedaClass.ConfigConcilia.CodCuenta = Cta
                                               Return TesoreriaApiClient.ApiBuscarConciliacionBancaria(busquedaClass)
                                           End Function)
            ' A non-OK status or an empty result list leaves every field unchanged and gives False
            ' with no message; only exceptions are shown to the user.
            If Resultado.Item1.Resultado = ApiEstado.OK Then
                If Resultado.Item2.Count > 0 Then
                    ' When several reconciliations match, only the first returned is used.
                    Dim res = Resultado.Item2.FirstOrDefault()
                    Dim Datos As ConciliacionDatos = res.DatosConciliacion
                    ' The saved state is stored as two JSON strings, one for the reconciliation
                    ' and one for its audit trail, and each is deserialized separately.
                    Dim Conciliacion As ConciliacionBancaria = JsonConvert.DeserializeObject(Of ConciliacionBancaria)(Datos.JsonConcilia)
                    AuditoriaConciliacion = JsonConvert.DeserializeObject(Of List(Of ConciliacionAuditoria))(Datos.JsonAuditoria)
                    ConciliacionActual = Conciliacion
                    ' The number comes from the search result, not from the deserialized JSON, and
                    ' is set before the follow-up calls run.
                    ConciliacionActual.NumConcilia = res.NumConcilia
                    SetConciliacion()
                    HabilitarBotones()
                    SalvarDatosConciliacionADisco()
                    NombreConciliacion()
                    Conciliado = True
                End If
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message)
        End Try

        Return Conciliado
    End Function
#Region "Varios"
    ''' <summary>
    ''' Carga los Movimientos para Conciliar los MovimientosAuxiliares
    ''' </summary>
    Private Async Sub CargarMovimientosAuxiliar()
        'SE QUITO EL codOficina DEBIDO EN LA PANTALLA NO ESTA SIENDO GUARDADA NO SE SABE QUE OFICINA PONER 
        'Obtenemos los Saldos Auxiliares
        Dim codOficina = Parametros.OficinaIngreso.Codigo
        Dim Mes = cbxCodigoMes.ValordelControl
        Dim Cta = txbCodigoCuenta.ValordelControl
        If Mes Is Nothing Then
            cbxCodigoMes.TieneErrorControl = True
            Exit Sub
        End If
        If String.IsNullOrWhiteSpace(Cta) Then
            txbCodigoCuenta.TieneErrorControl = True
            Exit Sub
        End If
        ' The period runs from day 1 of the month to the day before the next month's first day;
        ' for month 2 in a leap year the end is day 29.
        Dim fechaperiodoini As New Date(Parametros.FechaTrabajo.Year, CInt(Mes), 1)
        Dim fechaperiodofin As Date = (New Date(Parametros.FechaTrabajo.Year, CInt(Mes), 1)).AddMonths(1).AddDays(-1)

        PeldenixCargando.SetCargando(Me, "Consultando...")
        Dim Resp = Await Task.Run(Function()
                                      ' The same account is passed as both bounds of the range, so
                                      ' the query covers that single account, with its movements
                                      ' included.
                                      Return ApiContabilidad.GetSaldosAuxiliares(fechaperiodoini, fechaperiodofin, CStr(Cta), CStr(Cta), codOficina, incluirMovimientos:=True)
                                  End Function)
        PeldenixCargando.RemoveCargando(Me)

        If Resp.Item1.Resultado = ApiEstado.OK Then
            Dim Datosrecuperados = Resp.Item2
            'Comprobamos que tiene Datos
            If Datosrecuperados.Any(Function(p) p.CantidadMovimientos > 0) Then
                Dim Cab = Datosrecuperados(0)
                Dim MovAux = Cab.Movimientos
                ' The first movement of the list is skipped, and debits map to ValorEntra and
                ' credits to ValorSale.
                ListaNoConciliadasCuentas = (From p In MovAux.Skip(1) Select New ListaConciliacionBancaria With {
                                                        .SecuencialIngreso = p.Secuencial,
                                                        .Fecha = p.DocumentoFechaDocumento,
                                                        .Detalle = p.Detalle,
                                                        .ValorEntra = p.Debitos,
                                                        .ValorSale = p.Creditos}).ToList
                ' When some movements are already reconciled, the list is rebuilt leaving out any
                ' movement whose Secuencial matches one in ListaConciliadasCuentas, so none
                ' appears in both lists.
                If ListaConciliadasCuentas.Count > 0 Then
                    Dim ListaSecCta = ListaConciliadasCuentas.Select(Function(d) d.SecuencialIngreso).ToList
                    ListaNoConciliadasCuentas = (From o In MovAux.Skip(1).Where(Function(p) Not ListaSecCta.Contains(p.Secuencial)) Select New ListaConciliacionBancaria With {
                                                                                     .SecuencialIngreso = o.Secuencial,
                                                                                     .Fecha = o.DocumentoFechaDocumento,
                                                                                     .Detalle = o.Detalle,
                                                                                     .ValorEntra = o.Debitos,
                                                                                     .ValorSale = o.Creditos}).ToList
                End If
                gridNoConciliadasCuentas.Datos = ListaNoConciliadasCuentas
                ' The grid is bound and the state written to disk before the totals, name, buttons
                ' and auto-reconcile option are refreshed.
                SalvarDatosConciliacionADisco() 'Para Escribir el Documento
                AgregarSumasTotalesNoCociliadas()
                NombreConciliacion()
                HabilitarBotones()
                HabilitarAutoConcilia()
            Else
                ' No movement found for the month and account shows an error and clears the form
                ' through Limpiar.
                PeldenixMensaje.Mostrar("No se encontraron Movimientos en la cuenta y mes selecionados.", "Error Consultando Saldos", MessageBoxButton.OK, MessageBoxImage.Error)
                Limpiar()
            End If
        Else
            ' A failed API status shows its detail text and leaves the current lists as they were.
            PeldenixMensaje.Mostrar(Resp.Item1.DetalleTexto(), "Error Consultando Saldos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

    End Sub
    ''' <summary>
    ''' Carga los datos de la Conciliacion para imprimirlos
    ''' </summary>
    Private Async Sub CargarListaConciliacionImprimir()
        ' Without a current reconciliation there is nothing to print, and the method returns with
        ' no message.
        If IsNothing(ConciliacionActual) Then
            Exit Sub
        End If
        Dim ConciliacionReporte As New List(Of ReporteConciliacion)
        ' The selected account supplies the code and name that every report row repeats.
        Dim Cta As PlanDeCuentas = txbCodigoCuenta.ItemSeleccionado
        Try
            Dim rep As ReporteConciliacion
            ' Four passes produce the rows: unreconciled ledger, unreconciled bank, reconciled
            ' ledger, reconciled bank. Ledger entries get class EnLibros and bank entries EnBanco.
            For Each i In ConciliacionActual.ListaNoConciliaCuenta
                rep = New ReporteConciliacion
                ' Unreconciled entries can lack a reconciliation number, so a missing number is
                ' printed as 0.
                rep.NumConcilia = If(IsNothing(i.NumeroConciliacion), 0, i.NumeroConciliacion)
                rep.Clase = ReporteConciliacion.Conciliado.EnLibros
                rep.SecIngreso = i.SecuencialIngreso
                rep.CodNombreCompletoCuenta = String.Format("{0} - {1}", Cta.Codigo, Cta.NombreCuenta)
                rep.Fecha = i.Fecha
                rep.Detalle = i.Detalle
                rep.ValorEntra = i.ValorEntra
                rep.ValorSale = i.ValorSale
                ConciliacionReporte.Add(rep)
            Next
            For Each i In ConciliacionActual.ListaNoConciliaBancos
                rep = New ReporteConciliacion
                rep.NumConcilia = If(IsNothing(i.NumeroConciliacion), 0, i.NumeroConciliacion)
                rep.Clase = ReporteConciliacion.Conciliado.EnBanco
                rep.SecIngreso = i.SecuencialIngreso
                rep.CodNombreCompletoCuenta = String.Format("{0} - {1}", Cta.Codigo, Cta.NombreCuenta)
                rep.Fecha = i.Fecha
                rep.Detalle = i.Detalle
                rep.ValorEntra = i.ValorEntra
                rep.ValorSale = i.ValorSale
                ConciliacionReporte.Add(rep)
            Next
            For Each i In ConciliacionActual.ListaConciliaCuenta
                rep = New ReporteConciliacion
                ' Reconciled entries are copied with their number as it stands, without the 0
                ' default used for the unreconciled lists.
                rep.NumConcilia = i.NumeroConciliacion
                rep.Clase = ReporteConciliacion.Conciliado.EnLibros
                rep.SecIngreso = i.SecuencialIngreso
                rep.CodNombreCompletoCuenta = String.Format("{0} - {1}", Cta.Codigo, Cta.NombreCuenta)
                rep.Fecha = i.Fecha
                rep.Detalle = i.Detalle
                rep.ValorEntra = i.ValorEntra
                rep.ValorSale = i.ValorSale
                ConciliacionReporte.Add(rep)
            Next
            For Each i In ConciliacionActual.ListaConciliaBancos
                rep = New ReporteConciliacion
                rep.NumConcilia = i.NumeroConciliacion
                rep.Clase = ReporteConciliacion.Conciliado.EnBanco
                rep.SecIngreso = i.SecuencialIngreso
                rep.CodNombreCompletoCuenta = String.Format("{0} - {1}", Cta.Codigo, Cta.NombreCuenta)
                rep.Fecha = i.Fecha
                rep.Detalle = i.Detalle
                rep.ValorEntra = i.ValorEntra
                rep.ValorSale = i.ValorSale
                ConciliacionReporte.Add(rep)
            Next
            PeldenixCargando.SetCargando(Me, "Preparando La Impresión de la Conciliación...")
            'Imprimimos el Listado
            Dim Reporte = Await Task.Run(Function()
                                             ' The report is built on a background thread from the
                                             ' session report settings and the assembled rows,
                                             ' then previewed back on the UI thread.
                                             Return MelnoLia.ReportControllerConciliacion.ImprimirConciliacionCompleta(Parametros.GetReportSesion(), ConciliacionReporte)
                                         End Function)
            PeldenixCargando.RemoveCargando(Me)
            PeldenixRptVisualizar.PrevisualizarReporte(Reporte, Nothing, True, False)
        Catch ex As Exception
            ' The loading overlay is removed here as well, so an error during row building or
            ' report generation does not leave it on screen.
            PeldenixCargando.RemoveCargando(Me)
            PeldenixMensaje.Mostrar($"Se Presentaron Errores al Momento de Generar los datos {vbCrLf} {ex.Message}", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
#End Region
End Class
