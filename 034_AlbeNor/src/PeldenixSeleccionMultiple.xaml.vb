' Shows products, services, categories or brands as checkable rows in a grid and returns the
' checked originals when the window closes. On first load, TipoLista decides how ListaDatos is
' wrapped into ObjetoSelect rows, and those rows become the grid's data. Entries from
' PreSeleccionados and DatosGrilla are then marked on a worker thread while a loading overlay is
' shown. The search box, the two selected/unselected checkboxes and the mark/unmark-all buttons
' all act on that one shared row list, and accepting turns the checked rows back into their
' original objects.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Threading
Imports DevExpress.Data
Imports ZalvaBex

Partial Public Class PeldenixSeleccionMultiple
    Inherits UserControl

    ''' <summary>
    ''' Picks the branch in every Select Case: "Producto", "Servicio", "Categoria" or "Marca".
    ''' "Servicio" rows are Producto objects too. It must be set before the control loads.
    ''' </summary>
    Public Property TipoLista As String
    ''' <summary>
    ''' Must be a List(Of Producto), List(Of Categorias) or List(Of Marcas) matching TipoLista,
    ''' otherwise DirectCast throws InvalidCastException.
    ''' </summary>
    Public Property ListaDatos As Object
    ''' <summary>
    ''' Same list type as ListaDatos; its entries are matched to rows by code only.
    ''' </summary>
    Public Property PreSeleccionados As Object
    ''' <summary>
    ''' Read late-bound through Count and index, and only used when its first item is a
    ''' TipoIvaCondicionadoConfiguracion.
    ''' </summary>
    Public Property DatosGrilla As Object
    ''' <summary>
    ''' Set at the end of the first load, so later Loaded events do not rebuild the grid and
    ''' checkbox filter changes before then are ignored.
    ''' </summary>
    Private CargoForm As Boolean
    ''' <summary>
    ''' The same wrapper objects are bound to the grid, so changing Seleccionado here or by a tick
    ''' in the grid changes what accept collects.
    ''' </summary>
    Private ListaSeleccionable As List(Of ObjetoSelect) = New List(Of ObjetoSelect)

    ''' <summary>
    ''' Time of the most recent keystroke, used to debounce the search filter.
    ''' </summary>
    Private FechaInicio As Date
    ''' <summary>
    ''' Assigned only when accepting, so cancel passes Nothing unless accept already ran.
    ''' </summary>
    Private ListaSeleccionados As Object

    ''' <summary>
    ''' Columns bind by property name to ObjetoSelect. Only the checkbox column is editable, so user
    ''' ticks write straight into Seleccionado.
    ''' </summary>
    Private Sub CrearColumnasGrilla()
        Dim Lista As New ListaColumnaGrilla
        Lista.Add(New ColumnaGrilla With {.Dato = "Seleccionado",
            .Titulo = "Seleccionar",
            .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Editable = True})
        Lista.Add(New ColumnaGrilla With {.Dato = "Valor",
            .Titulo = "Codigo",
            .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        Lista.Add(New ColumnaGrilla With {.Dato = "Texto",
            .Titulo = "Descripción",
            .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .AutoAncho = True})
        gridItems.Columnas = Lista
    End Sub

    ''' <summary>
    ''' Each row keeps the source item in ObjetoCompleto so accept can hand back the original
    ''' object. An unknown TipoLista leaves the previous list, initially empty, bound to the grid.
    ''' </summary>
    Private Sub ConvertirLista()
        Select Case TipoLista
            Case "Producto"
                Dim ListaTemp = DirectCast(ListaDatos, List(Of Producto))
                ListaSeleccionable = ListaTemp.Select(Function(p) New ObjetoSelect With {.Valor = p.Codigo, .Texto = p.Nombre, .Seleccionado = False, .ObjetoCompleto = p}).ToList
            Case "Servicio"
                Dim ListaTemp = DirectCast(ListaDatos, List(Of Producto))
                ListaSeleccionable = ListaTemp.Select(Function(p) New ObjetoSelect With {.Valor = p.Codigo, .Texto = p.Nombre, .Seleccionado = False, .ObjetoCompleto = p}).ToList
            Case "Categoria"
                Dim ListaTemp = DirectCast(ListaDatos, List(Of Categorias))
                ListaSeleccionable = ListaTemp.Select(Function(p) New ObjetoSelect With {.Valor = p.CodigoCategoria, .Texto = p.NombreCategoria, .Seleccionado = False, .ObjetoCompleto = p}).ToList
            Case "Marca"
                Dim ListaTemp = DirectCast(ListaDatos, List(Of Marcas))
                ListaSeleccionable = ListaTemp.Select(Function(p) New ObjetoSelect With {.Valor = p.CodigoMarca, .Texto = p.NombreMarca, .Seleccionado = False, .ObjetoCompleto = p}).ToList
        End Select
        gridItems.Datos = ListaSeleccionable
    End Sub

    Private Function CheckearPreseleccionados() As Boolean
        ' The type-name test on item 0 decides whether the whole list is cast, so a mixed list
        ' would fail in the cast.
        If Not IsNothing(DatosGrilla) AndAlso DatosGrilla.Count > 0 AndAlso
        DatosGrilla(0).GetType.Name = "TipoIvaCondicionadoConfiguracion" Then
            For Each Registro As TipoIvaCondicionadoConfiguracion In DirectCast(DatosGrilla, List(Of TipoIvaCondicionadoConfiguracion))
                ' A row is marked only when both its code matches and DescTipo equals TipoLista,
                ' so a configuration for another kind with the same code is skipped.
                Dim ObjSelect = ListaSeleccionable.Find(Function(p) p.Valor = Registro.Codigo And TipoLista = Registro.DescTipo)
                If Not IsNothing(ObjSelect) Then
                    ObjSelect.Seleccionado = True
                End If
            Next
        End If
        ' Codes with no matching row are ignored, and a duplicate just sets True again.
        If Not IsNothing(PreSeleccionados) AndAlso PreSeleccionados.Count > 0 Then
            Select Case TipoLista
                Case "Producto"
                    Dim ListaTemp = DirectCast(PreSeleccionados, List(Of Producto))
                    For Each Registro As Producto In ListaTemp
                        Dim ObjSelect = ListaSeleccionable.Find(Function(p) p.Valor = Registro.Codigo)
                        If Not IsNothing(ObjSelect) Then
                            ObjSelect.Seleccionado = True
                        End If
                    Next
                Case "Servicio"
                    Dim ListaTemp = DirectCast(PreSeleccionados, List(Of Producto))
                    For Each Registro As Producto In ListaTemp
                        Dim ObjSelect = ListaSeleccionable.Find(Function(p) p.Valor = Registro.Codigo)
                        If Not IsNothing(ObjSelect) Then
                            ObjSelect.Seleccionado = True
                        End If
                    Next
                Case "Categoria"
                    Dim ListaTemp = DirectCast(PreSeleccionados, List(Of Categorias))
                    For Each Registro As Categorias In ListaTemp
                        Dim ObjSelect = ListaSeleccionable.Find(Function(p) p.Valor = Registro.CodigoCategoria)
                        If Not IsNothing(ObjSelect) Then
                            ObjSelect.Seleccionado = True
                        End If
                    Next
                Case "Marca"
                    Dim ListaTemp = DirectCast(PreSeleccionados, List(Of Marcas))
                    For Each Registro As Marcas In ListaTemp
                        Dim ObjSelect = ListaSeleccionable.Find(Function(p) p.Valor = Registro.CodigoMarca)
                        If Not IsNothing(ObjSelect) Then
                            ObjSelect.Seleccionado = True
                        End If
                    Next
            End Select
        End If
        ' The constant result only gives Task.Run a Function to await.
        Return True
    End Function

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not CargoForm Then
            CrearColumnasGrilla()
            ConvertirLista()
            PeldenixCargando.SetCargando(Me, "Cargando...")
            ' Runs after ConvertirLista, so the rows being marked already exist and are already
            ' bound.
            Await Task.Run(Function() CheckearPreseleccionados())
            PeldenixCargando.RemoveCargando(Me)
            txbBuscar.Focus()
            CargoForm = True
        End If
    End Sub

    Private Async Sub txbBuscar_TextChanged(sender As Object, e As TextChangedEventArgs)
        FechaInicio = Date.Now
        ' The delay runs on a worker thread, so the UI stays responsive while typing.
        Await Task.Run(Sub() System.Threading.Thread.Sleep(500))

        ' Only the last keystroke applies the filter. For example, a key at 0 ms and another at
        ' 300 ms: the first wakes at 500 ms and sees 200 ms elapsed, so it skips; the second wakes
        ' at 800 ms, sees 500 ms and sets the filter.
        If (Date.Now - FechaInicio).TotalMilliseconds > 499 Then
            gridItems.Filtro = txbBuscar.Text
        End If
    End Sub

    Private Sub btnMarcarTodos_Click(sender As Object, e As RoutedEventArgs)
        For Each Fila In ListaSeleccionable
            Fila.Seleccionado = True
        Next
        ' The same list reference is assigned again, so clearing it first makes the grid re-read
        ' the changed flags.
        gridItems.Datos = Nothing
        gridItems.Datos = ListaSeleccionable
    End Sub

    Private Sub btnDesmarcarTodos_Click(sender As Object, e As RoutedEventArgs)
        For Each Fila In ListaSeleccionable
            Fila.Seleccionado = False
        Next
        gridItems.Datos = Nothing
        gridItems.Datos = ListaSeleccionable
    End Sub

    ''' <summary>
    ''' Joins the shown states with OR. Both boxes checked gives "(Seleccionado = True) OR
    ''' (Seleccionado = False)", which shows every row.
    ''' </summary>
    Private Sub FiltrarListaSeleccionados()
        If CargoForm Then
            Dim Filtro As String = ""
            If chbSeleccionados.Seleccionado Then
                If Not String.IsNullOrWhiteSpace(Filtro) Then
                    Filtro &= " OR "
                End If
                Filtro &= "(Seleccionado = True)"
            End If
            If chbNoSeleccionados.Seleccionado Then
                If Not String.IsNullOrWhiteSpace(Filtro) Then
                    Filtro &= " OR "
                End If
                Filtro &= "(Seleccionado = False)"
            End If
            If String.IsNullOrWhiteSpace(Filtro) Then
                ' "(False)" matches no row, so clearing both boxes empties the view instead of
                ' removing the filter.
                Filtro = "(False)"
            End If
            gridItems.grid.FilterString = Filtro.Trim
        End If
    End Sub

    Private Sub chbSeleccionados_CambiaSeleccion(sender As Object, e As EventArgs)
        FiltrarListaSeleccionados()
    End Sub

    Private Sub chbNoSeleccionados_CambiaSeleccion(sender As Object, e As EventArgs)
        FiltrarListaSeleccionados()
    End Sub

    Private Function ObjetoSelectToProducto(listaObjetos As List(Of ObjetoSelect)) As List(Of Producto)
        Dim Lista = New List(Of Producto)
        For Each Registro As ObjetoSelect In listaObjetos
            Dim Objeto = DirectCast(Registro.ObjetoCompleto, Producto)
            Lista.Add(Objeto)
        Next
        Return Lista
    End Function

    Private Function ObjetoSelectToCategoria(listaObjetos As List(Of ObjetoSelect)) As List(Of Categorias)
        Dim Lista = New List(Of Categorias)
        For Each Registro As ObjetoSelect In listaObjetos
            Dim Objeto = DirectCast(Registro.ObjetoCompleto, Categorias)
            Lista.Add(Objeto)
        Next
        Return Lista
    End Function

    Private Function ObjetoSelectToMarca(listaObjetos As List(Of ObjetoSelect)) As List(Of Marcas)
        Dim Lista = New List(Of Marcas)
        For Each Registro As ObjetoSelect In listaObjetos
            Dim Objeto = DirectCast(Registro.ObjetoCompleto, Marcas)
            Lista.Add(Objeto)
        Next
        Return Lista
    End Function

    Private Sub btnAceptar_Click(sender As Object, e As RoutedEventArgs)
        ' Replaces the grid's filter string with the checked-only filter, so GetDatosFiltrados
        ' returns just the ticked rows.
        gridItems.grid.FilterString = "(Seleccionado = True)"
        Dim ListaSeleccionadosTemp = gridItems.GetDatosFiltrados(Of ObjetoSelect)()
        Select Case TipoLista
            Case "Producto"
                ListaSeleccionados = ObjetoSelectToProducto(ListaSeleccionadosTemp)
            Case "Servicio"
                ListaSeleccionados = ObjetoSelectToProducto(ListaSeleccionadosTemp)
            Case "Categoria"
                ListaSeleccionados = ObjetoSelectToCategoria(ListaSeleccionadosTemp)
            Case "Marca"
                ListaSeleccionados = ObjetoSelectToMarca(ListaSeleccionadosTemp)
            ' For any other TipoLista the ObjetoSelect wrappers are returned as they are.
            Case Else
                ListaSeleccionados = ListaSeleccionadosTemp
        End Select

        PeldenixVentana.Cerrar(ListaSeleccionados, Me)
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As RoutedEventArgs)
        ' Closes with whatever ListaSeleccionados holds.
        PeldenixVentana.Cerrar(ListaSeleccionados, Me)
    End Sub

End Class
