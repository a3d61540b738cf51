' Shows a grid of product–supplier code records fetched from ApiFacturacion and lets the user
' import new records through the frmImportarAsistente wizard. On load the form builds the grid
' columns first, then fetches the list in the background behind a loading indicator. The import
' button opens the wizard with its own column set. When the wizard raises ConfirmaImportacion, the
' rows are checked for validation errors, turned into ProductoProveedor objects, serialized to
' JSON and sent to the server in one call. Rows the server flags are pushed back into the wizard
' grid; on success the wizard closes and the list is reloaded.
Imports System.Windows
Imports System.Windows.Media.Imaging
Imports DevExpress.Xpf.Grid
Imports VelraRo
Imports ZalvaBex

Imports AlbeNor
Imports Newtonsoft.Json

Public Class frmPopUpProductoProveedor

    ''' <summary>
    ''' Holds the list from the last successful load and is assigned to the grid's Datos. A failed
    ''' load leaves the previous list in place.
    ''' </summary>
    Private ListaProductoProveedor As List(Of ZalvaBex.ProductoProveedor) = New List(Of ZalvaBex.ProductoProveedor)

    Private Sub CargarImagenesFormulario()
        ImgBtnImportar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Importar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Each Dato must match a ProductoProveedor property name. The name columns (ProductoNombre,
    ''' PresentaDescripcion, ProveedorNombre) appear only here, not in the import column set.
    ''' </summary>
    Private Sub CrearGrillaProductosProveedor()
        Dim Columnas As New ListaColumnaGrilla

        With Columnas
            .Add(New ColumnaGrilla With {.Dato = "Producto", .Titulo = "Codigo Producto", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center})
            .Add(New ColumnaGrilla With {.Dato = "ProductoNombre", .Titulo = "Nombre Producto", .TipoDato = TipoDatoGrilla.texto, .Ancho = 400, .AlineacionHeader = Windows.HorizontalAlignment.Center})
            .Add(New ColumnaGrilla With {.Dato = "Presentacion", .Titulo = "Presentacion", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center})
            .Add(New ColumnaGrilla With {.Dato = "PresentaDescripcion", .Titulo = "Presenta. Nombre", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center})
            .Add(New ColumnaGrilla With {.Dato = "Proveedor", .Titulo = "Proveedor", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
            .Add(New ColumnaGrilla With {.Dato = "ProveedorNombre", .Titulo = "Proveedor Nombre", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center})
            .Add(New ColumnaGrilla With {.Dato = "ListaCodigo", .Titulo = "Codigo Nuevo", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        End With

        gridProductoProveedor.Columnas = Columnas

    End Sub

    ''' <summary>
    ''' The handler is attached before the wizard is shown, so confirmation comes back to
    ''' FrmImportar_ConfirmaImportacion with the wizard as sender.
    ''' </summary>
    Private Sub SeleccionarArchivo()
        Dim frmImportar As New frmImportarAsistente With {.NombreTipoObjeto = "Proveedor Producto", .AutoAjustaColumnas = False}
        AddHandler frmImportar.ConfirmaImportacion, AddressOf FrmImportar_ConfirmaImportacion

        ' The four user fields are mandatory and validated in Excel. ErrorValidacion is frozen on
        ' the right and not exported, and it is the column validarFormatoAImportar inspects.
        Dim columnasUsuario As New ListaColumnaGrilla
        With columnasUsuario
            .Add(New ColumnaGrilla With {.Dato = "Producto", .Titulo = "Codigo Producto", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center, .Nota = "Codigo del Producto ya existente en la base de datos", .FormatoEnExcel = FormatoColumna.Texto, .ValidarDatoEnExcel = True, .CampoObligatorio = True})
            .Add(New ColumnaGrilla With {.Dato = "Presentacion", .Titulo = "Presentacion", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Nota = "Presentacion del producto ya existente en la base de datos", .FormatoEnExcel = FormatoColumna.Texto, .ValidarDatoEnExcel = True, .CampoObligatorio = True})
            .Add(New ColumnaGrilla With {.Dato = "Proveedor", .Titulo = "Proveedor", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Nota = "Codigo del Proveedor ya existente en la base de datos", .FormatoEnExcel = FormatoColumna.Texto, .ValidarDatoEnExcel = True, .CampoObligatorio = True})
            .Add(New ColumnaGrilla With {.Dato = "ListaCodigo", .Titulo = "Codigo Nuevo", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Nota = "Codigo nuevo del producto proveedor", .FormatoEnExcel = FormatoColumna.Texto, .ValidarDatoEnExcel = True, .CampoObligatorio = True})


            .Add(New ColumnaGrilla With {.Dato = "ErrorValidacion", .Titulo = "Error", .TipoDato = TipoDatoGrilla.texto, .VisibleExporta = False, .CongelarColumna = FixedStyle.Right, .Ancho = 300})
        End With

        frmImportar.ListaColumnas = columnasUsuario
        PeldenixVentana.Mostrar(frmImportar, "Importar productos Proveedor", Me)
    End Sub

    ''' <summary>
    ''' Returns True at the first row whose ErrorValidacion is non-blank after trimming. Null and
    ''' whitespace-only cells count as no error, so an empty table returns False. The table must
    ''' contain an ErrorValidacion column, or DataRow.IsNull throws.
    ''' </summary>
    Private Function validarFormatoAImportar(tabla As DataTable) As Boolean
        For Each fila As DataRow In tabla.Rows
            If fila.IsNull("ErrorValidacion") Then
                Continue For
            End If
            If fila.Item("ErrorValidacion").ToString.Trim <> "" Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Columns are built before CargarCodigosProveedor assigns Datos, so the data lands on a
    ''' configured grid.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        CargarImagenesFormulario()
        CrearGrillaProductosProveedor()

        PeldenixCargando.SetCargando(Me, "Cargando codigos de proveedor")
        Await CargarCodigosProveedor()
        PeldenixCargando.RemoveCargando(Me)
    End Sub

    ''' <summary>
    ''' The API call runs on the thread pool through Task.Run, and the await resumes on the UI
    ''' thread, where the grid can be touched. The result is a tuple: Item1 is the status and Item2
    ''' is the list. The function returns True on both paths; failure is reported only through the
    ''' message box.
    ''' </summary>
    Private Async Function CargarCodigosProveedor() As Task(Of Boolean)


        Dim resultadoConsulta = Await Task.Run(Function() ApiFacturacion.GetProductoProveedor)

        If resultadoConsulta.Item1.Resultado = ApiEstado.Ok Then

            ListaProductoProveedor = resultadoConsulta.Item2
            gridProductoProveedor.Datos = ListaProductoProveedor
        Else
            PeldenixMensaje.Mostrar(resultadoConsulta.Item1.DetalleTexto, "Error consultando Codigos de proveedor", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function

    Private Sub btnImportar_Click(sender As Object, e As RoutedEventArgs)


        SeleccionarArchivo()
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Runs when the user confirms in the wizard. Every error exit leaves the wizard open so its
    ''' grid can be corrected.
    ''' </summary>
    Private Async Sub FrmImportar_ConfirmaImportacion(sender As Object, e As ImportacionEventArgs)
        Dim tabla As DataTable = e.ListaDatos
        Dim frmImportador As frmImportarAsistente = sender

        Try

            ' Stops before any server call while any wizard row still carries a validation
            ' message.
            If validarFormatoAImportar(tabla) Then
                PeldenixMensaje.Mostrar("La lista de Productos proveedor presenta errores de formato, ver lista de errores.", "ERROR", MessageBoxButton.OK, MessageBoxImage.Information)
                Exit Sub
            End If

            ' Maps table columns onto ProductoProveedor objects; the zero-count check below
            ' catches a table with no rows.
            Dim Lista_ProductoProveedor = VelraRo.TableToClass.ToLIst(Of ProductoProveedor)(tabla)


            If Lista_ProductoProveedor.Count = 0 Then
                PeldenixMensaje.Mostrar("La lista de productos proveedor no contiene ningún elemento.", "ERROR", MessageBoxButton.OK, MessageBoxImage.Information)
                Exit Sub
            End If

            ' The whole list goes to the server as a single JSON string, so all records are saved
            ' in one request.
            Dim jsonLista As String = JsonConvert.SerializeObject(Lista_ProductoProveedor)
            PeldenixCargando.SetCargando(Me, "Guardando Lista producto Proveedores...")
            ' The indicator is removed right after the call, so the early exits below don't need
            ' to remove it.
            Dim Respuesta = Await Task.Run(Function() ApiFacturacion.GuardarProductoProveedorProcedimiento(jsonLista))
            PeldenixCargando.RemoveCargando(Me)

            If IsNothing(Respuesta) Then
                PeldenixMensaje.Mostrar("No se obtuvo respuesta del servidor.", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                Exit Sub
            Else
                ' On an Error status, a hint is appended to Detalle before DetalleTexto is read.
                ' The returned rows replace the wizard grid so the user sees which records failed.
                If Respuesta.Item1.Resultado = ApiEstado.Error Then
                    Respuesta.Item1.Detalle.Add("Revise la lista de productos Proveedor para identificar el error.")
                    PeldenixMensaje.Mostrar(Respuesta.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                    frmImportador.ActualizarDatosGrilla(VelraRo.TableToClass.ToDataTable(Respuesta.Item2))
                    Exit Sub
                End If

                ' A non-Error status can still return rows. If any of them carries an
                ' ErrorValidacion message, the import is treated as failed the same way. An empty
                ' Item2 skips this check.
                If Respuesta.Item2.Count > 0 Then
                    If validarFormatoAImportar(VelraRo.TableToClass.ToDataTable(Respuesta.Item2)) Then
                        Respuesta.Item1.Detalle.Add("Revise la lista de productos proveedor para identificar el error.")
                        PeldenixMensaje.Mostrar(Respuesta.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                        frmImportador.ActualizarDatosGrilla(VelraRo.TableToClass.ToDataTable(Respuesta.Item2))
                        Exit Sub
                    End If
                End If

                ' Success closes the wizard first and then reloads the main list, so the grid
                ' shows the newly saved records.
                PeldenixMensaje.Mostrar("Productos Proveedor importados correctamente.", "OK", MessageBoxButton.OK, MessageBoxImage.Information)
                PeldenixVentana.Cerrar(Nothing, frmImportador)

                PeldenixCargando.SetCargando(frmImportador, "Actualizando listado de productos Proveedor")
                Await CargarCodigosProveedor()
                PeldenixCargando.RemoveCargando(frmImportador)
            End If

        Catch Ex As Exception
            ' Clears this form's indicator in case the exception was thrown between SetCargando
            ' and RemoveCargando.
            PeldenixCargando.RemoveCargando(Me)
            PeldenixMensaje.Mostrar(String.Format("Ocurrió un error: {0}", Ex.Message), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
End Class
