' A user control that loads the budget account catalog from the API once, lets the user import
' account codes through an import wizard, and shows them in a grid after combining them with that
' catalog. It then saves the grid's filtered rows back through the API. ListaCatalogo is the state
' shared between the load and the import handler. An import confirmed before the load finishes, or
' after a failed load, works with whatever list the field held at that moment.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports GarroRa
Imports AlbeNor

Public Class frmImportarCuentasPt
    Inherits UserControl

    Public ListaCatalogo As New List(Of ResPtoCtas)
    ''' <summary>
    ''' Set only after the first load finishes, so later Loaded events skip rebuilding images and
    ''' columns and re-querying the catalog.
    ''' </summary>
    Private CargoForm As Boolean = False

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If CargoForm Then Exit Sub
        CargarImagenesBotones()
        CrearColumnasGrilla()
        PeldenixCargando.SetCargando(Me, "Cargando catálogo de cuentas...")
        ' The result is not checked because CargarCatalogoCompleto always returns True. Load
        ' failures are reported inside it by a message box.
        Dim exito As Boolean = Await CargarCatalogoCompleto()
        PeldenixCargando.RemoveCargando(Me)
        CargoForm = True
    End Sub

    Private Sub CargarImagenesBotones()
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnImportar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Carpeta_32x32.png", UriKind.Relative))
    End Sub

    Private Sub CrearColumnasGrilla()
        Dim columnas As New ListaColumnaGrilla
        ' Dato names the bound property through NameOf, so renaming the property on ResPtoCtas
        ' keeps the column binding in step.
        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(ResPtoCtas.CodCtaPto), .Titulo = "Código", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(ResPtoCtas.NomCtaPto), .Titulo = "Nombre", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})

        GridCuentas.Columnas = columnas
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        ' Clears only the displayed rows. The catalog loaded at startup stays in ListaCatalogo for
        ' the next import.
        GridCuentas.Datos = Nothing
        GridCuentas.RefrescarDatos()
    End Sub

    Private Sub BtnImportar_Click(sender As Object, e As RoutedEventArgs)
        SeleccionarArchivo()
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub SeleccionarArchivo()
        Dim frmImportar As New frmImportarAsistente With {.NombreTipoObjeto = "Cuentas Presupuestales", .PermiteOrdenarColumnas = True, .PermiteAgrupamiento = True}
        ' The handler casts its sender back to this wizard instance so it can close it.
        AddHandler frmImportar.ConfirmaImportacion, AddressOf FrmImportar_ConfirmaImportacion

        Dim columnas As New ListaColumnaGrilla
        ' The wizard asks for a single required code column. It is marked as text in Excel so
        ' codes are read as text rather than as numbers.
        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(CuentaPto.CodCtaPto), .Titulo = "Codigo Cuenta", .TipoDato = TipoDatoGrilla.Texto, .FormatoEnExcel = FormatoColumna.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .Ancho = 100, .CampoObligatorio = True})

        frmImportar.ListaColumnas = columnas
        PeldenixVentana.Mostrar(frmImportar, "Importar Cuentas Presupuestales", Me, 0, 0, False, False)
    End Sub

    Private Sub FrmImportar_ConfirmaImportacion(sender As Object, e As ImportacionEventArgs)
        Dim dt As DataTable = e.ListaDatos

        Try
            ' Rows that cannot be converted throw here and are shown by the Catch below, leaving
            ' the wizard open.
            Dim ListaCuentas As List(Of CuentaPto) = TableToClass.ToLIst(Of CuentaPto)(dt)

            Dim frm As frmImportarAsistente = DirectCast(sender, frmImportarAsistente)

            ' When the sheet yields no rows, the wizard stays open and the grid keeps its current
            ' contents.
            If ListaCuentas.Count > 0 Then
                PeldenixVentana.Cerrar(Nothing, frm)

                ' The imported accounts are combined with the startup catalog, and the combined
                ' list replaces whatever the grid showed.
                Dim ListaColecciones As List(Of CuentaPto) = Helper.AgregarCuentasPadre(ListaCatalogo, ListaCuentas)
                GridCuentas.Datos = ListaColecciones
                GridCuentas.RefrescarDatos()
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Async Function CargarCatalogoCompleto() As Task(Of Boolean)
        ' Runs the blocking API call off the UI thread. The result pairs a status (Item1) with the
        ' payload (Item2).
        Dim res = Await Task.Run(Function() ApiPresupuesto.GetCatalogoCompleto())
        If res.Item1.Resultado = ApiEstado.OK Then
            ListaCatalogo = New List(Of ResPtoCtas)(res.Item2.CuentasPresupuestales)
        Else
            PeldenixMensaje.Mostrar(res.Item1.DetalleTexto, "Error consultando el catálogo de cuentas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        ' Only rows that pass the grid's current filter are sent, so filtered-out imports are not
        ' saved.
        Dim lista = GridCuentas.GetDatosFiltrados(Of CuentaPto)()

        PeldenixCargando.SetCargando(Me, "Asignando Cuentas...")
        Dim res = Await Task.Run(Function() ApiPresupuesto.SetGuardarCuentasPto(lista))
        PeldenixCargando.RemoveCargando(Me)

        If res.Resultado = ApiEstado.OK Then
            PeldenixMensaje.Mostrar(res.DetalleTexto, "Asignación", MessageBoxButton.OK, MessageBoxImage.Information)
            ' Closing with True lets the host window tell a successful save apart from the plain
            ' exit in BtnSalir_Click, which closes with Nothing.
            PeldenixVentana.Cerrar(True, Me)
        Else
            PeldenixMensaje.Mostrar("Error al asignar cuentas: " & res.Resultado.ToString() & " | " & res.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

End Class
