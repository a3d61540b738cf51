' A WPF product list control that loads products and company parameters from APIs once, shows them
' in a filterable grid and opens an edit window for the selected row. The first Loaded event
' builds the columns, runs both queries in turn under a loading overlay, adds row highlighting and
' subscribes to observer notifications. The two checkboxes rebuild the grid filter from the hidden
' Parametrizado field, and that same field drives the highlighting. A product-update notification
' re-runs the product query, and export runs only while at least one checkbox is checked.
Imports System.Windows
Imports System.Windows.Media
Imports DevExpress.Xpf.Core
Imports DevExpress.Xpf.Grid
Imports DevExpress.XtraPrinting
Imports VelraRo
Imports ZalvaBex
Imports RenraVik
Imports MelnoLia
Imports AlbeNor

Public Class frmProductoListado
    Implements IObserver

    ''' <summary>
    ''' Set True only at the end of the first load, so later Loaded events skip setup and checkbox
    ''' changes made before then leave the filter alone.
    ''' </summary>
    Private CargoForm As Boolean
    ''' <summary>
    ''' Keeps its default instance unless the parameters query succeeds with at least one row; it is
    ''' handed to the edit window.
    ''' </summary>
    Private ParametrosEmpresa As New EmpresaParams
    ''' <summary>
    ''' Replaced only when the product query returns rows, so an empty result clears the grid but
    ''' leaves this list as it was.
    ''' </summary>
    Private ListaProductos As New List(Of Producto)

    Private Sub CargarImagenesFormulario()
        ImgBtnSalir.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Existing grid columns, such as any declared in markup, are appended after these fixed
    ''' columns, and the combined list is then assigned back to the grid.
    ''' </summary>
    Private Sub CrearGrillaUmbral()
        Dim LisColBase As New ListaColumnaGrilla
        LisColBase.Add(New ColumnaGrilla With {
            .Dato = "Codigo",
            .Titulo = "Codigo",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center
        })
        LisColBase.Add(New ColumnaGrilla With {
            .Dato = "Referencia",
            .Titulo = "Referencia",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center
        })
        LisColBase.Add(New ColumnaGrilla With {
            .Dato = "Nombre",
            .Titulo = "Nombre",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center,
            .AutoAncho = True
        })
        LisColBase.Add(New ColumnaGrilla With {
            .Dato = "NombreMarca",
            .Titulo = "Marca",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center
        })
        LisColBase.Add(New ColumnaGrilla With {
            .Dato = "NombreCategoria",
            .Titulo = "Categoria",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center
        })
        ' Hidden, yet the filter and the row format condition both refer to this field.
        LisColBase.Add(New ColumnaGrilla With {
            .Dato = "Parametrizado",
            .Titulo = "Parametrizado",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Visible = False
        })

        For Each cadCol As Object In gridListaProductos.Columnas
            LisColBase.Add(cadCol)
        Next
        gridListaProductos.Columnas = LisColBase
        gridListaProductos.grid.View.SearchPanelHorizontalAlignment = HorizontalAlignment.Stretch
    End Sub

    Private Sub CrearCondicionesGrilla()
        ' Rows whose Parametrizado value is 1 or more are shown bold on a pale turquoise
        ' background. Rows with 0 keep the default style.
        Dim Condicion As New DevExpress.Xpf.Grid.FormatCondition With {
            .ApplyToRow = True,
            .FieldName = "Parametrizado",
            .ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.GreaterOrEqual,
            .Value1 = 1,
            .Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format With {
                .FontWeight = FontWeights.Bold,
                .Background = Brushes.PaleTurquoise
            }
        }
        gridListaProductos.FormatoCondiciones.Add(Condicion)
    End Sub

    ''' <summary>
    ''' Joins the checked states with OR. With both checked the filter is "([Parametrizado] &gt;= 1)
    ''' OR ([Parametrizado] = 0)". With only the second checked it is "([Parametrizado] = 0)".
    ''' </summary>
    Private Sub FiltrarGrilla()
        If CargoForm Then
            Dim FiltroGrilla As String = ""
            If chbParametrizados.Seleccionado Then
                If Not String.IsNullOrWhiteSpace(FiltroGrilla) Then
                    FiltroGrilla = FiltroGrilla & " OR "
                End If
                FiltroGrilla = FiltroGrilla & "([Parametrizado] >= 1)"
            End If
            If chbNoParametrizados.Seleccionado Then
                If Not String.IsNullOrWhiteSpace(FiltroGrilla) Then
                    FiltroGrilla = FiltroGrilla & " OR "
                End If
                FiltroGrilla = FiltroGrilla & "([Parametrizado] = 0)"
            End If
            ' With neither box checked, "(False)" matches no row, so the grid shows nothing
            ' instead of every row.
            If String.IsNullOrWhiteSpace(FiltroGrilla) Then
                FiltroGrilla = "(False)"
            End If
            gridListaProductos.grid.FilterString = FiltroGrilla.Trim
        End If
    End Sub

#Region "Consultas Api"
    Private Async Function ConsultarProductosParametrizados() As Task(Of Boolean)
        ' The API call runs on a worker thread. The Await resumes on the UI thread, so the grid is
        ' updated on that thread.
        Dim Consulta = Await Task.Run(Function()
                                          Return ApiFacturacion.GetProductosParametrizados()
                                      End Function)
        ' Item1 carries the status and Item2 the rows. On failure only a message is shown, and the
        ' function returns True in every case.
        If Consulta.Item1.Resultado = ApiEstado.OK Then
            If Consulta.Item2.Count > 0 Then
                ListaProductos = Consulta.Item2
                gridListaProductos.Datos = Consulta.Item2
            Else
                gridListaProductos.Datos = Nothing
            End If
        Else
            PeldenixMensaje.Mostrar(Consulta.Item1.DetalleTexto, "Error Consultando Productos Parametrizados", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Function CargarEmpresaParametros() As Task(Of Boolean)
        ' Queries with the logged-in company's code. Only the first returned row is used, and a
        ' failed call is not reported.
        Dim Consulta = Await Task.Run(Function()
                                          Return ApiPedidos.GetEmpresaParametros(Parametros.EmpresaIngreso.Codigo)
                                      End Function)
        If Consulta.Item1.Resultado = ApiEstado.OK Then
            If Consulta.Item2.Count > 0 Then
                ParametrosEmpresa = Consulta.Item2.First
            End If
        End If
        Return True
    End Function

#End Region

    ''' <summary>
    ''' Columns must exist before data is bound. The overlay covers both queries, which run one
    ''' after the other.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not CargoForm Then
            CargarImagenesFormulario()
            CrearGrillaUmbral()

            PeldenixCargando.SetCargando(Me, "Cargando Productos...")
            Await ConsultarProductosParametrizados()
            PeldenixCargando.SetText("Cargando Parametros...", Me)
            Await CargarEmpresaParametros()
            PeldenixCargando.RemoveCargando(Me)
            ' Added after loading, once the grid holds data.
            CrearCondicionesGrilla()

            ' Subscribing after the initial load means notifications only trigger re-queries once
            ' the grid has been set up.
            Observable.Attach(Me)
            CargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' Only the product-update event is handled. The query replaces the grid data while the grid's
    ''' current filter string stays in place.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarProductoParametrizados
                Await ConsultarProductosParametrizados()
        End Select
    End Sub

#Region "Grilla"
    Private Sub BtnEditar_Click(sender As Object, e As RoutedEventArgs)
        ' Does nothing when no row is selected. The edit window receives the selected product, the
        ' loaded list and the company parameters.
        If Not IsNothing(gridListaProductos.ItemSeleccionado) Then
            Dim ProductoEditar = CType(gridListaProductos.ItemSeleccionado, Producto)
            PeldenixVentana.Mostrar(New frmProductoRegistro With {
                                 .ProductoActual = ProductoEditar,
                                 .ListadoProductos = ListaProductos,
                                 .ParametrosEmpresa = ParametrosEmpresa},
                           "Editar Producto", Me, 600, 900, False, False, 0, SizeToContent.Manual)

        End If

    End Sub

#End Region

#Region "Checkbox"
    ''' <summary>
    ''' Both handlers rebuild the whole filter from both checkbox states, so the result does not
    ''' depend on the order of clicks.
    ''' </summary>
    Private Sub ChbParametrizados_CambiaSeleccion(sender As Object, e As EventArgs) Handles chbParametrizados.CambiaSeleccion
        FiltrarGrilla()
    End Sub

    Private Sub ChbNoParametrizados_CambiaSeleccion(sender As Object, e As EventArgs) Handles chbNoParametrizados.CambiaSeleccion
        FiltrarGrilla()
    End Sub

#End Region
    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs) Handles btnSalir.Click
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub gridListaProductos_PresionaBotonExportar(sender As Object, e As ComponentModel.CancelEventArgs) Handles gridListaProductos.PresionaBotonExportar
        ' Cancelling stops the grid's own export so that this handler's Excel export runs instead,
        ' and nothing is exported when both boxes are clear.
        e.Cancel = True
        If chbParametrizados.Seleccionado Or chbNoParametrizados.Seleccionado Then
            ' With only the first box checked, the title is "Productos (Parametrizados) " with a
            ' trailing space. With both checked it is "Productos (Parametrizados) (Sin
            ' Parametrizar)".
            Dim nombreHoja = $"Productos {IIf(chbParametrizados.Seleccionado, "(Parametrizados)", "")} {IIf(chbNoParametrizados.Seleccionado, "(Sin Parametrizar)", "")}"
            gridListaProductos.ExportarExcel(nombreHoja, New XlsxExportOptions With {
                                           .SheetName = "Productos"
                                           })
        End If
    End Sub

End Class
