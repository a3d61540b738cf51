' Shows the company's license plan usage: electronic documents for the working month, users and
' companies measured against the license limits, a monthly document chart and any outstanding
' balance. On first load, UserControl_Loaded runs CargarInfoDocumentos, then SetInformacion, then
' GetCarteraEmpresa under a loading overlay, and then registers the control as an observer. After
' that, ActualizarInformacionPlanEmpresa notifications rerun the same three steps through
' CargarInformacionPlan. The order matters because SetInformacion filters the document list that
' CargarInfoDocumentos stores in a shared field, and SetInformacionLicencia reads the license that
' SetInformacion fetched.
Imports VelraRo
Imports System.Windows.Media.Animation
Imports DevExpress.Xpf.Charts
Imports BelveRo
Imports ZalvaBex

Public Class frmPlanPeldenixDetalles
    Implements IObserver

    Private Property LicenciaActual As New ConsultaLicencia

    ''' <summary>
    ''' Filled by CargarInfoDocumentos and read by SetInformacion; if the documents request fails,
    ''' it keeps its previous contents, which start as an empty list.
    ''' </summary>
    Private ListaInformacionDocumentos As New List(Of ConsultaInformacionDocumentos)

    ''' <summary>
    ''' Set after the first successful load so that later Loaded events do not reload data or attach
    ''' the observer a second time.
    ''' </summary>
    Private cargoForm As Boolean = False

    Private Sub GetCarteraEmpresa()
        Try
            Dim Resp = Seguridad.Seguridad.GetCarteraPeldenix(Parametros.FechaTrabajo.Year, Parametros.EmpresaIngreso.Nit)
            If Resp.Estado = "OK" AndAlso Not IsNothing(Resp.ObjetoRes) Then
                ' The response payload is a JSON array, and only its first record is used; an
                ' empty array yields Nothing, which hides the panel.
                Dim ldeuda = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of CarteraPeldenix))(Resp.ObjetoRes.ToString()).FirstOrDefault

                pnlCarteraPeldenix.Visibility = If(Not IsNothing(ldeuda), Visibility.Visible, Visibility.Collapsed)
                If Not IsNothing(ldeuda) Then
                    ' The custom format prefixes "$" and groups digits with the current culture's
                    ' separators. For example, 1234.5 becomes "$1,234.5" under comma grouping,
                    ' with up to four decimals and no trailing zeros.
                    lbDeudaPeldenix.Text = ldeuda.Valor.ToString("$#,##0.####")
                End If
            Else
                pnlCarteraPeldenix.Visibility = Visibility.Collapsed
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CargarImagenesFormulario()
        iconDocumentos.Source = New Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/documentosVarios_48x48.png", UriKind.Relative))
        iconUsuarios.Source = New Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/UsuariosVarios_48x48.png", UriKind.Relative))
        iconEmpresas.Source = New Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Edificios_48x48.png", UriKind.Relative))
    End Sub

    Private Sub SetInformacionLicencia()
        lbIngresoMax.Text = LicenciaActual.IngresosEmpresaMes.ToString("N")

        lbNombrePlan.Text = LicenciaActual.NombrePlan
        lbCliente.Text = $"{LicenciaActual.Documento} - {LicenciaActual.Nombres}"
        lbEstado.Text = LicenciaActual.Estado

        ' Cleared first so that a reload rebuilds the list instead of appending to the previous
        ' one.
        lbModulos.Text = ""
        For Each modulo In LicenciaActual.Modulos
            lbModulos.Text &= $"{modulo.Nombre}{Environment.NewLine}"
        Next

        ' Any status other than exactly ACTIVO switches the icon to the alert kind.
        If LicenciaActual.Estado <> "ACTIVO" Then
            iconEstadoLicencia.Kind = MaterialDesignThemes.Wpf.PackIconKind.AlertDecagram
        End If
    End Sub

    Private Sub AnimarProgressBar(control As ProgressBar, nuevoValor As Double)
        Dim animation As New DoubleAnimation()
        ' Starting from the current Value lets a reload animate from the previous percentage.
        ' BeginAnimation replaces any animation already running on Value.
        animation.From = control.Value
        animation.To = nuevoValor
        animation.Duration = TimeSpan.FromSeconds(1)
        ' Animar la propiedad Value de la ProgressBar
        control.BeginAnimation(ProgressBar.ValueProperty, animation)
    End Sub

    Private Sub CrearSeries(listaFiltrada As List(Of ConsultaInformacionDocumentos))
        Try

            ' The series binds Mes as the X argument and Cantidad as the Y value of each document
            ' record.
            chartDocsIngresos.DataSource = listaFiltrada

            Dim vneLine = New DevExpress.Xpf.Charts.LineSeries2D() With {.ArgumentDataMember = "Mes",
                                                                                  .ValueDataMember = "Cantidad",
                                                                                  .DisplayName = "Documentos Electronicos"}

            ' Existing series are removed so that each reload shows a single line rather than
            ' stacking duplicates.
            If Not IsNothing(chartDocsIngresos.Diagram) AndAlso chartDocsIngresos.Diagram.Series.Count > 0 Then
                chartDocsIngresos.Diagram.Series.Clear()
            End If
            chartDocsIngresos.Diagram.Series.Add(vneLine)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Only ActualizarInformacionPlanEmpresa notifications trigger a reload. Other event types are ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarInformacionPlanEmpresa
                Await CargarInformacionPlan()
        End Select
    End Sub
    Private Async Function SetInformacion() As Task(Of Boolean)
        ' The license is taken from the second element of the returned tuple.
        ' SetInformacionLicencia and the checks below depend on it.
        LicenciaActual = Await Task.Run(Function()
                                            Return Seguridad.Seguridad.GetLicenciaConsulta(Parametros.EmpresaIngreso.LicenciaPeldenix).Item2
                                        End Function)

        lbTituloCantDocumentos.Text = $"Cantidad Documentos {MonthName(Parametros.FechaTrabajo.Month)}"

        Dim resp = Await Task.Run(Function()
                                      Return Seguridad.Seguridad.GetCantidadEmpresasLicencia(Parametros.EmpresaIngreso.LicenciaPeldenix)
                                  End Function)
        Dim respUsrs = Await Task.Run(Function()
                                          Return Seguridad.Seguridad.GetCantidadUsuariosAsignadosEmpresa(Parametros.EmpresaIngreso.Codigo)
                                      End Function)

        Dim listaFormasPagoExcluir = {"VE", "CO", "DV"}
        ' Keeps only electronic, non-annulled documents whose TipoDoc is one of VE, CO or DV.
        Dim listaDocumentosFiltrada = (From doc In ListaInformacionDocumentos Where doc.Electronico = True AndAlso doc.Anulado = False AndAlso listaFormasPagoExcluir.Contains(doc.TipoDoc) Select doc).ToList()

        ' An empty Guid means the license could not be read. In that case no label, chart or bar
        ' is updated, and UserControl_Loaded reports the error.
        If Not String.IsNullOrWhiteSpace(LicenciaActual.Guid) Then
            Dim cantidad = 0
            If listaDocumentosFiltrada.Count > 0 Then

                ' Counts only rows whose lowercased Mes equals the name MonthName returns for the
                ' working month. The other months still feed the chart.
                cantidad = listaDocumentosFiltrada.Where(Function(d) d.Mes.ToLower = MonthName(Parametros.FechaTrabajo.Month)).Sum(Function(s) s.Cantidad)

                Dim valor = listaDocumentosFiltrada.Where(Function(d) d.Mes.ToLower = MonthName(Parametros.FechaTrabajo.Month)).Sum(Function(s) s.Valor)

                CrearSeries(listaDocumentosFiltrada)

            End If

            ' Each label shows usage over limit, for example "45/100" when 45 documents were
            ' issued against a limit of 100.
            lbCantDocumentos.Text = $"{cantidad}/{LicenciaActual.CantidadDocsElectronicos}"
            lbCantUsuarios.Text = $"{respUsrs.Item2}/{LicenciaActual.CantidadUsuarios}"
            lbCantEmpresas.Text = $"{resp.Item2}/{LicenciaActual.CantidadEmpresas}"

            Try
                If LicenciaActual.CantidadDocsElectronicos <> 0 Then
                    ' Percentage of the limit: 45 / 100 * 100 gives 45. The zero check keeps the
                    ' bar at 0 instead of dividing by a zero limit.
                    AnimarProgressBar(chartDocumentos, (cantidad / LicenciaActual.CantidadDocsElectronicos) * 100)
                Else
                    AnimarProgressBar(chartDocumentos, 0)
                End If
                If LicenciaActual.CantidadEmpresas <> 0 Then
                    AnimarProgressBar(chartEmpresas, (resp.Item2 / LicenciaActual.CantidadEmpresas) * 100)
                Else
                    AnimarProgressBar(chartEmpresas, 0)
                End If
                If LicenciaActual.CantidadUsuarios <> 0 Then
                    AnimarProgressBar(chartUsuarios, (respUsrs.Item2 / LicenciaActual.CantidadUsuarios) * 100)
                Else
                    AnimarProgressBar(chartUsuarios, 0)
                End If
            Catch ex As Exception

            End Try
            ' Runs last, after the counts are shown, and fills the plan name, client, status and
            ' module list from the fetched license.
            SetInformacionLicencia()

        End If

        Return True
    End Function

    Private Shared Function ObtenerUltimoDiaDelMes(año As Integer, mes As Integer) As Date
        ' Date.DaysInMonth supplies the final day, so month 2 of a leap year gives day 29.
        Return New Date(año, mes, Date.DaysInMonth(año, mes))
    End Function

    Private Async Function CargarInfoDocumentos() As Task(Of Boolean)
        ' The range runs from January 1 of the working year through the end of the working month,
        ' so the chart covers the year to date.
        Dim fechaInicio = New Date(Parametros.FechaTrabajo.Year, 1, 1)
        Dim fechaFin = ObtenerUltimoDiaDelMes(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month)

        Dim resp = Await Task.Run(Function()
                                      Return ApiFacturacion.GetDocumentosInformacion(fechaInicio, fechaFin)
                                  End Function)

        If resp.Item1.Resultado = ApiEstado.Ok Then
            ListaInformacionDocumentos = resp.Item2
        Else
            ' On failure the error detail is shown, and the method still returns True, so loading
            ' continues with the old list.
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error Cargando Vendedores", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        Try
            ' Loaded can fire again when the control re-enters the visual tree, so this flag
            ' limits the full load to one run.
            If cargoForm = False Then
                CargarImagenesFormulario()
                PeldenixCargando.SetCargando(Me, "Cargando Informacion Plan")
                Await CargarInfoDocumentos()
                Await SetInformacion()
                GetCarteraEmpresa()
                PeldenixCargando.RemoveCargando(Me)
                If String.IsNullOrWhiteSpace(LicenciaActual.Guid) Then
                    PeldenixMensaje.Mostrar("No se puedo consultar la licencia", "ERROR")
                End If
                cargoForm = True
                ' Attached only after the first load succeeds; from then on, refreshes arrive
                ' through UpdateFromObservable.
                Observable.Attach(Me)
            End If
        Catch ex As Exception
            ' Removes the overlay if any step throws, so the loading indicator is not left on
            ' screen.
            PeldenixCargando.RemoveCargando(Me)
        End Try

    End Sub

    ''' <summary>
    ''' Repeats the load sequence without the loading overlay. Exceptions are swallowed, so a failed
    ''' refresh leaves the current display in place.
    ''' </summary>
    Private Async Function CargarInformacionPlan() As Task(Of Boolean)
        Try
            Await CargarInfoDocumentos()
            Await SetInformacion()
            GetCarteraEmpresa()
        Catch ex As Exception

        End Try
        Return True
    End Function
End Class
