' Lets the user load budget movements from a spreadsheet through an import wizard, check them
' against the account, source and area lists, preview them in a grid and hand the grid's filtered
' rows back when the window closes. On first load the control sets its button images, preview
' columns and currency totals once. Importar opens frmImportarAsistente with the expected columns
' and subscribes to its confirmation event. That handler turns the wizard's DataTable into import
' objects and passes them with the three public lists to Helper.ProcesarMovimientosImportados. It
' then either shows the error list or closes the wizard and fills the grid; Guardar closes with
' the filtered rows and Salir closes with Nothing.
Imports DevExpress.Data
Imports System.Windows
Imports System.Windows.Markup
Imports DevExpress.Xpf.Grid
Imports VelraRo
Imports BelneLio
Imports GarroRa
Imports MelnoLia
Imports AlbeNor


Public Class frmImportarMovimientosPt


    ''' <summary>
    ''' These lookup lists are only read when an import is confirmed, passed unchanged to the
    ''' helper, so they should be set before the user imports.
    ''' </summary>
    Public ListaCuentasPresupuestales As New List(Of CuentaPto)
    Public ListaFuentes As New List(Of FuentePresupuestalEmpresa)
    Public ListaAreas As New List(Of Area)

    ''' <summary>
    ''' Loaded can fire again when a WPF control is re-added to the visual tree, so this flag stops
    ''' columns and totals from being added twice.
    ''' </summary>
    Private CargoForm As Boolean = False

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not CargoForm Then
            CargarImagenesBotones()
            CrearColumnasGrilla()
            AgregarTotalesGrid()
            CargoForm = True
        End If
    End Sub

    Private Sub CargarImagenesBotones()
        ' Relative pack URIs resolve against the embedded resources of the AlbeNor assembly.
        ImgBtnLimpiar.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        ImgBtnGuardar.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnImportar.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Carpeta_32x32.png", UriKind.Relative))
    End Sub

    Private Sub CrearColumnasGrilla()
        Dim col As New ListaColumnaGrilla
        ' The Nombre* columns have no counterpart in the import template, so their values come
        ' from the movements built by the helper, not from the file.
        col.Add(New ColumnaGrilla With {.Dato = "CtaPto", .Titulo = "Cuenta", .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .Ancho = 110})
        col.Add(New ColumnaGrilla With {.Dato = "NombreCuenta", .Titulo = "Nombre Cuenta", .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        col.Add(New ColumnaGrilla With {.Dato = "FuentePto", .Titulo = "Fuente", .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .Ancho = 70})
        col.Add(New ColumnaGrilla With {.Dato = "NombreFuente", .Titulo = "Nombre Fuente", .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        col.Add(New ColumnaGrilla With {.Dato = "Area", .Titulo = "Área", .TipoDato = TipoDatoGrilla.Numero,
            .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Ancho = 60})
        col.Add(New ColumnaGrilla With {.Dato = "NombreArea", .Titulo = "Nombre Área", .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        col.Add(New ColumnaGrilla With {.Dato = "ValorD", .Titulo = "Valor Ingresos", .TipoDato = TipoDatoGrilla.Moneda,
            .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Ancho = 120})
        col.Add(New ColumnaGrilla With {.Dato = "ValorC", .Titulo = "Valor Gastos", .TipoDato = TipoDatoGrilla.Moneda,
            .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Ancho = 120})
        GridMovimientos.Columnas = col
    End Sub

    Private Sub AgregarTotalesGrid()
        ' Each sum is shown under its own column as currency with two decimals in the current
        ' culture.
        Dim col As New List(Of GridSummaryItem)
        col.Add(New GridSummaryItem() With {.FieldName = "ValorD", .SummaryType = DevExpress.Data.SummaryItemType.Sum,
            .DisplayFormat = "{0:c2}", .ShowInColumn = "ValorD"})
        col.Add(New GridSummaryItem() With {.FieldName = "ValorC", .SummaryType = DevExpress.Data.SummaryItemType.Sum,
            .DisplayFormat = "{0:c2}", .ShowInColumn = "ValorC"})
        GridMovimientos.AgregarSumasTotalesAgrid(col)
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        ' After clearing, Guardar finds no rows and shows its warning instead of closing.
        GridMovimientos.Datos = Nothing
        GridMovimientos.RefrescarDatos()
    End Sub

    Private Sub BtnImportar_Click(sender As Object, e As RoutedEventArgs)
        SeleccionarArchivo()
    End Sub


    Private Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        ' Only the rows that pass the grid's current filter are returned, so filtering the preview
        ' narrows what is imported; an empty or missing list keeps the window open.
        Dim movimientosFiltrados As List(Of MovimientoPresupuesto) = GridMovimientos.GetDatosFiltrados(Of MovimientoPresupuesto)()
        If movimientosFiltrados Is Nothing OrElse movimientosFiltrados.Count = 0 Then
            PeldenixMensaje.Mostrar("No hay movimientos para importar.", "Importar", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Exit Sub
        End If
        ' The filtered list becomes this window's result, unlike Salir which closes with Nothing.
        PeldenixVentana.Cerrar(movimientosFiltrados, Me)
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub SeleccionarArchivo()
        Dim frmImportar As New frmImportarAsistente With {
            .NombreTipoObjeto = "Movimientos Presupuestales",
            .PermiteOrdenarColumnas = True,
            .PermiteAgrupamiento = True
        }
        ' The handler is attached before the wizard is shown, so a confirmation from it reaches
        ' this control.
        AddHandler frmImportar.ConfirmaImportacion, AddressOf FrmImportar_ConfirmaImportacion
        Dim col As New ListaColumnaGrilla
        ' The first three columns are marked CampoObligatorio and the value columns are not; the
        ' codes use text format in Excel so a code like 0101 is not turned into the number 101.
        col.Add(New ColumnaGrilla With {.Dato = "CtaPto", .Titulo = "CtaPto", .TipoDato = TipoDatoGrilla.Texto, .FormatoEnExcel = FormatoColumna.Texto,
            .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .Ancho = 110,
                                      .CampoObligatorio = True})
        col.Add(New ColumnaGrilla With {.Dato = "FuentePto", .Titulo = "FuentePto", .TipoDato = TipoDatoGrilla.Texto, .FormatoEnExcel = FormatoColumna.Texto,
            .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .Ancho = 90,
                                      .CampoObligatorio = True})
        col.Add(New ColumnaGrilla With {.Dato = "Area", .Titulo = "Area", .TipoDato = TipoDatoGrilla.Numero,
            .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Ancho = 80,
                                      .CampoObligatorio = True})
        col.Add(New ColumnaGrilla With {.Dato = "ValorD", .Titulo = "ValorD", .TipoDato = TipoDatoGrilla.Moneda,
            .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Ancho = 120})
        col.Add(New ColumnaGrilla With {.Dato = "ValorC", .Titulo = "ValorC", .TipoDato = TipoDatoGrilla.Moneda,
            .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Ancho = 120})
        frmImportar.ListaColumnas = col
        PeldenixVentana.Mostrar(frmImportar, "Importar Movimientos Presupuestales", Me, 0, 0, False, False, 0, SizeToContent.Manual, 0D, 0D, 0D)
    End Sub

    Private Sub FrmImportar_ConfirmaImportacion(sender As Object, e As ImportacionEventArgs)
        Dim dt As System.Data.DataTable = e.ListaDatos
        Try
            ' Any exception from this conversion or from the helper is caught below and shown as a
            ' message, leaving the wizard open.
            Dim ListaImportada As List(Of MovimientoPtoImportacion) = TableToClass.ToLIst(Of MovimientoPtoImportacion)(dt)

            ' The sender is the wizard that raised the event, kept so it can be closed on success.
            Dim frmPadre As frmImportarAsistente = CType(sender, frmImportarAsistente)

            ' An empty file does nothing: no message is shown and the wizard stays open.
            If ListaImportada.Count <> 0 Then

                Dim Errores As List(Of String)
                Dim ListaMovimientos As List(Of MovimientoPresupuesto)

                ' Aquí procesamos los datos importados
                Dim resultado = Helper.ProcesarMovimientosImportados(
                ListaImportada,
                ListaCuentasPresupuestales,
                ListaFuentes,
                ListaAreas)
                ' Item1 holds the error messages and Item2 the movements built from valid rows.
                Errores = resultado.Item1
                ListaMovimientos = resultado.Item2

                ' Any single error rejects the whole file: the grid keeps its old data and the
                ' wizard stays open so the file can be corrected and imported again.
                If Errores.Count > 0 Then
                    MostrarErrores(Errores)
                    Exit Sub
                Else
                    ' The wizard closes first, then the new list replaces whatever the grid held
                    ' instead of being appended to it.
                    PeldenixVentana.Cerrar(Nothing, frmPadre)
                    GridMovimientos.Datos = ListaMovimientos
                    GridMovimientos.RefrescarDatos()
                End If
            End If

        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Each message is wrapped in an ErrorImportacion so TableToClass can build a DataTable whose
    ''' Mensaje column matches the single error-grid column.
    ''' </summary>
    Private Sub MostrarErrores(errores As List(Of String))
        Dim col As New ListaColumnaGrilla
        col.Add(New ColumnaGrilla With {.Dato = "Mensaje", .Titulo = "Mensaje", .TipoDato = TipoDatoGrilla.Texto,
        .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left,
        .AutoAncho = True})

        PeldenixErrores.Mostrar(
             TableToClass.ToDataTable(Of ErrorImportacion)(errores.Select(Function(x) New ErrorImportacion With {.Mensaje = x}).ToList),
             "El archivo tiene errores, corríjalos y vuelva a importarlo:", "Errores de Importación", 0, 0, 50, col)
    End Sub

End Class

''' <summary>
''' One row of the error grid; the property name must match the Dato "Mensaje" used in
''' MostrarErrores.
''' </summary>
Public Class ErrorImportacion
    Public Property Mensaje As String
End Class
