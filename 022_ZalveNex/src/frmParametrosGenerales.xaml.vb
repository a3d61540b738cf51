' A WPF user control that loads the general inventory and billing parameters from the API, shows
' them in check boxes, radio groups and value controls, and sends edits back. On first load,
' CargarParametrosChecked fetches the parameters on a background task, stores them in the
' ParametrosGenerales field and in Parametros.ParametrosInventario, and SetParametrosGenerales
' copies them into the controls. Saving runs GetParametrosGenerales, which writes the control
' values back into that same field object. It then sends the object to
' ApiFacturacion.GuardarParametrosGenerales and, on success, reloads so the form shows what the
' server holds. The cargoForm flag keeps this loading sequence to one run per control instance.
Imports System.Windows
Imports System.Windows.Media
Imports VelraRo
Imports ZalvaBex
Imports BelneLio
Imports AlbeNor

Public Class frmParametrosGenerales
    ''' <summary>
    ''' Holds the object shown in the form. It is Nothing until a fetch succeeds, and both
    ''' SetParametrosGenerales and GetParametrosGenerales read and modify it directly.
    ''' </summary>
    Private ParametrosGenerales As ParametrosGeneralesInv
    ''' <summary>
    ''' Becomes True at the end of the first Loaded pass, so later Loaded events do not fetch again
    ''' or reset the controls.
    ''' </summary>
    Private cargoForm As Boolean


    Private Sub CargarImagenesFormulario()
        ImgBtnGuardar.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' With On Error GoTo plus Resume Next, a failing assignment shows its error text and execution
    ''' continues at the next statement, so one bad value does not leave the remaining controls
    ''' unset.
    ''' </summary>
    Private Sub SetParametrosGenerales()
        On Error GoTo ManejoError

        chbPermitirContabilizar.IsChecked = ParametrosGenerales.PermitirContabilizar
        chbPermitirModificar.IsChecked = ParametrosGenerales.PermitirModificarDoc

        ' The 0/1/2 codes here must match the ones GetParametrosGenerales writes back. A value
        ' outside 0 to 2 selects no radio button in the group.
        Select Case ParametrosGenerales.ManejoListaPrecios
            Case 0
                rbtSugerirPrecio.IsChecked = True
            Case 1
                rbtSugerirPrecioRestringir.IsChecked = True
            Case 2
                rbtNoSugerirPrecio.IsChecked = True
        End Select
        Select Case ParametrosGenerales.MostrarF8
            Case 0
                rbtPrecioMinimo.IsChecked = True
            Case 1
                rbtPrecioMedio.IsChecked = True
            Case 2
                rbtPrecioMaximo.IsChecked = True
        End Select
        chbIncluirValorUlCompra.IsChecked = ParametrosGenerales.IncluirValCompraF8
        chbIncluirCostoPromedio.IsChecked = ParametrosGenerales.IncluirCostoPromF8
        chbValidarExistenciaPOS.IsChecked = ParametrosGenerales.ValidaExistencia
        chbPedirPrecioenCero.IsChecked = ParametrosGenerales.PedirPrecio
        chbPermitirDigitarTotalCompra.IsChecked = ParametrosGenerales.PermitirTotalCompras
        chbPermitirDigitarValorIVA.IsChecked = ParametrosGenerales.PermiteDigitarIvaCompras
        chbPermitirCostoProductoCero.IsChecked = ParametrosGenerales.PermiteCostoProductoCero
        chbCalcularRetencionesAuto.IsChecked = ParametrosGenerales.CalcularRetencionesAuto
        chbManejaDescuentoVentaProducto.IsChecked = ParametrosGenerales.ManejaDescuentoFactura
        txbPorcentajeMax.ValordelControl = ParametrosGenerales.PorcentajeMaxDescuento
        chbModificarFechaDocumentoVentas.IsChecked = ParametrosGenerales.PermitirModificarFechaVentas
        chbPermitirDigitarTotalVentas.IsChecked = ParametrosGenerales.PermitirTotalVentas
        cbxRedondearFactura.ValordelControl = ParametrosGenerales.RedondearFactura
        chbMostrarSaldoBodega.IsChecked = ParametrosGenerales.MostrarSaldoBodega
        chbMostrarUbicacionBodega.IsChecked = ParametrosGenerales.MostrarUbicacionProducto
        chbValidarVendedorCodigoFacturar.IsChecked = ParametrosGenerales.ValidaVendFactura
        chbPermitirFacturarOtraMoneda.IsChecked = ParametrosGenerales.ManejaOtrasMonedas
        chbBuscarProductosSoloPorCodigo.IsChecked = ParametrosGenerales.BusquedaProductosPorCodigo
        chbPedirNumeroOrdenDian.IsChecked = ParametrosGenerales.PedirOrdenDIAN
        chbValidarExistenciaVentas.IsChecked = ParametrosGenerales.ValidarExistenciaVentas
        chbColorFilaGrid.IsChecked = ParametrosGenerales.AlternarColorFondoFila
        ' The color comes from Parametros.ParametrosInventario, which CargarParametrosChecked
        ' points at this same object just before calling this method. The string must be parseable
        ' by ColorConverter; if it is not, the error handler reports it and moves on.
        ColorGrid.Color = CType(ColorConverter.ConvertFromString(Parametros.ParametrosInventario.AlternarColorFondoFila_Color), Color)

        Select Case ParametrosGenerales.TipoFactura
            Case 0
                rbtFacturacionComercial.IsChecked = True
            Case 1
                rbtFacturacionCreditos.IsChecked = True
            Case 2
                rbtFacturacionTerceros.IsChecked = True
        End Select
        Exit Sub
ManejoError:
        PeldenixMensaje.Mostrar($"{Err().Description}")
        Resume Next
    End Sub

    ''' <summary>
    ''' The maximum discount percentage is editable only while the box is checked. Unchecked or
    ''' indeterminate (Nothing, because Nothing = True is not True) makes it read-only.
    ''' </summary>
    Private Sub ChbManejaDescuentoVentaProducto_Checked(sender As Object, e As RoutedEventArgs)
        If chbManejaDescuentoVentaProducto.IsChecked = True Then
            txbPorcentajeMax.SoloLectura = False
        Else
            txbPorcentajeMax.SoloLectura = True
        End If
    End Sub

    ''' <summary>
    ''' With On Error Resume Next, any assignment that fails is skipped silently and that property
    ''' keeps its previous value. The object changed is the field itself, not a copy.
    ''' </summary>
    Private Function GetParametrosGenerales() As ParametrosGeneralesInv
        On Error Resume Next
        With ParametrosGenerales
            .PermitirContabilizar = chbPermitirContabilizar.IsChecked
            .PermitirModificarDoc = chbPermitirModificar.IsChecked

            ' A nullable IsChecked of Nothing counts as False here. In every branch the current
            ' color string is still stored, so the chosen color survives while alternation is
            ' turned off.
            If chbColorFilaGrid.IsChecked Then
                If IsNothing(ColorGrid.Color.A) = False Then
                    ParametrosGenerales.AlternarColorFondoFila = True
                    ' Color.ToString gives the #AARRGGBB form, which ColorConverter reads back
                    ' when the form is reloaded.
                    ParametrosGenerales.AlternarColorFondoFila_Color = ColorGrid.Color.ToString
                Else
                    chbPermitirModificar.IsChecked = False
                    ParametrosGenerales.AlternarColorFondoFila = False
                    ParametrosGenerales.AlternarColorFondoFila_Color = ColorGrid.Color.ToString
                End If
            Else
                ParametrosGenerales.AlternarColorFondoFila = False
                ParametrosGenerales.AlternarColorFondoFila_Color = ColorGrid.Color.ToString
            End If
            ' If no radio button in the group is checked, ManejoListaPrecios keeps the value it
            ' was loaded with. The same holds for MostrarF8 and TipoFactura below.
            If rbtSugerirPrecio.IsChecked = True Then
                ParametrosGenerales.ManejoListaPrecios = 0
            ElseIf rbtSugerirPrecioRestringir.IsChecked = True Then
                ParametrosGenerales.ManejoListaPrecios = 1
            ElseIf rbtNoSugerirPrecio.IsChecked = True Then
                ParametrosGenerales.ManejoListaPrecios = 2
            End If

            If rbtPrecioMinimo.IsChecked = True Then
                ParametrosGenerales.MostrarF8 = 0
            ElseIf rbtPrecioMedio.IsChecked = True Then
                ParametrosGenerales.MostrarF8 = 1
            ElseIf rbtPrecioMaximo.IsChecked = True Then
                ParametrosGenerales.MostrarF8 = 2
            End If

            .IncluirValCompraF8 = chbIncluirValorUlCompra.IsChecked
            .IncluirCostoPromF8 = chbIncluirCostoPromedio.IsChecked
            .ValidaExistencia = chbValidarExistenciaPOS.IsChecked
            .PedirPrecio = chbPedirPrecioenCero.IsChecked
            .PermitirTotalCompras = chbPermitirDigitarTotalCompra.IsChecked
            .PermiteDigitarIvaCompras = chbPermitirDigitarValorIVA.IsChecked
            .PermiteCostoProductoCero = chbPermitirCostoProductoCero.IsChecked
            .CalcularRetencionesAuto = chbCalcularRetencionesAuto.IsChecked
            .ManejaDescuentoFactura = chbManejaDescuentoVentaProducto.IsChecked
            ParametrosGenerales.PorcentajeMaxDescuento = txbPorcentajeMax.ValordelControl
            .PermitirModificarFechaVentas = chbModificarFechaDocumentoVentas.IsChecked
            .PermitirTotalVentas = chbPermitirDigitarTotalVentas.IsChecked
            ParametrosGenerales.RedondearFactura = cbxRedondearFactura.ValordelControl
            .MostrarSaldoBodega = chbMostrarSaldoBodega.IsChecked
            .MostrarUbicacionProducto = chbMostrarUbicacionBodega.IsChecked
            .ValidaVendFactura = chbValidarVendedorCodigoFacturar.IsChecked
            .ManejaOtrasMonedas = chbPermitirFacturarOtraMoneda.IsChecked
            .BusquedaProductosPorCodigo = chbBuscarProductosSoloPorCodigo.IsChecked
            .PedirOrdenDIAN = chbPedirNumeroOrdenDian.IsChecked
            .ValidarExistenciaVentas = chbValidarExistenciaVentas.IsChecked

            If rbtFacturacionComercial.IsChecked = True Then
                ParametrosGenerales.TipoFactura = 0
            ElseIf rbtFacturacionCreditos.IsChecked = True Then
                ParametrosGenerales.TipoFactura = 1
            ElseIf rbtFacturacionTerceros.IsChecked = True Then
                ParametrosGenerales.TipoFactura = 2
            End If
        End With
        ' Returns the same instance as the field, so the caller's variable, the field and
        ' Parametros.ParametrosInventario all refer to one object.
        Return ParametrosGenerales
    End Function

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' The loading overlay covers only the fetch. Images and license-dependent visibility are set
    ''' around it, and all of it runs only while cargoForm is False.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            CargarImagenesFormulario()
            PeldenixCargando.SetCargando(Me, "Cargando Parametros Generales...")
            Await CargarParametrosChecked()
            PeldenixCargando.RemoveCargando(Me)

            ' These three sections follow the license's inventory flag, both ways.
            If Parametros.ConfiguracionLicencia.ManejaInventario Then
                stpIncluir.Visibility = Visibility.Visible
                pnlRegistroCompras.Visibility = Visibility.Visible
                stpMostrar.Visibility = Visibility.Visible
            Else
                stpIncluir.Visibility = Visibility.Collapsed
                pnlRegistroCompras.Visibility = Visibility.Collapsed
                stpMostrar.Visibility = Visibility.Collapsed
            End If
            ' This only ever makes the box visible. When ModoPrimo is False, its visibility stays
            ' as the XAML declares it.
            If ApiGeneral.ModoPrimo Then chbValidarExistenciaVentas.Visibility = Visibility.Visible

            ' This flag is set even if the fetch failed, so a failed load is not retried on a
            ' later Loaded event. Saving is then blocked by the Nothing check in BtnGuardar_Click.
            cargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' Task.Run keeps the API call off the UI thread, and the Await resumes on the UI thread, so
    ''' the control updates in SetParametrosGenerales are allowed. It always returns True. On
    ''' failure the field keeps its previous value, which is Nothing on the first load.
    ''' </summary>
    Private Async Function CargarParametrosChecked() As Task(Of Boolean)
        Dim Respuesta As (ApiResponse, ParametrosGeneralesInv) = Await Task.Run(Function() ApiFacturacion.GetParametrosGenerales(0))
        If Respuesta.Item1.Resultado = ApiEstado.Ok Then
            ParametrosGenerales = Respuesta.Item2
            ' Publishing the object globally lets other code use the loaded parameters, and
            ' SetParametrosGenerales reads the grid color from here.
            Parametros.ParametrosInventario = ParametrosGenerales
            SetParametrosGenerales()
        Else
            PeldenixMensaje.Mostrar(Respuesta.Item1.DetalleTexto())
        End If
        Return True
    End Function

    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        ' Without loaded parameters there is no object to write the form into, so nothing is sent.
        If IsNothing(ParametrosGenerales) Then
            PeldenixMensaje.Mostrar("No se cargaron los parámetros generales; no se puede guardar.", "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Hand)
            Exit Sub
        End If
        ' The form values are collected before the overlay appears. From this point the field and
        ' the shared global hold the edited values, even if the save fails.
        Dim ParametrosGuardar As ParametrosGeneralesInv = GetParametrosGenerales()
        PeldenixCargando.SetCargando(Me, "Guardando...")
        Dim Respuesta As (ApiResponse, ParametrosGeneralesInv) = Await Task.Run(Function() ApiFacturacion.GuardarParametrosGenerales(ParametrosGuardar))
        PeldenixCargando.RemoveCargando(Me)

        If Respuesta.Item1.Resultado = ApiEstado.Ok Then
            ' Reloading replaces the field and the global with a fresh object from the server, and
            ' the Item2 of the save response is not used. The success message appears only after
            ' the reload finishes.
            Await CargarParametrosChecked()
            PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Asterisk)
        Else
            ' On failure nothing is reloaded, so the in-memory object keeps the unsaved edits, and
            ' the form keeps showing them.
            PeldenixMensaje.Mostrar(Respuesta.Item1.DetalleTexto(), "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
    End Sub

End Class
