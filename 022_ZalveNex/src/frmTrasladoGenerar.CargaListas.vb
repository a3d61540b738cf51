' Loads the transfer form's lookup lists by running each API query on a background thread with
' Task.Run and then handing the results to the form's search boxes, the movement panel or
' class-level lists. Each loader checks the response status and shows an error message box when it
' is not OK. Each loader returns True in every path. ListaBodegas and ListaComprobantes are fields
' shared with the rest of the class. Picking a grid row makes it the current movement and loads it
' into the movement panel.
Imports System.Windows
Imports System.Windows.Controls
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports AlbeNor

Partial Public Class frmTrasladoGenerar
    Inherits UserControl
    Implements IObserver

    Private Async Function CargarCuentas() As Task(Of Boolean)
        ' The query runs off the UI thread, and the Await continuation resumes on the UI context,
        ' so the control assignments below can touch WPF controls directly.
        Dim respuesta = Await Task.Run(Function() ApiContabilidad.GetPlanDeCuentas(Nothing, Nothing, Nothing, Nothing, True, True, 0, Nothing, Nothing, Nothing, Nothing, Nothing))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            ' An OK but empty result leaves the box's previous ListaDatos untouched instead of
            ' clearing it.
            If respuesta.Item2.Count > 0 Then
                txbCuenta.ListaDatos = respuesta.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
        Return True
    End Function

    Private Async Function CargarOficinas() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0L, False))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            If respuesta.Item2.Count > 0 Then
                txbOficinaOrigen.ListaDatos = respuesta.Item2
                ' Origin and destination boxes receive the same list object.
                txbOficinaDestino.ListaDatos = respuesta.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
        Return True
    End Function

    Private Async Function CargarBodegas() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ApiFacturacion.GetBodegas(0, 0, True, Nothing))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            ' There is no emptiness check here, so an OK empty result still replaces ListaBodegas.
            ListaBodegas = respuesta.Item2
            pnlMovimiento.txbBodega.ListaDatos = ListaBodegas
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
        Return True
    End Function

    Private Async Function CargarComprobantes() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ApiContabilidad.GetComprobante(Nothing, 0, 0, True, 8, False, False))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            ' Only stored in the field; nothing in this method binds it to a control.
            ListaComprobantes = respuesta.Item2
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
        Return True
    End Function

    Private Async Function CargarListaProductos() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ApiFacturacion.GetProductos(Nothing, True, Nothing, Nothing, 0, 0, 0, 0, Nothing, Nothing, Nothing))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            If respuesta.Item2.Count > 0 Then
                pnlMovimiento.ListaProductos = respuesta.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error consultando la Lista de Productos", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
        Return True
    End Function

    Private Async Sub gridMovimientos_SeleccionaItem(sender As Object, e As EventArgs)
        Dim movimiento = DirectCast(gridMovimientos.ItemSeleccionado, MovimientoInventario)
        ' An empty selection is ignored, leaving MovimientoActual as it was.
        If Not IsNothing(movimiento) Then
            MovimientoActual = movimiento
            ' This sets ProductoDescripcion from NombreProducto before the object is handed to the
            ' panel.
            MovimientoActual.ProductoDescripcion = movimiento.NombreProducto
            Await pnlMovimiento.CargarMovimientoEnForm(MovimientoActual)
        End If
    End Sub
End Class
