' Edits either fixed-asset classes (ActivoClase) or asset types (ActivoTipos) on one screen, and
' MenuActual.Parametro picks the mode that many methods branch on. On load it builds the grid
' columns and fetches the matching list through ApiActivos on a background task. In type mode it
' also fills the class and accounting-group pickers. Choosing a grid row, a known code or a search
' result copies that record into the form with SetActivos_Tipos and keeps it in ActivoActual or
' TipoActual. Saving reads the form back with GetActivos_Tipo and sends it to the API. After a
' successful save or any confirmed delete, Limpiar reloads the list and resets the form, so the
' cached lists stay current for code generation and exists-checks.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports DevExpress.Xpf.Editors.Flyout
Imports AlbeNor
Imports AlbeNor.Helpers
Imports VelraRo
Imports PrireNor
Imports AlbeNor.PeldenixMensaje

Public Class frmActivosFijosDefinir
    ''' <summary>
    ''' Cached lists from the last load. The code generators and the exists-checks in the save
    ''' methods read them, so they are only as current as the last Cargar_Activos_Tipos or
    ''' CargarListaActivos call. In type mode ListaActivos also feeds the class picker.
    ''' </summary>
    Private ListaActivos As New List(Of PrireNor.ActivoClase)
    Private listaTipoActivos As New List(Of PrireNor.ActivoTipos)
    ''' <summary>
    ''' Holds the record currently in the form for each mode. Selection handlers replace it with the
    ''' chosen item, GetActivos_Tipo writes the form fields into it, and the delete methods read its
    ''' Codigo. A fresh instance, as after Limpiar, means nothing is selected.
    ''' </summary>
    Private ActivoActual As New PrireNor.ActivoClase
    Private TipoActual As New PrireNor.ActivoTipos

    ''' <summary>
    ''' Every permission flag defaults to True. Transacciones copies the save and delete flags onto
    ''' the buttons. The two modify flags are checked in the save methods, and only when the code
    ''' already exists in the cached list.
    ''' </summary>
    <PermisoSistema(23001)>
    Private PermiteModificarActivo As Boolean = True
    <PermisoSistema(23004)>
    Private PermiteEliminarActivo As Boolean = True
    <PermisoSistema(23028)>
    Private PermiteGuardaTipoActivo As Boolean = True
    <PermisoSistema(23029)>
    Private PermiteModificarTipoActivo As Boolean = True
    <PermisoSistema(23030)>
    Private PermiteEliminarTipoActivo As Boolean = True
    <PermisoSistema(23069)>
    Private PermiteGuardarActivo As Boolean = True

    ''' <summary>
    ''' Set in UserControl_Loaded, and every method that tests Parametro depends on it being set
    ''' first. cargoForm records that the one-time load has finished.
    ''' </summary>
    Private MenuActual As PeldenixMenu
    Private cargoForm As Boolean

    ''' <summary>
    ''' Loads the icons from relative pack URIs into the AlbeNor assembly's resources.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnEliminar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        ImgBtnAyuda.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Ayuda_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Tests for DefinirTipo, while the other branching methods, apart from CrearGrillaListaActivo,
    ''' test DefinirActivo, so the two checks agree only while Parametro holds one of those two
    ''' values. It runs near the end of loading, so the buttons reflect the flags.
    ''' </summary>
    Private Sub Transacciones()
        If MenuActual.Parametro = "DefinirTipo" Then
            btnEliminar.IsEnabled = PermiteEliminarTipoActivo
            btnGuardar.IsEnabled = PermiteGuardaTipoActivo
        Else
            btnEliminar.IsEnabled = PermiteEliminarActivo
            btnGuardar.IsEnabled = PermiteGuardarActivo
        End If
    End Sub

    ''' <summary>
    ''' Codigo is always the first column and Vigente always the last. Type mode puts class, group,
    ''' useful-life and asset-count columns between them, while asset mode puts only Descripcion
    ''' there. Most Dato values are property names the form reads elsewhere, such as Nombre,
    ''' GrupoCon and NumActivos.
    ''' </summary>
    Private Sub CrearGrillaListaActivo()
        Dim listaColumnaGrilla As New ListaColumnaGrilla
        listaColumnaGrilla.Add(New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Numero,
                           .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        If MenuActual.Parametro = "DefinirTipo" Then
            gridLista_Activos_Tipos.Titulo = "Tipo de Activos Existentes"
            listaColumnaGrilla.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Descripcion", .TipoDato = TipoDatoGrilla.Texto,
                               .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
            listaColumnaGrilla.Add(New ColumnaGrilla With {.Dato = "Clase", .Titulo = "Clase", .TipoDato = TipoDatoGrilla.Numero,
                               .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
            listaColumnaGrilla.Add(New ColumnaGrilla With {.Dato = "DesClaseActivo", .Titulo = "Clase Activo", .TipoDato = TipoDatoGrilla.Texto,
                               .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
            listaColumnaGrilla.Add(New ColumnaGrilla With {.Dato = "GrupoCon", .Titulo = "Grupo", .TipoDato = TipoDatoGrilla.Numero,
                               .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
            listaColumnaGrilla.Add(New ColumnaGrilla With {.Dato = "DesGrupoContable", .Titulo = "Grupo Contable", .TipoDato = TipoDatoGrilla.Texto,
                               .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
            listaColumnaGrilla.Add(New ColumnaGrilla With {.Dato = "VidaUtil", .Titulo = "Vida Útil", .TipoDato = TipoDatoGrilla.Numero,
                               .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
            listaColumnaGrilla.Add(New ColumnaGrilla With {.Dato = "VidaUtilNIIF", .Titulo = "Vida Útil NIIF", .TipoDato = TipoDatoGrilla.Numero,
                               .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
            listaColumnaGrilla.Add(New ColumnaGrilla With {.Dato = "NumActivos", .Titulo = "N° Activos", .TipoDato = TipoDatoGrilla.Numero,
                               .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Else
            listaColumnaGrilla.Add(New ColumnaGrilla With {.Dato = "Descripcion", .Titulo = "Descripcion", .TipoDato = TipoDatoGrilla.Texto,
                               .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        End If
        listaColumnaGrilla.Add(New ColumnaGrilla With {.Dato = "Vigente", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Booleano,
                               .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        gridLista_Activos_Tipos.Columnas = listaColumnaGrilla
    End Sub

    ''' <summary>
    ''' Opens the help flyout for the current mode, anchored below the help button with its pointer
    ''' shown.
    ''' </summary>
    Private Sub btnAyuda_Click(sender As Object, e As RoutedEventArgs)
        If MenuActual.Parametro = "DefinirActivo" Then
            ToolTipAyuda.IsOpen = True
            ToolTipAyuda.Settings = New FlyoutSettings With {.ShowIndicator = True, .Placement = FlyoutPlacement.Bottom}
            ToolTipAyuda.PlacementTarget = btnAyuda
        Else
            ToolTipAyudaTipo.IsOpen = True
            ToolTipAyudaTipo.Settings = New FlyoutSettings With {.ShowIndicator = True, .Placement = FlyoutPlacement.Bottom}
            ToolTipAyudaTipo.PlacementTarget = btnAyuda
        End If
    End Sub

    ''' <summary>
    ''' Leaving the code field empty sends focus back to it. A code that matches a cached type loads
    ''' that type for editing. A code with no match stays as typed, so GuardarTipoActivo's
    ''' exists-check treats it as new.
    ''' </summary>
    Private Sub txbCodigoTipoActivo_SaleControl(sender As Object, e As EventArgs)
        If IsNothing(txbCodigoTipoActivo.ValordelControl) Then
            txbCodigoTipoActivo.Enfocar()
        Else
            If listaTipoActivos.Count > 0 Then
                Dim lActivo = listaTipoActivos.Where(Function(T) T.Codigo = txbCodigoTipoActivo.ValordelControl).ToList
                If lActivo.Count > 0 Then
                    Dim activoLocal = lActivo.First
                    SetActivos_Tipos(Nothing, activoLocal)
                    ' TipoActual is replaced after the fields are filled, so a later save or
                    ' delete acts on this record.
                    TipoActual = activoLocal
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the code only when the field is blank, so a typed code is kept. Ordering by Codigo and
    ''' adding 1 to the last entry gives one past the highest: with numeric codes 4, 9, 2 the field
    ''' gets 10. An empty cache starts at 1.
    ''' </summary>
    Private Sub GenerarCodigoTipo()
        Dim lastCodigo As String

        If String.IsNullOrWhiteSpace(txbCodigoTipoActivo.ValordelControl) Then
            If listaTipoActivos.Count > 0 Then
                lastCodigo = listaTipoActivos.OrderBy(Function(P) P.Codigo).ToList.Last.Codigo + 1
                txbCodigoTipoActivo.ValordelControl = lastCodigo
                txbNombreActivo.Enfocar()
            Else
                txbCodigoTipoActivo.ValordelControl = "1"
                txbNombreActivo.Enfocar()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the same rule as GenerarCodigoTipo, applied to ListaActivos. It runs after loading, and
    ''' from Limpiar once the list has been reloaded, so the next code follows what the server
    ''' returned.
    ''' </summary>
    Private Sub GenerarCodigoActivo()
        Dim lastCodigo As String
        If String.IsNullOrWhiteSpace(txbCodActivo.ValordelControl) Then
            If ListaActivos.Count > 0 Then
                lastCodigo = ListaActivos.OrderBy(Function(P) P.Codigo).ToList.Last.Codigo + 1
                txbCodActivo.ValordelControl = lastCodigo
                txbNombreActivo.Enfocar()
            Else
                txbCodActivo.ValordelControl = "1"
                txbNombreActivo.Enfocar()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Declared without a return type, so it returns Object and callers read Codigo late-bound. It
    ''' writes the form values into the existing ActivoActual or TipoActual instead of a new object,
    ''' so properties the form does not show, such as NumTipos or NumActivos, keep their values.
    ''' </summary>
    Private Function GetActivos_Tipo()
        If MenuActual.Parametro = "DefinirActivo" Then
            ActivoActual.Codigo = txbCodActivo.ValordelControl
            ActivoActual.Descripcion = txbNombreActivo.ValordelControl
            ' The combo value is assigned straight to Vigente. SetActivos_Tipos writes 1 for true
            ' and 0 for false, and both loading and Limpiar start the combo at 1.
            ActivoActual.Vigente = cbxEstadoActivo.ValordelControl

            Return ActivoActual
        Else
            TipoActual.Codigo = txbCodigoTipoActivo.ValordelControl
            TipoActual.Nombre = txbNombreActivo.ValordelControl
            TipoActual.Clase = txbClaseActivo.ValordelControl
            TipoActual.GrupoCon = txbGrupoContable.ValordelControl
            TipoActual.VidaUtil = txbVidaUtil.ValordelControl
            TipoActual.VidaUtilNIIF = txbVidaUtilNIIF.ValordelControl
            TipoActual.Vigente = cbxEstadoActivo.ValordelControl

            Return TipoActual
        End If
    End Function

    ''' <summary>
    ''' Only the argument for the current mode is read, and the other may be Nothing. Passing
    ''' Nothing for the one in use fails on its first property access.
    ''' </summary>
    Private Sub SetActivos_Tipos(Optional Activo As ActivoClase = Nothing, Optional TipoActivo As ActivoTipos = Nothing)
        If MenuActual.Parametro = "DefinirActivo" Then
            txbCodActivo.ValordelControl = Activo.Codigo
            txbNombreActivo.ValordelControl = Activo.Descripcion
            cbxEstadoActivo.ValordelControl = IIf(Activo.Vigente, 1, 0)
        Else
            txbCodigoTipoActivo.ValordelControl = TipoActivo.Codigo
            txbNombreActivo.ValordelControl = TipoActivo.Nombre
            txbClaseActivo.ValordelControl = TipoActivo.Clase
            txbGrupoContable.ValordelControl = TipoActivo.GrupoCon
            txbVidaUtil.ValordelControl = TipoActivo.VidaUtil
            txbVidaUtilNIIF.ValordelControl = TipoActivo.VidaUtilNIIF
            cbxEstadoActivo.ValordelControl = IIf(TipoActivo.Vigente, 1, 0)

            ' Locks the code once an existing type is shown, so its key cannot be edited. Limpiar
            ' unlocks it.
            txbCodigoTipoActivo.SoloLectura = True
        End If
    End Sub

    ''' <summary>
    ''' Casts ItemSeleccionado to the type the current mode binds to the grid, shows it, and keeps
    ''' it as the current record before focus moves to the name.
    ''' </summary>
    Private Sub gridLista_Activos_Tipos_SeleccionaItem(sender As Object, e As EventArgs)
        If Not IsNothing(gridLista_Activos_Tipos.ItemSeleccionado) Then
            Dim activo = gridLista_Activos_Tipos.ItemSeleccionado
            If MenuActual.Parametro = "DefinirActivo" Then
                Dim ActivoLocal As ActivoClase = activo
                SetActivos_Tipos(ActivoLocal, Nothing)
                ActivoActual = ActivoLocal
            Else
                Dim ActivoLocal As PrireNor.ActivoTipos = activo
                SetActivos_Tipos(Nothing, ActivoLocal)
                TipoActual = ActivoLocal
            End If
            txbNombreActivo.Enfocar()
        End If
    End Sub

    ''' <summary>
    ''' The save and delete buttons dispatch by mode. The Async Sub workers are not awaited, so the
    ''' click returns before the API call ends.
    ''' </summary>
    Private Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)
        If MenuActual.Parametro = "DefinirActivo" Then
            GuardarActivo()
        Else
            GuardarTipoActivo()
        End If
    End Sub

    Private Sub btnEliminar_Click(sender As Object, e As RoutedEventArgs)
        If MenuActual.Parametro = "DefinirActivo" Then
            EliminarActivo()
        Else
            EliminarTipo()
        End If
    End Sub

    ''' <summary>
    ''' Enter moves through the form. In asset mode the state combo is the last field, so focus goes
    ''' to Save. In type mode focus continues to the class field, and Enter in txbVidaUtilNIIF is
    ''' what leads to Save.
    ''' </summary>
    Private Sub cbxEstadoActivo_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            If MenuActual.Parametro = "DefinirActivo" Then
                EnfocarControlAsync(btnGuardar)
            Else
                txbClaseActivo.Enfocar()
            End If
        End If
    End Sub

    Private Sub txbVidaUtilNIIF_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            EnfocarControlAsync(btnGuardar)
        End If
    End Sub

    ''' <summary>
    ''' Exports the grid's rows to Excel.
    ''' </summary>
    Private Sub gridLista_Activos_Tipos_PresionaBotonExportar(sender As Object, e As CancelEventArgs)
        gridLista_Activos_Tipos.ExportarExcel("", Nothing)
    End Sub

    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    ''' <summary>
    ''' Closes the hosting window and passes no result.
    ''' </summary>
    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' WPF can raise Loaded again when the control is re-attached, so cargoForm limits this setup
    ''' to one run. MenuActual must be read first because so much branches on it, and columns are
    ''' built before data. The list is awaited before GenerarCodigoActivo, so the new code comes
    ''' from loaded data.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm = False Then
            'Tomar menu actual
            MenuActual = GetTagPeldenixMenu(Me)

            'Imagenes del formulario
            CargarImagenesFormulario()

            'Grilla principal
            CrearGrillaListaActivo()

            'Cargar la lista
            PeldenixCargando.SetCargando(Me, "Cargando...")
            Await Cargar_Activos_Tipos()

            'Clases de Activos
            If MenuActual.Parametro = "DefinirActivo" Then
                ' Asset mode hides the type-only panel and the type code field. The asset code
                ' field stays visible and is filled at once.
                panelTipoActivo.Visibility = Windows.Visibility.Collapsed
                txbCodigoTipoActivo.Visibility = Windows.Visibility.Collapsed
                GenerarCodigoActivo()
            Else
                ' Type mode needs the asset classes and accounting groups for its two pickers, and
                ' both are awaited before the loading overlay is removed.
                Await CargarListaActivos()
                Await CargarListaGruposContable()
                panelTipoActivo.Visibility = Windows.Visibility.Visible
                txbCodigoTipoActivo.Visibility = Windows.Visibility.Visible
                txbCodActivo.Visibility = Windows.Visibility.Collapsed
                txbCodigoTipoActivo.Enfocar()
            End If

            PeldenixCargando.RemoveCargando(Me)

            'Transacciones
            Transacciones()

            'Estado del Algo
            cbxEstadoActivo.ValordelControl = 1
            ' Set only after the whole sequence has completed.
            cargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' Loads asset classes for the class picker in type mode. On an OK response the cache is
    ''' replaced even when the list is empty, and an empty list shows an error without changing the
    ''' picker. It returns True in every path, and callers only await it.
    ''' </summary>
    Private Async Function CargarListaActivos() As Task(Of Boolean)
        Dim respuestaListas = Await Task.Run(Function() ApiActivos.GetActivosFijos(0, False))
        If respuestaListas.Item1.Resultado = ApiEstado.OK Then
            ListaActivos = respuestaListas.Item2
            If ListaActivos.Count > 0 Then
                txbClaseActivo.ListaDatos = ListaActivos
            Else
                PeldenixMensaje.Mostrar("No existe Registros a Mostrar", "ERROR")
            End If
        Else
            PeldenixMensaje.Mostrar(respuestaListas.Item1.DetalleTexto, "Error Cargando la lista de Activos")
        End If
        Return True
    End Function

    ''' <summary>
    ''' On an OK response it replaces the cache for the current mode and binds it, clearing the grid
    ''' with Nothing when the list is empty. On an error it shows the message, and the previous
    ''' cache and grid stay as they were. It returns True in every path.
    ''' </summary>
    Private Async Function Cargar_Activos_Tipos() As Task(Of Boolean)
        'Activos Existentes
        If MenuActual.Parametro = "DefinirActivo" Then
            Dim RespuestaListas = Await Task.Run(Function() ApiActivos.GetActivosFijos(0, False))
            If RespuestaListas.Item1.Resultado = ApiEstado.OK Then
                ListaActivos = RespuestaListas.Item2

                If ListaActivos.Count > 0 Then
                    gridLista_Activos_Tipos.Datos = ListaActivos
                Else
                    gridLista_Activos_Tipos.Datos = Nothing
                End If
            Else
                PeldenixMensaje.Mostrar(RespuestaListas.Item1.DetalleTexto, "Error Cargando la lista de Activos")
            End If
        Else
            'Tipos existentes
            Dim RespuestaListas = Await Task.Run(Function() ApiActivos.GetTiposActivos(0, False))
            If RespuestaListas.Item1.Resultado = ApiEstado.OK Then
                listaTipoActivos = RespuestaListas.Item2
                If listaTipoActivos.Count > 0 Then
                    gridLista_Activos_Tipos.Datos = listaTipoActivos
                Else
                    gridLista_Activos_Tipos.Datos = Nothing
                End If
            Else
                PeldenixMensaje.Mostrar(RespuestaListas.Item1.DetalleTexto, "Error Cargando la lista de Tipos de Activos")
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Feeds the accounting-group picker, and the groups are not kept in any field. An empty OK
    ''' list leaves the picker unchanged.
    ''' </summary>
    Private Async Function CargarListaGruposContable() As Task(Of Boolean)
        Dim respuestaGrupos = Await Task.Run(Function() ApiActivos.GetActivosGrupos(0))
        If respuestaGrupos.Item1.Resultado = ApiEstado.OK Then
            If respuestaGrupos.Item2.Count > 0 Then
                txbGrupoContable.ListaDatos = respuestaGrupos.Item2
            Else
                PeldenixMensaje.Mostrar("No Existe Ningun Registro a Mostrar", "ERROR")
            End If
        Else
            PeldenixMensaje.Mostrar(respuestaGrupos.Item1.DetalleTexto, "Error Cargando la lista de Grupos Activos")
        End If
        Return True
    End Function

    ''' <summary>
    ''' F5 or the right arrow opens a modal search showing Codigo and Nombre over a fresh server
    ''' fetch of the types, not the cached list. Enter instead generates a code when the field is
    ''' blank.
    ''' </summary>
    Private Async Sub txbCodigoTipoActivo_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.F5 Or e.Key = Key.Right Then
            Dim RespuestaClases = Await Task.Run(Function() ApiActivos.GetTiposActivos(0, False))
            If RespuestaClases.Item2.Count > 0 Then
                Dim listaClases = RespuestaClases.Item2
                ' Crear Grilla Principal
                Dim listaColumnas As New ListaColumnaGrilla
                listaColumnas.Add(New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Código"})
                listaColumnas.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Descripción"})

                Dim busq As New PeldenixBusqueda With {.Datos = listaClases, .Columnas = listaColumnas}

                Dim resultadoBusqueda = PeldenixVentana.Mostrar(busq, "Seleccione Un Tipo de Activo", Me, 350, 1000, False, False, 0, SizeToContent.Manual)

                ' When the window returns Nothing, focus goes back to the code field. Otherwise
                ' busq.ItemSeleccionado becomes TipoActual and is shown.
                If IsNothing(resultadoBusqueda) Then
                    txbCodigoTipoActivo.Enfocar()
                Else
                    TipoActual = busq.ItemSeleccionado
                    SetActivos_Tipos(Nothing, TipoActual)
                    txbNombreActivo.Enfocar()
                End If
            Else
                PeldenixMensaje.Mostrar("No existe Registros a Mostrar", "ERROR")
            End If
        Else
            If e.Key = Key.Enter Then
                GenerarCodigoTipo()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the form first, then validates the required fields, then checks the modify permission
    ''' when the code already exists. Only after that does it call the API, behind a loading
    ''' overlay.
    ''' </summary>
    Private Async Sub GuardarTipoActivo()
        Dim Tipo As Object
        Dim nuevoReg As Boolean = False
        Tipo = GetActivos_Tipo()
        ' nuevoReg flags missing input, not a new record. All three checks run before leaving, so
        ' every missing field is marked at once. The name is rejected when blank (the field gives
        ' Nothing); class and group are rejected when empty or whitespace.
        If IsNothing(txbNombreActivo.ValordelControl) Then
            nuevoReg = True
            txbNombreActivo.TieneErrorControl = True
        End If

        If String.IsNullOrWhiteSpace(txbClaseActivo.ValordelControl) Then
            nuevoReg = True
            txbClaseActivo.TieneErrorControl = True
        End If

        If String.IsNullOrWhiteSpace(txbGrupoContable.ValordelControl) Then
            nuevoReg = True
            txbGrupoContable.TieneErrorControl = True
        End If
        If nuevoReg Then Exit Sub

        Dim ifNew As Boolean
        ' ifNew is true when the code is already in the cached list, meaning an existing type is
        ' being changed, which needs PermiteModificarTipoActivo. A code not in the list needs no
        ' extra check here.
        ifNew = listaTipoActivos.Where(Function(c) c.Codigo = Tipo.Codigo).Count > 0
        If ifNew Then
            If Not PermiteModificarTipoActivo Then
                Mostrar("Transaccion no autorizada (23029) no se puede modificar el tipo de Activo.", "Error")
                Exit Sub
            End If
        End If
        PeldenixCargando.SetCargando(Me, "Guardando...")
        Dim respuesta = Await Task.Run(Function() ApiActivos.GuardarTipoActivos(Tipo))
        ' The overlay is removed as soon as the call returns, before the result message.
        PeldenixCargando.RemoveCargando(Me)
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
            ' Limpiar runs only after a successful save, so on failure the entered values stay for
            ' correction.
            Limpiar()
        Else
            Mostrar(respuesta.Item1.DetalleTexto, "No se Pudo Guardar El Activo")
        End If
    End Sub

    ''' <summary>
    ''' Only the name is required here. The same exists-check against ListaActivos decides whether
    ''' PermiteModificarActivo applies, and the Object from GetActivos_Tipo is cast to ActivoClase
    ''' for the API.
    ''' </summary>
    Private Async Sub GuardarActivo()
        Dim Activo As Object
        Activo = GetActivos_Tipo()
        If IsNothing(txbNombreActivo.ValordelControl) Then
            Mostrar("No ha indicado el Nombre y/o Descripcion de la clase de Activo ", "Error", MessageBoxButton.OK, MessageBoxImage.Information)
            txbNombreActivo.Enfocar()
            Exit Sub
        Else
            Dim ifNew As Boolean
            ifNew = ListaActivos.Where(Function(c) c.Codigo = Activo.Codigo).Count > 0
            If ifNew Then
                If Not PermiteModificarActivo Then
                    Mostrar("Transaccion no autorizada (23001) no se puede modificar el Activo.", "Error")
                    Exit Sub
                End If
            End If
        End If
        PeldenixCargando.SetCargando(Me, "Guardando...")
        Dim respuesta = Await Task.Run(Function() ApiActivos.GuardarActivoFijo(CType(Activo, PrireNor.ActivoClase)))
        PeldenixCargando.RemoveCargando(Me)
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
            Limpiar()
        Else
            Mostrar(respuesta.Item1.DetalleTexto, "No se Pudo Guardar El Activo")
        End If
    End Sub

    ''' <summary>
    ''' Runs only when a record with a positive code is loaded, so a fresh form does nothing. A
    ''' class with related types (NumTipos above 0) is refused before any question is asked.
    ''' Otherwise the user must answer Yes.
    ''' </summary>
    Private Async Sub EliminarActivo()
        If ActivoActual.Codigo > 0 Then
            If ActivoActual.NumTipos > 0 Then
                PeldenixMensaje.Mostrar("No se puede Eliminar el activo porque tiene Tipos Relacionados", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
                Exit Sub
            End If
            If PeldenixMensaje.Mostrar($"¿Esta seguro que desea eliminar la clase de Activo {ActivoActual.Codigo} {ActivoActual.Descripcion}?", "Confirmacion", MessageBoxButton.YesNo, MessageBoxImage.Question) <> MessageBoxResult.Yes Then
                Exit Sub
            End If
            PeldenixCargando.SetCargando(Me, "Eliminando Activo...")
            Dim Respuesta = Await Task.Run(Function() ApiActivos.EliminarActivoFijo(CInt(ActivoActual.Codigo)))
            PeldenixCargando.RemoveCargando(Me)
            If Respuesta.Item1.Resultado = ApiEstado.OK Then
                PeldenixMensaje.Mostrar("Datos Eliminados Correctamente", "Eliminado", MessageBoxButton.OK, MessageBoxImage.Information)
            Else
                PeldenixMensaje.Mostrar(Respuesta.Item1.DetalleTexto, "Error al Eliminar la clase de Activo")
            End If
            ' Limpiar runs after success or failure, reloading the list so the grid shows the
            ' server's state either way.
            Limpiar()
        End If
    End Sub

    ''' <summary>
    ''' Mirrors EliminarActivo for types: deletion is blocked while NumActivos is above 0, and the
    ''' code is converted with CInt for the API.
    ''' </summary>
    Private Async Sub EliminarTipo()
        If TipoActual.Codigo > 0 Then
            If TipoActual.NumActivos > 0 Then
                PeldenixMensaje.Mostrar("No se puede Eliminar el tipo de activo porque tiene Activos Relacionados", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
                Exit Sub
            End If
            If PeldenixMensaje.Mostrar($"¿Esta seguro que desea eliminar el Tipo Activo {TipoActual.Codigo} {TipoActual.Nombre}?", "Confirmacion", MessageBoxButton.YesNo, MessageBoxImage.Question) <> MessageBoxResult.Yes Then
                Exit Sub
            End If
            PeldenixCargando.SetCargando(Me, "Eliminando Tipo Activo...")
            Dim Respuesta = Await Task.Run(Function() ApiActivos.EliminarTipoActivo(CInt(TipoActual.Codigo)))
            PeldenixCargando.RemoveCargando(Me)
            If Respuesta.Item1.Resultado = ApiEstado.OK Then
                PeldenixMensaje.Mostrar("Datos Eliminados Correctamente", "Eliminado", MessageBoxButton.OK, MessageBoxImage.Information)
            Else
                PeldenixMensaje.Mostrar(Respuesta.Item1.DetalleTexto, "Error al Eliminar el Tipo de Activo")
            End If
            Limpiar()
        End If
    End Sub

    ''' <summary>
    ''' Declared as Async Sub, so callers carry on before it finishes. The list is reloaded before
    ''' the fields are reset, so GenerarCodigoActivo works from fresh data. Type mode generates no
    ''' code here; the user presses Enter in the unlocked code field for that.
    ''' </summary>
    Private Async Sub Limpiar()
        Await Cargar_Activos_Tipos()
        If MenuActual.Parametro = "DefinirActivo" Then
            ActivoActual = New ActivoClase
            txbCodActivo.ValordelControl = Nothing
            GenerarCodigoActivo()
        Else
            TipoActual = New ActivoTipos
            txbCodigoTipoActivo.ValordelControl = Nothing
            txbClaseActivo.ValordelControl = Nothing
            txbGrupoContable.ValordelControl = Nothing
            ' The useful-life fields reset to 0. Class and group go to Nothing, so the save
            ' validation flags them until they are filled.
            txbVidaUtil.ValordelControl = 0
            txbVidaUtilNIIF.ValordelControl = 0
            txbCodigoTipoActivo.SoloLectura = False
            txbCodigoTipoActivo.Enfocar()
        End If
        txbNombreActivo.ValordelControl = Nothing
        cbxEstadoActivo.ValordelControl = 1
    End Sub

End Class
