' Lets the user set one fixed price per price list for a product presentation, pick that
' presentation's default list, and view or delete a list's price history. On load it fetches all
' price lists on a background task and shows them in an editable grid with their values cleared.
' It then fills the header fields and builds the grid columns and the delete menu. Focusing a list
' in the upper grid loads that list's history for the product into the lower grid, newest first.
' Deleting a history row and a successful save both reload that history. Producto and
' PresentacionSeleccionada are shared by all these steps and are read from the Loaded handler
' onward.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports ZalvaBex
Imports AlbeNor
Imports System.ComponentModel

Partial Public Class frmPopUpListaPreciosProducto
    Inherits UserControl

    ''' <summary>
    ''' Supplies the code and name shown in the header, and the product code used by the history
    ''' queries and by Guardar.
    ''' </summary>
    Public Property Producto As Producto
    Public Property PresentacionSeleccionada As Presentacion

    ''' <summary>
    ''' Starts empty and is replaced by the fetched lists. It becomes the upper grid's data, and
    ''' Guardar reads the entered values back from that grid's data.
    ''' </summary>
    Private listadoListasPrecios As New List(Of ListaPrecios)

#Region "INICIALIZADORES"

    Private Sub CargarImagenesFormulario()
        ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    Private Sub CargarDatos()
        If Not IsNothing(Producto) Then
            txbCodigoProducto.ValordelControl = Producto.Codigo
            txbNombreProducto.ValordelControl = Producto.Nombre
        End If

        If Not IsNothing(PresentacionSeleccionada) Then
            txbCodigoPresentacion.ValordelControl = PresentacionSeleccionada.CodigoPresentacion
            txbNombrePresentacion.ValordelControl = PresentacionSeleccionada.Descripcion
        End If

        ' Shows the presentation's current list number as text. Guardar parses it back with
        ' Integer.TryParse, so a non-numeric value is sent as 0.
        txbListaPrecioPredeterminada.ValordelControl = CStr(PresentacionSeleccionada.ListaPrecio)
        ' Today's date is the default start date given to every new price in Guardar.
        txbFechaAplica.ValordelControl = Date.Today
    End Sub

    Private Sub AsignarValorGrilla()

        ' Zeroes the three values that come from the API. Rows the user does not touch then stay
        ' at zero, and Guardar skips them.
        listadoListasPrecios.ForEach(Sub(item)
                                         item.Porcentaje = 0
                                         item.PorcentajeMedio = 0
                                         item.PorcentajeMaximo = 0
                                     End Sub
        )

        gridListaPrecios.Datos = listadoListasPrecios
        gridListaPrecios.RefrescarDatos()
    End Sub
    ''' <summary>
    ''' Only the Valor column, bound to PorcentajeMedio, is editable. That single figure is the one
    ''' Guardar sends for each list.
    ''' </summary>
    Private Sub CrearColumnasGrillaListaPrecios()
        Dim columnas As New ListaColumnaGrilla

        columnas.Add(New ColumnaGrilla() With {.Dato = "NumeroLista", .Titulo = "Lista", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla() With {.Dato = "Nombre", .Titulo = "Nombre de la Lista", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        columnas.Add(New ColumnaGrilla() With {.Dato = "TextoFormaCalculo", .Titulo = "Tipo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla() With {.Dato = "TextoAplicaSobre", .Titulo = "Aplica", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla() With {.Dato = "PorcentajeMedio", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Editable = True})


        gridListaPrecios.Columnas = columnas
    End Sub
    ''' <summary>
    ''' The lower grid shows PrecioProducto rows from the history query, with minimum, medium and
    ''' maximum values and who registered them.
    ''' </summary>
    Private Sub CrearGrillaListaPreciosHistorico()
        Dim columnas As New ListaColumnaGrilla
        columnas.Add(New ColumnaGrilla() With {.Dato = "FechaInicio", .Titulo = "Fecha Inicio", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla() With {.Dato = "ValorMinimo", .Titulo = "Valor Minimo", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla() With {.Dato = "ValorMedio", .Titulo = "Valor Medio", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla() With {.Dato = "ValorMaximo", .Titulo = "Valor Maximo", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla() With {.Dato = "Usuario", .Titulo = "Usuario", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .AutoAncho = True})
        columnas.Add(New ColumnaGrilla() With {.Dato = "FechaRegistro", .Titulo = "Fecha Reg.", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        gridHistoricoPrecios.Columnas = columnas
    End Sub

    ''' <summary>
    ''' Adds an Eliminar entry to the lower grid's menu. Clicking it deletes the selected history
    ''' row.
    ''' </summary>
    Private Sub CrearBotonesGrillas()
        Dim quitarListaPrecio As New DevExpress.Xpf.Bars.BarButtonItem With {.Content = "Eliminar", .Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))}
        AddHandler quitarListaPrecio.ItemClick, AddressOf MenuQuitarListaPrecio_ItemClick
        gridHistoricoPrecios.AccionesMenu.Add(quitarListaPrecio)
    End Sub
    Private Sub MenuQuitarListaPrecio_ItemClick(sender As Object, e As DevExpress.Xpf.Bars.ItemClickEventArgs)
        ' The selection may be Nothing when no row is selected, and QuitarPrecioProducto returns
        ' early in that case.
        Dim precioActual = DirectCast(gridHistoricoPrecios.ItemSeleccionado, PrecioProducto)
        QuitarPrecioProducto(precioActual)
    End Sub

    ''' <summary>
    ''' Runs when focus moves to another list in the upper grid, so the lower grid follows the
    ''' focused list.
    ''' </summary>
    Private Sub gridListaPrecios_EnfocaItem(sender As Object, e As EventArgs)
        CargarHistoricoPrecioItem()
    End Sub

    Private Sub CargarHistoricoPrecioItem()
        ' CargarListaPrecioHistorio reads NumeroLista and Nombre from this list to build its query
        ' and its title.
        Dim precioActual = DirectCast(gridListaPrecios.ItemSeleccionado, ListaPrecios)
        CargarListaPrecioHistorio(Producto.Codigo, precioActual)
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
#End Region
#Region "MAIN CONTROL"


    ''' <summary>
    ''' The loading indicator covers only the fetch. CargarListaPrecios sets the default-list
    ''' selector's ListaDatos before CargarDatos sets that selector's value.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)


        PeldenixCargando.SetText("Cargando Lista de Precios...", Me)
        Await CargarListaPrecios()
        PeldenixCargando.RemoveCargando(Me)
        CargarDatos()
        CrearColumnasGrillaListaPrecios()
        CrearGrillaListaPreciosHistorico()
        CrearBotonesGrillas()
        CargarImagenesFormulario()
    End Sub

    ''' <summary>
    ''' GetListaPrecios runs on a thread-pool task. On a non-OK result nothing is assigned and the
    ''' grid stays empty. The function returns True in both cases.
    ''' </summary>
    Private Async Function CargarListaPrecios() As Task(Of Boolean)

        Dim listado = Await Task.Run(Function() As (res As ApiResponse, listado As List(Of ListaPrecios))
                                         Return ApiFacturacion.GetListaPrecios(0, True, Nothing, 0, Nothing)
                                     End Function)
        If listado.res.Resultado = ApiEstado.OK Then
            listadoListasPrecios = listado.listado
            txbListaPrecioPredeterminada.ListaDatos = listadoListasPrecios
            AsignarValorGrilla()
        End If
        Return True
    End Function

    ''' <summary>
    ''' Asks for a Yes/No confirmation before deleting. On OK it reloads the history, and on failure
    ''' it shows the API's detail text.
    ''' </summary>
    Private Async Sub QuitarPrecioProducto(precioActual As PrecioProducto)

        Dim precioEliminar = precioActual

        If IsNothing(precioEliminar) Then
            Return
        End If

        Dim mensaje = PeldenixMensaje.Mostrar("¿Esta seguro que desea eliminar el item seleccionado?", "Confirmacion", Windows.MessageBoxButton.YesNo, Windows.MessageBoxImage.Question)
        If (mensaje = Windows.MessageBoxResult.Yes) Then
            Dim Resultado = Await Task.Run(Function() As (ApiResponse, String)
                                               Return ApiFacturacion.EliminarPrecioProducto(precioEliminar)
                                           End Function)
            If (Resultado.Item1.Resultado = ApiEstado.OK) Then

                ' Takes the list that is still focused in the upper grid, so the refreshed history
                ' belongs to that list.
                Dim listaSeleccionada As ListaPrecios = Me.gridListaPrecios.ItemSeleccionado

                ' Uses the product code stored on the deleted row, together with the focused list.
                CargarListaPrecioHistorio(precioEliminar.Producto, listaSeleccionada)



            Else
                PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto, "Error eliminando precio", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
            End If
        End If

    End Sub

    ''' <summary>
    ''' As an Async Sub it is not awaited by its callers. The title is set before the fetch. On a
    ''' non-OK result the lower grid keeps its previous rows.
    ''' </summary>
    Private Async Sub CargarListaPrecioHistorio(codigoProducto As String, lista As ListaPrecios)

        Me.gridHistoricoPrecios.Titulo = "Historico de Precios" & " Lista: " & lista.NumeroLista & " " & lista.Nombre
        PeldenixCargando.SetCargando(Me, "Cargando Historico Precios...")
        Dim listadoHistoricoPrecios = Await Task.Run(Function() As (ApiResponse, List(Of PrecioProducto))
                                                         Return ApiFacturacion.GetListasPreciosProductos(lista.NumeroLista, codigoProducto, 0, Nothing)
                                                     End Function)
        PeldenixCargando.RemoveCargando(Me)
        If listadoHistoricoPrecios.Item1.Resultado = ApiEstado.OK Then
            Dim listaOrdenada = listadoHistoricoPrecios.Item2
            ' Sorts by FechaInicio descending, so a price starting on the first of the month is
            ' listed above one that started the month before.
            gridHistoricoPrecios.Datos = listaOrdenada.OrderByDescending(Function(l) l.FechaInicio).ToList
        End If

    End Sub

    ''' <summary>
    ''' Saves the default list, then gathers one row per price list with a non-zero value and sends
    ''' them all in one request. It reports success or failure, and on success reloads the focused
    ''' list's history.
    ''' </summary>
    Private Async Function Guardar() As Task

        Dim nuevosPreciosFijos As New List(Of NuevosPreciosFijosProductos)
        Dim ListaPredeterminada As Integer = 0
        Integer.TryParse(txbListaPrecioPredeterminada.ValordelControl, ListaPredeterminada)
        ' The default list is updated on every save, even when no list has a new value. This call
        ' runs before the price rows are gathered; a failure is shown, and it does not stop the
        ' rest of the save.
        Dim resultadoActualizaLista = Await Task.Run(Function() As (ApiResponse, String)
                                                         Return ApiFacturacion.ActualizarListaPrecioPresentacion(ListaPredeterminada, Producto.Codigo, PresentacionSeleccionada.CodigoPresentacion)
                                                     End Function)
        If resultadoActualizaLista.Item1.Resultado <> ApiEstado.OK Then
            PeldenixMensaje.Mostrar(resultadoActualizaLista.Item1.DetalleTexto, "Error al guardar", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
        End If


        For Each lista As ListaPrecios In gridListaPrecios.Datos

            ' A row whose three values are all still zero is left out of the request.
            If CBool(lista.Porcentaje > 0 Or lista.PorcentajeMedio > 0 Or lista.PorcentajeMaximo) Then
                ' All three new prices take PorcentajeMedio, so entering 12.5 in Valor sends 12.5
                ' as the minimum, medium and maximum, starting on the Fecha Aplica date.
                nuevosPreciosFijos.Add(New NuevosPreciosFijosProductos With {
                                       .Lista = lista.NumeroLista,
                                       .Producto = Producto.Codigo,
                                       .Presenta = PresentacionSeleccionada.CodigoPresentacion,
                                       .PrecioMinimoNuevo = lista.PorcentajeMedio,
                                       .PrecioMedioNuevo = lista.PorcentajeMedio,
                                       .PrecioMaximoNuevo = lista.PorcentajeMedio,
                                       .FechaInicio = txbFechaAplica.ValordelControl
                                       })
            End If

        Next


        ' When no list has a value there is no request and no further message. Only the default-list
        ' update above has taken place.
        If nuevosPreciosFijos.Count > 0 Then

            ' The loading indicator is shown only while the price request runs, and not during the
            ' default-list update above.
            PeldenixCargando.SetCargando(Me, "Guardando...")

            Dim resultadoNuevoPrecio = Await Task.Run(Function() As ApiResponse
                                                          Return ApiFacturacion.GuardarPreciosFijosProductosPorListaPrecio(nuevosPreciosFijos)
                                                      End Function)
            PeldenixCargando.RemoveCargando(Me)

            If resultadoNuevoPrecio.Resultado = ApiEstado.OK Then
                PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Information)
                ' Reloads the history for the list focused in the upper grid, so the saved price
                ' for that list appears in the lower grid.
                CargarHistoricoPrecioItem()

            Else
                PeldenixMensaje.Mostrar(resultadoNuevoPrecio.DetalleTexto, "Error al guardar", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
            End If

        End If

    End Function

    ''' <summary>
    ''' Async Sub event handler, so Guardar runs without blocking the click, and its messages come
    ''' from Guardar itself.
    ''' </summary>
    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Await Guardar()
    End Sub
#End Region

End Class
