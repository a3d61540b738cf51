' A screen that lists, for a chosen product, its transactions and their authorization settings,
' and lets the user edit one in a popup. On first load it fills the product selector and then sets
' up the grid and the button icons. Leaving the selector, pressing refresh, or closing the edit
' popup with a true result all reload through CargarTransacciones. The ocupado flag lets only one
' load run at a time.
Imports System.Threading.Tasks
Imports System.Windows
Imports System.Windows.Media.Imaging
Imports Newtonsoft.Json
Imports VelraRo
Imports VelraRo.Seguridad
Imports AlbeNor

Public Class frmParametrosPermisos
    Dim autorizadas As New List(Of ObjetoSelect)
    Dim listaRoles As New List(Of Rol)
    ''' <summary>
    ''' Makes the Loaded setup run once, since WPF can raise Loaded again when the control is
    ''' re-added to the visual tree.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Set while a load runs. A second trigger during that time is dropped rather than queued, for
    ''' example leaving the field and then clicking refresh.
    ''' </summary>
    Dim ocupado = False

    Private Sub CrearGrilla()
        Dim listaColumnas As New ListaColumnaGrilla
        listaColumnas.Add(New ColumnaGrilla With {
             .Dato = "NumeroTransaccion",
             .Titulo = "Numero",
             .TipoDato = TipoDatoGrilla.Texto,
             .Alineacion = HorizontalAlignment.Center
        })
        listaColumnas.Add(New ColumnaGrilla With {
             .Dato = "Nombre",
             .Titulo = "Nombre",
             .TipoDato = TipoDatoGrilla.Texto,
             .AutoAncho = True
        })
        ' The two flag columns use TipoDatoGrilla.Imagen, so they are shown as images, not text.
        listaColumnas.Add(New ColumnaGrilla With {
            .Dato = "ManejaAutorizacion",
            .Titulo = "Maneja Autorizacion",
            .TipoDato = TipoDatoGrilla.Imagen
       })
        listaColumnas.Add(New ColumnaGrilla With {
            .Dato = "UsuariosEspecificos",
            .Titulo = "Usuarios Autorizan",
            .TipoDato = TipoDatoGrilla.Imagen
       })
        gridTransacciones.Columnas = listaColumnas
    End Sub

    Private Sub CargarImagenes()
        ImgBtnActualizar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Refrescar_32x32.png", UriKind.Relative))
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Refresh stays disabled until a later successful load turns it back on.
    ''' </summary>
    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        txbProducto.ValordelControl = Nothing
        gridTransacciones.Datos = Nothing
        btnActualizar.IsEnabled = False
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Async Function CargarTransacciones() As Task(Of Boolean)
        If ocupado Then : Return False : End If
        ' An empty product marks the control with an error and returns before ocupado is set, so
        ' no cleanup is needed.
        If String.IsNullOrWhiteSpace(txbProducto.ValordelControl) Then : txbProducto.TieneErrorControl = True : Return False
        End If
        ocupado = True
        Try
        Dim producto As Integer = 0
        ' If the text is not an integer, TryParse leaves producto at 0. For example, "abc" sends a
        ' request for product 0.
        Integer.TryParse(txbProducto.ValordelControl.ToString, producto)
        PeldenixCargando.SetCargando(Me, "Cargando transacciones...")
        ' The service call runs on the thread pool so the UI stays responsive while the loading
        ' overlay shows. The returned ObjetoRes is JSON text and is parsed into the grid's rows.
        Dim res = Await Task.Run(Function() GetTransaccionesAutorizacion(0, 1, producto))
        If res.Resultado = ApiEstado.OK Then
            gridTransacciones.Datos = JsonConvert.DeserializeObject(Of List(Of TransaccionesAutorizacion))(res.ObjetoRes.ToString)
            btnActualizar.IsEnabled = True
        Else
            PeldenixMensaje.Mostrar(res.DetalleTexto, "Error", MessageBoxButton.OK)
        End If
        Finally
            ' Runs even if the call throws, so the overlay and flag are always cleared. The
            ' exception still reaches the caller.
            PeldenixCargando.RemoveCargando(Me)
            ocupado = False
        End Try
        ' Returns True once a request was made, even when the API reported an error.
        Return True
    End Function

    Private Async Sub gridTransacciones_SeleccionaItem(sender As Object, e As EventArgs)
        Dim transaccion = CType(gridTransacciones.ItemSeleccionado, TransaccionesAutorizacion)
        If Not IsNothing(transaccion) Then
            Dim formularioModificar = New frmPopUpParametrizaTransaccion
            formularioModificar.Transaccion = transaccion
            Dim resp = PeldenixVentana.Mostrar(formularioModificar, "Parametros de Transacción", Me, 350, 500)
            ' The list is reloaded only when the popup returns true.
            If resp Then
                Await CargarTransacciones()
            End If
        End If
    End Sub

    Private Async Sub BtnActualizar_Click(sender As Object, e As RoutedEventArgs)
        Await CargarTransacciones()
    End Sub

    Private Async Sub UserControl_Loaded(ByVal sender As Object, ByVal e As RoutedEventArgs)
        If Not cargoForm Then
            PeldenixCargando.SetText("Cargando Productos", Me)
            ' Products are loaded before the grid columns and icons are set up.
            Await CargarProductoControl()
            PeldenixCargando.RemoveCargando(Me)
            CrearGrilla()
            CargarImagenes()
            txbProducto.Enfocar()
            cargoForm = True
        End If
    End Sub

    Private Async Function CargarProductoControl() As Task(Of Boolean)
        Dim listaProductos = Await Task.Run(Function() GetProducto(0))
        If listaProductos.Item1.Resultado = ApiEstado.OK Then
            If listaProductos.Item2.Count > 0 Then
                ' Products numbered 0 are left out. If the call fails or returns nothing, the
                ' selector keeps whatever list it already had.
                txbProducto.ListaDatos = listaProductos.Item2.Where(Function(p) p.NumProducto <> 0).ToList
            End If
        End If
        Return True
    End Function

    Private Async Sub TxbProducto_SaleControl(ByVal sender As Object, ByVal e As EventArgs)
        ' Leaving the field empty does nothing here, unlike the refresh path, which marks the
        ' error.
        If String.IsNullOrWhiteSpace(txbProducto.ValordelControl) Then Return
        Try
            Await CargarTransacciones()
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Error", MessageBoxButton.OK)
        End Try
    End Sub
End Class
