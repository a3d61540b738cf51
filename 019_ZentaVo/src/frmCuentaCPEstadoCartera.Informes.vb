' Loads a portfolio balance query into a grid and turns the loaded rows into a previewed report,
' as part of a user control that also implements IObserver. ConsultaCP calls the API on a
' background thread, stores a non-empty result in ListaSaldos, rebuilds the grid columns and then
' sorts and groups according to TipoForm. Imprimir takes its filters from the form controls, or
' from OpcionesConsulta when that is set, validates them and picks one of three report builders.
' Every report builder receives ListaSaldos, so a report reflects the last successful query, not a
' fresh one. The report button and the vendor radio button both route through these two methods.
Imports System.Windows
Imports System.Windows.Controls
Imports DevExpress.Data
Imports DevExpress.Data.Filtering
Imports DevExpress.Xpf.Grid
Imports VelraRo
Imports ElreNor
Imports AlbeNor

Partial Public Class frmCuentaCPEstadoCartera
    Inherits UserControl
    Implements IObserver
#Region "Carga datos"

    ''' <summary>
    ''' The result is True on every path, whether rows came back, the list was empty or the API
    ''' reported an error, so the outcome shows only in the grid and button state. An empty string
    ''' is always sent between Fecha and carteraVendedor.
    ''' </summary>
    Private Async Function ConsultaCP(TipoDetalle As String, NitDesde As String, NitHasta As String, CuentaDesde As String, CuentaHasta As String, Oficina As Integer, SaldoActual As Boolean, IncluyeObservaciones As Boolean, IncluyeTodos As Boolean, IncluyeDireccionTelefonos As Boolean, AunCorte As Boolean, muestraCuotasYEstab As Boolean, aCualquierFecha As Boolean, Corte As Integer, Fecha As String, Optional carteraVendedor As Boolean = False, Optional vendedorDesde As Integer = 0, Optional vendedorHasta As Integer = 0, Optional vendedorDelTercero As Boolean = False, Optional SoloCarteraVencida As Boolean = False, Optional CalculaComercial As Boolean = True, Optional EsCarteraMunicipio As Boolean = False, Optional GenRangosEdades As Boolean = False, Optional Municipio As String = "", Optional Zona As String = "") As Task(Of Boolean)
        PeldenixCargando.SetCargando(Me, "Consultando Datos...")

        ' Task.Run keeps the UI thread free during the API call; the result is a pair whose Item1
        ' holds the status and Item2 the rows.
        Dim respuesta = Await Task.Run(Function()

                                           Return ApiContabilidad.GetEstadoCuentasCP(TipoDetalle, NitDesde, NitHasta, CuentaDesde, CuentaHasta, Oficina, SaldoActual,
                                                                                                     IncluyeObservaciones, IncluyeTodos, IncluyeDireccionTelefonos, AunCorte, muestraCuotasYEstab,
                                                                                                     aCualquierFecha, Corte, Fecha, "", carteraVendedor, vendedorDesde, vendedorHasta, vendedorDelTercero,
                                                                                                     SoloCarteraVencida, CalculaComercial, EsCarteraMunicipio, GenRangosEdades, Municipio, Zona)

                                       End Function)


        PeldenixCargando.RemoveCargando(Me)
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            Dim lista = respuesta.Item2

            ' Only a non-empty list replaces ListaSaldos; columns are rebuilt before the grid is
            ' refreshed.
            If lista.Count > 0 Then
                ListaSaldos = lista
                CrearColumnasGrilla()
                ActualizarGrilla()
                btnInforme.IsEnabled = True
                ' The report button becomes usable here; each TipoForm then gets its own sort and
                ' grouping.
                If TipoForm = "general" Then
                    ' Sorts by Tercero, then by Cuenta, groups by Cuenta and expands every group
                    ' so detail rows show immediately.
                    gridEstadoCartera.grid.SortBy("Tercero")
                    gridEstadoCartera.grid.SortBy("Cuenta")
                    gridEstadoCartera.AgregarAgrupamiento("Cuenta")
                    gridEstadoCartera.grid.ExpandAllGroups()
                    gridEstadoCartera.ShowGroupColumns = True
                    ' The group totals are cleared before adding, so repeated queries do not stack
                    ' duplicate Saldo sums; {0:c2} shows currency with two decimals.
                    gridEstadoCartera.AgregarSumasGrupoTotal.Clear()
                    gridEstadoCartera.AgregarSumasGrupoTotal.Add(New GridSummaryItem() With {
                                                                         .FieldName = NameOf(SaldosDetalles.Saldo),
                                                                         .SummaryType = DevExpress.Data.SummaryItemType.Sum,
                                                                         .DisplayFormat = "{0:c2}",
                                                                 .ShowInColumn = NameOf(SaldosDetalles.Saldo)
                                                                                              })

                    ' The management button is only made visible in "general" mode.
                    btnGestion.Visibility = Visibility.Visible


                ElseIf TipoForm = "vendedor" Then
                    ' Vendor mode sorts by Vendedor and Tercero but still groups by Cuenta.
                    gridEstadoCartera.grid.SortBy("Vendedor")
                    gridEstadoCartera.grid.SortBy("Tercero")
                    gridEstadoCartera.AgregarAgrupamiento("Cuenta")
                    gridEstadoCartera.grid.ExpandAllGroups()
                    gridEstadoCartera.ShowGroupColumns = True

                ElseIf TipoForm = "municipio" Then
                    gridEstadoCartera.grid.SortBy("MunicipioNombre")
                    gridEstadoCartera.grid.SortBy("Tercero")
                    gridEstadoCartera.AgregarAgrupamiento("MunicipioNombre")
                    gridEstadoCartera.grid.ExpandAllGroups()
                    gridEstadoCartera.ShowGroupColumns = True
                Else
                    ' Any other TipoForm, such as "estado", only sorts by Cuenta and adds no
                    ' grouping.
                    gridEstadoCartera.grid.SortBy("Cuenta")
                    gridEstadoCartera.ShowGroupColumns = True

                End If
            Else
                ' An empty result clears the grid and disables the report button, but ListaSaldos
                ' keeps the rows from the previous successful query.
                gridEstadoCartera.Datos = Nothing
                btnInforme.IsEnabled = False
            End If
        Else
            ' On an API error nothing in the grid or ListaSaldos changes.
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If


        Return True
    End Function

#End Region

#Region "Informes"
    Private Async Function Imprimir() As Task(Of Boolean)
        Dim Tercero As String = ""
        Dim Todos As Boolean = False
        Dim Vencidas As Boolean = False
        Dim PorVencer As Boolean = False
        Dim EntreFechas As Boolean = False
        Dim FechaDesde As Date
        Dim FechaHasta As Date
        Dim ConDireccion As Boolean
        Dim mostrarCuotasYEst As Boolean
        Dim ConObservaciones As Boolean
        Dim conEstadoCuenta As Boolean = False


        Dim informesSeparados As Boolean
        Dim oficinaNula As Boolean
        Dim TipoCorte As String = ""


        Dim NitHasta As String = ""
        Dim NitDesde As String = ""
        Dim CuentaDesde As String = ""
        Dim CuentaHasta As String = ""


        Dim agruparPor = ""
        Dim validandoform As Boolean = False

        ' All control values are read up front; which ones matter depends on TipoForm and on
        ' whether OpcionesConsulta is set.
        Tercero = txbNit.ValordelControl

        Todos = rbnTodosEstados.IsChecked
        Vencidas = rbnSoloVencidas.IsChecked
        PorVencer = rbnSoloPorVencer.IsChecked
        EntreFechas = rbnVencenEntre.IsChecked

        FechaDesde = txbFechaDesde.ValordelControl
        FechaHasta = txbFechaHasta.ValordelControl

        ConDireccion = chbIncluirDireccion.IsChecked
        mostrarCuotasYEst = chbMostrarCuotaYEstab.IsChecked
        ConObservaciones = chbIncluirDescripcion.IsChecked
        conEstadoCuenta = chbEstadoCuenta.IsChecked


        If IsNothing(OpcionesConsulta) Then
            ' With "vencen entre" selected, both date boxes are required and are marked in error
            ' if blank.
            If rbnVencenEntre.IsChecked Then ' debe estar activado vencen entre fechas
                If String.IsNullOrWhiteSpace(FechaDesde) Then
                    txbFechaDesde.TieneErrorControl = True
                    validandoform = True
                End If
                If String.IsNullOrWhiteSpace(FechaHasta) Then
                    txbFechaHasta.TieneErrorControl = True
                    validandoform = True
                End If
            End If

            ' In these three modes the account range is required, while a blank NIT range widens
            ' to 1 through 99999999999; for example, both NIT boxes empty gives the full range.
            If TipoForm = "general" Or TipoForm = "vendedor" Or TipoForm = "municipio" Then
                NitDesde = txbNitDesde.ValordelControl
                NitHasta = txbNitHasta.ValordelControl
                CuentaDesde = txbCuentaDesde.ValordelControl
                CuentaHasta = txbCuentaHasta.ValordelControl
                If String.IsNullOrWhiteSpace(CuentaDesde) Then
                    txbCuentaDesde.TieneErrorControl = True
                    validandoform = True
                End If

                If String.IsNullOrWhiteSpace(CuentaHasta) Then
                    txbCuentaHasta.TieneErrorControl = True
                    validandoform = True
                End If

                If String.IsNullOrWhiteSpace(NitDesde) Then
                    NitDesde = "1"
                End If
                If String.IsNullOrWhiteSpace(NitHasta) Then
                    NitHasta = "99999999999"
                End If

                ' agruparPor stays "" when none of the four grouping options is checked.
                If rbtAgruparCuenta.IsChecked Then
                    agruparPor = "Cuenta"
                ElseIf rbtAgruparDeudor.IsChecked Then
                    agruparPor = "Tercero"
                ElseIf rbtAgruparMunicipio.IsChecked Then
                    agruparPor = "Municipio"
                ElseIf rbtAgruparZona.IsChecked Then
                    agruparPor = "Zona"
                End If
            End If

            ' In "estado" mode a single NIT is mandatory and is used as both ends of the range.
            If TipoForm = "estado" Then
                If String.IsNullOrWhiteSpace(Tercero) Then
                    txbNit.TieneErrorControl = True
                    validandoform = True
                Else
                    NitDesde = Tercero
                    NitHasta = Tercero
                End If
            End If
            ' informesSeparados is only set in vendor mode and stays False elsewhere.
            If TipoForm = "vendedor" Then
                If chbInformesSeparados.IsChecked Then
                    informesSeparados = True
                End If


            End If
        Else
            ' Preset options narrow to one NIT when Tercero is positive, otherwise to "0" through
            ' "999999999999"; the account range is always the single current account code.
            If OpcionesConsulta.Tercero > 0 Then
                NitDesde = OpcionesConsulta.Tercero
                NitHasta = OpcionesConsulta.Tercero
            Else
                NitDesde = "0"
                NitHasta = "999999999999"
            End If


            CuentaDesde = OpcionesConsulta.CuentaActual.Codigo
            CuentaHasta = OpcionesConsulta.CuentaActual.Codigo

        End If
        ' oficinaNula is True only when the office box is non-blank and equals 0; a blank box
        ' leaves it False.
        If Not String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then
            If txbOficina.ValordelControl = 0 Then
                oficinaNula = True
            End If
        End If

        ' Any TipoCP other than "cobrar" or "pagar" leaves TipoCorte empty.
        If TipoCP = "cobrar" Then
            TipoCorte = "C"
        ElseIf TipoCP = "pagar" Then
            TipoCorte = "P"
        End If
        ' Validation is checked only after every field is read, so all invalid controls are marked
        ' at once before returning without a report.
        If validandoform Then
            Return True
        End If

        ' The overlay stays up while the report is built on a background thread and previewed.
        PeldenixCargando.SetCargando(Me, "Cargando Reporte...")
        Dim doc As DevExpress.XtraReports.UI.XtraReport

        If TipoForm = "vendedor" Then

            ' The vendor builder is the only one that also receives Tercero and informesSeparados.
            doc = Await Task.Run(Function() As DevExpress.XtraReports.UI.XtraReport

                                     Return MelnoLia.ReportesDocumentos.CarteraVendedores(Tercero, informesSeparados, TipoCorte,
                                                                                                   NitDesde, NitHasta, CuentaDesde, CuentaHasta, oficinaNula, Todos, Vencidas,
                                                                                                   PorVencer, EntreFechas, txbFechaDesde.ValordelControl,
                                                                                                   txbFechaHasta.ValordelControl, ConDireccion, mostrarCuotasYEst, ConObservaciones, conEstadoCuenta,
                                                                                                    agruparPor, ListaSaldos, Parametros.GetReportSesion())

                                 End Function)

            PeldenixRptVisualizar.PrevisualizarReporte(doc)
        ElseIf TipoForm = "municipio" Then
            doc = Await Task.Run(Function() As DevExpress.XtraReports.UI.XtraReport

                                     ' Here TipoCorte comes after Vencidas, unlike the vendor
                                     ' builder, where it follows informesSeparados.
                                     Return MelnoLia.ReportesDocumentos.CreaDocumentoCarteraMunicipios(NitDesde, NitHasta, CuentaDesde, CuentaHasta, oficinaNula, Todos, Vencidas,
                                                                                                   TipoCorte, PorVencer, EntreFechas, txbFechaDesde.ValordelControl,
                                                                                                   txbFechaHasta.ValordelControl, ConDireccion, mostrarCuotasYEst, ConObservaciones, conEstadoCuenta,
                                                                                                    agruparPor, ListaSaldos, Parametros.GetReportSesion())

                                 End Function)
            PeldenixRptVisualizar.PrevisualizarReporte(doc)
        Else

            ' Every mode other than "vendedor" and "municipio", including "general" and "estado",
            ' uses the multiple-cartera builder.
            doc = Await Task.Run(Function() As DevExpress.XtraReports.UI.XtraReport

                                     Return MelnoLia.ReportesDocumentos.CreaDocumentoCarteraMultiple(NitDesde, NitHasta, CuentaDesde, CuentaHasta, oficinaNula, Todos, Vencidas,
                                                                                                   TipoCorte, PorVencer, EntreFechas, txbFechaDesde.ValordelControl,
                                                                                                   txbFechaHasta.ValordelControl, ConDireccion, mostrarCuotasYEst, ConObservaciones, conEstadoCuenta,
                                                                                                    agruparPor, ListaSaldos, Parametros.GetReportSesion())

                                 End Function)
            PeldenixRptVisualizar.PrevisualizarReporte(doc)
        End If


        ' The overlay is removed only after the preview call has returned.
        PeldenixCargando.RemoveCargando(Me)
        Return True

    End Function



    Private Async Sub BtnInforme_Click(sender As Object, e As RoutedEventArgs)

        ' Imprimir does not check for rows itself, so this guard prevents building a report when
        ' no rows are loaded.
        If ListaSaldos.Count > 0 Then
            Await Imprimir()

        End If
    End Sub

#End Region


    Private Async Sub rbtVendedorTercero_Checked(sender As Object, e As RoutedEventArgs)
        ' The XAML checks this option while the screen is being built, before Loaded has run.
        If Not cargoForm Then Exit Sub
        ' With preset OpcionesConsulta, checking this option does not re-run the query.
        If IsNothing(OpcionesConsulta) Then
            Await Consultar()
        End If
    End Sub
End Class
