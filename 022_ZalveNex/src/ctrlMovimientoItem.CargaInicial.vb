' Sets up the item-movement control when it loads: it creates the price and movement use cases,
' adjusts the controls and, outside the designer, fills the warehouse and cost-centre pickers when
' the licence handles inventory. Each API fetch runs through Task.Run and is awaited, so the UI
' thread stays free. The control attaches to Observable only after these loads finish.
Imports VelraRo
Imports ZalvaBex
Imports AlbeNor
Imports System.Windows.Controls.Primitives
Imports System.Windows
Imports BelneLio
Imports ElreNor
Imports DradeNo

Partial Public Class ctrlMovimientoItem
    Inherits Windows.Controls.UserControl
    Implements IObserver

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        CalcularPrecioUseCase = New CalcularPrecioImpl(Nothing, Nothing)
        ArmarMovimientoUseCase = New ArmarMovimientoInventarioImpl
        ' This compares rather than assigns, so CantidadCostoCero is True only when TipoDoc is
        ' "NA".
        CantidadCostoCero = TipoDoc = "NA"


        AjustarControles()
        txbProducto.ColumnasBusqueda = frmProductoCrear.ColumnasBusquedaProducto
        PermiteInexistente = _PermiteInexistente
        ' The steps above also run in the designer, while the API calls below do not.
        If ComponentModel.DesignerProperties.GetIsInDesignMode(Me) Then Return
        If Parametros.ConfiguracionLicencia.ManejaInventario Then
            ' The warehouse box stays disabled until both lists have loaded.
            txbBodega.IsEnabled = False
            pnlBodega.Visibility = Visibility.Visible
            Await CargarBodegasExistentes()
            Await CargarCentrosdeCosto()
            txbBodega.IsEnabled = True
        Else
            pnlBodega.Visibility = Visibility.Collapsed
        End If
        ValidarPuedeDescuentos()

        ' Stock balances load only when that parameter is on and the app is online.
        If Parametros.ParametrosInventario.MostrarSaldoBodega And Not Parametros.ModoOffline Then Await CargarProductosyExistencias(0)

        Observable.Attach(Me)
    End Sub

    Private Async Function CargarBodegasExistentes() As Task(Of Boolean)
        Dim Bodegas = Await Task.Run(Function() ApiFacturacion.GetBodegas(0, Parametros.OficinaIngreso.Codigo, True, Nothing))
        ' On failure the message box shows the API detail and the lists keep their earlier values.
        If Bodegas.Item1.Resultado = ApiEstado.Ok Then
            ListaBodegas = Bodegas.Item2
            txbBodega.ListaDatos = ListaBodegas
        Else
            PeldenixMensaje.Mostrar(Bodegas.Item1.DetalleTexto, "Error cargando Bodegas", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
        End If
        ' The method returns True whether or not the fetch succeeded.
        Return True
    End Function

    Private Async Function CargarCentrosdeCosto() As Task(Of Boolean)
        Dim Centros = Await Task.Run(Function() ApiContabilidad.GetCentroCosto(0, True))
        If Centros.Item1.Resultado = ApiEstado.Ok Then
            ListaCentroCostos = Centros.Item2
            txbCentroCosto.ListaDatos = ListaCentroCostos
        Else
            PeldenixMensaje.Mostrar(Centros.Item1.DetalleTexto, "Error cargando centros de costo", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
        End If
        Return True
    End Function

End Class
