' Fills the lists and grids of the promotion-creation control from API queries. Each loader wraps
' one API call in a Func returning a tuple of ApiResponse and a list, runs it on a thread-pool
' thread with Task.Run, and awaits it. When the response state is Ok it writes the list into
' controls or into the shared fields ListaMarcas and ListaTerceros; otherwise it shows the
' response detail in an error dialog. The two small query classes hold a product code or promotion
' sequence, so the background lambda calls the API with the value captured at construction.
Imports BelneLio
Imports VelraRo
Imports System.Windows
Imports ZalvaBex
Imports System.Windows.Markup
Imports PeldenixOffline
Imports AlbeNor
Imports System.Linq

Partial Public Class frmProductoPromocionesCrear
    Inherits System.Windows.Controls.UserControl
    Implements IObserver

    Private Async Function CargarListaMarcas() As Task(Of Boolean)
        ' The API call sits in a lambda so Task.Run can run it off the UI thread, and the Await
        ' below resumes on the caller's context, where the control can be updated.
        Dim Accion = New Func(Of (ApiResponse, List(Of Marcas)))(Function()
                                                                     Return ApiFacturacion.GetMarcas(Nothing, Nothing)
                                                                 End Function)

        Dim resultado = Await Task.Run(Accion)
        ' On success the same list instance is kept in ListaMarcas and also handed to the
        ' sub-brand lookup box.
        If resultado.Item1.Resultado = ApiEstado.Ok Then
            ListaMarcas = resultado.Item2
            txbSubMarca.ListaDatos = resultado.Item2
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(),
                                 "Error consultando Marcas",
                                 MessageBoxButton.OK,
                                 MessageBoxImage.Error)
        End If

        ' Returns True on both success and error, so a caller cannot tell from the result whether
        ' the load failed.
        Return True
    End Function

    Private Async Function CargarListaPresentaciones(ByVal codigoProducto As String) As Task(Of Boolean)

        Dim rquest = New ConsultarPresentaciones(codigoProducto)

        Dim Accion = New Func(Of (ApiResponse, List(Of ZalvaBex.Presentacion)))(Function()
                                                                                               Return rquest.Consultar()
                                                                                           End Function)

        Dim resultado = Await Task.Run(Accion)
        If resultado.Item1.Resultado = ApiEstado.Ok Then
            ' An empty result leaves the combo's previous ItemsSource and value as they were. A
            ' non-empty one selects the first presentation's code, so a list of three
            ' presentations makes the first one the default.
            If resultado.Item2.Count > 0 Then
                cbxPresentacion.ItemsSource = resultado.Item2
                cbxPresentacion.ValordelControl = resultado.Item2.First().CodigoPresentacion
            End If
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(),
                                 "Error consultando Presentaciones",
                                 MessageBoxButton.OK,
                                 MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Function CargarClientes() As Task(Of Boolean)
        Dim Accion = New Func(Of (ApiResponse, List(Of Cliente)))(Function()
                                                                      Return ApiGeneral.GetTercero(0, Nothing, Nothing)
                                                                  End Function)

        Dim resultado = Await Task.Run(Accion)
        ' Both third-party combos share one list instance, which is also kept in ListaTerceros. As
        ' with presentations, an empty list changes nothing.
        If resultado.Item1.Resultado = ApiEstado.Ok Then
            If resultado.Item2.Count > 0 Then
                CbxTerceroI.ItemsSource = resultado.Item2
                CbxTerceroE.ItemsSource = resultado.Item2
                ListaTerceros = resultado.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(),
                                 "Error consultando Clientes",
                                 MessageBoxButton.OK,
                                 MessageBoxImage.Error)
        End If

        Return True
    End Function

    Private Async Function CargarProductosPorPromocion(ByVal SecuencialPromocion As Integer) As Task(Of Boolean)
        Dim request = New ConsultarListaProductoPromociones(SecuencialPromocion)

        Dim Accion = New Func(Of (ApiResponse, List(Of PrecioPromoConfig)))(Function()
                                                                                Return request.ConsultarLista()
                                                                            End Function)

        Dim resultado = Await Task.Run(Accion)
        If resultado.Item1.Resultado = ApiEstado.Ok Then
            ' Unlike the other loaders, an empty result clears the grid by setting Datos to
            ' Nothing, so rows from a previously loaded promotion do not remain. After an error
            ' the grid keeps whatever it showed before.
            If resultado.Item2.Count > 0 Then
                gridListaProductoPromocion.Datos = resultado.Item2
            Else
                gridListaProductoPromocion.Datos = Nothing
            End If
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(),
                                 "Error Cargando la lista Productos en las Promociones",
                                 MessageBoxButton.OK,
                                 MessageBoxImage.Error)
        End If

        Return True
    End Function

    Private Async Function CargarTiposIva() As Task(Of Boolean)
        Dim Accion = New Func(Of (ApiResponse, List(Of IvaTipo)))(Function()
                                                                      Return ApiFacturacion.GetIvaTipo(0, Nothing, Nothing)
                                                                  End Function)

        Dim resultado = Await Task.Run(Accion)
        If resultado.Item1.Resultado = ApiEstado.Ok Then
            ' The VAT types go only into the tax lookup box and are not kept in a field.
            txbImpuestoAplica.ListaDatos = resultado.Item2
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(),
                                 "Error consultando tipos de iva",
                                 MessageBoxButton.OK,
                                 MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Function CargarTipoIvaCondicionado() As Task(Of Boolean)
        Dim Accion = New Func(Of (ApiResponse, List(Of TipoIvaCondicionado)))(Function()
                                                                                  Return ApiFacturacion.GetTipoIvaCondicionado(0, Nothing, False)
                                                                              End Function)

        Dim resultado = Await Task.Run(Accion)

        If resultado.Item1.Resultado = ApiEstado.Ok Then
            ' The conditioned-tax types are bound directly to gridListaPromocion, even when the
            ' list is empty.
            gridListaPromocion.Datos = resultado.Item2
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(),
                                 "Error consultando Tipos de Impuesto Condicionado",
                                 MessageBoxButton.OK,
                                 MessageBoxImage.Error)
        End If
        Return True
    End Function

End Class

''' <summary>
''' Query of the presentations of one product.
''' </summary>
Public Class ConsultarPresentaciones
    ''' <summary>
    ''' Set once in the constructor and read when Consultar runs, which may be on a background
    ''' thread.
    ''' </summary>
    Private ReadOnly CodigoProducto As String

    Public Sub New(codigoProducto As String)
        Me.CodigoProducto = codigoProducto
    End Sub

    ''' <summary>
    ''' Calls the presentations API with the stored code as a named argument and returns its
    ''' response and list unchanged.
    ''' </summary>
    Public Function Consultar() As (ApiResponse, List(Of ZalvaBex.Presentacion))
        Return ApiFacturacion.GetPresentaciones(codProducto:=CodigoProducto)
    End Function
End Class

''' <summary>
''' Query of the products (price configurations) of one promotion.
''' </summary>
Public Class ConsultarListaProductoPromociones
    ''' <summary>
    ''' Set once in the constructor and used later as the promotion code for the product list query.
    ''' </summary>
    Private ReadOnly SecuencialPromocion As Integer

    Public Sub New(secuencialPromocion As Integer)
        Me.SecuencialPromocion = secuencialPromocion
    End Sub

    ''' <summary>
    ''' Calls the promotion products API with the stored sequence as a named argument and returns
    ''' its tuple without changes.
    ''' </summary>
    Public Function ConsultarLista() As (ApiResponse, List(Of PrecioPromoConfig))
        Return ApiFacturacion.GetListaProductosPromociones(codPromocion:=SecuencialPromocion)
    End Function
End Class
