' Searches individualized services for one product over a date range, optionally filtered by third
' party, and shows them in a grid whose extra columns come from each service's JSON field data. On
' load it fills the third-party and product pickers from the API, then attaches to Observable so
' later update events refresh those pickers. Buscar builds a DataTable and stores the first
' configuration's fields in ListaCampos before CrearGrillaListaPromocion reads them to define the
' grid columns. Selecting a row closes the window with that row's field values, and leaving closes
' it with Nothing.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports DevExpress.XtraPrinting
Imports VelraRo
Imports ZalvaBex
Imports BelneLio
Imports AlbeNor

Imports Newtonsoft.Json

Public Class frmServicioIndividualizadoBuscar
    Implements IObserver
    ''' <summary>
    ''' Product code that is put into the product box and locked when ModoFacturar is True.
    ''' </summary>
    Public Property Producto As String
    ''' <summary>
    ''' When True, the product is fixed, the select button is shown and a search runs right after
    ''' loading. Otherwise the select button stays collapsed.
    ''' </summary>
    Public Property ModoFacturar As Boolean = False

    Private Sub CargarImagenesFormulario()
        ImgBtnSeleccionar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Check_32x32.png", UriKind.Relative))
        ImgBtnBuscar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnExportar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Must run after Buscar has set the ListaCampos field, since its loop reads that list. Only
    ''' those fields become extra grid columns, so a table column that Buscar adds later for another
    ''' configuration gets no entry here.
    ''' </summary>
    Private Sub CrearGrillaListaPromocion()
        Dim ListaColumnas = New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "Fecha", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = Windows.HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "Documento", .Titulo = "Documento", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = Windows.HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "Tercero", .Titulo = "Tercero", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = Windows.HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "NombreTercero", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = Windows.HorizontalAlignment.Center, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "CodConfigInd", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "NombreConfiguracion", .Titulo = "Configuración", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = Windows.HorizontalAlignment.Center}
        }

        For Each Campo In ListaCampos
            ' The "Campo" prefix plus the field code must match the DataTable column names built
            ' in Buscar so the grid column binds to the data.
            ListaColumnas.Add(New ColumnaGrilla With {.Dato = "Campo" & Campo.CodigoCampo, .Titulo = Campo.NombreCampo, .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        Next


        gridServicios.Columnas = ListaColumnas

        gridServicios.grid.View.SearchPanelHorizontalAlignment = Windows.HorizontalAlignment.Stretch
        gridServicios.grid.SortBy("Fecha")

    End Sub

    Private Sub BtnBuscar_Click(sender As Object, e As RoutedEventArgs)
        Buscar()
    End Sub

    Private Sub txbFechaHasta_PresionaTecla(sender As Object, e As KeyEventArgs)
        If (e.Key = Key.Enter) Then
            ' Enter only moves focus to the search button. It does not start the search.
            Helpers.EnfocarControlAsync(BtnBuscar)
        End If
    End Sub

    Private Sub BtnExportar_Click(sender As Object, e As RoutedEventArgs)
        gridServicios.ExportarExcel("", Nothing)
    End Sub

    Private Sub BtnSeleccionar_Click(sender As Object, e As RoutedEventArgs)
        ' The cast gives Nothing when no row is selected, and then the click does nothing.
        Dim fila = CType(gridServicios.ItemSeleccionado, DataRowView)

        If (Not IsNothing(fila)) Then
            Dim lista_campos = New List(Of IndividualizadoCampoDato)

            For Each columna As DataColumn In fila.Row.Table.Columns
                ' Only the dynamic field columns contain "Campo". None of the fixed column names
                ' do. A field of another configuration is empty in this row and is left out.
                If columna.ColumnName.Contains("Campo") AndAlso Not IsDBNull(fila(columna.ColumnName)) Then
                    Dim valor = fila(columna.ColumnName)
                    ' Removes the five-character "Campo" prefix, so "Campo12" gives the code 12.
                    ' CShort throws if the rest is not a number.
                    Dim codigocampo = columna.ColumnName.Substring(5)
                    Dim campostruc = New IndividualizadoCampoDato With {
                        .CodigoCampo = CShort(codigocampo),
                        .NombreCampo = columna.ColumnName,
                        .Valor = CStr(valor)
                    }
                    lista_campos.Add(campostruc)
                End If
            Next

            ' The field list becomes the window's result for the caller.
            PeldenixVentana.Cerrar(lista_campos, Me)
        End If



    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        ' Nothing as the result lets the caller tell a close apart from a selection, which gives a
        ' list.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Set only at the end of the first Loaded run, so a later Loaded event does not reload the
    ''' lists or attach the observer again.
    ''' </summary>
    Private CargoForm As Boolean
    ''' <summary>
    ''' Fields of the first service's configuration. Buscar sets it, and the grid builder and column
    ''' titles read it.
    ''' </summary>
    Private ListaCampos As New List(Of ProductoConfiguracionINDCampos)

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If CargoForm Then Return
        CargarImagenesFormulario()

        ' Start of the working year. For a working date of 15 March, the range runs from 1 January
        ' of that year to 15 March.
        txbFechaDesde.ValordelControl = New Date(Parametros.FechaTrabajo.Year, 1, 1)
        txbFechaHasta.ValordelControl = Parametros.FechaTrabajo

        PeldenixCargando.SetCargando(Me, "Cargando Lista de Terceros...")
        Await CargarTerceros()
        PeldenixCargando.SetText("Cargando Lista de Productos...", Me)
        Await CargarListadoProductos()
        PeldenixCargando.RemoveCargando(Me)

        If (ModoFacturar) Then
            txbProducto.ValordelControl = Producto
            txbProducto.IsEnabled = False
            BtnSeleccionar.Visibility = Visibility.Visible
            Buscar()
        Else
            BtnSeleccionar.Visibility = Visibility.Collapsed
        End If
        ' Attached only after both lists have loaded, so update events arrive once the pickers are
        ' filled.
        Observable.Attach(Me)

        txbProducto.Enfocar()
        CargoForm = True
    End Sub

    ''' <summary>
    ''' Runs as Async Sub, so the caller does not wait for the reload. Event types other than these
    ''' two are ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case (tipoEvento)

            Case TiposEventosObservables.ActualizarTerceros
                Await CargarTerceros()

            Case TiposEventosObservables.ActualizarProductos
                Await CargarListadoProductos()

        End Select
    End Sub


    Private Async Function CargarListadoProductos() As Task(Of Boolean)
        ' Runs the API call off the UI thread. The result is a tuple of the response status and
        ' the product list.
        Dim ListaProductos = Await Task.Run(Function() ApiFacturacion.GetProductos(, True, "S"))

        If (ListaProductos.Item1.Resultado = ApiEstado.OK) Then
            ' An empty list leaves the picker's previous data in place.
            If (ListaProductos.Item2.Count > 0) Then
                txbProducto.ListaDatos = ListaProductos.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(ListaProductos.Item1.DetalleTexto, "Error Consultando Productos")
        End If

        ' Always True. The callers shown only await it.
        Return True
    End Function

    Private Async Function CargarTerceros() As Task(Of Boolean)

        Dim ListaTerceros = Await Task.Run(Function() ApiGeneral.GetTercero())

        If ListaTerceros.Item1.Resultado = ApiEstado.OK Then
            If (ListaTerceros.Item2.Count > 0) Then
                txbTercero.ListaDatos = ListaTerceros.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(ListaTerceros.Item1.DetalleTexto, "Error consultando Terceros")
        End If

        Return True
    End Function

    Private Async Sub Buscar()
        ' Stays 0 when the third-party box is blank, and that 0 is passed to the API.
        Dim CodigoTercero As Long = 0
        Dim FechaDesde = CDate(txbFechaDesde.ValordelControl)
        Dim FechaHasta = CDate(txbFechaHasta.ValordelControl)
        Dim CodigoProducto = txbProducto.ValordelControl

        ' CLng throws if the box holds text that is not a number.
        If (Not String.IsNullOrWhiteSpace(txbTercero.ValordelControl)) Then CodigoTercero = CLng(txbTercero.ValordelControl)

        ' A product is required. Without one, the box is only marked with an error and no request
        ' is made.
        If (Not String.IsNullOrWhiteSpace(CodigoProducto)) Then
            PeldenixCargando.SetCargando(Me, "Cargando Servicios Individualizados...")
            Dim ListaServicios = Await [Task](Of (ApiResponse, List(Of ServicioIndividualizado))).Run(Function() ApiFacturacion.GetServicioIndividualizado(FechaDesde, FechaHasta, CodigoProducto, CodigoTercero))
            PeldenixCargando.RemoveCargando(Me)

            If ListaServicios.Item1.Resultado = ApiEstado.OK Then

                If (ListaServicios.Item2.Count > 0) Then

                    ' Only Fecha is typed as Date. The other columns have no type given.
                    Dim Tabla = New DataTable
                    Tabla.Columns.Add("Fecha", GetType(Date))
                    Tabla.Columns.Add("Documento")
                    Tabla.Columns.Add("Tercero")
                    Tabla.Columns.Add("NombreTercero")
                    Tabla.Columns.Add("CodConfigInd")
                    Tabla.Columns.Add("NombreConfiguracion")

                    'Consultamos ahora todos los campos
                    Dim Servicios = ListaServicios.Item2
                    PeldenixCargando.SetCargando(Me, "Consultando Campos...")
                    ' The grid's extra columns come from the first service's configuration. A field
                    ' of another configuration gets its table column when a row needs it.
                    Dim ListaCampos = Await [Task](Of (ApiResponse, List(Of ProductoConfiguracionINDCampos))).Run(Function() ApiFacturacion.GetProductoCampoIND(0, Servicios.First.CodConfigInd))
                    PeldenixCargando.RemoveCargando(Me)
                    ' The local variable holds the whole tuple and hides the field, so Me is
                    ' needed to store only the list.
                    Me.ListaCampos = ListaCampos.Item2

                    'Crear La grilla
                    For Each Campo In Me.ListaCampos
                        Tabla.Columns.Add("Campo" & Campo.CodigoCampo)
                    Next

                    For Each ServicioIndividualizado In Servicios
                        Dim fila As DataRow = Tabla.NewRow

                        fila("Fecha") = ServicioIndividualizado.FechaDoc
                        fila("Documento") = ServicioIndividualizado.Documento
                        fila("Tercero") = ServicioIndividualizado.Tercero
                        fila("NombreTercero") = ServicioIndividualizado.NombreTercero
                        fila("CodConfigInd") = ServicioIndividualizado.CodConfigInd
                        fila("NombreConfiguracion") = ServicioIndividualizado.NombreConfiguracion

                        'Deserializamos los campos y llenamos
                        Dim ListaCamposDatos = JsonConvert.DeserializeObject(Of IndividualizadoDatos)(ServicioIndividualizado.JsonIndividualizado)

                        For Each Campo In ListaCamposDatos.ListaDatos
                            ' A service with another configuration can bring field codes that have
                            ' no column yet. Rows added earlier stay DBNull in the new column,
                            ' which is why selection skips DBNull cells.
                            If Not Tabla.Columns.Contains("Campo" & Campo.CodigoCampo) Then Tabla.Columns.Add("Campo" & Campo.CodigoCampo)
                            fila("Campo" & Campo.CodigoCampo) = Campo.Valor
                        Next

                        Tabla.Rows.Add(fila)
                    Next

                    ' Built after the table is complete and ListaCampos is set, so the columns
                    ' match the fields of the current search.
                    CrearGrillaListaPromocion()
                    gridServicios.Datos = Tabla
                    BtnExportar.IsEnabled = True
                    BtnSeleccionar.IsEnabled = True
                Else
                    ' With no results, the grid is cleared and export and select are turned off,
                    ' so stale rows cannot be chosen.
                    gridServicios.Datos = Nothing
                    BtnExportar.IsEnabled = False
                    BtnSeleccionar.IsEnabled = False
                End If
            Else
                PeldenixMensaje.Mostrar(ListaServicios.Item1.DetalleTexto, "Error Cargando Servicios Individualizados")
            End If

        Else
            txbProducto.TieneErrorControl = True
        End If

    End Sub

End Class
