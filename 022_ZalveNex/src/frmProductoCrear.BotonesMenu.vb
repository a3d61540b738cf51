' Handles keyboard and menu-button events for the product creation control. Pressing Enter in the
' product box waits briefly, then calls VerificarCodigo(False), ConsultaProducto and
' VerificarCodigo(True) strictly in that order, and Ctrl+F1 reveals the repair-sequences button.
' The brand button opens a brand window and reloads brands when it returns Nothing. The statistics
' button fetches sales and stock data off the UI thread and opens a statistics tab or shows an
' error.
Option Explicit On
Option Infer On
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports MaterialDesignThemes.Wpf
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports BelneLio
Imports PeldenixApiOffline
Imports RenraVik
Imports DradeNo
Imports BrariNor
Imports AlbeNor
Imports System.Windows
Imports DevExpress.Xpf.Grid
Imports DevExpress.Data
Imports System.IO.Compression

Partial Public Class frmProductoCrear
    Inherits UserControl
    Implements IObserver

#Region "CONTROL CODIGOS"

    Private Async Sub TxbProducto_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            ' Marking Enter as handled stops the routed key event from reaching further handlers.
            e.Handled = True
            ' The 300 ms pause runs on a pool thread, so the UI stays responsive while it waits.
            Await Task.Run(Sub()
                               System.Threading.Thread.Sleep(300)
                           End Sub)
            Await VerificarCodigo(False)
            Await Me.ConsultaProducto()
            Await VerificarCodigo(True)
        Else
            ' Only the left Ctrl key is checked, so Right Ctrl plus F1 does nothing.
            If (e.KeyboardDevice.IsKeyDown(Key.LeftCtrl)) Then
                If e.Key = Key.F1 Then
                    btnRepararSecuenciales.Visibility = Windows.Visibility.Visible
                End If
            End If
        End If
    End Sub

#End Region

#Region "Click Eventos Menu"
    Private Async Sub BtnAgregarMarca_Click(sender As Object, e As RoutedEventArgs)
        Dim Resultado = PeldenixVentana.Mostrar(New frmMarcas, "Registrar Marcas", Me, 600, 900, False, False, 0, SizeToContent.Manual)
        If IsNothing(Resultado) Then
            Await CargarListaMarcas()
        End If
    End Sub

    Private Async Sub BtnEstadisticas_Click(sender As Object, e As RoutedEventArgs)
        AlbeNor.PeldenixCargando.SetCargando(Me, "Consultando Estadisticas...")


        ' The two queries are awaited one after another, and the loading indicator stays up until
        ' both finish.
        Dim ListaVentasProductos = Await Task.Run(Function() ApiFacturacion.GetProductoVentas(ProductoActual.Codigo, 0, 0))
        Dim ListadoStock = Await Task.Run(Function() ApiFacturacion.GetProductoBodega(ProductoActual.Codigo, 0, 0, True))
        AlbeNor.PeldenixCargando.RemoveCargando(Me)

        ' Only the sales result's status decides success, so the stock list is used without
        ' checking its own status.
        If (ListaVentasProductos.Item1.Resultado = ApiEstado.OK) Then
            Dim P = ProductoActual
            P.ExistenciasBodegas = ListadoStock.Item2
            Dim TituloEstadistica = "Estadisticas del Producto"
            Dim frmProductoEstadistica As New frmProductoEstadisticas
            frmProductoEstadistica.ProductoActual = P
            frmProductoEstadistica.ListadoVentas = ListaVentasProductos.Item2
            ' The menu's instance code is a random number formatted as text.
            Dim MenuContextual As New AlbeNor.PeldenixMenu With {.CodInstanciaActual = New Random().NextDouble().ToString}
            Dim ImagenTabEstadistica As New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Graficar_20x20.png", UriKind.Relative))
            AlbeNor.frmPrincipal.AbrirFormularioEnTab(frmProductoEstadistica, TituloEstadistica, ImagenTabEstadistica, MenuContextual)
        Else
            PeldenixMensaje.Mostrar(ListaVentasProductos.Item1.DetalleTexto, "Error consultando Estadisticas del Producto", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub
#End Region

End Class
