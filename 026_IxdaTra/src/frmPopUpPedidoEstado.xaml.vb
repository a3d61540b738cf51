' Shows a popup with one order's status history and the customer's name, address and phone. The
' caller sets PedidoActual before the control loads. On Loaded, the grid columns are built, then
' the order is fetched in the background and bound to the grid while a loading indicator covers
' the control.
Imports System.Threading.Tasks
Imports System.Windows
Imports RenraVik
Imports AlbeNor

Public Class frmPopUpPedidoEstado
    ''' <summary>
    ''' If this is Nothing when Loaded fires, the columns are still built but no request is made and
    ''' the grid stays empty.
    ''' </summary>
    Public PedidoActual As Pedido
    Private Sub CrearGrillaPedidos()
        Dim lst As New ListaColumnaGrilla
        lst.Add(New ColumnaGrilla With {.Dato = "Hora", .Titulo = "Hora", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center})
        lst.Add(New ColumnaGrilla With {.Dato = "Estado", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        lst.Add(New ColumnaGrilla With {.Dato = "Observaciones", .Titulo = "Observaciones", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        gridPedidoEstado.Columnas = lst
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        CrearGrillaPedidos()
        If IsNothing(PedidoActual) Then Exit Sub
        PeldenixCargando.SetCargando(Me, "Cargando Estados...")
        Await CargarEstados(PedidoActual.Id)
        PeldenixCargando.RemoveCargando(Me)
    End Sub

    Private Async Function CargarEstados(idPedido As Integer) As Task(Of Boolean)
        ' Task.Run keeps the API call off the UI thread; after Await, execution resumes on the UI
        ' thread, so the grid and labels can be set directly.
        Dim Resultado = Await Task.Run(Function() ApiPedidos.GetPedidoPorCodigo(idPedido, False, False, True, False, True))
        ' A non-OK result or a missing order leaves the grid and labels untouched.
        If Resultado.Item1.Resultado = VelraRo.ApiEstado.OK Then
            If Not IsNothing(Resultado.Item2) Then
                gridPedidoEstado.Datos = Resultado.Item2.Estados
                If Not IsNothing(Resultado.Item2.DatosCliente) Then
                    lbNombreCliente.Text = Resultado.Item2.DatosCliente.NombreCompleto
                    lbDireccion.Text = Resultado.Item2.DatosCliente.Direccion
                    lbTelefono.Text = Resultado.Item2.DatosCliente.Telefono
                End If

            End If

        End If
        ' Returns True on every path.
        Return True
    End Function
End Class
