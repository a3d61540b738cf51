' A popup that lets the user pick detail rows from an order, a remision or a cotizacion (chosen by
' TipoDocumento) and returns them as an inventory document. On load it builds the columns, awaits
' the warehouse list, derives TipoDoc from EsCliente and fills the left grid with the document's
' Movimientos. The right grid starts with an empty list of the same row type. Selecting, dropping
' or adding moves row objects between the two grids' data lists, and each change runs Actualizar
' to re-total the right grid. Accept turns the right grid's rows into MovimientoInventario
' entries, each with a cost center looked up from the warehouses, and closes with that document.
Imports System.Threading
Imports System.Windows
Imports System.Windows.Controls
Imports VelraRo
Imports ZalvaBex
Imports AlbeNor

Public Class frmPopUpItemsSeleccionar
    ''' <summary>
    ''' Only "Orden", "Remision" and "Cotizacion" are handled; any other value leaves both grids
    ''' without data, so Accept does nothing.
    ''' </summary>
    Public Property TipoDocumento As String
    ''' <summary>
    ''' Untyped, so Tercero, Vendedor and TerceroObjeto resolve at runtime; it must be the query
    ''' type matching TipoDocumento or the casts in UserControl_Loaded throw.
    ''' </summary>
    Public Property DocumentoConsulta
    ''' <summary>
    ''' 0 gives TipoDoc "D" and adds the VrNoBase column for orders; any other value gives "C".
    ''' </summary>
    Public Property EsCliente As Integer

    ''' <summary>
    ''' Set once on load, then passed to ToMovimientoInv for order rows and to the value-editing
    ''' popup.
    ''' </summary>
    Dim TipoDoc As String
    ''' <summary>
    ''' Stays empty if loading fails, and then AsignarCC returns 0 for every row.
    ''' </summary>
    Dim ListaBodegas As New List(Of Bodegas)

    ''' <summary>
    ''' One ListaColumnaGrilla object is built and assigned to both grids; the right grid receives
    ''' it after any extra columns are appended.
    ''' </summary>
    Private Sub CrearGrillaItemsCompra()
        Dim Listca As ListaColumnaGrilla

        Dim DefinicionColumnas As New ListaColumnaGrilla
        DefinicionColumnas.Add(New ColumnaGrilla With {.Dato = "Item", .Titulo = "Item", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})

        DefinicionColumnas.Add(New ColumnaGrilla With {.Dato = "Bodega", .Titulo = "Bod", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        DefinicionColumnas.Add(New ColumnaGrilla With {.Dato = "Producto", .Titulo = "Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Listca = DefinicionColumnas

        ' Cotizacion rows expose different property names than order and remision rows, so each
        ' branch binds different Dato names under the same titles.
        If TipoDocumento = "Cotizacion" Then
            Listca.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
            Listca.Add(New ColumnaGrilla With {.Dato = "CantidadPresentacion", .Titulo = "Cant", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
            Listca.Add(New ColumnaGrilla With {.Dato = "DescPresenta", .Titulo = "Presentacion", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
            Listca.Add(New ColumnaGrilla With {.Dato = "ValorUnidad", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
            Listca.Add(New ColumnaGrilla With {.Dato = "ValorIva", .Titulo = "Valor Imp", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        Else
            Listca.Add(New ColumnaGrilla With {.Dato = "Descripcion", .Titulo = "Nombre Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
            Listca.Add(New ColumnaGrilla With {.Dato = "CantPres", .Titulo = "Cant", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
            Listca.Add(New ColumnaGrilla With {.Dato = "Presenta", .Titulo = "Presentacion", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
            Listca.Add(New ColumnaGrilla With {.Dato = "Valor", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
            Listca.Add(New ColumnaGrilla With {.Dato = "ValIva", .Titulo = "Valor Imp", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        End If
        If TipoDocumento = "Orden" And EsCliente = 0 Then Listca.Add(New ColumnaGrilla With {.Dato = "VrNoBase", .Titulo = "Valor No Base", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        Listca.Add(New ColumnaGrilla With {.Dato = "ValorTotalFinal", .Titulo = "Total", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        gridItemsCompra.Columnas = Listca

        ' For supplier orders, the columns already declared on the right grid are appended after
        ' the shared ones before the list is assigned to it.
        If TipoDocumento = "Orden" And EsCliente = 0 Then
            For Each ColumnaAdicional In gridItemsIngresados.Columnas
                Listca.Add(ColumnaAdicional)
            Next
        End If

        gridItemsIngresados.Columnas = Listca
    End Sub

    ''' <summary>
    ''' Each branch casts Movimientos to the typed list for its document kind; a different list type
    ''' throws at runtime. The right grid gets a new empty list of the same element type so later
    ''' Add, Remove and GetDocumento's cast work.
    ''' </summary>
    Private Sub SetDocumento(ByVal documento As Object)
        txbProveedor.ValordelControl = documento.TerceroObjeto.NombreTerceroConIdentificacion
        txbOrden.ValordelControl = documento.TipoComp & " - " & documento.IdTipoComp & " - " & documento.Seccomp

        Select Case TipoDocumento
            Case "Orden"
                Dim Detalles As List(Of OrdenDetalle) = documento.Movimientos
                gridItemsCompra.Datos = Detalles
                gridItemsIngresados.Datos = New List(Of OrdenDetalle)
            Case "Remision"
                Dim Detalles As List(Of RemisionDetalle) = documento.Movimientos
                gridItemsCompra.Datos = Detalles
                gridItemsIngresados.Datos = New List(Of RemisionDetalle)
            Case "Cotizacion"
                Dim Detalles As List(Of CotizacionMovimiento) = documento.Movimientos
                gridItemsCompra.Datos = Detalles
                gridItemsIngresados.Datos = New List(Of CotizacionMovimiento)
        End Select
    End Sub

    ''' <summary>
    ''' An empty list shows $0.00. The sum is held in a Decimal, so a sum of 3000.8 is shown as
    ''' $3,000.80, with the current culture's separators.
    ''' </summary>
    Private Sub CalcularTotal(ByVal lista As List(Of Object))
        ' Each ValorTotalFinal is read late-bound and converted with CDec, so a row whose value
        ' can't convert throws here.
        Dim Total As Decimal = lista.Sum(Function(o) CDec(o.ValorTotalFinal))
        txbTotal.ValordelControl = Total.ToString("$#,##0.00")
    End Sub

    Private Sub GridItemsCompra_ArrastroAfueraGrid(sender As Object, e As DevExpress.Xpf.Core.DragRecordOverEventArgs)
        ' Allows a copy effect while a row is dragged over this grid; Handled stops the default
        ' drag handling.
        e.Effects = DragDropEffects.Copy
        e.Handled = True
    End Sub
    Private Sub GridItemsIngresados_ArrastroAfueraGrid(sender As Object, e As DevExpress.Xpf.Core.DragRecordOverEventArgs)
        e.Effects = DragDropEffects.Copy
        e.Handled = True
    End Sub

    ''' <summary>
    ''' After a drop into the right grid, only the total is recomputed.
    ''' </summary>
    Private Sub GridItemsIngresados_TerminaDeArrastrarFila(sender As Object, e As DevExpress.Xpf.Core.DropRecordEventArgs)
        Actualizar()
    End Sub

    Private Sub GridItemsIngresados_CambioDatosGrid(sender As Object, e As EventArgs)
        Actualizar()
    End Sub


    ''' <summary>
    ''' Moves the selected row object from the left list to the right one, refreshes both grids and
    ''' clears focus with SetItemEnfocado(-1, 0) before re-totalling.
    ''' </summary>
    Private Sub AgregarItem()
        Dim ItemSeleccionado = gridItemsCompra.ItemSeleccionado
        gridItemsIngresados.Datos.Add(ItemSeleccionado)
        gridItemsCompra.Datos.remove(ItemSeleccionado)
        gridItemsIngresados.RefrescarDatos()
        gridItemsCompra.RefrescarDatos()
        gridItemsCompra.SetItemEnfocado(-1, 0)
        Actualizar()
    End Sub

    Private Sub GridItemsCompra_SeleccionaItem(sender As Object, e As EventArgs)
        AgregarItem()
    End Sub

    ''' <summary>
    ''' Mirror of AgregarItem, moving the selected row from the right grid back to the left.
    ''' </summary>
    Private Sub RemoverItem()
        Dim ItemSeleccionado = gridItemsIngresados.ItemSeleccionado
        gridItemsCompra.Datos.Add(ItemSeleccionado)
        gridItemsIngresados.Datos.remove(ItemSeleccionado)
        gridItemsCompra.RefrescarDatos()
        gridItemsIngresados.RefrescarDatos()
        gridItemsIngresados.SetItemEnfocado(-1, 0)
        Actualizar()
    End Sub

    Private Sub GridItemsIngresados_SeleccionaItem(sender As Object, e As EventArgs)
        RemoverItem()
    End Sub

    Private Sub AgregarTodos()
        ' Only rows that pass the left grid's current filter are moved; when none pass, nothing
        ' changes and the total is not recomputed.
        Dim Filtrados = gridItemsCompra.GetDatosFiltrados(Of Object)()
        If Filtrados.Count > 0 Then
            For Each item In Filtrados
                gridItemsIngresados.Datos.Add(item)
                gridItemsCompra.Datos.remove(item)
            Next
            gridItemsCompra.RefrescarDatos()
            gridItemsIngresados.RefrescarDatos()
            Actualizar()
        End If
    End Sub

    Private Sub BtnAgregar_Click(sender As Object, e As RoutedEventArgs)
        AgregarTodos()
    End Sub

    ''' <summary>
    ''' Columns are built and the warehouse list is awaited before the grids are filled. As an Async
    ''' Sub it returns to the caller at the first Await.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        CrearGrillaItemsCompra()
        Await CargarBodegas()
        TipoDoc = IIf(EsCliente = 0, "D", "C")

        Select Case TipoDocumento
            Case "Orden"
                ' Assigning the untyped DocumentoConsulta to a typed variable casts it and throws
                ' if the type differs.
                Dim Orden As OrdenCompraConsulta = DocumentoConsulta
                SetDocumento(Orden)
            Case "Remision"
                Dim Remision As RemisionConsulta = DocumentoConsulta
                SetDocumento(Remision)
            Case "Cotizacion"
                Dim Cotizacion As CotizacionConsulta = DocumentoConsulta
                SetDocumento(Cotizacion)
        End Select
    End Sub

    ''' <summary>
    ''' GetBodegas runs on a thread-pool thread. Item1 carries the status and Item2 the list. The
    ''' function returns True in both branches; on failure it shows a message and ListaBodegas keeps
    ''' its previous value.
    ''' </summary>
    Private Async Function CargarBodegas() As Task(Of Boolean)
        Dim result = Await Task.Run(Function()
                                        Return ApiFacturacion.GetBodegas(0, Parametros.OficinaIngreso.Codigo, True)
                                    End Function)

        If result.Item1.Resultado = ApiEstado.Ok Then
            ListaBodegas = result.Item2
        Else
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto, "Error cargando Bodegas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns the Centrocosto of the first warehouse whose Codigo equals bodega, or 0 if the list
    ''' is empty or nothing matches. With warehouses 1→10 and 3→25, bodega 3 gives 25 and bodega 7
    ''' gives 0.
    ''' </summary>
    Private Function AsignarCC(ByVal bodega As Integer) As Integer
        Dim CC As Integer = 0
        If ListaBodegas.Count > 0 Then
            Dim ListaBodegasFiltradas As List(Of Bodegas) = ListaBodegas.Where(Function(b) b.Codigo = bodega).ToList
            If ListaBodegasFiltradas.Count > 0 Then CC = ListaBodegasFiltradas.First.Centrocosto
        End If
        Return CC
    End Function


    ''' <summary>
    ''' Converts every row in the right grid's data, filtered or not, into a movement with a cost
    ''' center. Order rows take their direction from TipoDoc, while remision and cotizacion rows are
    ''' forced to "C". Tercero and Vendedor are copied only when greater than 0; otherwise the new
    ''' document keeps its defaults.
    ''' </summary>
    Private Function GetDocumento() As Object
        Dim Items As Object = gridItemsIngresados.Datos
        Dim _Documento As New DocumentoInventario
        Dim _movimiento As MovimientoInventario

        Select Case TipoDocumento
            Case "Orden"
                ' Throws if the right grid's data isn't a List(Of OrdenDetalle); SetDocumento is
                ' what guarantees the type.
                Dim Movimientos As List(Of OrdenDetalle) = Items
                If Movimientos.Count > 0 Then
                    For Each item In Movimientos
                        _movimiento = item.ToMovimientoInv(TipoDoc)
                        _movimiento.CC = AsignarCC(item.Bodega)
                        _Documento.Movimientos.add(_movimiento)
                    Next
                End If
                If DocumentoConsulta.Tercero > 0 Then _Documento.Tercero = DocumentoConsulta.Tercero
                If DocumentoConsulta.Vendedor > 0 Then _Documento.Vendedor = DocumentoConsulta.Vendedor

            Case "Remision"

                Dim Movimientos As List(Of RemisionDetalle) = Items
                If Movimientos.Count > 0 Then
                    For Each item In Movimientos
                        _movimiento = item.ToMovimientoInv
                        _movimiento.DC = "C"
                        _movimiento.CC = AsignarCC(item.Bodega)
                        _Documento.Movimientos.add(_movimiento)
                    Next
                End If
                If DocumentoConsulta.Tercero > 0 Then _Documento.Tercero = DocumentoConsulta.Tercero
                ' Copied even when empty or zero, unlike Tercero and Vendedor.
                _Documento.TerceroEstablecimiento = DocumentoConsulta.TerceroEstablecimiento
                If DocumentoConsulta.Vendedor > 0 Then _Documento.Vendedor = DocumentoConsulta.Vendedor

            Case "Cotizacion"

                ' Cotizaciones copy no Tercero, only Vendedor.
                Dim Movimientos As List(Of CotizacionMovimiento) = Items
                If Movimientos.Count > 0 Then
                    For Each item In Movimientos
                        _movimiento = item.ToMovimientoInv
                        _movimiento.DC = "C"
                        _movimiento.CC = AsignarCC(item.Bodega)
                        _Documento.Movimientos.add(_movimiento)
                    Next
                End If
                If DocumentoConsulta.Vendedor > 0 Then _Documento.Vendedor = DocumentoConsulta.Vendedor

        End Select

        Return _Documento
    End Function

    Private Sub BtnAceptar_Click(sender As Object, e As RoutedEventArgs)
        ' An empty list still produces a document with no movements.
        If Not IsNothing(gridItemsIngresados.Datos) Then
            Dim Documento As DocumentoInventario = GetDocumento()
            PeldenixVentana.Cerrar(Documento, Me)
        End If
    End Sub


    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        ' Closing with Nothing tells the opener that nothing was chosen.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub BtnEditar_Click(sender As Object, e As RoutedEventArgs)
        ' The row comes from the button's Tag and is cast to OrdenDetalle, so this edit works only
        ' for order rows. A Nothing result from the popup leaves the row unchanged.
        Dim boton As Button = CType(sender, Button)
        Dim Item As OrdenDetalle = boton.Tag
        Dim Identificacion = DocumentoConsulta.TerceroObjeto.Identificacion
        Dim ItemModificado As OrdenDetalle = PeldenixVentana.Mostrar(New frmPopUpItemsEdicionValores With {.DetalleAEditar = Item, .TipoDoc = TipoDoc, .Tercero = Identificacion}, "Edición de Valores", Me, 0, 0, False, False, 0)
        If Not IsNothing(ItemModificado) Then
            ' Writes the edited values into the row object itself, whatever its place in the
            ' sorted or filtered grid, then refreshes the grid and recalculates the total.
            Item.CantPres = ItemModificado.CantPres
            Item.Valor = ItemModificado.Valor
            Item.ValIva = ItemModificado.ValIva
            Item.ValorTotalFinal = ItemModificado.ValorTotalFinal
            gridItemsIngresados.RefrescarDatos()
            Actualizar()
        End If
    End Sub

    ''' <summary>
    ''' As an Async Sub it returns to the calling event handler at the Await. About 100 ms later it
    ''' resumes on the UI context and reads the right grid's filtered rows, so rows hidden by a
    ''' filter are left out of the total.
    ''' </summary>
    Private Async Sub Actualizar()
        Await Task.Run(
                Sub()
                    Thread.Sleep(100)
                End Sub)
        Dim ListaFiltrada = gridItemsIngresados.GetDatosFiltrados(Of Object)()
        CalcularTotal(ListaFiltrada)
    End Sub
End Class
