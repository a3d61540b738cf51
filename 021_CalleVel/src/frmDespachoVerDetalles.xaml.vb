' Shows one product's dispatch detail rows with their invoiced, dispatched and pending quantities,
' totals the pending amount, and opens a dispatch query window for the selected row. On first load
' the images and grid columns are set up, then Buscar fetches the rows from ApiDespacho off the UI
' thread and fills the grid and the total. An empty result closes the window, and an API error
' leaves it open and empty. Producto, IncluyeOficinas and ListaFacturas must be set before the
' control loads, because they are read only then or passed on.
Imports System.Windows
Imports VelraRo
Imports BrariNor
Imports ZalvaBex
Imports AlbeNor

Public Class frmDespachoVerDetalles
    ''' <summary>
    ''' Producto and IncluyeOficinas are read only once, as the arguments of the first Buscar call.
    ''' </summary>
    Public Property Producto As String
    Public Property IncluyeOficinas As Boolean
    ''' <summary>
    ''' Not used here except to hand it unchanged to each frmDespachoConsultar opened from this
    ''' window.
    ''' </summary>
    Public Property ListaFacturas As List(Of DocumentoInventarioConsulta)


    ''' <summary>
    ''' Stops a repeated Loaded event from rebuilding the columns and fetching again; it is set only
    ''' after Buscar finishes.
    ''' </summary>
    Private CargoForm As Boolean

    ''' <summary>
    ''' Stays Nothing until Buscar gets an OK, non-empty result, and calcular needs it set.
    ''' </summary>
    Private listaDetalles As List(Of DespachoConsultaPendientes)


#Region "Cargar Elemntos del Formulario"

    Private Sub CargarImagenesFormulario()

        ImgBtnVerDespachos.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/VerDespacho_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))

    End Sub

    Private Sub CargarGrillaListaDespachos()

        Dim ListaColumnas = New ListaColumnaGrilla From {
                New ColumnaGrilla With {.Dato = "Producto", .Titulo = "Producto", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = Windows.HorizontalAlignment.Left, .Alineacion = Windows.HorizontalAlignment.Left},
                New ColumnaGrilla With {.Dato = "Documento", .Titulo = "Documento", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Left},
                New ColumnaGrilla With {.Dato = "Tercero", .Titulo = "Doc. Tercero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Left},
                New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Descripción Del Producto", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Left, .AutoAncho = True},
                New ColumnaGrilla With {.Dato = "Cantidad", .Titulo = "Facturado", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right},
                New ColumnaGrilla With {.Dato = "CantDesp", .Titulo = "Despachado", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right},
                New ColumnaGrilla With {.Dato = "CantPend", .Titulo = "Pendiente", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right}
                }

        ' The columns are assigned before Buscar sets GridListaDespachos.Datos, since
        ' UserControl_Loaded calls this first.
        GridListaDespachos.Columnas = ListaColumnas

    End Sub

    Private Sub btnVerDespachos_Click(sender As Object, e As RoutedEventArgs) Handles btnVerDespachos.Click
        CargarVentanaDespacho()
    End Sub

    Private Sub CargarVentanaDespacho()
        ' With no row selected nothing happens, so the button does nothing until a row is chosen.
        If Not IsNothing(GridListaDespachos.ItemSeleccionado) Then
            Dim despachoetalle As DespachoConsultaPendientes = GridListaDespachos.ItemSeleccionado

            ' The selected row's Documento becomes the new window's selected invoice code and also
            ' appears in its title.
            Dim form = New frmDespachoConsultar With {.CodFacturaSelect = despachoetalle.Documento, .ListaFacturas = ListaFacturas}
            PeldenixVentana.Mostrar(form, "Consultar Despacho | Despachos del Documento : " & despachoetalle.Documento, Me, 500, 800)
        End If

    End Sub


    Private Sub calcular()

        Dim total As Decimal = 0
        ' Only pending quantities are summed. For example, rows with CantPend 2.5 and 3 give 5.5,
        ' shown as "$5.50", and 1234 shows as "$1,234.00".
        total = listaDetalles.Sum(Function(p) p.CantPend)
        lbTotales.Text = total.ToString("$#,##0.00")

    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs) Handles btnSalir.Click
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub


#End Region

#Region "Eventos Grilla"

    ''' <summary>
    ''' Selecting a grid item opens the same query window as the button.
    ''' </summary>
    Private Sub GridListaDespachos_SeleccionaItem(sender As Object, e As EventArgs) Handles GridListaDespachos.SeleccionaItem

        CargarVentanaDespacho()

    End Sub

#End Region


    Private Async Sub UserControl_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded

        If CargoForm = False Then
            CargarImagenesFormulario()
            CargarGrillaListaDespachos()

            Await Buscar(Producto, IncluyeOficinas)

            CargoForm = True
        End If
    End Sub

    Private Async Function Buscar(ByVal Producto As String, ByVal todasofi As Boolean) As Task

        PeldenixCargando.SetCargando(Me, "Cargando Documentos por Productos...")
        ' The API call runs on a thread-pool thread so the UI keeps responding. Item1 holds the
        ' status and Item2 the detail rows.
        Dim result = Await Task.Run(Function() ApiDespacho.GetConsultaDetallesDespacho(Producto, todasofi))


        ' The loading overlay is removed before the result is checked, so it also clears on error
        ' or empty results.
        PeldenixCargando.RemoveCargando(Me)
        If result.Item1.Resultado = ApiEstado.OK Then
            If result.Item2.Count > 0 Then
                listaDetalles = result.Item2
                GridListaDespachos.Datos = listaDetalles
                calcular()
            Else
                PeldenixMensaje.Mostrar("No tiene Despachos Registrados ", "Información", MessageBoxButton.OK, MessageBoxImage.Error)
                PeldenixVentana.Cerrar(Nothing, Me)
            End If
        Else
            ' On failure the window stays open with an empty grid and no total.
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto(), "Error Consultando Despachos ", MessageBoxButton.OK, MessageBoxImage.Error)
        End If


    End Function


End Class
