' Provides a screen for registering a new individualized product or editing an existing one, where
' a product and a warehouse are chosen and per-unit field values are entered in a grid whose
' columns are built from the product's field configuration. Load fetches products, warehouses and
' catalogs, in that order, and then either waits for a product choice or fills the form from the
' object being edited. Choosing a product loads its fields, which drive both the grid columns and
' the backing DataTable. Saving turns each grid row into field/value records and sends them to the
' API. The form also registers as an observer so it can reload lists when other screens signal
' changes.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports DevExpress.Xpf.Editors
Imports DevExpress.Xpf.Editors.Settings
Imports DevExpress.Xpf.Grid
Imports Newtonsoft.Json
Imports VelraRo
Imports ZalvaBex
Imports BelneLio
Imports AlbeNor

''' <summary>
''' When editing, the caller must set ProductoIndividualizadoEditar and ListaCampos before the form
''' loads, because CargarCampos is skipped while editing and the grid is built from ListaCampos as
''' given.
''' </summary>
Public Class frmProductoIndividualizadoRegistrar
    Implements IObserver

    Public Property ProductoIndividualizadoEditar As ProductoIndividualizado
    Public Property ListaCampos As New List(Of ProductoConfiguracionINDCampos)
    ''' <summary>
    ''' Set only on load, when an object to edit was supplied; it switches the table to one
    ''' prefilled row, blocks pasting and field reloads, and makes a successful save close the
    ''' window.
    ''' </summary>
    Dim estaEditando As Boolean
    ''' <summary>
    ''' Guards the load sequence so that a repeated Loaded event does not fetch the lists again or
    ''' attach the observer twice.
    ''' </summary>
    Dim CargoForm As Boolean
    ''' <summary>
    ''' Filled before any grid is built, so catalog-backed columns can find their combo values.
    ''' </summary>
    Dim listaCatalogo As New List(Of Catalogo)
    Dim ListaBodegas As New List(Of Bodegas)
    Private Sub CargarImagenesFormulario()
        ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub
    ''' <summary>
    ''' Builds the grid only while it has no columns; txbProducto_CambioValor clears the columns so
    ''' that a new product gets fresh ones. Columns follow ListaCampos order, which GetDatosCampos
    ''' relies on to map cells back to field codes.
    ''' </summary>
    Private Sub CrearGridDinamico()
        If gridDinamico.Columns.Count < 1 Then
            For Each campo In ListaCampos
                Dim gridcolumn As New GridColumn()
                gridcolumn.FieldName = campo.NombreCampo
                gridcolumn.Width = New GridColumnWidth(1, GridColumnUnitType.Star)
                gridcolumn.HorizontalHeaderContentAlignment = HorizontalAlignment.Center
                ' Any TipoDato other than 0, 1 or 2 leaves the column's unbound type unset.
                Select Case campo.TipoDato
                        'Texto
                    Case 0 : gridcolumn.UnboundType = DevExpress.Data.UnboundColumnType.String
                        'Decimal
                    Case 1 : gridcolumn.UnboundType = DevExpress.Data.UnboundColumnType.Decimal
                        'Fecha
                    Case 2 : gridcolumn.UnboundType = DevExpress.Data.UnboundColumnType.DateTime
                End Select

                ' Catalog fields get a non-editable combo listing the Valor of every catalog entry
                ' whose table name equals the field's NombreTablaCatalogo.
                If campo.UsaCatalogo Then
                    Dim listacombo = (From catalogo As Catalogo In listaCatalogo Where catalogo.NombreTabla = campo.NombreTablaCatalogo).Select(Function(catalogo) catalogo.Valor).ToList()
                    Dim editSettingscombo As ComboBoxEditSettings = New ComboBoxEditSettings()
                    editSettingscombo.ItemsSource = listacombo
                    editSettingscombo.IsTextEditable = False
                    gridcolumn.EditSettings = editSettingscombo
                End If

                gridDinamico.Columns.Add(gridcolumn)
            Next
            gridDinamico.ItemsSource = CrearDataTable()

        End If
    End Sub
    ''' <summary>
    ''' Creates one typed column per field, in ListaCampos order. A field marked Unico makes its
    ''' column unique, so adding a row that repeats a value there throws.
    ''' </summary>
    Private Function CrearDataTable() As DataTable
        Dim dt As New DataTable
        For Each campo As ProductoConfiguracionINDCampos In ListaCampos
            Dim col As New DataColumn()
            Select Case campo.TipoDato
                Case 0 : col.DataType = GetType(String)
                Case 1 : col.DataType = GetType(Decimal)
                Case 2 : col.DataType = GetType(Date)
            End Select
            col.ColumnName = campo.NombreCampo
            col.Unique = campo.Unico
            dt.Columns.Add(col)
        Next

        ' In edit mode the single row is built from each field's Valor string, which the DataTable
        ' converts to the column types. Hiding the new-item row keeps the edited record to exactly
        ' that one row.
        If estaEditando Then
            Dim arraycolum() As String = (From item As ProductoConfiguracionINDCampos In ListaCampos Select item.Valor).ToArray()
            dt.Rows.Add(arraycolum)
            viewGriNew.NewItemRowPosition = NewItemRowPosition.None
        End If
        Return dt
    End Function
    ''' <summary>
    ''' A new record starts with cost 0 and state "I" and is stored in
    ''' ProductoIndividualizadoEditar, so later calls and the return value share the same object. An
    ''' edited record only takes the warehouse from the form. Both cases then receive freshly read
    ''' grid data.
    ''' </summary>
    Private Function GetProductoInd() As ProductoIndividualizado
        Dim producto As Producto = txbProducto.ItemSeleccionado
        Try
            If Not estaEditando Then
                Dim productoInd As New ProductoIndividualizado
                productoInd.CodigoInd = producto.CodConfigIND
                productoInd.Producto = producto.Codigo
                productoInd.Bodega = txbBodega.ValordelControl
                productoInd.CostoProducto = 0
                productoInd.FechaCrea = Date.Now
                productoInd.UsuarioCrea = Parametros.UsuarioIngreso.Login
                productoInd.Terminal = Parametros.UsuarioIngreso.Terminal
                productoInd.Estado = "I"
                ProductoIndividualizadoEditar = productoInd
            Else
                ProductoIndividualizadoEditar.Bodega = txbBodega.ValordelControl
            End If
            ProductoIndividualizadoEditar.ListaDatos = GetDatosCampos()
        Catch ex As Exception

        End Try
        Return ProductoIndividualizadoEditar
    End Function
    ''' <summary>
    ''' Flattens the grid into one record per cell, tagging each with its 1-based row number. For
    ''' example, 2 rows and 3 fields give 6 records with Secuencial 1,1,1,2,2,2, and the column
    ''' index j selects the field code.
    ''' </summary>
    Private Function GetDatosCampos() As List(Of ProductoIndividualizadoDatos)
        Dim lista As New List(Of ProductoIndividualizadoDatos)
        Dim tabla As DataTable = gridDinamico.ItemsSource
        If tabla IsNot Nothing AndAlso tabla.Rows.Count > 0 Then
            Dim i As Integer = 0
            For Each filaActual As DataRow In tabla.Rows
                Dim itemarray As Object() = filaActual.ItemArray
                i += 1
                For j As Integer = 0 To itemarray.Count - 1
                    Dim valor As Object = Nothing
                    ' DBNull cells become Nothing, and CStr keeps Nothing, so empty cells reach
                    ' Guardar as null values.
                    If Not IsDBNull(filaActual.ItemArray(j)) Then
                        valor = itemarray(j)
                    End If
                    Dim productoIndividualizadoDatos = New ProductoIndividualizadoDatos
                    productoIndividualizadoDatos.Secuencial = i
                    productoIndividualizadoDatos.CodigoCampo = ListaCampos(j).CodigoCampo
                    productoIndividualizadoDatos.Valor = CStr(valor)
                    lista.Add(productoIndividualizadoDatos)
                Next
            Next
        End If
        Return lista
    End Function
    Private Sub Limpiar()
        txbProducto.ValordelControl = Nothing
        txbBodega.ValordelControl = Nothing
        txbFechaEntra.ValordelControl = Nothing
        txbFechaSale.ValordelControl = Nothing
        gridDinamico.ItemsSource = Nothing
        btnGuardar.IsEnabled = False
    End Sub

    ''' <summary>
    ''' Products, warehouses and catalogs are awaited in sequence before the edit setup. The edit
    ''' path builds the grid, and that needs the catalog list. estaEditando is set before
    ''' SetProductoIndEditar so that the product change it causes does not trigger CargarCampos.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not CargoForm Then
            CargarImagenesFormulario()
            AlbeNor.PeldenixCargando.SetCargando(Me, "Cargando Lista de Productos...")
            Await CargarListaProductos()
            AlbeNor.PeldenixCargando.SetText("Cargando Bodegas...", Me)
            Await CargarBodegas()
            AlbeNor.PeldenixCargando.SetText("Cargando Catalogos...", Me)
            Await CargarCatalogos()
            AlbeNor.PeldenixCargando.RemoveCargando(Me)
            If IsNothing(ProductoIndividualizadoEditar) Then
                txbFechaEntra.Visibility = Visibility.Collapsed
                txbFechaSale.Visibility = Visibility.Collapsed
                btnGuardar.IsEnabled = False
                txbProducto.Enfocar()
            Else
                estaEditando = True
                SetProductoIndEditar(ProductoIndividualizadoEditar)
                txbProducto.IsEnabled = False
            End If
            Observable.Attach(Me)
            CargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' Reloads only the list affected by each event type and ignores all other notifications.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.FechaCierreMensualModificada
                Await CargarListaProductos()
            Case TiposEventosObservables.ActualizarOficinas
                Await CargarBodegas()
        End Select
    End Sub


#Region "Seccion de Carga de datos"

    ''' <summary>
    ''' Each loader always returns True; failures are only reported to the user, so the Boolean says
    ''' nothing about success.
    ''' </summary>
    Private Async Function CargarCatalogos() As Task(Of Boolean)
        Dim responseServidor = Await Task.Run(Function() ApiGeneral.GetCatalogo(Nothing, Nothing, Nothing, 0))
        If responseServidor.Item1.Resultado = ApiEstado.OK Then
            listaCatalogo = responseServidor.Item2
        Else
            PeldenixMensaje.Mostrar(responseServidor.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    Private Async Function CargarListaProductos() As Task(Of Boolean)
        Dim responseServidor = Await Task.Run(Function() ApiFacturacion.GetProductos(Nothing, True, "P", Nothing, 0, 0, 0, 1, True, Nothing, Nothing))
        If responseServidor.Item1.Resultado = ApiEstado.OK Then
            If responseServidor.Item2.Count > 0 Then
                txbProducto.ListaDatos = responseServidor.Item2
            Else
                PeldenixMensaje.Mostrar("No Existen Productos marcados como Individualizados", "", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Else
            PeldenixMensaje.Mostrar(responseServidor.Item1.DetalleTexto, "Error consultando la Lista de Productos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Warehouses are requested for the logged-in office code. An empty result leaves the previous
    ''' ListaBodegas in place.
    ''' </summary>
    Private Async Function CargarBodegas() As Task(Of Boolean)
        Dim responseBodegas = Await Task.Run(Function() ApiFacturacion.GetBodegas(0, Parametros.OficinaIngreso.Codigo, Nothing, Nothing))
        If responseBodegas.Item1.Resultado = ApiEstado.OK Then
            If responseBodegas.Item2.Count > 0 Then
                ListaBodegas = responseBodegas.Item2
                txbBodega.ListaDatos = ListaBodegas
            Else
                PeldenixMensaje.Mostrar("No Existen Bodegas Registradas", "", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Else
            PeldenixMensaje.Mostrar(responseBodegas.Item1.DetalleTexto, "Error Cargando Bodegas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Enables saving only when the configuration has at least one field. With none, the grid is
    ''' just cleared.
    ''' </summary>
    Private Async Function CargarCampos(configuracion As Integer) As Task(Of Boolean)
        Dim responseServidor = Await Task.Run(Function() ApiFacturacion.GetProductoCampoIND(0, configuracion))
        If responseServidor.Item1.Resultado = ApiEstado.OK Then
            If responseServidor.Item2.Count > 0 Then
                ListaCampos = responseServidor.Item2
                CrearGridDinamico()
                btnGuardar.IsEnabled = True
            Else
                gridDinamico.ItemsSource = Nothing
            End If
        Else
            PeldenixMensaje.Mostrar(responseServidor.Item1.DetalleTexto, "Error Cargando Campos del producto", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Fills the header controls and then copies each stored value onto the field with the same
    ''' CodigoCampo and Configuracion. CrearGridDinamico then builds the single edit row from those
    ''' Valor properties. Dates are shown as day/month/year text.
    ''' </summary>
    Private Async Sub SetProductoIndEditar(productoIND As ProductoIndividualizado)
        txbProducto.ValordelControl = productoIND.Producto
        txbBodega.ValordelControl = CStr(productoIND.Bodega)
        txbFechaEntra.ValordelControl = Format(productoIND.FechaEntra, "dd/MM/yyyy")
        txbFechaSale.ValordelControl = Format(productoIND.FechaSale, "dd/MM/yyyy")
        PeldenixCargando.SetCargando(Me, Nothing)
        Dim datosCamposResponse As (ApiResponse, List(Of ProductoIndividualizadoDatos)) = Await Task.Run(Function() ApiFacturacion.GetProductosIndividualizadosDatos(CInt(productoIND.Secuencial), 0, 0, Nothing))
        PeldenixCargando.RemoveCargando(Me)
        If datosCamposResponse.Item1.Resultado = ApiEstado.OK Then
            For Each campo As ProductoConfiguracionINDCampos In ListaCampos
                For Each valores As ProductoIndividualizadoDatos In datosCamposResponse.Item2
                    If campo.CodigoCampo = valores.CodigoCampo And campo.Configuracion = valores.Configuracion Then
                        campo.Valor = valores.Valor
                    End If
                Next
            Next
            CrearGridDinamico()
        Else
            gridDinamico.ItemsSource = Nothing
            PeldenixMensaje.Mostrar(datosCamposResponse.Item1.DetalleTexto, "Error Consultando datos del Producto Individualizado", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

#End Region


    ''' <summary>
    ''' Marks the missing product or warehouse controls as errors and stops there. Otherwise it
    ''' saves only when there is at least one value and no value is null, so any empty cell blocks
    ''' the save.
    ''' </summary>
    Private Async Sub Guardar()
        Dim tienevacios As Boolean
        If IsNothing(txbProducto.ItemSeleccionado) Then
            txbProducto.TieneErrorControl = True
            tienevacios = True
        End If
        If IsNothing(txbBodega.ItemSeleccionado) Then
            txbBodega.TieneErrorControl = True
            tienevacios = True
        End If
        If Not tienevacios Then
            Dim ProductosIND As ProductoIndividualizado = GetProductoInd()
            If ProductosIND.ListaDatos.Count > 0 AndAlso (From p In ProductosIND.ListaDatos Where p.Valor Is Nothing).Count = 0 Then
                PeldenixCargando.SetCargando(Me, "Guardando configuracion del producto Individualizado")
                Dim resulGuardar As (ApiResponse, String) = Await Task.Run(Function() ApiFacturacion.GuardarProductoIndividualizado(ProductosIND))
                PeldenixCargando.RemoveCargando(Me)
                If resulGuardar.Item1.Resultado = ApiEstado.OK Then
                    PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
                    ' After a successful save, a new-record session is reset for another entry,
                    ' while an edit closes the window returning "OK".
                    Limpiar()
                    If estaEditando Then
                        PeldenixVentana.Cerrar("OK", Me)
                    Else
                        txbProducto.Enfocar()
                    End If
                Else
                    PeldenixMensaje.Mostrar(resulGuardar.Item1.DetalleTexto, "Error Guardando Producto Individualizado", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            Else
                PeldenixMensaje.Mostrar("Existen propiedades Individuales del producto sin valor asignado.", "Error Guardando Producto Individualizado", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
    End Sub

#Region "Eventos"

    ''' <summary>
    ''' Pressing Enter on an empty warehouse box picks the first loaded warehouse as a default.
    ''' </summary>
    Private Sub txbBodega_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            If IsNothing(txbBodega.ValordelControl) Then
                If ListaBodegas.Count > 0 Then
                    txbBodega.ValordelControl = CStr(ListaBodegas.First.Codigo)
                End If
            End If
        End If
    End Sub
    Private Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Guardar()
    End Sub
    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
    ''' <summary>
    ''' Exports the grid view to the chosen .xlsx path and then opens the written file through
    ''' Process.Start. Cancelling the dialog exits before any export.
    ''' </summary>
    Private Sub BtnExportar_Click(sender As Object, e As RoutedEventArgs)
        Dim entrada As System.Windows.Forms.SaveFileDialog
        entrada = New System.Windows.Forms.SaveFileDialog()
        entrada.Filter = "Excel (*.xlsx)|*.xlsx"
        entrada.Title = "Ruta para exportar"
        entrada.FileName = "ConfiguracionProductoIND"
        If entrada.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        Dim rtaArchivo As String
        Try
            If entrada.FileName <> "" Then
                rtaArchivo = entrada.FileName
                viewGriNew.ExportToXlsx(rtaArchivo)
                If IO.File.Exists(rtaArchivo) Then
                    Process.Start(rtaArchivo)
                End If
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    ''' <summary>
    ''' In new-record mode, Ctrl+V with the left Control key rebuilds the table from clipboard text.
    ''' Lines are split on CRLF, blank lines are skipped, and tab-separated values fill the columns
    ''' in field order. For example, "A\t5" and "B\t7" give two rows.
    ''' </summary>
    Private Sub gridDinamico_PreviewKeyDown(sender As Object, e As KeyEventArgs)
        If Not estaEditando Then
            If e.KeyboardDevice.IsKeyDown(Key.LeftCtrl) Then
                If e.Key = Key.V Then
                    Dim dt As DataTable = CrearDataTable()
                    Try
                        Dim lines As String() = Clipboard.GetText.Split(New String() {ControlChars.CrLf}, StringSplitOptions.None)
                        For Each line As String In lines
                            If line.Trim.ToString <> "" Then
                                Dim s() As String = line.Split(vbTab)
                                ' A value that cannot convert to its column type, a duplicate in a
                                ' unique column or too many values throws here. The grid source is
                                ' assigned only after the loop, so a failed paste leaves the
                                ' previous rows shown.
                                dt.Rows.Add(s)
                            End If
                        Next
                        ' The pasted rows replace whatever the grid held before rather than being
                        ' appended.
                        gridDinamico.ItemsSource = dt
                    Catch ex As Exception
                        PeldenixMensaje.Mostrar(ex.Message, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                    End Try
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Any product change discards the grid and its columns. Fields are loaded for the new
    ''' product's configuration only in new-record mode and only when a product is actually
    ''' selected.
    ''' </summary>
    Private Async Sub txbProducto_CambioValor(sender As Object, e As EditValueChangedEventArgs)
        gridDinamico.ItemsSource = Nothing
        gridDinamico.Columns.Clear()
        Dim proActual As Producto = txbProducto.ItemSeleccionado
        If Not estaEditando And proActual IsNot Nothing Then
            Await CargarCampos(proActual.CodConfigIND)
        End If
    End Sub

#End Region

End Class
