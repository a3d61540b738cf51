' Maintains product categories in a WPF user control: a grid lists the categories loaded from
' ApiFacturacion, and a form edits one category's code, name, description, status, consignment
' flag and twelve ledger accounts (inventory, sales, returns and cost for each of three groups).
' Selecting a grid row, confirming an existing code, or cloning a row copies a category into the
' form through SetCategoria; saving reads it back through GetCategoria once ValidarFaltanDatos
' passes. The shared state is CategoriaActual, the category being edited, and ListadoCategorias,
' which feeds the grid, code generation and the duplicate check. Loading runs once, in order: grid
' columns, then categories, then the account lists, and only then the observer subscription. After
' a save or delete the form is cleared, the list is reloaded and ActualizaTotales is published to
' other observers.
Imports VelraRo
Imports ZalvaBex
Imports AlbeNor

Imports System.Windows.Input
Imports System.Windows.Controls
Imports System.Windows
Imports DevExpress.Xpf.Grid
Imports BelneLio
Imports System.Windows.Media.Imaging
Imports MelnoLia
Imports DevExpress.XtraReports.UI
Imports ElreNor

''' <summary>
''' Implements IObserver so the shared Observable can call UpdateFromObservable, but only after
''' Loaded has attached this control.
''' </summary>
Public Class frmCategorias
    Implements IObserver

#Region "Propiedades"
    ''' <summary>
    ''' Category the form is editing. It starts as an empty Categorias and is later replaced by grid
    ''' rows, found list items or clones, and BtnEliminar reads its code from it.
    ''' </summary>
    Private CategoriaActual As Categorias = New Categorias
    ''' <summary>
    ''' Gates the save button through ValidarTransacciones. As declared it is ReadOnly and starts
    ''' True, and PermisoSistema tags it with its permission number.
    ''' </summary>
    <PermisoSistema(3028)>
    Private ReadOnly PuedeGuardar As Boolean = True
    ''' <summary>
    ''' Gates the delete button in the same way, but ValidarTransacciones applies it only once
    ''' cargoForm is True.
    ''' </summary>
    <PermisoSistema(3029)>
    Private ReadOnly PuedeEliminar As Boolean = True
    ''' <summary>
    ''' Esta Propiedad se usa para saber si el Userontrol Ya fue Cargado 
    ''' y evitar que el evento se ejecute varias veces
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Holds the last successful result of CargarCategorias and is also the grid's data source. Its
    ''' order decides GenerarCodigoSiguiente, and ExisteCodigoCategoria searches it.
    ''' </summary>
    Private ListadoCategorias As List(Of Categorias) = New List(Of Categorias)
    ''' <summary>
    ''' Full chart of accounts from CargarListaCuentas; each account picker gets either this list or
    ''' a subset filtered by code prefix.
    ''' </summary>
    Private ListaCuentas As List(Of PlanDeCuentas) = New List(Of PlanDeCuentas)
#End Region

    ''' <summary>
    ''' Applies the permission flags to the buttons. Delete is touched only when cargoForm is True;
    ''' Loaded calls this before setting the flag, so at start only save is set, and delete keeps
    ''' its state until a category is selected.
    ''' </summary>
    Private Sub ValidarTransacciones()
        If cargoForm Then
            btnEliminar.IsEnabled = PuedeEliminar
        End If
        btnGuardar.IsEnabled = PuedeGuardar
    End Sub

    ''' <summary>
    ''' Loads the toolbar icons as relative pack URIs that point into the AlbeNor assembly's
    ''' resources.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnEliminar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        ImgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnExportar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))


    End Sub

    ''' <summary>
    ''' Defines the grid columns, and each Dato must match a Categorias property name for its cell
    ''' to bind. EsEnConsignacionTexto is declared as a text column, while the form edits
    ''' EsEnConsignacion as a Boolean.
    ''' </summary>
    Private Sub CrearGrillaCategorias()
        Dim ListaColumnas As New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "CodigoCategoria", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
           New ColumnaGrilla With {.Dato = "NombreCategoria", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True},
           New ColumnaGrilla With {.Dato = "Descripcion", .Titulo = "Descripción", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True},
           New ColumnaGrilla With {.Dato = "Estado", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center},
           New ColumnaGrilla With {.Dato = "NumeroProductos", .Titulo = "Productos", .TipoDato = TipoDatoGrilla.Numero, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "EsEnConsignacionTexto", .Titulo = "Consignación", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center}
        }
        ' Assigned once from Loaded, before CargarCategorias fills gridCategorias.Datos.
        gridCategorias.Columnas = ListaColumnas
    End Sub
    ''' <summary>
    ''' Adds a "Clonar Categoria" entry to the grid's action menu; clicking it runs ClonarCategoria
    ''' on whichever row is selected at that moment.
    ''' </summary>
    Private Sub CrearBotonesGrilla()
        Dim BtnClonar As New DevExpress.Xpf.Bars.BarButtonItem With {
            .Content = "Clonar Categoria",
            .Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Transferencia_32x32.png", UriKind.Relative))
        }
        AddHandler BtnClonar.ItemClick, AddressOf MenuClonar_ItemClick
        gridCategorias.AccionesMenu.Add(BtnClonar)

    End Sub

    ''' <summary>
    ''' Values are written into a copy of CategoriaActual rather than a new object, so properties not set
    ''' here, such as NumeroProductos, keep whatever the last loaded category had. Limpiar does not
    ''' replace CategoriaActual.
    ''' </summary>
    Private Function GetCategoria() As Categorias
        ' Detaches from the object SetCategoria stored, which can be the grid row itself, so
        ' typing into the form does not change the listed category before a save succeeds.
        CategoriaActual = Helper.JsonCastObject(Of Categorias)(CategoriaActual)
        CategoriaActual.CodigoCategoria = txbCodigo.ValordelControl
        CategoriaActual.NombreCategoria = txbNombre.ValordelControl
        CategoriaActual.Descripcion = txbDescripcion.ValordelControl
        ' Estado comes from the combo, which Limpiar and Loaded reset to "V".
        CategoriaActual.Estado = cbxEstado.ValordelControl
        CategoriaActual.EsEnConsignacion = chbProductos.IsChecked.Value

        ' Accounts map in three sets of four: the Gravado controls fill the properties without a
        ' suffix, Exento fills the X properties and Excluido fills the E properties. SetCategoria
        ' uses the same mapping in reverse.
        CategoriaActual.CuentaInventario = txbCtaInventarioGravado.ValordelControl
        CategoriaActual.CuentaVentas = txbCtaVentasGravado.ValordelControl
        CategoriaActual.CuentaDevVentas = txbCtaDevolucionGravado.ValordelControl
        CategoriaActual.CuentaCosto = txbctaCostoGravado.ValordelControl

        CategoriaActual.CuentaInventarioX = txbCtaInventarioExento.ValordelControl
        CategoriaActual.CuentaVentasX = txbCtaVentasExento.ValordelControl
        CategoriaActual.CuentaDevVentasX = txbCtaDevolucionExento.ValordelControl
        CategoriaActual.CuentaCostoX = txbCtaCostoExento.ValordelControl

        CategoriaActual.CuentaInventarioE = txbCtaInventarioExcluido.ValordelControl
        CategoriaActual.CuentaVentasE = txbCtaVentasExcluido.ValordelControl
        CategoriaActual.CuentaDevVentasE = txbCtaDevolucionExcluido.ValordelControl
        CategoriaActual.CuentaCostoE = txbCtaCostoExcluido.ValordelControl

        Return CategoriaActual
    End Function

    ''' <summary>
    ''' Checks every required field without stopping at the first gap, so all missing ones are
    ''' flagged at once, and returns True when anything is missing. Code and name are tested as
    ''' text, the twelve accounts by whether an item is selected; description and status are not
    ''' required. Flags are only set here, and QuitarErrorControles clears them.
    ''' </summary>
    Private Function ValidarFaltanDatos() As Boolean
        Dim FaltanDatos As Boolean

        If String.IsNullOrWhiteSpace(txbCodigo.ValordelControl) Then
            txbCodigo.TieneErrorControl = True
            FaltanDatos = True
        End If
        If String.IsNullOrWhiteSpace(txbNombre.ValordelControl) Then
            txbNombre.TieneErrorControl = True
            FaltanDatos = True
        End If
        If IsNothing(txbCtaInventarioGravado.ItemSeleccionado) Then
            txbCtaInventarioGravado.TieneErrorControl = True
            FaltanDatos = True
        End If
        If IsNothing(txbCtaVentasGravado.ItemSeleccionado) Then
            txbCtaVentasGravado.TieneErrorControl = True
            FaltanDatos = True
        End If
        If IsNothing(txbCtaDevolucionGravado.ItemSeleccionado) Then
            txbCtaDevolucionGravado.TieneErrorControl = True
            FaltanDatos = True
        End If
        If IsNothing(txbctaCostoGravado.ItemSeleccionado) Then
            txbctaCostoGravado.TieneErrorControl = True
            FaltanDatos = True
        End If
        If IsNothing(txbCtaInventarioExento.ItemSeleccionado) Then
            txbCtaInventarioExento.TieneErrorControl = True
            FaltanDatos = True
        End If
        If IsNothing(txbCtaVentasExento.ItemSeleccionado) Then
            txbCtaVentasExento.TieneErrorControl = True
            FaltanDatos = True
        End If
        If IsNothing(txbCtaDevolucionExento.ItemSeleccionado) Then
            txbCtaDevolucionExento.TieneErrorControl = True
            FaltanDatos = True
        End If
        If IsNothing(txbCtaCostoExento.ItemSeleccionado) Then
            txbCtaCostoExento.TieneErrorControl = True
            FaltanDatos = True
        End If
        If IsNothing(txbCtaInventarioExcluido.ItemSeleccionado) Then
            txbCtaInventarioExcluido.TieneErrorControl = True
            FaltanDatos = True
        End If
        If IsNothing(txbCtaVentasExcluido.ItemSeleccionado) Then
            txbCtaVentasExcluido.TieneErrorControl = True
            FaltanDatos = True
        End If
        If IsNothing(txbCtaDevolucionExcluido.ItemSeleccionado) Then
            txbCtaDevolucionExcluido.TieneErrorControl = True
            FaltanDatos = True
        End If
        If IsNothing(txbCtaCostoExcluido.ItemSeleccionado) Then
            txbCtaCostoExcluido.TieneErrorControl = True
            FaltanDatos = True
        End If
        Return FaltanDatos
    End Function

    ''' <summary>
    ''' Copies a category into the form and makes it CategoriaActual by reference. It neither clears
    ''' error flags nor changes the buttons, so callers follow it with ValidarTransacciones and
    ''' QuitarErrorControles when they want that.
    ''' </summary>
    Private Sub SetCategoria(Categoria As Categorias)
        CategoriaActual = Categoria

        txbCodigo.ValordelControl = CategoriaActual.CodigoCategoria
        txbNombre.ValordelControl = CategoriaActual.NombreCategoria
        txbDescripcion.ValordelControl = CategoriaActual.Descripcion
        cbxEstado.ValordelControl = CategoriaActual.Estado
        chbProductos.IsChecked = CategoriaActual.EsEnConsignacion

        txbCtaInventarioGravado.ValordelControl = CategoriaActual.CuentaInventario
        txbCtaVentasGravado.ValordelControl = CategoriaActual.CuentaVentas
        txbCtaDevolucionGravado.ValordelControl = CategoriaActual.CuentaDevVentas
        txbctaCostoGravado.ValordelControl = CategoriaActual.CuentaCosto

        txbCtaInventarioExento.ValordelControl = CategoriaActual.CuentaInventarioX
        txbCtaVentasExento.ValordelControl = CategoriaActual.CuentaVentasX
        txbCtaDevolucionExento.ValordelControl = CategoriaActual.CuentaDevVentasX
        txbCtaCostoExento.ValordelControl = CategoriaActual.CuentaCostoX

        txbCtaInventarioExcluido.ValordelControl = CategoriaActual.CuentaInventarioE
        txbCtaVentasExcluido.ValordelControl = CategoriaActual.CuentaVentasE
        txbCtaDevolucionExcluido.ValordelControl = CategoriaActual.CuentaDevVentasE
        txbCtaCostoExcluido.ValordelControl = CategoriaActual.CuentaCostoE

    End Sub

    ''' <summary>
    ''' Runs when the grid selection changes. A null selection is ignored so the form keeps its
    ''' content, and loading a row enables delete through ValidarTransacciones.
    ''' </summary>
    Private Sub GridCategorias_SeleccionaItem(sender As Object, e As EventArgs)
        If Not IsNothing(gridCategorias.ItemSeleccionado) Then
            CategoriaActual = gridCategorias.ItemSeleccionado
            SetCategoria(CategoriaActual)
            ValidarTransacciones()
            QuitarErrorControles()
        End If
    End Sub

    ''' <summary>
    ''' The next code is the last list entry's code plus one, following the list's order rather than
    ''' searching for the largest. With an empty list it is 0 + 1 = 1; if the last category loaded
    ''' has code 12, it is 13.
    ''' </summary>
    Private Function GenerarCodigoSiguiente() As Integer
        Dim NuevoCodigo As Integer
        If ListadoCategorias.Count > 0 Then
            NuevoCodigo = ListadoCategorias.Last.CodigoCategoria
        End If
        NuevoCodigo += 1
        Return NuevoCodigo
    End Function

    ''' <summary>
    ''' Handles Enter in the code box. An empty or non-numeric entry parses to 0, which is replaced
    ''' by the next code (e.g. 13 after 12), and focus moves to the name; a nonzero code is left for
    ''' TxbCodigo_SaleControl to check when focus leaves.
    ''' </summary>
    Private Sub TxbCodigo_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            ' Marks the key as handled so Enter goes no further than this handler.
            e.Handled = True
            Dim Codigo = 0
            Integer.TryParse(txbCodigo.ValordelControl, Codigo)

            If IsNothing(Codigo) OrElse Codigo = 0 Then
                Codigo = GenerarCodigoSiguiente()
                txbCodigo.ValordelControl = Codigo
                txbNombre.Enfocar()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Looks the code up in the last loaded list only, so categories created elsewhere since that
    ''' load are not seen.
    ''' </summary>
    Private Function ExisteCodigoCategoria(codigo As Integer) As Boolean
        If ListadoCategorias.Count > 0 Then
            Return ListadoCategorias.Exists(Function(c) c.CodigoCategoria = codigo)
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Runs when focus leaves the code box after the control is loaded. A positive code already in
    ''' the list offers to load that category for editing, and No clears the box; a positive code
    ''' not in the list is replaced by the next generated code, so typing 50 when the last code is
    ''' 12 leaves 13; zero or non-numeric text clears the box.
    ''' </summary>
    Private Sub TxbCodigo_SaleControl(sender As Object, e As EventArgs)

        If Not String.IsNullOrWhiteSpace(txbCodigo.ValordelControl) And Me.IsLoaded Then
            Dim Codigo As Integer
            Integer.TryParse(txbCodigo.ValordelControl, Codigo)
            If Codigo > 0 Then
                If ExisteCodigoCategoria(Codigo) Then
                    If PeldenixMensaje.Mostrar("Ya existe una categoria con el codigo digitado. Desea Modificarla?", "Mensaje", System.Windows.MessageBoxButton.YesNo) = System.Windows.MessageBoxResult.Yes Then
                        ' Find returns the list object itself, so CategoriaActual shares it with
                        ' the grid until GetCategoria copies it.
                        CategoriaActual = ListadoCategorias.Find(Function(c) c.CodigoCategoria = Codigo)
                        SetCategoria(CategoriaActual)
                        ValidarTransacciones()
                        QuitarErrorControles()
                    Else
                        txbCodigo.ValordelControl = Nothing
                    End If
                Else
                    txbCodigo.ValordelControl = GenerarCodigoSiguiente()
                End If
            Else
                txbCodigo.ValordelControl = Nothing
            End If

        End If

    End Sub

    ''' <summary>
    ''' Any key, not only Enter, moves focus on to the first inventory account.
    ''' </summary>
    Private Sub CbxEstado_PresionaTecla(sender As Object, e As KeyEventArgs)
        txbCtaInventarioGravado.Enfocar()
    End Sub

    ''' <summary>
    ''' Enter on the last account picker moves focus to the save button, which ends the keyboard
    ''' path through the form.
    ''' </summary>
    Private Sub TxbCtaCostoExcluido_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            Helpers.EnfocarControlAsync(btnGuardar)
        End If
    End Sub

    ''' <summary>
    ''' Enter on an empty Exento or Excluido picker pre-fills it from the row above: Exento copies
    ''' the matching Gravado account and Excluido copies the matching Exento one, so a single
    ''' Gravado entry can cascade down the column by pressing Enter. A picker that already has a
    ''' value, or whose source is blank, is left as it is. The case is chosen by the sender's
    ''' control Name, so renaming a control stops its case from matching.
    ''' </summary>
    Private Sub LlenarCamposCuentas(sender As Object, e As KeyEventArgs) Handles txbCtaInventarioExento.PresionaTecla, txbCtaVentasExento.PresionaTecla, txbCtaDevolucionExento.PresionaTecla, txbCtaCostoExento.PresionaTecla, txbCtaInventarioExcluido.PresionaTecla, txbCtaVentasExcluido.PresionaTecla, txbCtaDevolucionExcluido.PresionaTecla, txbCtaCostoExcluido.PresionaTecla
        If e.Key = Key.Enter Then
            Select Case sender.Name
                Case "txbCtaInventarioExento"
                    If String.IsNullOrWhiteSpace(txbCtaInventarioExento.ValordelControl) Then
                        If Not String.IsNullOrWhiteSpace(txbCtaInventarioGravado.ValordelControl) Then
                            txbCtaInventarioExento.ValordelControl = txbCtaInventarioGravado.ValordelControl
                        End If
                    End If
                Case "txbCtaVentasExento"
                    If String.IsNullOrWhiteSpace(txbCtaVentasExento.ValordelControl) Then
                        If Not String.IsNullOrWhiteSpace(txbCtaVentasGravado.ValordelControl) Then
                            txbCtaVentasExento.ValordelControl = txbCtaVentasGravado.ValordelControl
                        End If
                    End If
                Case "txbCtaDevolucionExento"
                    If String.IsNullOrWhiteSpace(txbCtaDevolucionExento.ValordelControl) Then
                        If Not String.IsNullOrWhiteSpace(txbCtaDevolucionGravado.ValordelControl) Then
                            txbCtaDevolucionExento.ValordelControl = txbCtaDevolucionGravado.ValordelControl
                        End If
                    End If
                Case "txbCtaCostoExento"
                    If String.IsNullOrWhiteSpace(txbCtaCostoExento.ValordelControl) Then
                        If Not String.IsNullOrWhiteSpace(txbctaCostoGravado.ValordelControl) Then
                            txbCtaCostoExento.ValordelControl = txbctaCostoGravado.ValordelControl
                        End If
                    End If

                Case "txbCtaInventarioExcluido"
                    If String.IsNullOrWhiteSpace(txbCtaInventarioExcluido.ValordelControl) Then
                        If Not String.IsNullOrWhiteSpace(txbCtaInventarioExento.ValordelControl) Then
                            txbCtaInventarioExcluido.ValordelControl = txbCtaInventarioExento.ValordelControl
                        End If
                    End If
                Case "txbCtaVentasExcluido"
                    If String.IsNullOrWhiteSpace(txbCtaVentasExcluido.ValordelControl) Then
                        If Not String.IsNullOrWhiteSpace(txbCtaVentasExento.ValordelControl) Then
                            txbCtaVentasExcluido.ValordelControl = txbCtaVentasExento.ValordelControl
                        End If
                    End If
                Case "txbCtaDevolucionExcluido"
                    If String.IsNullOrWhiteSpace(txbCtaDevolucionExcluido.ValordelControl) Then
                        If Not String.IsNullOrWhiteSpace(txbCtaDevolucionExento.ValordelControl) Then
                            txbCtaDevolucionExcluido.ValordelControl = txbCtaDevolucionExento.ValordelControl
                        End If
                    End If
                Case "txbCtaCostoExcluido"
                    If String.IsNullOrWhiteSpace(txbCtaCostoExcluido.ValordelControl) Then
                        If Not String.IsNullOrWhiteSpace(txbCtaCostoExento.ValordelControl) Then
                            txbCtaCostoExcluido.ValordelControl = txbCtaCostoExento.ValordelControl
                        End If
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Starts a new category from the selected row. A copy of the row gets the next code and a
    ''' blank name and description, while keeping its status, consignment flag and all accounts; the
    ''' grid row itself is unchanged, and nothing is saved until BtnGuardar.
    ''' </summary>
    Private Sub ClonarCategoria()
        Dim seleccionado = gridCategorias.ItemSeleccionado

        If Not IsNothing(seleccionado) Then
            Dim CatSelected = Helper.JsonCastObject(Of Categorias)(seleccionado)
            CatSelected.CodigoCategoria = GenerarCodigoSiguiente()
            CatSelected.NombreCategoria = Nothing
            CatSelected.Descripcion = Nothing

            SetCategoria(CatSelected)

            txbCodigo.IsEnabled = True
        End If
    End Sub

    Private Sub MenuClonar_ItemClick(sender As Object, e As DevExpress.Xpf.Bars.ItemClickEventArgs)
        ClonarCategoria()
    End Sub

    ''' <summary>
    ''' Resets the form to a blank new category: the code is editable, status is "V", consignment is
    ''' off, every account is cleared and delete is disabled. Error flags are left as they are, and
    ''' BtnLimpiar clears them afterwards.
    ''' </summary>
    Private Sub Limpiar()
        txbCodigo.IsEnabled = True
        txbCodigo.ValordelControl = Nothing
        txbDescripcion.ValordelControl = Nothing
        txbNombre.ValordelControl = Nothing
        chbProductos.IsChecked = False
        cbxEstado.ValordelControl = "V"
        btnEliminar.IsEnabled = False

        txbCtaInventarioGravado.ValordelControl = Nothing
        txbCtaVentasGravado.ValordelControl = Nothing
        txbCtaDevolucionGravado.ValordelControl = Nothing
        txbctaCostoGravado.ValordelControl = Nothing

        txbCtaInventarioExento.ValordelControl = Nothing
        txbCtaVentasExento.ValordelControl = Nothing
        txbCtaDevolucionExento.ValordelControl = Nothing
        txbCtaCostoExento.ValordelControl = Nothing

        txbCtaInventarioExcluido.ValordelControl = Nothing
        txbCtaVentasExcluido.ValordelControl = Nothing
        txbCtaDevolucionExcluido.ValordelControl = Nothing
        txbCtaCostoExcluido.ValordelControl = Nothing
    End Sub

    ''' <summary>
    ''' Clears the error flag on each control that ValidarFaltanDatos can flag: the code, the name
    ''' and the twelve account pickers.
    ''' </summary>
    Private Sub QuitarErrorControles()
        txbCodigo.TieneErrorControl = False
        txbNombre.TieneErrorControl = False
        txbCtaInventarioGravado.TieneErrorControl = False
        txbCtaVentasGravado.TieneErrorControl = False

        txbCtaDevolucionGravado.TieneErrorControl = False
        txbctaCostoGravado.TieneErrorControl = False

        txbCtaInventarioExento.TieneErrorControl = False
        txbCtaVentasExento.TieneErrorControl = False
        txbCtaDevolucionExento.TieneErrorControl = False
        txbCtaCostoExento.TieneErrorControl = False

        txbCtaInventarioExcluido.TieneErrorControl = False
        txbCtaVentasExcluido.TieneErrorControl = False
        txbCtaDevolucionExcluido.TieneErrorControl = False
        txbCtaCostoExcluido.TieneErrorControl = False
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
        QuitarErrorControles()
    End Sub

    Private Sub BtnExportar_Click(sender As Object, e As RoutedEventArgs)
        ' Exports whatever the grid currently shows, using the columns from CrearGrillaCategorias.
        gridCategorias.ExportarExcel("", Nothing)
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Fetches categories on a worker thread and, only on ApiEstado.OK, replaces ListadoCategorias
    ''' and rebinds the grid. On failure the previous list and grid stay and an error is shown. It
    ''' returns True either way, so callers cannot tell failure from the result.
    ''' </summary>
    Public Async Function CargarCategorias() As Task(Of Boolean)
        Dim ResultadoCateg = Await Task.Run(Function() ApiFacturacion.GetCategorias(Nothing, Nothing))
        If ResultadoCateg.Item1.Resultado = ApiEstado.OK Then
            ListadoCategorias = ResultadoCateg.Item2
            gridCategorias.Datos = ListadoCategorias
            gridCategorias.RefrescarDatos()
        Else
            PeldenixMensaje.Mostrar(ResultadoCateg.Item1.DetalleTexto(), "Error consultando Categorias", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Public Async Function CargarListaCuentas() As Task(Of Boolean)
        Dim ResultadoCtas = Await Task.Run(Function() ApiContabilidad.GetPlanDeCuentas(Nothing, Nothing, Nothing, Nothing, True, True, 0, Nothing, Nothing, Nothing, Nothing, Nothing))
        If ResultadoCtas.Item1.Resultado = ApiEstado.OK Then
            ListaCuentas = ResultadoCtas.Item2
            ' Inventory pickers list only codes starting with "1", and return pickers only codes
            ' starting with "4"; sales and cost pickers get the full list. All three groups share
            ' the same list objects.
            Dim ListaCuentasInventario = ListaCuentas.Where(Function(c) c.Codigo.StartsWith("1")).ToList()
            Dim ListaCuentasDevoluciones = ListaCuentas.Where(Function(c) c.Codigo.StartsWith("4")).ToList()

            txbCtaInventarioGravado.ListaDatos = ListaCuentasInventario
            txbCtaVentasGravado.ListaDatos = ListaCuentas
            txbCtaDevolucionGravado.ListaDatos = ListaCuentasDevoluciones
            txbctaCostoGravado.ListaDatos = ListaCuentas

            txbCtaInventarioExento.ListaDatos = ListaCuentasInventario
            txbCtaVentasExento.ListaDatos = ListaCuentas
            txbCtaDevolucionExento.ListaDatos = ListaCuentasDevoluciones
            txbCtaCostoExento.ListaDatos = ListaCuentas

            txbCtaInventarioExcluido.ListaDatos = ListaCuentasInventario
            txbCtaVentasExcluido.ListaDatos = ListaCuentas
            txbCtaDevolucionExcluido.ListaDatos = ListaCuentasDevoluciones
            txbCtaCostoExcluido.ListaDatos = ListaCuentas

        Else
            PeldenixMensaje.Mostrar(ResultadoCtas.Item1.DetalleTexto(), "Error consultando plan de cuentas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Saves only when ValidarFaltanDatos finds nothing missing; otherwise the flagged controls are
    ''' the only feedback. On success the form is cleared before the list reloads, so the saved
    ''' category is not left loaded, and other observers receive ActualizaTotales.
    ''' </summary>
    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Dim FaltanDatos = ValidarFaltanDatos()
        If Not FaltanDatos Then
            Dim CategSave = GetCategoria()
            PeldenixCargando.SetCargando(Me, "Guardando...")
            ' The category is built on the UI thread before Task.Run because GetCategoria reads
            ' the controls.
            Dim ResultadoCategoria = Await Task.Run(Function() ApiFacturacion.GuardarCategoria(CategSave))
            PeldenixCargando.RemoveCargando(Me)
            If ResultadoCategoria.Item1.Resultado = ApiEstado.OK Then
                Limpiar()
                Await CargarCategorias()
                Observable.Notify(TiposEventosObservables.ActualizaTotales)
                PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
            Else
                PeldenixMensaje.Mostrar(ResultadoCategoria.Item1.DetalleTexto(), "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
    End Sub

    Private Async Sub BtnEliminar_Click(sender As Object, e As RoutedEventArgs)
        ' Requires a positive code in CategoriaActual, meaning a category was loaded; after
        ' Limpiar the button itself is disabled.
        If CategoriaActual.CodigoCategoria > 0 Then
            If PeldenixMensaje.Mostrar("Esta Seguro que desea eliminar la Categoria", "", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
                PeldenixCargando.SetCargando(Me, "Guardando Datos...")
                ' Deleting runs off the UI thread, as saving does.
                Dim CodigoEliminar = CategoriaActual.CodigoCategoria
                ' The code is captured into a local before Task.Run, so the worker reads a fixed
                ' value and not CategoriaActual, which the UI may replace in the meantime.
                Dim Resultado = Await Task.Run(Function() ApiFacturacion.EliminarCategoria(CodigoEliminar))
                PeldenixCargando.RemoveCargando(Me)
                If Resultado.Item1.Resultado = ApiEstado.OK Then
                    Limpiar()
                    btnEliminar.IsEnabled = False
                    Await CargarCategorias()
                    Observable.Notify(TiposEventosObservables.ActualizaTotales)
                    ' On success, Item2 of the result is shown as the message text.
                    PeldenixMensaje.Mostrar(Resultado.Item2, "Eliminado Correctamente")
                Else
                    ' On failure the form is also cleared and delete disabled, so the user must
                    ' select the category again to retry.
                    PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto(), "Error")
                    Limpiar()
                    btnEliminar.IsEnabled = False
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds a report from the grid's current columns and rows, then opens it in a preview.
    ''' </summary>
    Private Async Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
        Dim rpt As XtraReport = Await ReportHelper.GetReporteFromGrilla(gridCategorias, "Listado de Categorías", Nothing, False, "", Nothing, Nothing)
        PeldenixCargando.RemoveCargando(Me)
        PeldenixRptVisualizar.PrevisualizarReporte(rpt, Nothing, True)
    End Sub

#Region "Inicialización UserControl"
    Public Sub New()
        ' Llamada necesaria para el diseñador
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Loaded can be raised more than once for the same control, so the cargoForm guard limits
    ''' setup, data loading and the Observable subscription to the first time.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then

            CargarImagenesFormulario()
            CrearGrillaCategorias()
            CrearBotonesGrilla()

            ' Categories load before accounts; the busy overlay stays up across both loads, and
            ' only its text changes between them.
            PeldenixCargando.SetCargando(Me, "Cargando Categorias...")
            Await CargarCategorias()

            PeldenixCargando.SetText("Cargando Listado de Cuentas...", Me)
            Await CargarListaCuentas()
            PeldenixCargando.RemoveCargando(Me)

            ' Default status "V", the same default Limpiar uses.
            cbxEstado.SelectedValue = "V"

            ' Permissions, the Observable subscription and the cargoForm flag come only after both
            ' loads, so an ActualizarCuentas notification cannot reload the account pickers while
            ' the first load is still running.
            ValidarTransacciones()
            '' Se suscribe el objeto a los  cambios 

            Observable.Attach(Me)

            'Se enfoca el control del codigo
            txbCodigo.Enfocar()

            '' Se indica que el form ya fue cargado para evitar que se ejecute dos veces
            cargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' Only ActualizarCuentas is handled; other events, including the ActualizarCategorias this screen
    ''' sends, are ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable

        Dim Evento As TiposEventosObservables
        Evento = tipoEvento

        ' Reloads only the twelve account pickers' lists; the category list and CategoriaActual
        ' are not reloaded.
        Select Case Evento
            Case TiposEventosObservables.ActualizarCuentas
                Await CargarListaCuentas()
        End Select
    End Sub
#End Region

End Class
