' Sets up the receivables or payables portfolio-status screen the first time it loads, and keeps
' its lookup lists current afterwards. On the first Loaded event it collapses the optional
' filters. Then one of two paths runs. When OpcionesConsulta is not set, it reads the menu
' parameter to choose the side and the report variant (general, by seller, by municipality, or by
' third party and account), shows the matching filters and loads lookup lists behind a loading
' overlay. When OpcionesConsulta is set, it shows a title and runs the query without filters. Both
' paths then build the grid, apply defaults and attach to Observable, whose events reload only the
' lists the current variant uses.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports DevExpress.Data
Imports BelneLio
Imports VelraRo
Imports ElreNor
Imports MelnoLia
Imports AlbeNor

Partial Public Class frmCuentaCPEstadoCartera
    Inherits UserControl
    Implements IObserver

    ''' <summary>
    ''' Evento de carga de la pantalla: se inicializan los componentes
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        ' Loaded can fire again when the control re-enters the visual tree. cargoForm is set at
        ' the start, so setup and Observable.Attach run once per instance.
        If Not cargoForm Then
            cargoForm = True

            CargarImagenesBotones()
            Helpers.ConfigurarControlTercero(txbNit)
            Helpers.ConfigurarControlTercero(txbNitDesde)
            Helpers.ConfigurarControlTercero(txbNitHasta)
            ' The month list is bound here, before the default month is assigned further down, so
            ' that later selection has items to match.
            cbxMesCorte.ItemsSource = Parametros.ListaMesesContables

            'Ocultar Elementos para ventana Cargando
            txbCuentaDesde.Visibility = Visibility.Collapsed
            txbCuentaHasta.Visibility = Visibility.Collapsed
            txbNitDesde.Visibility = Visibility.Collapsed
            txbNitHasta.Visibility = Visibility.Collapsed
            txbVendedorDesde.Visibility = Visibility.Collapsed
            txbVendedorHasta.Visibility = Visibility.Collapsed
            txbMunicipioDeudor.Visibility = Visibility.Collapsed
            txbZonaDeudor.Visibility = Visibility.Collapsed
            pnlAgrupar.Visibility = Visibility.Collapsed
            rbtAgruparCuenta.Visibility = Visibility.Collapsed
            rbtAgruparDeudor.Visibility = Visibility.Collapsed
            rbtAgruparMunicipio.Visibility = Visibility.Collapsed
            rbtAgruparZona.Visibility = Visibility.Collapsed
            cardUtilizarVendedor.Visibility = Visibility.Collapsed
            chbSoloCarteraVencida.Visibility = Visibility.Collapsed
            chbInformesSeparados.Visibility = Visibility.Collapsed
            chbRangosEdades.Visibility = Visibility.Collapsed

            ' Cambio del color de tema de la pantalla
            If TipoCP = "pagar" Then
                ' TipoCP is read here before the menu parameter below assigns it, so the colour
                ' follows whatever value it held when Loaded fired. Any value other than "pagar"
                ' or "cobrar" keeps the default colour.
                PeldenixVentana.SetColorVentana(Me, Brushes.OrangeRed)
            ElseIf TipoCP = "cobrar" Then
                PeldenixVentana.SetColorVentana(Me, Brushes.Green)
            End If

            ' A null OpcionesConsulta selects the interactive mode with filters. A non-null value
            ' means the screen was opened with preset options, and it goes straight to a query.
            If IsNothing(OpcionesConsulta) Then
                CrearCondicionesGrilla()

                Dim menu = Helpers.GetTagPeldenixMenu(Me)
                ' Any parameter without the text "cobrar" is treated as payable, so an unrelated
                ' parameter yields "pagar". For example, a parameter "cobrar vendedor" gives
                ' TipoCP "cobrar", and the checks below then give TipoForm "vendedor".
                TipoCP = IIf(menu.Parametro.Contains("cobrar"), "cobrar", "pagar")


                ' The checks run in order, so a parameter containing both "general" and "vendedor"
                ' becomes "general". A parameter matching none of them falls back to "estado".
                If menu.Parametro.Contains("general") Then 'Estado de cartera general
                    TipoForm = "general"
                ElseIf menu.Parametro.Contains("vendedor") Then 'Estado de cartera por vendedor
                    TipoForm = "vendedor"
                ElseIf menu.Parametro.Contains("municipio") Then 'Estado de cartera por municipio
                    TipoForm = "municipio"
                Else 'Estado de cartera por tercero y cuenta
                    TipoForm = "estado"
                End If

                ' Range filters replace the single third-party box in every grouped variant. For
                ' "estado", txbNit stays visible and the range boxes stay collapsed from the block
                ' above.
                If TipoForm <> "estado" Then 'Si no es estado de cartera por tercero y cuenta, se hace el siguiente proceso
                    txbCuentaDesde.Visibility = Visibility.Visible
                    txbCuentaHasta.Visibility = Visibility.Visible
                    txbNitDesde.Visibility = Visibility.Visible
                    txbNitHasta.Visibility = Visibility.Visible
                    pnlAgrupar.Visibility = Visibility.Visible
                    txbNit.Visibility = Visibility.Collapsed

                    Select Case TipoForm
                        Case "general"
                            rbtAgruparCuenta.IsChecked = True
                            rbtAgruparCuenta.Visibility = Visibility.Visible
                            rbtAgruparDeudor.Visibility = Visibility.Visible

                        Case "vendedor"
                            rbtVendedorTercero.IsChecked = True
                            txbVendedorDesde.Visibility = Visibility.Visible
                            txbVendedorHasta.Visibility = Visibility.Visible
                            cardUtilizarVendedor.Visibility = Visibility.Visible
                            chbSoloCarteraVencida.Visibility = Visibility.Visible
                            chbInformesSeparados.Visibility = Visibility.Visible
                            rbtAgruparCuenta.Visibility = Visibility.Visible
                            rbtAgruparDeudor.Visibility = Visibility.Visible

                            cardEstados.Visibility = Visibility.Collapsed
                            chbIncluirDireccion.Visibility = Visibility.Collapsed
                            chbMostrarCuotaYEstab.Visibility = Visibility.Collapsed
                            chbEstadoCuenta.Visibility = Visibility.Collapsed
                            chbEstadoCuenta.Visibility = Visibility.Collapsed

                            rbtAgruparCuenta.IsChecked = True
                            chbInformesSeparados.IsEnabled = False

                            ' The overlay is removed right after this load because the shared
                            ' loading sequence below sets it again with its own text.
                            PeldenixCargando.SetCargando(Me, "Cargando Vendedores")
                            Await CargarVendedores()
                            PeldenixCargando.RemoveCargando(Me)

                        Case "municipio"
                            chbSoloCarteraVencida.Visibility = Visibility.Visible
                            chbRangosEdades.Visibility = Visibility.Visible
                            txbMunicipioDeudor.Visibility = Visibility.Visible
                            txbZonaDeudor.Visibility = Visibility.Visible
                            rbtAgruparMunicipio.Visibility = Visibility.Visible
                            rbtAgruparZona.Visibility = Visibility.Visible

                            cardEstados.Visibility = Visibility.Collapsed
                            chbIncluirDireccion.Visibility = Visibility.Collapsed
                            chbMostrarCuotaYEstab.Visibility = Visibility.Collapsed
                            chbEstadoCuenta.Visibility = Visibility.Collapsed
                            chbEstadoCuenta.Visibility = Visibility.Collapsed

                            rbtAgruparMunicipio.IsChecked = True

                            PeldenixCargando.SetCargando(Me, "Cargando Municipios")
                            Await CargarMunicipios()
                            ' SetText only changes the message, so the overlay stays up until both
                            ' the municipality and zone loads have finished.
                            PeldenixCargando.SetText("Cargando Zonas", Me)
                            Await CargarZonas()
                            PeldenixCargando.RemoveCargando(Me)
                    End Select
                End If

                ' Offices, third parties and accounts load for every variant in this mode, one
                ' after another under a single overlay whose text changes at each step. The office
                ' default is assigned only after the office list exists.
                PeldenixCargando.SetCargando(Me, "Cargando Oficinas")
                Await CargarListaOficinas()
                txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo

                PeldenixCargando.SetText("Cargando Terceros", Me)
                Await CargarTerceros()
                PeldenixCargando.SetText("Cargando Cuentas", Me)
                Await CargarCuentas()
                PeldenixCargando.RemoveCargando(Me)

                'Establecer valores por defecto
                rbnSaldoActual.IsChecked = True
                ' The report date and the cut month both start from the working date.
                txbFecha.ValordelControl = Parametros.FechaTrabajo
                ' This takes the month from FechaTrabajo, so the cut month matches the working date.
                cbxMesCorte.ValordelControl = Parametros.FechaTrabajo.Month

                ' In filter mode the title panel is hidden, because the filters themselves
                ' identify the report.
                pnlTitulo.Visibility = Visibility.Collapsed
            Else
                pnlTitulo.Visibility = Visibility.Visible
                pnlFiltros.Visibility = Visibility.Collapsed
                btnLimpiar.Visibility = Visibility.Collapsed
                btnConsultar.Visibility = Visibility.Collapsed
                pnlEtiquetas.Visibility = Visibility.Collapsed

                ' With TipoCP "pagar", the title reads "Cuentas por pagar " followed by the
                ' descriptive name of the preset options.
                Dim titulo As String = $"Cuentas por {TipoCP} {OpcionesConsulta.NombreDescriptivo}"
                lbTitulo.Text = titulo

                ' In preset mode the query runs before the grid columns are created below, and
                ' before the defaults that follow are set.
                Await Consultar()

            End If

            ' This runs in both modes, only after every awaited load or query above has completed.
            CrearColumnasGrilla()
            ConsultaFechaCorte()

            'Establecer valores por defecto
            rbnTodosEstados.IsChecked = True
            chbCalculaMora.IsChecked = True
            chbEstadoCuenta.IsChecked = True
            chbIncluirDescripcion.IsChecked = True

            txbFechaDesde.ValordelControl = Parametros.FechaTrabajo
            txbFechaHasta.ValordelControl = Parametros.FechaTrabajo

            ' The office box is editable only when ModificarOficina is True.
            txbOficina.SoloLectura = Not ModificarOficina

            ' Only the payable side changes these labels. The receivable side keeps the texts
            ' defined for the controls.
            If TipoCP = "pagar" Then
                lbTituloTotalSaldos.Text = "Cuentas por Pagar"
                rbtAgruparDeudor.Content = "Acreedor"
            End If

            ' Focus goes to the first visible filter: the account range for the grouped variants,
            ' and the single third-party box for "estado".
            If TipoForm = "general" Then
                chbMostrarCuotaYEstab.IsChecked = True
                txbCuentaDesde.Enfocar()
            ElseIf TipoForm = "vendedor" Or TipoForm = "municipio" Then
                txbCuentaDesde.Enfocar()
            Else
                chbIncluirDireccion.IsChecked = True
                txbNit.Enfocar()
            End If

            ' Attaching last means refresh events are handled only after the initial loads.
            ' Because this block runs once per instance, the control is attached a single time.
            Observable.Attach(Me)
        End If
    End Sub

    ''' <summary>
    ''' Actualiza el formulario para recibir la recarga de terceros
    ''' </summary>
    ''' <param name="tipoEvento">Tipo del evento asociado al Observer.</param>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        ' As an Async Sub, the notifier cannot await this method. The reload finishes later, and
        ' exceptions from the awaited loads are not returned to the caller.
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarTerceros
                ' Third parties, accounts and offices are loaded in every variant, so their events
                ' are always handled.
                Await CargarTerceros()

            Case TiposEventosObservables.ActualizarCuentas
                Await CargarCuentas()

            Case TiposEventosObservables.ActualizarOficinas
                Await CargarListaOficinas()

            Case TiposEventosObservables.ActualizarVendedores
                ' Sellers, zones and municipalities are loaded only in their own variants, so
                ' these events are ignored elsewhere. For example, a "general" screen ignores all
                ' three.
                If TipoForm = "vendedor" Then
                    Await CargarVendedores()
                End If

            Case TiposEventosObservables.ActualizarZonasVenta
                If TipoForm = "municipio" Then
                    Await CargarZonas()
                End If

            Case TiposEventosObservables.ActualizarMunicipios
                If TipoForm = "municipio" Then
                    Await CargarMunicipios()
                End If

        End Select

    End Sub

End Class
