' Handles the add and delete buttons of a form that works in two modes, chosen by TipoMenu. In the
' "impuesto" mode it saves configurations for a conditioned VAT type and deletes that type. In the
' other mode it saves products for a promotion and deletes the promotion. Each handler checks its
' inputs first, then calls ApiFacturacion under a loading overlay, and after a successful change
' reloads the matching list from the server and clears the inputs.
Imports System.Windows
Imports VelraRo
Imports ZalvaBex
Imports ElreNor
Imports BelveRo
Imports DevExpress.Xpf.Grid
Imports BelneLio
Imports DradeNo
Imports RenraVik
Imports ZentaVo
Imports AlbeNor
Imports System.Windows.Media.Animation

Partial Public Class frmProductoPromocionesCrear
    Inherits System.Windows.Controls.UserControl
    Implements IObserver

#Region "Metodos Asincronos"

#Region "Cosas Nuevas"

    ''' <summary>
    ''' Builds the item from the form with GetProductosPorPromocion and sends it. On OK it reloads
    ''' the product list using the CodPromocion of the item just sent, so the refreshed grid is the
    ''' promotion that was written to.
    ''' </summary>
    Private Async Function GuardarProducto() As Task(Of Boolean)
        Dim ProductoItem = Me.GetProductosPorPromocion()
        PeldenixCargando.SetCargando(Me, "Guardando...")
        ' The request runs on a thread-pool thread through Task.Run, so the UI can keep drawing
        ' the overlay. The first item of the returned tuple carries the status and the error
        ' detail.
        Dim respuesta = Await Task.Run(Function() ZalvaBex.ApiFacturacion.GuardarProductoPromocion(ProductoItem))
        ' The overlay is removed before either message box is shown.
        PeldenixCargando.RemoveCargando(Me)
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            PeldenixMensaje.Mostrar("Producto guardado Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Asterisk)
            Await CargarProductosPorPromocion(ProductoItem.CodPromocion)
            LimpiarProductoPromo()
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error", MessageBoxButton.OK, MessageBoxImage.Stop)
        End If
        ' Returns True whether or not the save succeeded. On a non-OK response the error is
        ' shown and the inputs keep their values.
        Return True
    End Function

    Private Async Function AgregarConfiguraciones() As Task(Of Boolean)

        ' Casts the selected grid row to TipoIvaCondicionado. BtnAgregarProdPromo_Click only calls
        ' this method after checking that a row is selected. Its Secuencial ties every
        ' configuration built in the loop to that VAT type.
        Dim tipoIva = CType(gridListaPromocion.ItemSeleccionado, TipoIvaCondicionado)

        Dim errores As New List(Of String)
        'Utilizamos Items seleccionados
        For Each item In ListaSeleccionados
            ' One request per selected item, each awaited in turn, so the saves run one after
            ' another. The error text of each rejected save is kept and shown after the loop.
            Dim configuracion = GetConfiguracionTipoIva(item, tipoIva.Secuencial)
            Dim respuesta = Await Task.Run(Function() ApiFacturacion.GuardarTipoIvaCondicionadoConfiguracion(configuracion))
            If respuesta.Item1.Resultado <> ApiEstado.OK Then errores.Add(respuesta.Item1.DetalleTexto())
        Next
        ' Items that saved stay saved even when others fail. For example, three selected items
        ' with one rejection show a single box with one error line.
        If errores.Count > 0 Then PeldenixMensaje.Mostrar(String.Join(Environment.NewLine, errores), "Error", MessageBoxButton.OK, MessageBoxImage.Stop)

        ' The full configuration list is reloaded first and then filtered by the selected type's
        ' Secuencial. Filtering before the reload would show the rows from before the saves.
        Await CargarTipoIvaConfiguraciones()

        FiltrarConfiguracionesTipoIva(tipoIva.Secuencial)
        LimpiarConfiguracionTipoIva()
        Return True

    End Function

#End Region

    ''' <summary>
    ''' Every check runs before the early return, so all faulty fields are marked in one click. In
    ''' the "impuesto" mode the loading overlay is set here, around AgregarConfiguraciones, rather
    ''' than inside it.
    ''' </summary>
    Private Async Sub BtnAgregarProdPromo_Click(sender As Object, e As RoutedEventArgs)
        Dim hayErrores = False

        If TipoMenu = "impuesto" Then
            If String.IsNullOrWhiteSpace(txbImpuestoAplica.ValordelControl) Then
                txbImpuestoAplica.TieneErrorControl = True
                hayErrores = True
            End If
            If Me.ListaSeleccionados.Count = 0 Then
                PeldenixMensaje.Mostrar("Debe seleccionar los items que va a Agregar", "Error", MessageBoxButton.OK, MessageBoxImage.Stop)
                hayErrores = True
            End If
            If IsNothing(gridListaPromocion.ItemSeleccionado) Then
                PeldenixMensaje.Mostrar("Debe seleccionar el Tipo de Iva", "Error", MessageBoxButton.OK, MessageBoxImage.Stop)
                hayErrores = True
            End If
            If hayErrores Then Return

            PeldenixCargando.SetCargando(Me, "Guardando Configuraciones...")
            Await AgregarConfiguraciones()
            PeldenixCargando.RemoveCargando(Me)
        Else
            If IsNothing(gridListaPromocion.ItemSeleccionado) Then
                PeldenixMensaje.Mostrar("Debe seleccionar la Promoción", "Error", MessageBoxButton.OK, MessageBoxImage.Stop)
                hayErrores = True
            End If

            ' The type code decides which field is required. "P" and "S" both need txbSubProducto,
            ' "C" needs txbSubCategoria and "M" needs txbSubMarca. Any other code needs none of
            ' them.
            If cbxTipo.ValordelControl = "P" And String.IsNullOrWhiteSpace(txbSubProducto.ValordelControl) Then
                txbSubProducto.TieneErrorControl = True
                hayErrores = True
            ElseIf cbxTipo.ValordelControl = "S" And String.IsNullOrWhiteSpace(txbSubProducto.ValordelControl) Then
                txbSubProducto.TieneErrorControl = True
                hayErrores = True
            ElseIf cbxTipo.ValordelControl = "C" And String.IsNullOrWhiteSpace(txbSubCategoria.ValordelControl) Then
                txbSubCategoria.TieneErrorControl = True
                hayErrores = True
            ElseIf cbxTipo.ValordelControl = "M" And String.IsNullOrWhiteSpace(txbSubMarca.ValordelControl) Then
                txbSubMarca.TieneErrorControl = True
                hayErrores = True
            End If

            ' The discount must be above zero. A value of 0 or a negative value marks the field
            ' and blocks the save.
            If txbDescuento.ValordelControl <= 0 Then
                txbDescuento.TieneErrorControl = True
                hayErrores = True
            End If

            If hayErrores Then Return

            Await GuardarProducto()
        End If
    End Sub

    ''' <summary>
    ''' Deletion is offered only when the current item's Secuencial is greater than zero. Otherwise
    ''' the click does nothing, with no message. Answering No also leaves everything unchanged.
    ''' </summary>
    Private Async Sub BtnEliminarPromocion_Click(sender As Object, e As RoutedEventArgs)

        If TipoMenu = "impuesto" Then
            Dim respuesta As (ApiResponse, String)
            If TipoIvaActual.Secuencial > 0 Then
                If PeldenixMensaje.Mostrar("¿Está Seguro que desea eliminar el tipo de iva?", "", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
                    PeldenixCargando.SetCargando(Me, "Guardando Datos...")
                    ' Unlike the saves, this delete call is not wrapped in Task.Run, so it runs on
                    ' the UI thread while the overlay is set.
                    respuesta = ApiFacturacion.EliminarTipoIvaCondicionado(TipoIvaActual.Secuencial)
                    PeldenixCargando.RemoveCargando(Me)
                    If respuesta.Item1.Resultado = ApiEstado.OK Then
                        Await CargarTipoIvaCondicionado()
                        LimpiarTipoIva()
                        ' Observers of ActualizarTiposIva are informed only after a successful delete.
                        Observable.Notify(TiposEventosObservables.ActualizarTiposIva)
                    Else
                        PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error", MessageBoxButton.OK, MessageBoxImage.Stop)
                    End If
                End If

            End If
        Else
            Dim respuesta As (ApiResponse, String)
            If PromocionActual.Secuencial > 0 Then
                If PeldenixMensaje.Mostrar("¿Está Seguro que desea eliminar la Promoción?", "", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
                    PeldenixCargando.SetCargando(Me, "Guardando Datos...")
                    respuesta = ApiFacturacion.EliminarPrecioPromocion(PromocionActual.Secuencial)
                    PeldenixCargando.RemoveCargando(Me)
                    If respuesta.Item1.Resultado = ApiEstado.OK Then
                        ' After a successful promotion delete, the list is reloaded and then the
                        ' form is cleared. No observers are notified in this branch.
                        Await CargarListaPromociones()
                        LimpiarPromocion()
                    Else
                        PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error", MessageBoxButton.OK, MessageBoxImage.Stop)
                    End If
                End If

            End If
        End If

    End Sub

#End Region

End Class
