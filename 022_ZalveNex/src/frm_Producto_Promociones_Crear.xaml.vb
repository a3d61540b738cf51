' A WPF user control for creating price promotions and conditional tax (IVA) configurations. The
' same two grids serve both jobs, chosen by TipoMenu: "impuesto" shows tax types and their
' configurations, and any other value shows promotions and their products. Each save builds its
' object on the UI thread and runs the API call through Task.Run behind a loading overlay. On
' success it reloads the affected list and resets the form. Saving a promotion also notifies
' observers with ActualizarPromociones.
Imports ZalvaBex
Imports AlbeNor
Imports System.Drawing
Imports System.Windows
Imports System.Windows.Controls

Partial Public Class frmProductoPromocionesCrear
    Inherits System.Windows.Controls.UserControl
    Implements VelraRo.IObserver

    ''' <summary>
    ''' Fetches the configurations on a pool thread, passing 0. On failure it shows the error and
    ''' leaves ListaConfiguracionesTipoIva unchanged. It returns True in both cases, so the result
    ''' does not tell the two apart.
    ''' </summary>
    Private Async Function CargarTipoIvaConfiguraciones() As Task(Of Boolean)
        Dim ResultadoConfiguracion As (Resultado As VelraRo.ApiResponse, ListaTipoIva As List(Of TipoIvaCondicionadoConfiguracion)) = Await Task.Run(Function()
                                                                                                                                                                 Return ApiFacturacion.GetTipoIvaCondicionadoConfiguracion(0)
                                                                                                                                                             End Function)
        If ResultadoConfiguracion.Resultado.Resultado = VelraRo.ApiEstado.OK Then
            Me.ListaConfiguracionesTipoIva = ResultadoConfiguracion.ListaTipoIva
        Else
            PeldenixMensaje.Mostrar(ResultadoConfiguracion.Resultado.DetalleTexto(), "Error consultando Configuraciones de Tipos de Impuesto", Windows.MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function
#Region "Events"
    ''' <summary>
    ''' Handles a selection in the detail grid. In tax mode the item is a
    ''' TipoIvaCondicionadoConfiguracion. Otherwise it is a PrecioPromoConfig, and its presentations
    ''' are awaited before SetProductosPromociones, so that list is loaded before the fields are
    ''' filled.
    ''' </summary>
    Private Async Sub gridListaProductoPromocion_SeleccionaItem(sender As Object, e As EventArgs)
        If IsNothing(Me.gridListaProductoPromocion.ItemSeleccionado) Then Return
        If Me.TipoMenu = "impuesto" Then
            'Cargando Impuestos Configuracion 
            Me.TipoIvaConfiguracionActual = CType(Me.gridListaProductoPromocion.ItemSeleccionado, TipoIvaCondicionadoConfiguracion)
            Me.SetImpuestoCondicionadoConfiguracion(Me.TipoIvaConfiguracionActual)
        Else
            Me.ProductoPorPromoActual = CType(Me.gridListaProductoPromocion.ItemSeleccionado, PrecioPromoConfig)
            Await Me.CargarListaPresentaciones(Me.ProductoPorPromoActual.Codigo)
            Me.SetProductosPromociones(Me.ProductoPorPromoActual)
        End If
        ' Delete is enabled only here, after an item has been picked.
        Me.BtnEliminarProdPromo.IsEnabled = True
    End Sub

    ''' <summary>
    ''' Handles focus on the master grid. In tax mode it narrows the configurations to the focused
    ''' tax type's Secuencial and clears the configuration editor. Otherwise it loads the products
    ''' of the focused promotion.
    ''' </summary>
    Private Async Sub gridListaPromocion_EnfocaItem(sender As Object, e As EventArgs)

        If IsNothing(Me.gridListaPromocion.ItemSeleccionado) Then Return

        If Me.TipoMenu = "impuesto" Then
            Dim tipoIva As TipoIvaCondicionado = CType(Me.gridListaPromocion.ItemSeleccionado, TipoIvaCondicionado)
            Me.FiltrarConfiguracionesTipoIva(tipoIva.Secuencial)
            Me.LimpiarConfiguracionTipoIva()
        Else
            Dim precio As PrecioPromocion = CType(Me.gridListaPromocion.ItemSeleccionado, PrecioPromocion)
            Await Me.CargarProductosPorPromocion(precio.Secuencial)
        End If

    End Sub

#End Region

#Region "Acciones"
    ''' <summary>
    ''' Resets the editor to a new, unsaved promotion: status "1", and both dates set to
    ''' FechaVentas. Delete is disabled because nothing is saved yet.
    ''' </summary>
    Private Async Sub LimpiarPromocion()
        Me.PromocionActual = New ZalvaBex.PrecioPromocion
        Me.txbNombrePromocion.ValordelControl = Nothing
        Me.chbIvaIncluido.IsChecked = False
        Me.cbxEstadoPromocion.ValordelControl = "1"
        Me.CbxTerceroI.EditValue = Nothing
        Me.CbxTerceroE.EditValue = Nothing
        Me.txbFechaInicio.ValordelControl = Me.FechaVentas
        Me.txbFechaFin.ValordelControl = Me.FechaVentas
        Me.BtnEliminarPromocion.IsEnabled = False
        Me.txbNombrePromocion.Enfocar()
        ' Callers such as AgregarPromocion invoke this Async Sub without awaiting it, so they
        ' carry on while the client list reloads.
        Await Me.CargarClientes()
    End Sub

    Private Async Sub AgregarPromocion()

        ' A promotion needs at least one included client. The dropdown opens so the user can pick
        ' one.
        If CbxTerceroI.SelectedItems.Count = 0 Then
            PeldenixMensaje.Mostrar("Debe Incluir al menos un (1) Cliente ", "Error", Windows.MessageBoxButton.OK, MessageBoxImage.Information)
            CbxTerceroI.ShowPopup()
            Return
        End If

        ' The promotion is built here, on the UI thread, before the background call.
        Dim promocion = Me.GetPromocion()
        Dim bloqueAccion = Function()
                               Return ApiFacturacion.GuardarPromocion(promocion)
                           End Function

        Dim resultado As (Resultado As VelraRo.ApiResponse, errorTexto As String)


        PeldenixCargando.SetCargando(Me, "Guardando...")
        resultado = Await Task.Run(bloqueAccion)

        ' The overlay is removed before the result is checked, so it clears on both success and
        ' error.
        PeldenixCargando.RemoveCargando(Me)

        ' On success the order is: confirm, reload promotions behind their own overlay, reset the
        ' form, then notify observers.
        If resultado.Resultado.Resultado = VelraRo.ApiEstado.OK Then
            PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", Windows.MessageBoxButton.OK, MessageBoxImage.Information)
            PeldenixCargando.SetCargando(Me, "Cargando Lista de Promociones...")
            Await Me.CargarListaPromociones()
            PeldenixCargando.RemoveCargando(Me)
            Me.LimpiarPromocion()
            VelraRo.Observable.Notify(VelraRo.TiposEventosObservables.ActualizarPromociones)
        Else
            PeldenixMensaje.Mostrar(resultado.Resultado.DetalleTexto(), "Error", Windows.MessageBoxButton.OK, MessageBoxImage.Stop)
        End If

    End Sub
#End Region

#Region "Config Impuestos"
    ''' <summary>
    ''' Follows the same save pattern as AgregarPromocion, but with no client check, no confirmation
    ''' message and no observer notification. On success it reloads the tax types and clears the tax
    ''' form.
    ''' </summary>
    Private Async Sub AgregarTipoIvaCondicionado()
        Dim tipoIvaCondicionado = Me.GetTipoIvaCondicionado()
        Dim bloqueAccion = Function()
                               Return ApiFacturacion.GuardarTipoIvaCondicionado(tipoIvaCondicionado)
                           End Function

        Dim resultado As (Resultado As VelraRo.ApiResponse, iva As ZalvaBex.TipoIvaCondicionado)

        PeldenixCargando.SetCargando(Me, "Guardando...")
        resultado = Await Task.Run(bloqueAccion)
        PeldenixCargando.RemoveCargando(Me)

        If resultado.Resultado.Resultado = VelraRo.ApiEstado.OK Then
            PeldenixCargando.SetCargando(Me, "Cargando...")
            Await Me.CargarTipoIvaCondicionado()
            PeldenixCargando.RemoveCargando(Me)
            Me.LimpiarTipoIva()
        Else
            PeldenixMensaje.Mostrar(resultado.Resultado.DetalleTexto(), "Error", Windows.MessageBoxButton.OK, MessageBoxImage.Stop)
        End If
    End Sub

#End Region

End Class
