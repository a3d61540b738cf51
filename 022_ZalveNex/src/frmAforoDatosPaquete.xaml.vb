' Lets the user edit one package of an aforo, either an existing one or a new one. On load, the
' packaging catalog is fetched in the background. An existing package then has its fields filled
' in, while a new one shows only the packaging selector. Any products are shown in a grid as a
' detached copy, and pressing Delete removes the selected product and recalculates the totals. On
' accept, the form values are written back into PaqueteActual and the removed products are dropped
' from its real list before Cerrar receives the package; exit passes Nothing instead.
Imports Newtonsoft.Json
Imports VelraRo
Imports VelraRo.Observable
Imports ZalvaBex
Imports System.Globalization
Imports BelneLio.ApiGeneral
Imports AlbeNor
Imports AlbeNor.PeldenixCargando
Imports AlbeNor.PeldenixMensaje
Imports AlbeNor.PeldenixVentana

Public Class frmAforoDatosPaquete
    Implements IObserver
    ''' <summary>
    ''' Set by the caller before loading. An Item of 0 marks a new package, and any value above 0
    ''' marks an existing one being edited.
    ''' </summary>
    Public PaqueteActual As New AforoDetalle
    ''' <summary>
    ''' Existing package count, used to number a new package.
    ''' </summary>
    Public NumeroItems As Integer
    ''' <summary>
    ''' Working copy of the package's products. It is separate from PaqueteActual.ListaProductos, so
    ''' removals only reach the package on accept.
    ''' </summary>
    Dim ListaProductos As New List(Of MovimientosTercero)

    Private Sub CrearGrillaProductos()
        Dim ColumnasGrilla As New ListaColumnaGrilla
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "Documento", .Titulo = "Documento", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "Cantpres", .Titulo = "Cantidad", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Ancho = 90})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "Valor", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Ancho = 100})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "Presenta", .Titulo = "Presentacion", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 100})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "Peso", .Titulo = "Peso Grms", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Ancho = 90})
        gridProductos.Columnas = ColumnasGrilla
        gridProductos.Grid.View.SearchPanelHorizontalAlignment = HorizontalAlignment.Stretch
    End Sub

    Private Sub SetDatosPaquete()
        txbDescripcion.ValordelControl = PaqueteActual.Descripcion
        cbxEmpaque.ValordelControl = PaqueteActual.Empaque
        txbCantidad.ValordelControl = PaqueteActual.Cantidad
        txbPeso.ValordelControl = PaqueteActual.Peso
        txbValor.ValordelControl = PaqueteActual.Valor
    End Sub

    ''' <summary>
    ''' Copies the form back into PaqueteActual and returns that same instance. A new package gets
    ''' the next number: with NumeroItems = 3, Item becomes 4.
    ''' </summary>
    Private Function GetDatosPaquete() As AforoDetalle
        Dim empaque = CType(cbxEmpaque.SelectedItem, BelneLio.Catalogo)
        PaqueteActual.Empaque = CInt(empaque.Codigo)
        ' ToTitleCase turns "caja grande" into "Caja Grande".
        PaqueteActual.Presentacion = CultureInfo.CurrentCulture.TextInfo.ToTitleCase(empaque.Valor)
        PaqueteActual.Descripcion = CStr(txbDescripcion.ValordelControl)
        PaqueteActual.Cantidad = CInt(txbCantidad.ValordelControl)
        PaqueteActual.Peso = CDec(txbPeso.ValordelControl)
        PaqueteActual.Valor = CDec(txbValor.ValordelControl)
        If PaqueteActual.Item = 0 Then PaqueteActual.Item = CShort(NumeroItems + 1)
        Return PaqueteActual
    End Function

    Private Sub btnAceptar_Click(sender As Object, e As RoutedEventArgs)
        Dim HayError As Boolean
        ' Description is only required for existing packages, because for new ones the textbox is
        ' hidden on load.
        If PaqueteActual.Item > 0 Then
            If String.IsNullOrEmpty(CStr(txbDescripcion.ValordelControl)) Then
                txbDescripcion.TieneErrorControl = True
                HayError = True
            End If
        End If
        If IsNothing(cbxEmpaque.ValordelControl) Then
            cbxEmpaque.TieneErrorControl = True
            HayError = True
        End If

        If HayError = False Then
            Dim Aforo = GetDatosPaquete()

            ' ListaProductos holds JSON copies, so the removed objects are not the same references
            ' as those in PaqueteActual.ListaProductos. They are matched by Item plus
            ' SecuencialDocumento instead, and only the first match is removed.
            For Each Producto In PaqueteActual.ProductosQuitados
                Dim ListaTemp = PaqueteActual.ListaProductos.Where(Function(i) i.Item = Producto.Item And i.SecuencialDocumento = Producto.SecuencialDocumento).ToList
                If ListaTemp.Count > 0 Then
                    Dim Movimiento = ListaTemp.First
                    Dim Indice = PaqueteActual.ListaProductos.IndexOf(Movimiento)
                    PaqueteActual.ListaProductos.RemoveAt(Indice)
                End If
            Next

            Cerrar(Aforo, Me)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the totals from the remaining products. For example, weights of 250 and 1500 grams
    ''' add up to 1750, which shows as 1.75.
    ''' </summary>
    Private Sub RecalcularDatosPaquete()
        Dim Descripcion As String = ""
        Dim Cantidad As Integer = 0
        Dim Peso As Integer = 0
        Dim Valor As Double = 0

        For Each Producto In ListaProductos
            ' Each name gets a trailing ", ", so "A, B, " becomes "A, B" after the Trim below. If
            ' the list is empty, the description is cleared.
            Descripcion = Descripcion & Producto.Nombre & ", "
            Cantidad += Producto.Cantidad
            Peso += Producto.Peso
            Valor += Producto.Valor
        Next

        txbDescripcion.ValordelControl = Descripcion.Trim(","c, " "c)
        txbCantidad.ValordelControl = Cantidad
        txbPeso.ValordelControl = (Peso / 1000)
        txbValor.ValordelControl = Valor
    End Sub

    Private Sub QuitarProducto()
        Dim Movimiento = CType(gridProductos.ItemSeleccionado, MovimientosTercero)
        If Not IsNothing(Movimiento) Then
            ListaProductos.Remove(Movimiento)
            ' Resetting Datos to Nothing first makes the grid rebind to the same list instance
            ' after the removal.
            gridProductos.Datos = Nothing
            gridProductos.Datos = ListaProductos
            ' Recorded on the package itself so that btnAceptar can apply the removal to the real
            ' list.
            PaqueteActual.ProductosQuitados.Add(Movimiento)
            RecalcularDatosPaquete()
        End If
    End Sub

    Private Sub gridProductos_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Delete Then QuitarProducto()
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' The loading indicator covers the catalog request, and if the catalog is empty the control
    ''' has already closed. Attach happens only after loading, so theme events are handled only from
    ''' then on.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        SetCargando(Me, "Cargando Empaques...")
        Dim EmpaquesCargados = Await CargarEmpaques()
        RemoveCargando(Me)
        If Not EmpaquesCargados Then Exit Sub
        If Not IsNothing(PaqueteActual) Then
            If PaqueteActual.Item > 0 Then
                SetDatosPaquete()
            Else
                ' For a new package, the descriptive fields are collapsed and the packaging column
                ' takes the free width.
                columnaDescripcion.Width = New GridLength(0, GridUnitType.Auto)
                columnaEmpaque.Width = New GridLength(1, GridUnitType.Star)
                txbDescripcion.Visibility = Visibility.Collapsed
                txbCantidad.Visibility = Visibility.Collapsed
                txbPeso.Visibility = Visibility.Collapsed
                txbValor.Visibility = Visibility.Collapsed
            End If
            If PaqueteActual.ListaProductos.Count > 0 Then
                CrearGrillaProductos()
                ' A serialize/deserialize round trip makes a deep copy, so grid edits do not touch
                ' the package's own product objects.
                ListaProductos = JsonConvert.DeserializeObject(Of List(Of MovimientosTercero))(JsonConvert.SerializeObject(PaqueteActual.ListaProductos))
                gridProductos.Datos = ListaProductos
                gridProductos.Visibility = Visibility.Visible
            End If
        End If
        Attach(Me)
        txbDescripcion.Enfocar()
    End Sub

    ''' <summary>
    ''' CargarEmpaques resets the selection to the first item. The previous packaging is saved
    ''' beforehand and restored once the reload succeeds.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.CAMBIO_DE_TEMA
                Dim EmpaqueSeleccionado = cbxEmpaque.ValordelControl
                If Await CargarEmpaques() AndAlso Not IsNothing(EmpaqueSeleccionado) Then cbxEmpaque.ValordelControl = EmpaqueSeleccionado
        End Select
    End Sub

    ''' <summary>
    ''' Runs GetCatalogo on a worker thread and fills the combo box, selecting the first entry. It
    ''' returns False only when the call succeeds with an empty catalog, after showing a message and
    ''' closing. An API error shows its detail text and still returns True.
    ''' </summary>
    Private Async Function CargarEmpaques() As Task(Of Boolean)
        Dim Resultado As (ApiResponse, List(Of BelneLio.Catalogo)) = Await Task.Run(Function() GetCatalogo("cl_empaque_aforos", True, Nothing, 0))
        If Resultado.Item1.Resultado = ApiEstado.OK Then
            If Resultado.Item2.Count > 0 Then
                cbxEmpaque.ItemsSource = Resultado.Item2
                cbxEmpaque.ValordelControl = Resultado.Item2.First.Codigo
            Else
                PeldenixMensaje.Mostrar("La Tabla de Catalogo cl_empaque_aforos no existe o no tiene datos", "", MessageBoxButton.OK, MessageBoxImage.Error)
                Cerrar(Nothing, Me)
                Return False
            End If
        Else
            PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
End Class
