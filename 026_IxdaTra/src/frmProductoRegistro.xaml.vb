' Registers the web-facing data of each product presentation in a WPF user control: a short and a
' long description plus up to three images. Choosing a product loads its saved web records into
' the grid and fills its presentations, stock and price into the inputs. Choosing a presentation
' fills the inputs from the matching saved record, if there is one. ProductoDatosWebActual holds
' the record being edited: when it is Nothing a save creates a record, otherwise the save updates
' it. After a save or delete the grid is reloaded from the API and a product-parameterization
' notification is raised.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging
Imports ZalvaBex
Imports AlbeNor
Public Class frmProductoRegistro
    ''' <summary>
    ''' The caller may preset this before the control loads; a non-blank Codigo makes the load lock
    ''' the product box to that code. CargarDatosPresentacion later replaces it with the product
    ''' returned by GetDatosProducto.
    ''' </summary>
    Public ProductoActual As Producto = New Producto
    ''' <summary>
    ''' If the caller fills this, the load reuses it as the product box's list instead of requesting
    ''' products from the API.
    ''' </summary>
    Public ListadoProductos As List(Of Producto) = New List(Of Producto)

    ''' <summary>
    ''' An Id of 0 makes the load fetch the company parameters; EmpBodega decides which warehouse
    ''' rows count toward the stock shown.
    ''' </summary>
    Public ParametrosEmpresa As New RenraVik.EmpresaParams

    'Variable que controla Si ya se Cargó el Formulario
    Private CargoForm As Boolean
#Region "Inicializacion Formulario"
    ''' <summary>
    ''' Saved web records of the current product; the presentation handler searches it by product
    ''' and presentation to find an existing record.
    ''' </summary>
    Private ListaDatosWeb As List(Of ProductoDatosWeb) = New List(Of ProductoDatosWeb)
    ''' <summary>
    ''' Record being edited; GetProducto chooses between filling creation or modification audit
    ''' fields by whether this is Nothing.
    ''' </summary>
    Private ProductoDatosWebActual As ProductoDatosWeb

    Private Sub CargarImagenesFormulario()
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))

    End Sub

    ''' <summary>
    ''' Puts the six fixed columns first and then appends whatever columns the grid already had, so
    ''' columns declared on the grid itself appear after them.
    ''' </summary>
    Private Sub CrearGrillaPresentaciones()
        Dim ColsHermana As New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "Presenta", .Titulo = "Pres", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "DescCorta", .Titulo = "Descripción Corta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "DescLarga", .Titulo = "Descripción Larga", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "Imagen1", .Titulo = "Imagen 1", .TipoDato = TipoDatoGrilla.Imagen, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Stretch, .Ancho = 100},
            New ColumnaGrilla With {.Dato = "Imagen2", .Titulo = "Imagen 2", .TipoDato = TipoDatoGrilla.Imagen, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Stretch, .Ancho = 100},
            New ColumnaGrilla With {.Dato = "Imagen3", .Titulo = "Imagen 3", .TipoDato = TipoDatoGrilla.Imagen, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Stretch, .Ancho = 100}
        }
        For Each col In gridPresentaciones.Columnas
            ColsHermana.Add(col)
        Next
        gridPresentaciones.Columnas = ColsHermana
    End Sub

#End Region

#Region "Funciones Form"
    ''' <summary>
    ''' Clears only the description and image inputs and keeps product, presentation, price and
    ''' stock; used when switching or deleting a presentation.
    ''' </summary>
    Private Sub LimpiarPresentacion()
        txbDescripcionCorta.ValordelControl = Nothing
        txbDescripcionLarga.ValordelControl = Nothing

        imgImagen1.EditValue = Nothing
        imgImagen2.EditValue = Nothing
        imgImagen3.EditValue = Nothing
    End Sub

    ''' <summary>
    ''' Dropping the current record here is what turns the next save into a creation. The product
    ''' box is not cleared, so callers that need it empty clear it themselves.
    ''' </summary>
    Private Sub LimpiarFormulario()
        ProductoDatosWebActual = Nothing
        LimpiarPresentacion()


        cbxPresentacion.ValordelControl = Nothing
        txbPrecioWeb.ValordelControl = 0
        txbExistencia.ValordelControl = 0
        gridPresentaciones.Datos = Nothing

    End Sub
    Private Function GetProducto() As ProductoDatosWeb
        ' ProductoDatosWebActual is Nothing after LimpiarFormulario runs, so a fresh record goes
        ' through the creation branch.
        If IsNothing(ProductoDatosWebActual) Then
            ProductoDatosWebActual = New ProductoDatosWeb With {
                .FechaCrea = Date.Now, .UsuarioCrea = Parametros.UsuarioIngreso.Login, .TerminalCrea = Parametros.UsuarioIngreso.Terminal
            }
        Else
            ProductoDatosWebActual.FechaMod = Date.Now
            ProductoDatosWebActual.TerminalMod = Parametros.UsuarioIngreso.Terminal
            ProductoDatosWebActual.UsuarioMod = Parametros.UsuarioIngreso.Login
        End If
        ' After the audit fields, every data field is copied from the inputs on each call, so the
        ' saved record always matches the screen.
        ProductoDatosWebActual.Producto = txbProducto.ValordelControl

        ProductoDatosWebActual.Presenta = cbxPresentacion.ValordelControl

        ProductoDatosWebActual.DescCorta = txbDescripcionCorta.ValordelControl
        ProductoDatosWebActual.DescLarga = txbDescripcionLarga.ValordelControl
        ' Image 1 is copied as is because saving requires it; images 2 and 3 become Nothing when
        ' their control has no image, so emptying a box clears the stored image.
        ProductoDatosWebActual.Imagen1 = imgImagen1.EditValue
        If imgImagen2.HasImage Then
            ProductoDatosWebActual.Imagen2 = imgImagen2.EditValue
        Else
            ProductoDatosWebActual.Imagen2 = Nothing
        End If

        If imgImagen3.HasImage Then
            ProductoDatosWebActual.Imagen3 = imgImagen3.EditValue
        Else
            ProductoDatosWebActual.Imagen3 = Nothing
        End If

        Return ProductoDatosWebActual
    End Function

    ''' <summary>
    ''' Descriptions come from the argument but images come from ProductoDatosWebActual; both
    ''' callers assign that field to the same record just before calling, so the two sources agree.
    ''' </summary>
    Private Sub CargarDatosPresentacion(presenta As ProductoDatosWeb)

        cbxPresentacion.ValordelControl = presenta.Presenta
        txbDescripcionCorta.ValordelControl = presenta.DescCorta
        txbDescripcionLarga.ValordelControl = presenta.DescLarga
        imgImagen1.EditValue = ProductoDatosWebActual.Imagen1
        imgImagen2.EditValue = ProductoDatosWebActual.Imagen2
        imgImagen3.EditValue = ProductoDatosWebActual.Imagen3

    End Sub

    ''' <summary>
    ''' Makes the selected grid row the record being edited, so a following save updates it instead
    ''' of creating a new one.
    ''' </summary>
    Private Sub BtnEditar_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(gridPresentaciones.ItemSeleccionado) Then
            ProductoDatosWebActual = CType(gridPresentaciones.ItemSeleccionado, ProductoDatosWeb)
            CargarDatosPresentacion(ProductoDatosWebActual)

        End If
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario()
        ' LimpiarFormulario keeps the product code, so it is cleared here and focus returns to the
        ' product box for a new entry.
        txbProducto.ValordelControl = Nothing
        txbProducto.Enfocar()
    End Sub


    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
#End Region

#Region "Cargues Formularios"
    ''' <summary>
    ''' Replaces ListaDatosWeb with the product's saved web records and shows them in the grid; an
    ''' empty result clears the grid. On an API error the old list and grid stay and the message is
    ''' shown. It returns True in every case.
    ''' </summary>
    Private Async Function CargarProductoDatosWeb(codProducto As String) As Task(Of Boolean)
        Dim listado = Await Task.Run(Function() ApiFacturacion.GetProductoDatosWeb(codProducto, 0))
        If listado.Item1.Resultado = VelraRo.ApiEstado.Ok Then
            If listado.Item2.Count > 0 Then
                ListaDatosWeb = listado.Item2
                gridPresentaciones.Datos = listado.Item2
            Else
                ListaDatosWeb = listado.Item2
                gridPresentaciones.Datos = Nothing
            End If
        Else
            PeldenixMensaje.Mostrar(listado.Item1.DetalleTexto, "Error Cargando Datos Web del Producto", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function


    ''' <summary>
    ''' Stock is the sum of CantidadFinal over rows whose CodBodega equals the company's EmpBodega:
    ''' rows of 5 and 3 in that warehouse show 8, no matching rows show 0. The combo is then filled
    ''' with the product's presentations.
    ''' </summary>
    Private Async Function CargarDatosProducto(codigo As String) As Task(Of Boolean)
        Dim listado = Await Task.Run(Function() ApiFacturacion.GetDatosProducto(codigo))
        If listado.Item1.Resultado = VelraRo.ApiEstado.Ok Then
            ProductoActual = listado.Item2

            Dim filas = ProductoActual.ExistenciasBodegas.Where(Function(b) b.CodBodega = ParametrosEmpresa.EmpBodega).ToList
            If filas.Count > 0 Then
                txbExistencia.ValordelControl = filas.Sum(Function(b) b.CantidadFinal)
            Else
                txbExistencia.ValordelControl = 0
            End If

            Dim presentaciones = ProductoActual.Presentaciones
            cbxPresentacion.ItemsSource = presentaciones

            ' The first presentation is selected so that one is chosen without user action
            ' whenever the product has any.
            If presentaciones.Count > 0 Then cbxPresentacion.SelectedIndex = 0

        Else
            PeldenixMensaje.Mostrar(listado.Item1.DetalleTexto, "Error Cargando Datos del Producto", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Shows PrecioMedio for the product and presentation at the working date, with the remaining
    ''' lookup arguments fixed; any API error sets the price to 0 without a message.
    ''' </summary>
    Private Async Function CalcularPrecioVenta(producto As String, presentacion As Integer) As Task(Of Boolean)
        Dim listado = Await Task.Run(Function() ApiFacturacion.GetPrecioProducto(producto, presentacion, Parametros.FechaTrabajo, 0, 0L, 0, Nothing))
        If listado.Item1.Resultado = VelraRo.ApiEstado.Ok Then
            txbPrecioWeb.ValordelControl = listado.Item2.PrecioMedio
        Else
            txbPrecioWeb.ValordelControl = 0
        End If
        Return True
    End Function

    ''' <summary>
    ''' The form is cleared first so nothing from the previous product remains. Web records are
    ''' awaited before product data, so ListaDatosWeb is already filled when the presentation combo
    ''' gets its items.
    ''' </summary>
    Private Async Sub TxbProducto_SaleControl(sender As Object, e As EventArgs)

        LimpiarFormulario()
        If Not IsNothing(txbProducto.ItemSeleccionado) Then
            Dim codigo As String = txbProducto.ValordelControl
            Await CargarProductoDatosWeb(codigo)
            Await CargarDatosProducto(codigo)
        End If

    End Sub

    ''' <summary>
    ''' Inputs are cleared first so a presentation with no saved data shows empty fields. Price and
    ''' lookup run only when both a presentation and a non-blank product code are present.
    ''' </summary>
    Private Async Sub CbxPresentacion_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        LimpiarPresentacion()
        If Not IsNothing(cbxPresentacion.ValordelControl) And Not String.IsNullOrWhiteSpace(txbProducto.ValordelControl) Then
            Dim producto = txbProducto.ValordelControl
            Dim presentacion As Integer = cbxPresentacion.ValordelControl
            Await CalcularPrecioVenta(producto, presentacion)

            ' A match becomes the record being edited; with no match the current record is set to
            ' Nothing so the next save creates one for this presentation.
            Dim prodDatosweb = ListaDatosWeb.Find(Function(d) d.Producto = producto And d.Presenta = presentacion)
            If Not IsNothing(prodDatosweb) Then
                ProductoDatosWebActual = prodDatosweb
                CargarDatosPresentacion(ProductoDatosWebActual)
            Else
                ProductoDatosWebActual = Nothing
            End If

        End If
    End Sub

#End Region

#Region "Editar, Eliminar"

    ''' <summary>
    ''' Both checks run before deciding, so a missing short description (marked on its control) and
    ''' a missing image 1 (shown as a message) are reported together.
    ''' </summary>
    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Dim HayError As Boolean
        If String.IsNullOrWhiteSpace(CType(txbDescripcionCorta.ValordelControl, String)) Then
            txbDescripcionCorta.TieneErrorControl = True
            HayError = True
        End If
        If imgImagen1.HasImage = False Then
            PeldenixMensaje.Mostrar("La Imagen #1 es obligatoria", "Error")
            HayError = True
        End If
        If HayError = False Then
            Dim registro = GetProducto()
            PeldenixCargando.SetCargando(Me, "Guardando...")
            Dim guardo = Await Task.Run(Function() (ApiFacturacion.GuardarProductoDatosWeb(registro)))
            ' The loading overlay is removed as soon as the call returns, before the result is
            ' checked, so it never stays up after an error.
            PeldenixCargando.RemoveCargando(Me)
            If guardo.Item1.Resultado = VelraRo.ApiEstado.Ok Then
                ' Reloading refreshes ListaDatosWeb and the grid from the server.
                ' ProductoDatosWebActual still refers to the record just sent, so saving again
                ' takes the modification branch.
                Await CargarProductoDatosWeb(registro.Producto)
                VelraRo.Observable.Notify(VelraRo.TiposEventosObservables.ActualizarProductoParametrizados)
                PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
            Else
                PeldenixMensaje.Mostrar(guardo.Item1.DetalleTexto, "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If


    End Sub


    ''' <summary>
    ''' Deletes by the product and presentation of the selected grid row, and only after the user
    ''' answers Yes.
    ''' </summary>
    Private Async Sub BtnEliminar_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(gridPresentaciones.ItemSeleccionado) Then
            Dim presenta As ProductoDatosWeb = CType(gridPresentaciones.ItemSeleccionado, ProductoDatosWeb)

            If PeldenixMensaje.Mostrar("Esta Seguro que desea eliminar la Presentacion?", "", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
                PeldenixCargando.SetCargando(Me, "Eliminando Datos...")
                Dim drop = Await Task.Run(Function() (ApiFacturacion.EliminarProductoDatosWeb(presenta.Producto, presenta.Presenta)))
                PeldenixCargando.RemoveCargando(Me)
                If drop.Item1.Resultado = VelraRo.ApiEstado.Ok Then
                    ' The inputs are cleared only when the deleted presentation is the one showing
                    ' in the combo.
                    If presenta.Presenta = cbxPresentacion.ValordelControl Then
                        LimpiarPresentacion()
                    End If
                    Await CargarProductoDatosWeb(presenta.Producto)
                    VelraRo.Observable.Notify(VelraRo.TiposEventosObservables.ActualizarProductoParametrizados)
                Else
                    PeldenixMensaje.Mostrar(drop.Item1.DetalleTexto, "Error")
                End If
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' CargoForm keeps the setup to one run, since WPF can raise Loaded again when the control
    ''' re-enters the visual tree. Company parameters are loaded before product data because the
    ''' stock sum uses EmpBodega.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Me.CargoForm = False Then

            CargarImagenesFormulario()
            CrearGrillaPresentaciones()


            If ParametrosEmpresa.Id = 0 Then
                Await CargarEmpresaParametros()
            End If

            If Me.ListadoProductos.Count = 0 Then
                Await CargarListaProductos()
            Else
                txbProducto.ListaDatos = Me.ListadoProductos
            End If
            ' With a preset product the box is locked, the clear button hidden, and the product's
            ' data loaded directly instead of waiting for the user to leave the product box.
            If Not String.IsNullOrWhiteSpace(Me.ProductoActual.Codigo) Then
                txbProducto.ValordelControl = Me.ProductoActual.Codigo
                txbProducto.SoloLectura = True
                btnLimpiar.Visibility = Visibility.Collapsed
                Await CargarProductoDatosWeb(Me.ProductoActual.Codigo)
                Await CargarDatosProducto(Me.ProductoActual.Codigo)
                cbxPresentacion.Enfocar()
            Else
                txbProducto.Enfocar()
            End If

            Me.CargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' Takes the first returned row; an empty list leaves the defaults in place, including Id 0.
    ''' </summary>
    Private Async Function CargarEmpresaParametros() As Task(Of Boolean)
        PeldenixCargando.SetCargando(Me, "Cargando Parametros...")
        Dim resp = Await Task.Run(Function() RenraVik.ApiPedidos.GetEmpresaParametros(Parametros.EmpresaIngreso.Codigo))
        PeldenixCargando.RemoveCargando(Me)
        If resp.Item1.Resultado = VelraRo.ApiEstado.Ok Then
            If resp.Item2.Count > 0 Then
                ParametrosEmpresa = resp.Item2.First
            End If
        Else
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error Cargando Parametros de la Empresa", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Requests the product list with fixed filter arguments; an empty result sets the box's list
    ''' to Nothing, and an API error leaves it unchanged and shows the message.
    ''' </summary>
    Private Async Function CargarListaProductos() As Task(Of Boolean)
        PeldenixCargando.SetCargando(Me, "Cargando Productos...")
        Dim resp = Await Task.Run(Function() ApiFacturacion.GetProductos(Nothing, True, Nothing, Nothing, 0, 0, 0, 0, Nothing, Nothing, Nothing))
        PeldenixCargando.RemoveCargando(Me)
        If resp.Item1.Resultado = VelraRo.ApiEstado.Ok Then
            If resp.Item2.Count > 0 Then
                txbProducto.ListaDatos = resp.Item2
            Else
                txbProducto.ListaDatos = Nothing
            End If
        Else
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error Cargando Productos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

End Class
