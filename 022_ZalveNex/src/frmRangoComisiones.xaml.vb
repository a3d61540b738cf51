' Maintains commission ranges in one of two modes chosen by the menu's Parametro. With "venta" it
' edits RangoComisionVentas headers and their RangoComisionVentasConfig definitions; otherwise it
' edits RangoComision headers and their RangoComisionConfig day-band definitions. gridTipos lists
' the headers. Focusing a header filters the definitions already loaded into
' ListaRangosConfiguraciones or ListaRangosConfiguracionesVentas into gridDefiniciones, and
' selecting a row in either grid copies it into the edit controls and into the matching Actual
' field. The Get functions write the controls back into those fields, which the Agregar and
' Eliminar methods send to ApiFacturacion on a background task before clearing the form and
' reloading from the API. UserControl_Loaded must run first, because every mode check reads
' menuActual and the grids need their columns and lists before any selection.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging
Imports ZalvaBex
Imports VelraRo
Imports AlbeNor
Imports BelneLio
Imports MelnoLia

Public Class frmRangoComisiones


    ''' <summary>
    ''' Header being edited in non-sales mode. gridTipos_SeleccionaItem fills it from the grid,
    ''' GetRangoComision writes into it, and LimpiarTipo replaces it with a new instance.
    ''' EliminarTipo acts on it only when its CodigoConfiguracion is above zero.
    ''' </summary>
    Private RangoComisionActual As New ZalvaBex.RangoComision
    ''' <summary>
    ''' Definition being edited in non-sales mode. GetConfiguracionComision overwrites every field,
    ''' including CodConfigRangos, which it takes from the header selected in gridTipos.
    ''' EliminarDefinicion acts on it only when its CodRango is above zero.
    ''' </summary>
    Private ConfiguracionComisionActual As New ZalvaBex.RangoComisionConfig
    ''' <summary>
    ''' Sales-mode counterpart of RangoComisionActual, with the same lifecycle. EliminarTipoVenta
    ''' requires its CodigoConfiguracion to be above zero.
    ''' </summary>
    Private RangoComisionVentasActual As New ZalvaBex.RangoComisionVentas
    ''' <summary>
    ''' Sales-mode definition being edited. EliminarDefinicionVenta's guard reads CodConfigRango,
    ''' which is the owning header's code rather than the definition's own code, so the guard passes
    ''' for any definition whose header code is above zero.
    ''' </summary>
    Private ConfiguracionComisionVentasActual As New ZalvaBex.RangoComisionVentasConfig

    ''' <summary>
    ''' Menu entry read in UserControl_Loaded. Its Parametro picks the mode in almost every handler,
    ''' so reading it before Loaded has run would dereference Nothing.
    ''' </summary>
    Private menuActual As AlbeNor.PeldenixMenu
    ''' <summary>
    ''' Set at the end of the first UserControl_Loaded, so later Loaded events neither rebuild the
    ''' grids nor reload data.
    ''' </summary>
    Private CargoForm As Boolean

    ''' <summary>
    ''' CargarProductos fills both lists from a single GetProductos call, sending TipoProducto "P"
    ''' rows here and "S" rows to ListaServicios. cbxTipo swaps txbProducto's list between the two.
    ''' </summary>
    Private ListaProductos As New List(Of Producto)
    Private ListaServicios As New List(Of Producto)
    ''' <summary>
    ''' Every definition of every header, loaded by CargarRangosConfiguracion.
    ''' FiltrarConfiguraciones narrows the sales or non-sales list to one header, and
    ''' txbCodigoDefinicion_SaleControl searches the non-sales list across all headers.
    ''' </summary>
    Private ListaRangosConfiguracionesVentas As New List(Of RangoComisionVentasConfig)
    Private ListaRangosConfiguraciones As New List(Of RangoComisionConfig)

    ''' <summary>
    ''' Icons are loaded from the AlbeNor assembly's resources through relative component URIs, so
    ''' the images must stay in that assembly under these paths.
    ''' </summary>
    Private Sub CargarImagenesBotones()
        imgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        imgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        imgBtnActualizar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Refrescar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Both modes show each header's code and name, and sales mode adds the IVA and Vigente flags.
    ''' The Dato strings match property names this file reads on the header types.
    ''' </summary>
    Private Sub CrearGrillaConfiguraciones()
        Dim lst As New AlbeNor.ListaColumnaGrilla
        lst.Add(New ColumnaGrilla With {.Dato = "CodigoConfiguracion", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        lst.Add(New ColumnaGrilla With {.Dato = "NombreConfiguracion", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        If menuActual.Parametro = "venta" Then
            lst.Add(New ColumnaGrilla With {.Dato = "LiqIvaIncluido", .Titulo = "Incluye Iva", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
            lst.Add(New ColumnaGrilla With {.Dato = "Vigente", .Titulo = "Vigente", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center})
        End If
        gridTipos.Columnas = lst
    End Sub

    ''' <summary>
    ''' Sales definitions show the kind, the code, the percentage and the minimum base. Other
    ''' definitions show a code, a description, a Dias Desde to Dias Hasta band and its percentage.
    ''' These columns follow the same "venta" test as CargarRangosConfiguracion, so the columns and
    ''' the row type they display come from the same mode.
    ''' </summary>
    Private Sub CrearGrillaRangos()
        Dim lst As New AlbeNor.ListaColumnaGrilla
        If menuActual.Parametro = "venta" Then
            lst.Add(New ColumnaGrilla With {.Dato = "DescTipo", .Titulo = "Tipo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
            lst.Add(New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
            lst.Add(New ColumnaGrilla With {.Dato = "Descripcion", .Titulo = "Descripción", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
            lst.Add(New ColumnaGrilla With {.Dato = "Porcentaje", .Titulo = "Porcentaje", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "0.00", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
            lst.Add(New ColumnaGrilla With {.Dato = "BaseMinima", .Titulo = "Base", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        Else
            lst.Add(New ColumnaGrilla With {.Dato = "CodRango", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
            lst.Add(New ColumnaGrilla With {.Dato = "Descripcion", .Titulo = "Descripción", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
            lst.Add(New ColumnaGrilla With {.Dato = "DiasDesde", .Titulo = "Dias Desde", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
            lst.Add(New ColumnaGrilla With {.Dato = "DiasHasta", .Titulo = "Dias Hasta", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
            lst.Add(New ColumnaGrilla With {.Dato = "PorcentajeComision", .Titulo = "Porcentaje", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "0.00", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        End If
        gridDefiniciones.Columnas = lst
    End Sub

    ''' <summary>
    ''' Switches the lookup box shown for the selected definition kind. P and S share txbProducto,
    ''' which is relabelled and given ListaProductos or ListaServicios. C shows txbCategoria and M
    ''' shows txbMarca. T shows txbProducto disabled and clears its error mark, which fits
    ''' AgregarDefinicionComisionVentas not requiring a code for T. Any other value leaves the boxes
    ''' as they were.
    ''' </summary>
    Private Sub cbxTipo_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        Select Case cbxTipo.ValordelControl
            Case "P"
                txbProducto.TextoLabel = "Producto:"
                txbProducto.IsEnabled = True
                txbProducto.Visibility = Visibility.Visible
                txbCategoria.Visibility = Visibility.Collapsed
                txbMarca.Visibility = Visibility.Collapsed
                txbProducto.ListaDatos = ListaProductos
            Case "S"
                txbProducto.TextoLabel = "Servicio:"
                txbProducto.IsEnabled = True
                txbProducto.Visibility = Visibility.Visible
                txbCategoria.Visibility = Visibility.Collapsed
                txbMarca.Visibility = Visibility.Collapsed
                txbProducto.ListaDatos = ListaServicios
            Case "C"
                txbProducto.Visibility = Visibility.Collapsed
                txbCategoria.Visibility = Visibility.Visible
                txbMarca.Visibility = Visibility.Collapsed
            Case "M"
                txbProducto.Visibility = Visibility.Collapsed
                txbCategoria.Visibility = Visibility.Collapsed
                txbMarca.Visibility = Visibility.Visible
            Case "T"
                txbProducto.TextoLabel = "Producto:"
                txbProducto.IsEnabled = False
                txbProducto.Visibility = Visibility.Visible
                txbCategoria.Visibility = Visibility.Collapsed
                txbMarca.Visibility = Visibility.Collapsed
                txbProducto.TieneErrorControl = False
        End Select
    End Sub

    ''' <summary>
    ''' Loads the clicked header into the header controls, keeps it as the current header and
    ''' enables deletion. The definitions grid is not refreshed here; gridTipos_EnfocaItem does
    ''' that.
    ''' </summary>
    Private Sub gridTipos_SeleccionaItem(sender As Object, e As EventArgs)
        If menuActual.Parametro = "venta" Then
            Dim rangoventa As RangoComisionVentas = gridTipos.ItemSeleccionado
            txbNombreConfiguracion.ValordelControl = rangoventa.NombreConfiguracion
            ' cbxEstadoConfiguracion is a yes/no check, set here with 1/0 rather than True/False.
            ' GetRangoComisionVenta reads its Boolean back into Vigente.
            cbxEstadoConfiguracion.ValordelControl = IIf(rangoventa.Vigente, 1, 0)
            chbIncluyeIva.IsChecked = rangoventa.LiqIvaIncluido
            ' Keeping the selected header here means the next save carries its identifying
            ' properties, such as CodigoConfiguracion, and EliminarTipoVenta targets it.
            RangoComisionVentasActual = rangoventa
        Else
            Dim rango As RangoComision = gridTipos.ItemSeleccionado
            txbNombreConfiguracion.ValordelControl = rango.NombreConfiguracion
            cbxFormaCalculo.ValordelControl = rango.FormaCalculoDias
            RangoComisionActual = rango
        End If
        btnEliminarTipo.IsEnabled = True
    End Sub

  
    ''' <summary>
    ''' Shows only the definitions whose header code equals the CodigoConfiguracion of the header
    ''' selected in gridTipos. Example: with header 4 selected and loaded definitions under headers
    ''' 3, 4 and 4, the grid gets the two rows for header 4. When the loaded list is non-empty a
    ''' header must be selected, because the filter reads that header's code for each row. An empty
    ''' result still gives an empty List, which is the type AgregarDefinicionComision casts Datos
    ''' back to.
    ''' </summary>
    Private Sub FiltrarConfiguraciones()
        If menuActual.Parametro = "venta" Then
            Dim rangoconfig = CType(gridTipos.ItemSeleccionado, RangoComisionVentas)
            Dim listafiltrada = ListaRangosConfiguracionesVentas.Where(Function(r) r.CodConfigRango = rangoconfig.CodigoConfiguracion).ToList
            gridDefiniciones.Datos = listafiltrada
        Else
            Dim rangoconfig = CType(gridTipos.ItemSeleccionado, RangoComision)
            Dim listafiltrada = ListaRangosConfiguraciones.Where(Function(c) c.CodConfigRangos = rangoconfig.CodigoConfiguracion).ToList
            gridDefiniciones.Datos = listafiltrada
        End If
    End Sub

    ''' <summary>
    ''' Focusing a header both refilters the definitions and clears the definition editor, so a
    ''' half-edited definition never carries over to another header.
    ''' </summary>
    Private Sub gridTipos_EnfocaItem(sender As Object, e As EventArgs)
        FiltrarConfiguraciones()
        LimpiarDefinicion()
    End Sub

    ''' <summary>
    ''' Puts a sales definition into the editor. P, S and T codes go to txbProducto, C codes to
    ''' txbCategoria and M codes to txbMarca, while any other Tipo leaves all three boxes untouched.
    ''' Base and percentage are copied whatever the Tipo.
    ''' </summary>
    Private Sub SetRangoVentas(ByVal rango As RangoComisionVentasConfig)
        cbxTipo.ValordelControl = rango.Tipo
        txbBase.ValordelControl = rango.BaseMinima
        txbComision.ValordelControl = rango.Porcentaje
        If rango.Tipo = "P" Or rango.Tipo = "S" Or rango.Tipo = "T" Then
            txbProducto.ValordelControl = rango.Codigo
        ElseIf rango.Tipo = "C" Then
            txbCategoria.ValordelControl = rango.Codigo
        ElseIf rango.Tipo = "M" Then
            txbMarca.ValordelControl = rango.Codigo
        End If
    End Sub

    ''' <summary>
    ''' Copies the clicked definition into the editor for the current mode and keeps it as the
    ''' current definition, so a later save writes over its fields and deletion can target it.
    ''' </summary>
    Private Sub gridDefiniciones_SeleccionaItem(sender As Object, e As EventArgs)
        If menuActual.Parametro = "venta" Then
            Dim vConfig = CType(gridDefiniciones.ItemSeleccionado, RangoComisionVentasConfig)
            SetRangoVentas(vConfig)
            ConfiguracionComisionVentasActual = vConfig
        Else
            Dim Config = CType(gridDefiniciones.ItemSeleccionado, RangoComisionConfig)
            txbCodigoDefinicion.ValordelControl = Config.CodRango
            txbDescripcion.ValordelControl = Config.Descripcion
            txbDiasDesde.ValordelControl = Config.DiasDesde
            txbDiasHasta.ValordelControl = Config.DiasHasta
            txbPorcentaje.ValordelControl = Config.PorcentajeComision
            ConfiguracionComisionActual = Config
        End If

        btnEliminarDefinicion.IsEnabled = True
    End Sub


    ''' <summary>
    ''' Writes the header controls into RangoComisionVentasActual and returns that field. Properties
    ''' not shown in the controls, such as CodigoConfiguracion, therefore come from whichever header
    ''' was last selected in gridTipos or from the new instance left by LimpiarTipo.
    ''' </summary>
    Private Function GetRangoComisionVenta() As RangoComisionVentas
        RangoComisionVentasActual.NombreConfiguracion = txbNombreConfiguracion.ValordelControl
        RangoComisionVentasActual.Vigente = cbxEstadoConfiguracion.ValordelControl
        ' IsChecked is a Nullable(Of Boolean), so .Value requires the check box to hold True or
        ' False; Nothing would throw here.
        RangoComisionVentasActual.LiqIvaIncluido = chbIncluyeIva.IsChecked.Value

        Return RangoComisionVentasActual
    End Function

    ''' <summary>
    ''' Same pattern as GetRangoComisionVenta, but only the name and FormaCalculoDias come from the
    ''' controls.
    ''' </summary>
    Private Function GetRangoComision() As RangoComision
        RangoComisionActual.NombreConfiguracion = txbNombreConfiguracion.ValordelControl
        RangoComisionActual.FormaCalculoDias = cbxFormaCalculo.ValordelControl
        Return RangoComisionActual
    End Function

    ''' <summary>
    ''' A blank name marks the box in error and saves nothing. The Agregar methods are Async Sub, so
    ''' they return here at their first Await. The ActualizarRangoComision notification is therefore
    ''' sent while the save is still running, and whether or not it later succeeds.
    ''' </summary>
    Private Sub btnAgregarTipo_Click(sender As Object, e As RoutedEventArgs)
        If Not String.IsNullOrWhiteSpace(txbNombreConfiguracion.ValordelControl) Then
            If menuActual.Parametro = "venta" Then
                AgregarTipoComisionVenta()
            Else
                AgregarTipoComision()
            End If
            Observable.Notify(VelraRo.TiposEventosObservables.ActualizarRangoComision)
        Else
            txbNombreConfiguracion.TieneErrorControl = True
        End If
    End Sub

    ''' <summary>
    ''' Builds the sales definition to save. CodConfigRango always comes from the header selected in
    ''' gridTipos, so a header must be selected. For C or M a blank box leaves Codigo as it already
    ''' was on the current object. For T, Codigo is taken from the disabled product box, whatever
    ''' that box holds.
    ''' </summary>
    Private Function GetConfiguracionComisionVenta() As RangoComisionVentasConfig
        Dim rangoSelecionado = CType(gridTipos.ItemSeleccionado, RangoComisionVentas)
        ConfiguracionComisionVentasActual.CodConfigRango = rangoSelecionado.CodigoConfiguracion
        ConfiguracionComisionVentasActual.Tipo = cbxTipo.ValordelControl
        ConfiguracionComisionVentasActual.Porcentaje = txbComision.ValordelControl
        ConfiguracionComisionVentasActual.BaseMinima = txbBase.ValordelControl
        Select Case cbxTipo.ValordelControl
            Case "P", "S", "T"
                ConfiguracionComisionVentasActual.Codigo = txbProducto.ValordelControl
            Case "C"
                If Not String.IsNullOrWhiteSpace(txbCategoria.ValordelControl) Then
                    ConfiguracionComisionVentasActual.Codigo = txbCategoria.ValordelControl
                End If
            Case "M"
                If Not String.IsNullOrWhiteSpace(txbMarca.ValordelControl) Then
                    ConfiguracionComisionVentasActual.Codigo = txbMarca.ValordelControl
                End If
        End Select
        Return ConfiguracionComisionVentasActual
    End Function

    ''' <summary>
    ''' Non-sales counterpart: every field is copied from the controls, and CodConfigRangos ties the
    ''' definition to the header selected in gridTipos.
    ''' </summary>
    Private Function GetConfiguracionComision() As RangoComisionConfig
        Dim rangoSelecionado = CType(gridTipos.ItemSeleccionado, RangoComision)
        ConfiguracionComisionActual.CodConfigRangos = rangoSelecionado.CodigoConfiguracion
        ConfiguracionComisionActual.CodRango = txbCodigoDefinicion.ValordelControl
        ConfiguracionComisionActual.Descripcion = txbDescripcion.ValordelControl
        ConfiguracionComisionActual.DiasDesde = txbDiasDesde.ValordelControl
        ConfiguracionComisionActual.DiasHasta = txbDiasHasta.ValordelControl
        ConfiguracionComisionActual.PorcentajeComision = txbPorcentaje.ValordelControl

        Return ConfiguracionComisionActual
    End Function

    Private Sub btnAgregarDefinicion_Click(sender As Object, e As RoutedEventArgs)
        If menuActual.Parametro = "venta" Then
            AgregarDefinicionComisionVentas()
        Else
            AgregarDefinicionComision()
        End If
    End Sub

    ''' <summary>
    ''' When focus leaves the code box, an existing code fills the other fields from the first
    ''' matching definition in ListaRangosConfiguraciones. The search runs across all headers, not
    ''' just the filtered grid. Example: typing a code already used under another header copies that
    ''' definition's description, days and percentage, and a save then attaches it to the currently
    ''' selected header. Blank input or an empty loaded list does nothing.
    ''' </summary>
    Private Sub txbCodigoDefinicion_SaleControl(sender As Object, e As EventArgs)
        If Not String.IsNullOrWhiteSpace(txbCodigoDefinicion.ValordelControl) Then
            If ListaRangosConfiguraciones.Count > 0 Then
                If ListaRangosConfiguraciones.Where(Function(r) r.CodRango = txbCodigoDefinicion.ValordelControl).Count > 0 Then
                    Dim config = ListaRangosConfiguraciones.First(Function(r) r.CodRango = txbCodigoDefinicion.ValordelControl)
                    txbDescripcion.ValordelControl = config.Descripcion
                    txbDiasDesde.ValordelControl = config.DiasDesde
                    txbDiasHasta.ValordelControl = config.DiasHasta
                    txbPorcentaje.ValordelControl = config.PorcentajeComision
                Else
                    ' A new code clears the rest of the definition but stays in its box to be saved.
                    Dim codigoNuevo = txbCodigoDefinicion.ValordelControl
                    LimpiarDefinicion()
                    txbCodigoDefinicion.ValordelControl = codigoNuevo
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' EliminarTipo and EliminarTipoVenta ask for confirmation before their first Await. This
    ''' notification therefore goes out even when the user answers No, and before the deletion has
    ''' finished when the user answers Yes.
    ''' </summary>
    Private Sub ButtonEliminarTipo_Click(sender As Object, e As RoutedEventArgs)
        If menuActual.Parametro = "venta" Then
            EliminarTipoVenta()
        Else
            EliminarTipo()
        End If
        Observable.Notify(VelraRo.TiposEventosObservables.ActualizarRangoComision)
    End Sub

    Private Sub ButtonEliminarDefinicion_Click(sender As Object, e As RoutedEventArgs)
        If menuActual.Parametro = "venta" Then
            EliminarDefinicionVenta()
        Else
            EliminarDefinicion()
        End If
    End Sub

    ''' <summary>
    ''' Resets the header editor for both modes at once and replaces both current header objects
    ''' with new instances, so the next save starts from a fresh object. Both combos return to 1.
    ''' </summary>
    Private Sub LimpiarTipo()
        RangoComisionVentasActual = New RangoComisionVentas()
        txbNombreConfiguracion.ValordelControl = Nothing
        cbxEstadoConfiguracion.ValordelControl = 1
        chbIncluyeIva.IsChecked = False
        RangoComisionActual = New RangoComision
        cbxFormaCalculo.ValordelControl = 1
        btnEliminarTipo.IsEnabled = False
    End Sub

    ''' <summary>
    ''' Resets the definition editor for both modes and replaces both current definition objects.
    ''' cbxTipo goes back to P and the numeric boxes go back to 0. Saves, deletions and focusing a
    ''' header all call this.
    ''' </summary>
    Private Sub LimpiarDefinicion()
        ConfiguracionComisionVentasActual = New RangoComisionVentasConfig
        cbxTipo.ValordelControl = "P"
        txbProducto.ValordelControl = Nothing
        txbCategoria.ValordelControl = Nothing
        txbMarca.ValordelControl = Nothing
        txbBase.ValordelControl = 0
        txbComision.ValordelControl = 0
        ConfiguracionComisionActual = New RangoComisionConfig
        txbCodigoDefinicion.ValordelControl = Nothing
        txbDescripcion.ValordelControl = Nothing
        txbDiasDesde.ValordelControl = 0
        txbDiasHasta.ValordelControl = 0
        txbPorcentaje.ValordelControl = 0
        btnEliminarDefinicion.IsEnabled = False
    End Sub

    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarTipo()
        LimpiarDefinicion()
    End Sub

    ''' <summary>
    ''' Printing uses the same "venta" test. Both paths call GetRptInformeRangosComisiones, passing
    ''' the data in that mode's argument and Nothing in the other.
    ''' </summary>
    Private Sub btnInforme_Click(sender As Object, e As RoutedEventArgs)
        If menuActual.Parametro = "venta" Then
            ImprimirComisionesVentas()
        Else
            ImprimirComisiones()
        End If
    End Sub


    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub


#Region "Eventos de Llamada a Api"

    ''' <summary>
    ''' Loads all products in one call and splits them by TipoProducto; rows with any other
    ''' TipoProducto land in neither list. An empty result and an API error are both reported, and
    ''' both leave the lists as they were. Every path returns True, so the result only gives callers
    ''' something to Await.
    ''' </summary>
    Private Async Function CargarProductos() As Task(Of Boolean)
        ' Task.Run keeps the blocking API call off the UI thread. After the Await, execution
        ' resumes on the UI thread, so the controls can be set directly.
        Dim resultasync = Await Task.Run(Function() ApiFacturacion.GetProductos(Nothing, Nothing, Nothing, Nothing, 0, 0, 0, 0, Nothing, Nothing, Nothing))

        If resultasync.Item1.Resultado = ApiEstado.OK Then
            If resultasync.Item2.Count > 0 Then
                ListaProductos = resultasync.Item2.Where(Function(p) p.TipoProducto = "P").ToList
                ListaServicios = resultasync.Item2.Where(Function(p) p.TipoProducto = "S").ToList
                txbProducto.ListaDatos = ListaProductos
            Else
                PeldenixMensaje.Mostrar(resultasync.Item1.DetalleTexto, "No Existen Productos", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Else
            PeldenixMensaje.Mostrar(resultasync.Item1.DetalleTexto, "Error Consultando Productos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Categories go straight into their lookup box; on an error the box keeps its previous list.
    ''' </summary>
    Private Async Function CargarCategorias() As Task(Of Boolean)
        Dim resultasync = Await Task.Run(Function() ApiFacturacion.GetCategorias(Nothing, Nothing))

        If resultasync.Item1.Resultado = ApiEstado.OK Then
            txbCategoria.ListaDatos = resultasync.Item2
        Else
            PeldenixMensaje.Mostrar(resultasync.Item1.DetalleTexto, "Error Consultando Categorias", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Same pattern as CargarCategorias, applied to txbMarca.
    ''' </summary>
    Private Async Function CargarMarcas() As Task(Of Boolean)
        Dim resultasync = Await Task.Run(Function() ApiFacturacion.GetMarcas(Nothing, Nothing))

        If resultasync.Item1.Resultado = ApiEstado.OK Then
            txbMarca.ListaDatos = resultasync.Item2
        Else
            PeldenixMensaje.Mostrar(resultasync.Item1.DetalleTexto, "Error Consultando Marcas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Fills gridTipos with the headers of the current mode, passing argument 0. The returned list
    ''' replaces the grid's data, and the definitions grid is left untouched.
    ''' </summary>
    Private Async Function CargarRangosComision() As Task(Of Boolean)
        If menuActual.Parametro = "venta" Then
            Dim result = Await Task.Run(Function() ApiFacturacion.GetRangoComisionVenta(0))
            If result.Item1.Resultado = ApiEstado.OK Then
                gridTipos.Datos = result.Item2
            Else
                PeldenixMensaje.Mostrar(result.Item1.DetalleTexto, "Error consultando Rangos de Comisiones", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Else
            Dim result = Await Task.Run(Function() ApiFacturacion.GetRangoComision(0))
            If result.Item1.Resultado = ApiEstado.OK Then
                gridTipos.Datos = result.Item2
            Else
                PeldenixMensaje.Mostrar(result.Item1.DetalleTexto, "Error consultando Rangos de Comisiones", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Reloads the full definition list for the current mode without touching gridDefiniciones.
    ''' Callers that need the grid updated run FiltrarConfiguraciones afterwards.
    ''' </summary>
    Private Async Function CargarRangosConfiguracion() As Task(Of Boolean)
        If menuActual.Parametro = "venta" Then
            Dim result = Await Task.Run(Function() ApiFacturacion.GetRangoConfiguracionVenta(0))
            If result.Item1.Resultado = ApiEstado.OK Then
                ListaRangosConfiguracionesVentas = result.Item2
            Else
                PeldenixMensaje.Mostrar(result.Item1.DetalleTexto, "Error Consultando Configuraciones de Rangos", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Else
            Dim result = Await Task.Run(Function() ApiFacturacion.GetRangoConfiguracion(0, 0))
            If result.Item1.Resultado = ApiEstado.OK Then
                ListaRangosConfiguraciones = result.Item2
            Else
                PeldenixMensaje.Mostrar(result.Item1.DetalleTexto, "Error Consultando Configuraciones de Rangos", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' The local shadows the field, so the lambda sends the object returned by
    ''' GetRangoComisionVenta even though LimpiarTipo replaces the field before the message is
    ''' shown. On success the form is cleared before the reload; on failure the controls keep the
    ''' user's input.
    ''' </summary>
    Private Async Sub AgregarTipoComisionVenta()
        Dim RangoComisionVentasActual = GetRangoComisionVenta()
        PeldenixCargando.SetCargando(Me, "Guardando...")
        Dim resp = Await Task.Run(Function() ApiFacturacion.GuardarRangoComisionVenta(RangoComisionVentasActual))
        PeldenixCargando.RemoveCargando(Me)
        If resp.Item1.Resultado = ApiEstado.OK Then
            LimpiarTipo()
            Await CargarRangosComision()
            PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
        Else
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    ''' <summary>
    ''' Non-sales twin of AgregarTipoComisionVenta, with the same shadowing and sequence.
    ''' </summary>
    Private Async Sub AgregarTipoComision()
        Dim RangoComisionActual = GetRangoComision()
        PeldenixCargando.SetCargando(Me, "Guardando...")
        Dim resp = Await Task.Run(Function() ApiFacturacion.GuardarRangoComision(RangoComisionActual))
        PeldenixCargando.RemoveCargando(Me)
        If resp.Item1.Resultado = ApiEstado.OK Then
            LimpiarTipo()
            Await CargarRangosComision()
            PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
        Else
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    Private Async Sub AgregarDefinicionComisionVentas()
        ' hayErrores becomes True when any required field is blank. Every blank field is flagged
        ' before the method exits, not just the first one.
        Dim hayErrores As Boolean = False
        Select Case cbxTipo.ValordelControl
            Case "P", "S"
                If String.IsNullOrWhiteSpace(txbProducto.ValordelControl) Then
                    hayErrores = True
                    txbProducto.TieneErrorControl = True
                End If
            Case "C"
                If String.IsNullOrWhiteSpace(txbCategoria.ValordelControl) Then
                    hayErrores = True
                    txbCategoria.TieneErrorControl = True
                End If
            Case "M"
                If String.IsNullOrWhiteSpace(txbMarca.ValordelControl) Then
                    hayErrores = True
                    txbMarca.TieneErrorControl = True
                End If
        End Select

        ' Base and percentage are required for every kind, including T, which has no code check
        ' above.
        If String.IsNullOrWhiteSpace(txbBase.ValordelControl) Then
            hayErrores = True
            txbBase.TieneErrorControl = True
        End If
        If String.IsNullOrWhiteSpace(txbComision.ValordelControl) Then
            hayErrores = True
            txbComision.TieneErrorControl = True
        End If

        If hayErrores Then
            Exit Sub
        End If

        ' After validation the definition is saved, the editor cleared, the full list reloaded and
        ' the grid refiltered, in that order. Refiltering needs a header still selected in
        ' gridTipos. No duplicate-code prompt is shown in this mode.
        Dim ConfiguracionComisionVentasActual = GetConfiguracionComisionVenta()
        PeldenixCargando.SetCargando(Me, "Guardando...")
        Dim resp = Await Task.Run(Function() ApiFacturacion.GuardarRangoConfiguracionVenta(ConfiguracionComisionVentasActual))
        PeldenixCargando.RemoveCargando(Me)
        If resp.Item1.Resultado = ApiEstado.OK Then
            LimpiarDefinicion()
            Await CargarRangosConfiguracion()
            FiltrarConfiguraciones()
            PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
        Else
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    ''' <summary>
    ''' Checks all five fields and flags every blank one before exiting, as the sales version does.
    ''' </summary>
    Private Async Sub AgregarDefinicionComision()
        Dim hayErrores As Boolean = False

        If String.IsNullOrWhiteSpace(txbCodigoDefinicion.ValordelControl) Then
            hayErrores = True
            txbCodigoDefinicion.TieneErrorControl = True
        End If
        If String.IsNullOrWhiteSpace(txbDescripcion.ValordelControl) Then
            hayErrores = True
            txbDescripcion.TieneErrorControl = True
        End If
        If String.IsNullOrWhiteSpace(txbDiasDesde.ValordelControl) Then
            hayErrores = True
            txbDiasDesde.TieneErrorControl = True
        End If
        If String.IsNullOrWhiteSpace(txbDiasHasta.ValordelControl) Then
            hayErrores = True
            txbDiasHasta.TieneErrorControl = True
        End If
        If String.IsNullOrWhiteSpace(txbPorcentaje.ValordelControl) Then
            hayErrores = True
            txbPorcentaje.TieneErrorControl = True
        End If


        If hayErrores Then
            Exit Sub
        End If

        ' GetConfiguracionComision runs before the duplicate check, so the current definition
        ' object already carries the new values even if the user then answers No.
        Dim ConfiguracionComisionActual = GetConfiguracionComision()
        Dim GuardarDefinicion As Boolean = True
        ' The duplicate check only sees the definitions shown for the selected header. Example:
        ' code 2 already listed under this header prompts for an update, while code 2 that exists
        ' only under another header saves without a prompt.
        If Not IsNothing(gridDefiniciones.Datos) Then
            Dim lista_definiciones = CType(gridDefiniciones.Datos, List(Of RangoComisionConfig))
            If lista_definiciones.Where(Function(c) c.CodRango = ConfiguracionComisionActual.CodRango).Count > 0 Then
                Dim res = PeldenixMensaje.Mostrar("Ya existe una definicion con ese codigo, desea actualizarlo?", "", MessageBoxButton.YesNo)
                If res = MessageBoxResult.No Then
                    GuardarDefinicion = False
                End If
            End If
        End If

        If GuardarDefinicion Then
            PeldenixCargando.SetCargando(Me, "Guardando...")
            Dim resp = Await Task.Run(Function() ApiFacturacion.GuardarRangoConfiguracion(ConfiguracionComisionActual))
            PeldenixCargando.RemoveCargando(Me)
            If resp.Item1.Resultado = ApiEstado.OK Then
                LimpiarDefinicion()
                Await CargarRangosConfiguracion()
                FiltrarConfiguraciones()
                PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
            Else
                PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Nothing happens unless the current sales header's CodigoConfiguracion is above zero and the
    ''' user confirms. On success the header list is reloaded. On failure the error is shown and the
    ''' editor cleared, without a reload.
    ''' </summary>
    Private Async Sub EliminarTipoVenta()
        If RangoComisionVentasActual.CodigoConfiguracion > 0 Then
            Dim resESTrue = PeldenixMensaje.Mostrar("Esta Seguro que desea eliminar el Rango", "", MessageBoxButton.YesNo)
            If resESTrue = MessageBoxResult.Yes Then
                PeldenixCargando.SetCargando(Me, "Eliminando...")
                Dim resp = Await Task.Run(Function() ApiFacturacion.EliminarRangoComisionVenta(CInt(RangoComisionVentasActual.CodigoConfiguracion)))
                PeldenixCargando.RemoveCargando(Me)
                If resp.Item1.Resultado = ApiEstado.OK Then
                    LimpiarTipo()
                    Await CargarRangosComision()
                    btnEliminarTipo.IsEnabled = False
                Else
                    PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error")
                    LimpiarTipo()
                    btnEliminarTipo.IsEnabled = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Non-sales twin of EliminarTipoVenta, guarded by RangoComisionActual's CodigoConfiguracion.
    ''' </summary>
    Private Async Sub EliminarTipo()
        If RangoComisionActual.CodigoConfiguracion > 0 Then
            Dim resESTrue = PeldenixMensaje.Mostrar("Esta Seguro que desea eliminar el Rango", "", MessageBoxButton.YesNo)
            If resESTrue = MessageBoxResult.Yes Then
                PeldenixCargando.SetCargando(Me, "Eliminando...")
                Dim resp = Await Task.Run(Function() ApiFacturacion.EliminarRangoComision(CInt(RangoComisionActual.CodigoConfiguracion)))
                PeldenixCargando.RemoveCargando(Me)
                If resp.Item1.Resultado = ApiEstado.OK Then
                    LimpiarTipo()
                    Await CargarRangosComision()
                    btnEliminarTipo.IsEnabled = False
                Else
                    PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error")
                    LimpiarTipo()
                    btnEliminarTipo.IsEnabled = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deletes the current sales definition by passing the whole object to the API. On success the
    ''' full list is reloaded and refiltered for the selected header. On failure the editor is
    ''' cleared without a reload.
    ''' </summary>
    Private Async Sub EliminarDefinicionVenta()
        If ConfiguracionComisionVentasActual.CodConfigRango > 0 Then
            Dim resESTrue = PeldenixMensaje.Mostrar("Esta Seguro que desea eliminar la Definición?", "", MessageBoxButton.YesNo)
            If resESTrue = MessageBoxResult.Yes Then
                PeldenixCargando.SetCargando(Me, "Eliminando...")
                Dim resp = Await Task.Run(Function() ApiFacturacion.EliminarRangoConfiguracionVenta(ConfiguracionComisionVentasActual))
                PeldenixCargando.RemoveCargando(Me)
                If resp.Item1.Resultado = ApiEstado.OK Then
                    LimpiarDefinicion()
                    Await CargarRangosConfiguracion()
                    FiltrarConfiguraciones()
                    btnEliminarDefinicion.IsEnabled = False
                Else
                    PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error")
                    LimpiarDefinicion()
                    btnEliminarDefinicion.IsEnabled = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow for non-sales definitions, but here the guard compares the definition's own
    ''' CodRango with zero.
    ''' </summary>
    Private Async Sub EliminarDefinicion()
        If ConfiguracionComisionActual.CodRango > 0 Then
            Dim resESTrue = PeldenixMensaje.Mostrar("Esta Seguro que desea eliminar la Definición?", "", MessageBoxButton.YesNo)
            If resESTrue = MessageBoxResult.Yes Then
                PeldenixCargando.SetCargando(Me, "Eliminando...")
                Dim resp = Await Task.Run(Function() ApiFacturacion.EliminarRangoConfiguracion(ConfiguracionComisionActual))
                PeldenixCargando.RemoveCargando(Me)
                If resp.Item1.Resultado = ApiEstado.OK Then
                    LimpiarDefinicion()
                    Await CargarRangosConfiguracion()
                    FiltrarConfiguraciones()
                    btnEliminarDefinicion.IsEnabled = False
                Else
                    PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error")
                    LimpiarDefinicion()
                    btnEliminarDefinicion.IsEnabled = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reloads definitions and then headers. gridDefiniciones is not refiltered here, so it keeps
    ''' its previous rows until a header is focused again.
    ''' </summary>
    Private Async Sub btnActualizar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixCargando.SetCargando(Me, "Recargando Datos...")
        Await CargarRangosConfiguracion()
        Await CargarRangosComision()
        PeldenixCargando.RemoveCargando(Me)
    End Sub

    ''' <summary>
    ''' The report data is fetched before the loading indicator appears, and the indicator covers
    ''' only report generation. A failed fetch shows its error and builds no report.
    ''' </summary>
    Private Async Sub ImprimirComisionesVentas()
        Dim rangoventas = Await Task.Run(Function() ApiFacturacion.GetInformeRangosComisionesVentas())

        If rangoventas.Item1.Resultado = ApiEstado.OK Then
            PeldenixCargando.SetCargando(Me, "Generando Informe...")
            Dim rpt = Await Task.Run(Function() ReportControllerFacturacion.GetRptInformeRangosComisiones(Parametros.GetReportSesion, rangoventas.Item2, Nothing))
            PeldenixCargando.RemoveCargando(Me)
            PeldenixRptVisualizar.PrevisualizarReporte(rpt, Nothing, True)
        Else
            PeldenixMensaje.Mostrar(rangoventas.Item1.DetalleTexto, "Error consultando Rangos de Comisiones", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    ''' <summary>
    ''' Non-sales twin: the data goes in the third argument of GetRptInformeRangosComisiones.
    ''' </summary>
    Private Async Sub ImprimirComisiones()
        Dim rangos = Await Task.Run(Function() ApiFacturacion.GetInformeRangosComisiones())

        If rangos.Item1.Resultado = ApiEstado.OK Then
            PeldenixCargando.SetCargando(Me, "Generando Informe...")
            Dim rpt = Await Task.Run(Function() ReportControllerFacturacion.GetRptInformeRangosComisiones(Parametros.GetReportSesion, Nothing, rangos.Item2))
            PeldenixCargando.RemoveCargando(Me)
            PeldenixRptVisualizar.PrevisualizarReporte(rpt, Nothing, True)
        Else
            PeldenixMensaje.Mostrar(rangos.Item1.DetalleTexto, "Error consultando Rangos de Comisiones", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub


    ''' <summary>
    ''' WPF can raise Loaded more than once, for example when the control is re-added to the visual
    ''' tree, so CargoForm limits setup to the first time. Order matters here: menuActual must be
    ''' set before the grid columns are built, since they read it, and definitions load before
    ''' headers so the list is ready when a header is focused.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not CargoForm Then
            menuActual = AlbeNor.Helpers.GetTagPeldenixMenu(Me)
            CargarImagenesBotones()
            CrearGrillaConfiguraciones()
            CrearGrillaRangos()

            PeldenixCargando.SetCargando(Me, "Cargando Rangos de Comision...")
            Await CargarRangosConfiguracion()
            Await CargarRangosComision()
            ' Any Parametro other than "cartera" loads products, categories and brands for the
            ' sales lookups. "cartera" hides the sales controls and shows the day-band fields
            ' instead.
            If menuActual.Parametro <> "cartera" Then
                PeldenixCargando.SetText("Cargando Productos...", Me)
                Await CargarProductos()

                PeldenixCargando.SetText("Cargando Categorias...", Me)
                Await CargarCategorias()

                PeldenixCargando.SetText("Cargando Marcas...", Me)
                Await CargarMarcas()

                cbxEstadoConfiguracion.ValordelControl = 1
                cbxTipo.ValordelControl = "P"
            Else
                cbxEstadoConfiguracion.Visibility = Visibility.Collapsed
                chbIncluyeIva.Visibility = Visibility.Collapsed
                cbxTipo.Visibility = Visibility.Collapsed
                txbProducto.Visibility = Visibility.Collapsed
                txbComision.Visibility = Visibility.Collapsed
                txbBase.Visibility = Visibility.Collapsed
                txbCodigoDefinicion.Visibility = Visibility.Visible
                cbxFormaCalculo.Visibility = Visibility.Visible
                txbDescripcion.Visibility = Visibility.Visible
                txbDiasDesde.Visibility = Visibility.Visible
                txbDiasHasta.Visibility = Visibility.Visible
                txbPorcentaje.Visibility = Visibility.Visible

                cbxFormaCalculo.ValordelControl = 1
            End If
            ' The indicator is removed only after every awaited load has finished, and focus then
            ' moves to the header name box.
            PeldenixCargando.RemoveCargando(Me)
            txbNombreConfiguracion.Enfocar()
            CargoForm = True
        End If
    End Sub
#End Region

End Class
