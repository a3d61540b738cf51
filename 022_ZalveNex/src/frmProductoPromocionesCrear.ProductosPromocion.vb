' Runs the delete, search, product-selection and import actions of the promotion form, switching
' between a tax-configuration mode and a promotion-product mode according to TipoMenu. Each server
' action shows a loading overlay and calls ApiFacturacion. On OK it reloads the affected list, and
' in most paths it then resets the edit fields; on failure it shows the response detail. Deletes
' work on the current selection kept in form state (TipoIvaConfiguracionActual,
' ProductoPorPromoActual). Import first sends the parsed rows for the promotion selected in
' gridListaPromocion, then saves each returned configuration in turn.
Imports System.Windows
Imports System.Windows.Controls
Imports VelraRo
Imports ZalvaBex
Imports System.Windows.Threading
Imports DevExpress.Xpf.Editors.Settings
Imports AlbeNor
Imports DevExpress.Xpf.Core
Imports System.Linq
Imports MelnoLia

Partial Public Class frmProductoPromocionesCrear
    Inherits UserControl
    Implements IObserver

#Region "Botones Crud"

    ''' <summary>
    ''' When TipoMenu is "impuesto" the current conditional tax configuration is deleted; any other
    ''' value deletes the current product from its promotion.
    ''' </summary>
    Private Async Sub BtnEliminarProdPromo_Click(sender As Object, e As RoutedEventArgs)
        If Me.TipoMenu = "impuesto" Then

            ' Deletion needs a non-blank code and a TipoIvaCond above zero; otherwise the click
            ' does nothing.
            If Not String.IsNullOrWhiteSpace(TipoIvaConfiguracionActual.Codigo) And
              TipoIvaConfiguracionActual.TipoIvaCond > 0 Then
                If PeldenixMensaje.Mostrar("¿Está Seguro que desea eliminar la Configuración?", "", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
                    PeldenixCargando.SetCargando(Me, "Guardando Datos...")
                    Dim resp = ApiFacturacion.EliminarTipoIvaCondicionadoConfiguracion(TipoIvaConfiguracionActual.Codigo, TipoIvaConfiguracionActual.TipoProd, TipoIvaConfiguracionActual.TipoIvaCond)
                    PeldenixCargando.RemoveCargando(Me)
                    If resp.Item1.Resultado = ApiEstado.OK Then
                        Await CargarTipoIvaConfiguraciones()
                        ' Filtering reads TipoIvaCond from the current configuration, so it runs
                        ' before the edit fields are cleared.
                        FiltrarConfiguracionesTipoIva(TipoIvaConfiguracionActual.TipoIvaCond)
                        LimpiarConfiguracionTipoIva()
                    Else
                        PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                        Return
                    End If
                End If
            End If
        Else

            ' Only acts when Secuencial is above zero.
            If ProductoPorPromoActual.Secuencial > 0 Then
                If PeldenixMensaje.Mostrar("¿Está Seguro que desea eliminar el Producto de la Promoción?", "", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
                    PeldenixCargando.SetCargando(Me, "Guardando Datos...")
                    ' The product is identified by promotion code (converted with CInt), promotion
                    ' type and product code together.
                    Dim resp = ApiFacturacion.EliminarProductoPromocion(CInt(ProductoPorPromoActual.CodPromocion), ProductoPorPromoActual.TipoPromo, ProductoPorPromoActual.Codigo)
                    PeldenixCargando.RemoveCargando(Me)
                    If resp.Item1.Resultado = ApiEstado.OK Then
                        ' The same promotion is reloaded before LimpiarProductoPromo so its code
                        ' is still read from ProductoPorPromoActual.
                        Await CargarProductosPorPromocion(CInt(ProductoPorPromoActual.CodPromocion))
                        LimpiarProductoPromo()
                    Else
                        PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                        Return
                    End If

                End If

            End If

        End If

    End Sub

#End Region

#Region "controles Producto"


    ''' <summary>
    ''' Leaving the product field loads that product's presentations; with no selection both value
    ''' and item source are emptied so no presentation from an earlier product remains.
    ''' </summary>
    Private Async Sub txbSubProducto_SaleControl(sender As Object, e As EventArgs)
        Dim prodSeleccionado As Producto = txbSubProducto.ItemSeleccionado
        If Not IsNothing(prodSeleccionado) Then

            Await CargarListaPresentaciones(prodSeleccionado.Codigo)

        Else

            cbxPresentacion.ValordelControl = Nothing
            cbxPresentacion.ItemsSource = Nothing

        End If

    End Sub

#End Region

    Private Async Sub btnBuscar_Click(sender As Object, e As RoutedEventArgs)
        ' Tax mode clears the tax fields, reloads configurations and then conditional tax types,
        ' and returns before the promotion list is touched.
        If Me.TipoMenu = "impuesto" Then
            LimpiarTipoIva()
            PeldenixCargando.SetCargando(Me, "Actualizando...")
            Await CargarTipoIvaConfiguraciones()
            Await CargarTipoIvaCondicionado()

            PeldenixCargando.RemoveCargando(Me)
            Return
        End If
        PeldenixCargando.SetCargando(Me, "Actualizando...")

        Await CargarListaPromociones()
        PeldenixCargando.RemoveCargando(Me)

    End Sub

    Private Async Sub FrmImportar_ConfirmaImportacion(sender As Object, e As ImportacionEventArgs)
        Dim dataTable = e.ListaDatos
        ' Imported DataTable rows are mapped to PrecioPromoConfig objects before being sent.
        Dim datosImportados = VelraRo.TableToClass.ToLIst(Of PrecioPromoConfig)(dataTable)

        Dim FromImportar = DirectCast(sender, frmImportarAsistente)
        ' The target promotion is whichever row is selected in the grid when the import is
        ' confirmed.
        Dim promoSeleccionadaImportar As PrecioPromocion = gridListaPromocion.ItemSeleccionado

        Dim mensajeError = ""
        Dim huboError = False
        PeldenixCargando.SetCargando(FromImportar, "Importando listado de Productos")
        ' The overlay is placed on the import window, not this form; a Nothing response ends the
        ' handler without any message.
        Dim resp = Await Task.Run(Function() ApiFacturacion.SetImportarProductosPromocion(promoSeleccionadaImportar.Secuencial, datosImportados))
        PeldenixCargando.RemoveCargando(FromImportar)
        If IsNothing(resp) Then
            Return
        End If
        If resp.Item1.Resultado = ApiEstado.OK Then
            PeldenixVentana.Cerrar(Nothing, FromImportar)

            PeldenixCargando.SetCargando(Me, "Guardando...")
            ' Returned configurations are saved one at a time, each awaited before the next, so a
            ' failure does not stop the later saves.
            If resp.Item2.Count > 0 Then
                For i As Integer = 0 To resp.Item2.Count - 1
                    Dim item = resp.Item2(i)
                    Dim resultado = Await Task.Run(Function() ApiFacturacion.GuardarPrecioPromoConfig(item))
                    ' Only ERROR is recorded. Each one overwrites the last, so only
                    ' the final message is shown; a failure without Detalle still counts.
                    If resultado.Item1.Resultado = ApiEstado.ERROR Then
                        huboError = True
                        mensajeError = resultado.Item1.DetalleTexto
                    End If

                Next
            End If
            PeldenixCargando.RemoveCargando(Me)
            If Not huboError Then
                ' The product list is reloaded only when every save succeeded.
                Await CargarProductosPorPromocion(promoSeleccionadaImportar.Secuencial)
                PeldenixMensaje.Mostrar("Productos Importados y guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
            Else
                PeldenixMensaje.Mostrar(mensajeError, "Error Guardado Productos a la Promoción", MessageBoxButton.OK, MessageBoxImage.Information)
            End If

        Else
            ' On rejection the import window stays open, a hint is added to the detail, and its
            ' grid is refilled with the returned rows so the user can inspect them.
            resp.Item1.Detalle.Add("Revise el listado de Productos para ver el error")
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            FromImportar.ActualizarDatosGrilla(TableToClass.ToDataTable(resp.Item2))
        End If

    End Sub

End Class
