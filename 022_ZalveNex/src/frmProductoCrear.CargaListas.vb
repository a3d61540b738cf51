' Fills the product-creation control's pick lists from the billing API: brands, tax profiles,
' individualized-product configurations (unfiltered or filtered by type) and products. Each loader
' runs the blocking API call on a worker thread through Task.Run. After the Await, back on the
' calling context, it binds the returned list to a lookup control's ListaDatos only when the call
' reports Ok. When it fails, the loader shows the response's detail text in an error dialog. Every
' loader returns True whatever the outcome, so errors surface only through that dialog.
Imports System.Windows
Imports VelraRo
Imports ZalvaBex
Imports AlbeNor

Partial Public Class frmProductoCrear
    Inherits System.Windows.Controls.UserControl

    Private Async Function CargarListaMarcas() As Task(Of Boolean)

        'CARGAR LISTA MARCAS:
        Dim MarcasRespuesta As (ApiResponse, List(Of Marcas)) = Await Task.Run(Function() ApiFacturacion.GetMarcas(Nothing, Nothing))
        If MarcasRespuesta.Item1.Resultado = ApiEstado.Ok Then
            ' An Ok response with zero rows leaves the control's previous list in place rather
            ' than clearing it.
            If MarcasRespuesta.Item2.Count > 0 Then
                txbMarca.ListaDatos = MarcasRespuesta.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(MarcasRespuesta.Item1.DetalleTexto, "Error consultando Marcas", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
        ' True is returned on the error path as well, after the dialog has been shown.
        Return True

    End Function

    Private Async Function CargarPerfilImpuestos() As Task(Of Boolean)

        'CARGAR PERFIL IMPUESTOS:
        Dim PerfilImpuestosRespuesta As (ApiResponse, List(Of PerfilImpuesto)) = Await Task.Run(Function() ApiFacturacion.GetPerfilImpuesto(0, Nothing))
        If PerfilImpuestosRespuesta.Item1.Resultado = ApiEstado.Ok Then
            If PerfilImpuestosRespuesta.Item2.Count > 0 Then
                txbPerfilImpuestos.ListaDatos = PerfilImpuestosRespuesta.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(PerfilImpuestosRespuesta.Item1.DetalleTexto, "Error consultando Perfil de Impuestos", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
        Return True

    End Function

    Private Async Function CargarProductosIndividualizados() As Task(Of Boolean)

        'CARGAR PRODUCTOS INDIVIDUALIZADOS:
        Dim ProductoConfiguracionINDRespuesta As (ApiResponse, List(Of ProductoConfiguracionIND)) = Await Task.Run(Function() ApiFacturacion.GetProductoConfiguracionIND(0, Nothing))
        If ProductoConfiguracionINDRespuesta.Item1.Resultado = ApiEstado.Ok Then
            If ProductoConfiguracionINDRespuesta.Item2.Count > 0 Then
                txbControlIndividualizado.ListaDatos = ProductoConfiguracionINDRespuesta.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(ProductoConfiguracionINDRespuesta.Item1.DetalleTexto, "Error consultando Productos Individualizados", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
        Return True

    End Function

    ''' <summary>
    ''' TipoConfig selects the filter: "S" keeps configuration types 1 through 4, while "P" and any
    ''' other value keep only type 0. For example, "X" gives valor 0, so only entries with
    ''' TipoConfiguracion = 0 are bound.
    ''' </summary>
    Private Async Function CargarFiltroConfiguracionesIND(TipoConfig As String) As Task(Of Boolean)

        Dim valor As Integer = 0
        Select Case TipoConfig
            Case "P"
                valor = 0
            Case "S"
                valor = 1
            Case Else
                valor = 0
        End Select

        'CARGAR PRODUCTOS INDIVIDUALIZADOS:
        Dim ProductoConfiguracionINDRespuesta As (ApiResponse, List(Of ProductoConfiguracionIND)) = Await Task.Run(Function() ApiFacturacion.GetProductoConfiguracionIND(0, Nothing))
        If ProductoConfiguracionINDRespuesta.Item1.Resultado = ApiEstado.Ok Then
            If ProductoConfiguracionINDRespuesta.Item2.Count > 0 Then
                Dim ListaConfig As New List(Of ProductoConfiguracionIND)
                If valor = 0 Then
                    ListaConfig = ProductoConfiguracionINDRespuesta.Item2.Where(Function(config) config.TipoConfiguracion = 0).ToList
                ElseIf valor = 1 Then
                    ListaConfig = ProductoConfiguracionINDRespuesta.Item2.Where(Function(config) config.TipoConfiguracion >= 1 AndAlso config.TipoConfiguracion <= 4).ToList
                End If
                ' If the filter matches nothing, the control is bound to an empty list, which
                ' differs from the empty-response case that leaves it unchanged.
                txbControlIndividualizado.ListaDatos = ListaConfig
            End If
        Else
            PeldenixMensaje.Mostrar(ProductoConfiguracionINDRespuesta.Item1.DetalleTexto, "Error consultando Productos Individualizados", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
        Return True

    End Function

    Private Async Function CargarListaProductos() As Task(Of Boolean)

        'CARGAR LISTA PRODUCTOS:
        ApiFacturacion.ListaProductos = New List(Of Producto)
        Dim ProductosRespuesta As (ApiResponse, List(Of Producto)) = Await Task.Run(Function() ApiFacturacion.GetProductos(Nothing, Nothing, Nothing, Nothing, 0, 0, 0, 0, Nothing, Nothing, Nothing))
        If ProductosRespuesta.Item1.Resultado = ApiEstado.Ok Then
            ListaProductos = ProductosRespuesta.Item2
            If ListaProductos.Count > 0 Then
                ' The same list instance is bound to both the product and sub-product lookups.
                txbProducto.ListaDatos = ListaProductos
                txbSubProducto.ListaDatos = ListaProductos
            End If
        Else
            PeldenixMensaje.Mostrar(ProductosRespuesta.Item1.DetalleTexto, "Error consultando la Lista de Productos", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
        Return True

    End Function


End Class
