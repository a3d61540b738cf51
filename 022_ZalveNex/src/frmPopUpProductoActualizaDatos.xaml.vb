' A popup for updating product fields in bulk. The user picks a field group with the radio
' buttons, and each pick rebuilds the grid's columns so that only that group's columns are shown
' and exported. The import wizard then takes those columns as its template. Confirmed rows are
' turned into Producto objects and loaded into the grid. Saving sends the grid rows to
' ApiFacturacion on a background task and replaces the grid contents with the rows that come back.
' Clearing resets the buttons, the rows and the columns, so importing is refused until a group is
' picked again.
Imports VelraRo
Imports ZalvaBex
Imports AlbeNor
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging
Imports Newtonsoft.Json
Public Class frmPopUpProductoActualizaDatos
    ''' <summary>
    ''' Loaded can fire more than once for the same WPF control, for example when it is added to the
    ''' visual tree again, so this flag limits the icon setup to the first time.
    ''' </summary>
    Dim cargoForm As Boolean


#Region "EVENTOS DEL FORMULARIO"
    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            CargarImagenesFormulario()

            cargoForm = True
        End If
    End Sub
#End Region

#Region "FUNCIONES DEL FORMULARIO"
    Private Sub CargarImagenesFormulario()
        ' Relative pack URIs that point at image resources compiled into the AlbeNor assembly, so
        ' the files must exist there as resources.
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnImportar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Importar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Builds a new column list from scratch on every call. Codigo and Mensaje are added
    ''' unconditionally, and every other column's Visible and VisibleExporta follow its radio
    ''' button. For example, with only rbtPrecios checked, the visible columns are Codigo,
    ''' PrecioMinimo, PrecioVenta, PrecioMaximo and Mensaje; the rest are still built but hidden and
    ''' not exported.
    ''' </summary>
    Private Sub CrearGrilla()
        Dim ListaColumnas As New ListaColumnaGrilla

        ' Visible and VisibleExporta are not set here, so the product code column keeps
        ' ColumnaGrilla's defaults whichever group is chosen.
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Editable = False, .FormatoEnExcel = FormatoColumna.Texto, .Nota = "Digitar el codigo del Producto"})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "Categoria", .Titulo = "Categoria", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Editable = False, .Visible = rbtCategoria.IsChecked, .VisibleExporta = rbtCategoria.IsChecked, .FormatoEnExcel = FormatoColumna._decimal, .ValidarDatoEnExcel = True, .Nota = "Digite el Codigo de la Categoría"})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "PerfilImpuesto", .Titulo = "Perfil Imp", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Editable = False, .Visible = rbtPerfilImpuesto.IsChecked, .VisibleExporta = rbtPerfilImpuesto.IsChecked, .FormatoEnExcel = FormatoColumna._decimal, .ValidarDatoEnExcel = True, .Nota = "Digite el Codigo del Perfil de Impuestos"})

        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "PrecioMinimo", .Titulo = "Precio Minimo", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Editable = False, .Visible = rbtPrecios.IsChecked, .VisibleExporta = rbtPrecios.IsChecked, .FormatoEnExcel = FormatoColumna._decimal, .ValidarDatoEnExcel = True, .Nota = "Digitar el Precio Minino del Producto"})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "PrecioVenta", .Titulo = "Precio Medio", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Editable = False, .Visible = rbtPrecios.IsChecked, .VisibleExporta = rbtPrecios.IsChecked, .FormatoEnExcel = FormatoColumna._decimal, .ValidarDatoEnExcel = True, .Nota = "Digitar el Precio Medio del Producto"})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "PrecioMaximo", .Titulo = "Precio Maximo", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Editable = False, .Visible = rbtPrecios.IsChecked, .VisibleExporta = rbtPrecios.IsChecked, .FormatoEnExcel = FormatoColumna._decimal, .ValidarDatoEnExcel = True, .Nota = "Digitar el Precio Maximo del Producto"})

        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "UltimaCompra", .Titulo = "Fecha Compra", .TipoDato = TipoDatoGrilla.FechaHora, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Editable = False, .Visible = rbtUltimaCompra.IsChecked, .VisibleExporta = rbtUltimaCompra.IsChecked, .FormatoEnExcel = FormatoColumna.Fecha, .ValidarDatoEnExcel = True, .Nota = "Digitar la Ultima Fecha de Compra del Producto, con el formato de DD/MM/YYYY"})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "UltimoValorCompra", .Titulo = "Valor Compra", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Editable = False, .Visible = rbtUltimaCompra.IsChecked, .VisibleExporta = rbtUltimaCompra.IsChecked, .FormatoEnExcel = FormatoColumna._decimal, .ValidarDatoEnExcel = True, .Nota = "Digitar el Ultimo Valor de Compra del Producto"})

        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "UltimaVenta", .Titulo = "Fecha Venta", .TipoDato = TipoDatoGrilla.FechaHora, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Editable = False, .Visible = rbtUltimaVenta.IsChecked, .VisibleExporta = rbtUltimaVenta.IsChecked, .FormatoEnExcel = FormatoColumna.Fecha, .ValidarDatoEnExcel = True, .Nota = "Digitar la Ultima Fecha de Venta del Producto, con el formato de DD/MM/YYYY"})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "UltimoValorVenta", .Titulo = "Valor Venta", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Editable = False, .Visible = rbtUltimaVenta.IsChecked, .VisibleExporta = rbtUltimaVenta.IsChecked, .FormatoEnExcel = FormatoColumna._decimal, .ValidarDatoEnExcel = True, .Nota = "Digitar el Ultimo Valor de Venta del Producto"})

        ' VisibleExporta is False, so this column stays out of the import template. It only shows
        ' each row's ErrorValidacion value inside the grid.
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "ErrorValidacion", .Titulo = "Mensaje", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Editable = False, .FormatoEnExcel = FormatoColumna.Texto, .VisibleExporta = False, .AutoAncho = True})
        ' Assigning the list replaces all existing columns, while the grid's current Datos are
        ' left as they are.
        gridProductosActualizar.Columnas = ListaColumnas
    End Sub


#End Region

#Region "METODOS DEL FORMULARIO"
    ''' <summary>
    ''' Checked fires only when a button becomes checked. Unchecking one button as a side effect of
    ''' checking another is therefore covered by the other button's handler, which rebuilds the grid
    ''' the same way.
    ''' </summary>
    Private Sub RbtUltimaCompra_Checked(sender As Object, e As RoutedEventArgs)
        CrearGrilla()
    End Sub

    Private Sub RbtUltimaVenta_Checked(sender As Object, e As RoutedEventArgs)
        CrearGrilla()
    End Sub

    Private Sub RbtPrecios_Checked(sender As Object, e As RoutedEventArgs)
        CrearGrilla()
    End Sub
    Private Sub RbtCategoria_Checked(sender As Object, e As RoutedEventArgs)
        CrearGrilla()
    End Sub

    Private Sub RbtPerfilImpuesto_Checked(sender As Object, e As RoutedEventArgs)
        CrearGrilla()
    End Sub
    Private Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Guargar()
    End Sub

    Private Sub BtnImportar_Click(sender As Object, e As RoutedEventArgs)
        ' The confirmation handler is attached before the wizard is shown, so a confirmation
        ' always reaches FrmImportar_ConfirmaImportacion.
        Dim frm As New frmImportarAsistente With {.NombreTipoObjeto = "productos", .AutoAjustaColumnas = False}
        AddHandler frm.ConfirmaImportacion, AddressOf FrmImportar_ConfirmaImportacion

        ' Requires both a non-empty column list (BtnLimpiar_Click leaves it empty) and at least
        ' one checked button. GetValueOrDefault treats an indeterminate Nothing as unchecked.
        If gridProductosActualizar.Columnas.Count > 0 AndAlso (rbtUltimaCompra.IsChecked.GetValueOrDefault() OrElse rbtUltimaVenta.IsChecked.GetValueOrDefault() OrElse rbtPrecios.IsChecked.GetValueOrDefault() OrElse rbtCategoria.IsChecked.GetValueOrDefault() OrElse rbtPerfilImpuesto.IsChecked.GetValueOrDefault()) Then
            frm.ListaColumnas = gridProductosActualizar.Columnas
            ' The wizard receives the same column list the grid uses, so the import template
            ' matches the visible field group.
            PeldenixVentana.Mostrar(frm, "Importar Productos", Me, 450, 800, False)
        Else
            PeldenixMensaje.Mostrar("Seleccione los campos del Producto que desea actualizar", "ERROR", MessageBoxButton.OK, MessageBoxImage.Information)
        End If
    End Sub

    ''' <summary>
    ''' Converts the confirmed DataTable into Producto objects and closes the wizard only if at
    ''' least one row came through. An empty table leaves the wizard open with no message. A
    ''' conversion exception is shown and also leaves the wizard open.
    ''' </summary>
    Private Sub FrmImportar_ConfirmaImportacion(sender As Object, e As ImportacionEventArgs)
        Dim dt As DataTable = e.ListaDatos
        Dim frm As frmImportarAsistente = sender
        Try
            Dim ListaObjetos As List(Of Producto) = TableToClass.ToLIst(Of Producto)(dt)
            If ListaObjetos.Count > 0 Then
                gridProductosActualizar.Datos = ListaObjetos
                PeldenixVentana.Cerrar(Nothing, frm)
            End If

        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "ERROR", MessageBoxButton.OK, MessageBoxImage.Information)

        End Try
    End Sub

    ''' <summary>
    ''' Setting IsChecked to False does not raise Checked, so CrearGrilla is not called here and the
    ''' columns are emptied by hand instead.
    ''' </summary>
    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        rbtUltimaCompra.IsChecked = False
        rbtUltimaVenta.IsChecked = False
        rbtPrecios.IsChecked = False
        rbtCategoria.IsChecked = False
        rbtPerfilImpuesto.IsChecked = False
        ' With Datos set to Nothing, a later save shows the "No hay elementos" message instead of
        ' calling the API.
        gridProductosActualizar.Datos = Nothing
        gridProductosActualizar.Columnas = New ListaColumnaGrilla
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub


    ''' <summary>
    ''' Async Sub, so the button handler returns right away. Task.Run keeps the API call off the UI
    ''' thread, and the code after Await resumes on the WPF UI thread, where the overlay and grid
    ''' can be updated.
    ''' </summary>
    Private Async Sub Guargar()
        Dim ListaObjetos As List(Of Producto) = gridProductosActualizar.Datos
        If ListaObjetos IsNot Nothing Then
            PeldenixCargando.SetCargando(Me, "Importando listado de Productos Actualizar")

            'llamo a la API de ActualizarDatosProducto y paso como parametro todos los Productos a Actualizar
            Dim Respuesta As (ApiResponse, String) = Await Task.Run(Function() ApiFacturacion.ActualizarDatosProducto(ListaObjetos))
            PeldenixCargando.RemoveCargando(Me)
            'si la API responde con ERROR muestro el mensaje, de lo contrario obtengo los datos y los muestro en la grilla
            If Respuesta.Item1.Resultado = ApiEstado.ERROR Then
                ' On error the message is shown and the window stays open with the imported rows,
                ' so they can be corrected and sent again.
                PeldenixMensaje.Mostrar(Respuesta.Item2, "Respuesta", MessageBoxButton.OK)
            Else
                ' ObjetoRes is turned into text and read as JSON into a product list. The grid
                ' then shows the rows the API returned in place of the imported ones.
                Dim ListaProductosAcutalizar As List(Of Producto) = JsonConvert.DeserializeObject(Of List(Of Producto))(Respuesta.Item1.ObjetoRes.ToString)
                gridProductosActualizar.Datos = ListaProductosAcutalizar
            End If
        Else
            ' Reached only when Datos is Nothing; an empty but non-null list is still sent to the
            ' API.
            PeldenixMensaje.Mostrar("No hay elementos para actualizar", "ERROR", MessageBoxButton.OK, MessageBoxImage.Information)

        End If


    End Sub
#End Region


End Class
