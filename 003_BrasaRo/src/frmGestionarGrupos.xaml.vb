' A WPF user control for a two-level catalog of classification groups and their subgroups.
' cargarGrupos asks ApiAlmacen for the groups, keeps the result in listaGrupos and rebuilds the
' group combo. AplicarFiltros filters that cached list in memory by the group combo and the search
' text, selects the first match and fills the subgroup grid. A change of status goes back to the
' server, because Estado is part of the request, and then refilters. Add, edit, inactivate and
' move actions open modal windows through PeldenixVentana.Mostrar and reload when those return
' True.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Media
Imports System.Windows.Media.Animation
Imports TordeVan
Imports AlbeNor
Public Class frmGestionarGrupos
    ''' <summary>
    ''' Guards UserControl_Loaded so that a second Loaded event does not append the column
    ''' definitions to the grids again.
    ''' </summary>
    Private CargoForm As Boolean
    Private SubgrupoSeleccionado As SubgrupoClasificacion
    ''' <summary>
    ''' Last server result. It is Nothing until the first OK response, and AplicarFiltros does
    ''' nothing while it is Nothing.
    ''' </summary>
    Private listaGrupos As List(Of GrupoClasificacion)
    ''' <summary>
    ''' Set when the "no records" notice has been shown for the current empty result. It is cleared
    ''' as soon as a filter pass finds groups again, so the notice appears once per empty streak.
    ''' </summary>
    Private notificacionSinDatosMostrada As Boolean = False

    ''' <summary>
    ''' Registered as a dependency property with a default of Nothing, so the current group can take
    ''' part in WPF binding and change notification.
    ''' </summary>
    Public Shared ReadOnly GrupoSeleccionadoProperty As DependencyProperty =
    DependencyProperty.Register(
        NameOf(GrupoSeleccionado),
        GetType(GrupoClasificacion),
        GetType(frmGestionarGrupos),
        New PropertyMetadata(Nothing))

    Public Property GrupoSeleccionado As GrupoClasificacion
        Get
            Return DirectCast(GetValue(GrupoSeleccionadoProperty), GrupoClasificacion)
        End Get
        Set(value As GrupoClasificacion)
            SetValue(GrupoSeleccionadoProperty, value)
        End Set
    End Property


    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not CargoForm Then

            CrearGrillaGrupos()
            CrearGrillaSubgrupos()

            ' The status combo's value is sent as Estado by DatosGrupos, so this sets the default
            ' server-side filter for the first load.
            cxbEstado.ValordelControl = "Activo"
            CargoForm = True
        End If
    End Sub
    Private Sub CrearGrillaGrupos()


        ' Columns built here come first, then the columns already defined on the grid are
        ' appended, and the whole list is assigned back in one step.
        Dim columnas As New ListaColumnaGrilla()
        columnas.Add(New ColumnaGrilla With {.Dato = "Codigo",
                                              .Titulo = "Código",
                                              .TipoDato = TipoDatoGrilla.Texto,
                                              .AlineacionHeader = HorizontalAlignment.Left,
                                              .AutoAncho = True})
        columnas.Add(New ColumnaGrilla With {.Dato = "Nombre",
                                              .Titulo = "Nombre",
                                              .TipoDato = TipoDatoGrilla.Texto,
                                              .AlineacionHeader = HorizontalAlignment.Center,
                                              .AutoAncho = True})

        columnas.Add(New ColumnaGrilla With {.Dato = "NombreEstado",
                                              .Titulo = "Estado",
                                              .TipoDato = TipoDatoGrilla.Texto,
                                              .AlineacionHeader = HorizontalAlignment.Center})

        columnas.Add(New ColumnaGrilla With {.Dato = "CantidadSubgrupos",
                                              .Titulo = "Subgr.",
                                              .TipoDato = TipoDatoGrilla.Entero,
                                              .AlineacionHeader = HorizontalAlignment.Center,
                                              .Alineacion = HorizontalAlignment.Center})
        ' This column has no Dato; its cells come from the AccionesGrupo template in the grid's
        ' resources.
        columnas.Add(New ColumnaGrilla With {.Titulo = "Acciones",
                                              .AlineacionHeader = HorizontalAlignment.Center,
                                              .PlantillaContenido = CType(gridGrupos.Resources("AccionesGrupo"), DataTemplate)})

        For Each columna In gridGrupos.Columnas
            columnas.Add(columna)
        Next
        gridGrupos.Columnas = columnas
    End Sub

    Private Sub CrearGrillaSubgrupos()
        Dim columnas As New ListaColumnaGrilla()
        ' Same layout as the group grid without the subgroup count, with actions taken from the
        ' AccionesSubgrupo template.
        columnas.Add(New ColumnaGrilla With {.Dato = "Codigo",
                                              .Titulo = "Código",
                                              .TipoDato = TipoDatoGrilla.Texto,
                                              .AlineacionHeader = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "Nombre",
                                              .Titulo = "Nombre",
                                              .TipoDato = TipoDatoGrilla.Texto,
                                              .AlineacionHeader = HorizontalAlignment.Center,
                                              .AutoAncho = True})

        columnas.Add(New ColumnaGrilla With {.Dato = "NombreEstado",
                                              .Titulo = "Estado",
                                              .TipoDato = TipoDatoGrilla.Texto,
                                              .AlineacionHeader = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Titulo = "Acciones",
                                              .AlineacionHeader = HorizontalAlignment.Center,
                                              .PlantillaContenido = CType(gridSubgrupos.Resources("AccionesSubgrupo"), DataTemplate)})

        For Each columna In gridSubgrupos.Columnas
            columnas.Add(columna)
        Next
        gridSubgrupos.Columnas = columnas
    End Sub


    ''' <summary>
    ''' Builds the server query from the current filter controls. cargarGrupos calls it on every
    ''' reload.
    ''' </summary>
    Public Function DatosGrupos() As ClasificacionConsultaRequest
        Dim Datos As New ClasificacionConsultaRequest

        Datos.TextoBusqueda = txbBuscar.ValordelControl
        Datos.Estado = cxbEstado.ValordelControl
        Datos.GrupoClasificacionId = If(cxbGrupo.ValordelControl = "0", Nothing, cxbGrupo.ValordelControl)
        ' Subgroups must come back nested in each group, because the subgroup grid and the search
        ' both read group.Subgrupos from this same response.
        Datos.IncluirSubgrupos = True
        Return Datos


    End Function

    Private Sub gridGrupos_EnfocaItem(sender As Object, e As EventArgs)

    End Sub
    ''' <summary>
    ''' Shows the selected group's whole Subgrupos list, without the status and search filters that
    ''' AplicarFiltros applies. The add-subgroup button follows the group's Activo flag.
    ''' </summary>
    Private Sub gridGrupos_SeleccionaItem(sender As Object, e As EventArgs)

        GrupoSeleccionado = gridGrupos.ItemSeleccionado

        If Not GrupoSeleccionado.Activo Then
            btnAgregarSubgrupo.IsEnabled = False
        Else
            btnAgregarSubgrupo.IsEnabled = True
        End If

        gridSubgrupos.Datos = GrupoSeleccionado.Subgrupos
        txbSubgrupoAsociado.Text = $"Subgrupos asociados a {GrupoSeleccionado.Codigo} - {GrupoSeleccionado.Nombre} "
    End Sub
    Private Sub gridSubrupos_SeleccionaItem(sender As Object, e As EventArgs)

    End Sub


    Private Sub btnAgregarSubgrupo_Click(sender As Object, e As RoutedEventArgs)
        ' The Activo check repeats the button state, so an inactive group cannot get a new
        ' subgroup even if the button was enabled by another path.
        If GrupoSeleccionado IsNot Nothing AndAlso GrupoSeleccionado.Activo Then
            Dim vent As New frmAgregarSubgrupo With {
            .GrupoPadre = GrupoSeleccionado
        }
            If PeldenixVentana.Mostrar(vent, "Agregar", Me, 280, 500) Then
                ' Recargar datos en el principal
                RefrescarSubgrupos()
            End If
        Else
            PeldenixNotificacion.Mostrar("Debe seleccionar un grupo antes de agregar un subgrupo ", "Catálogo de clasificación", 3)
        End If
    End Sub

    ''' <summary>
    ''' Filters the cached listaGrupos in memory without calling the server. The status filter for
    ''' groups was already applied by the server; here it is applied only to subgroups.
    ''' </summary>
    Private Sub AplicarFiltros()

        If listaGrupos IsNot Nothing Then
            Dim grupoFiltrado = listaGrupos.AsEnumerable


            Dim grupoIdSeleccionado = cxbGrupo.ValordelControl?.ToString()
            If Not String.IsNullOrWhiteSpace(grupoIdSeleccionado) AndAlso grupoIdSeleccionado <> "0" Then
                ' Matches on Id as text, so the combo value must be the group Id in string form.
                grupoFiltrado = grupoFiltrado.Where(Function(g) g.Id = grupoIdSeleccionado)
            End If

            Dim Buscar = txbBuscar.ValordelControl?.Trim()
            If Not String.IsNullOrWhiteSpace(Buscar) Then
                Buscar = Buscar.ToUpper()
                ' Matching is case-insensitive by upper-casing both sides. With the search "ab", a
                ' group keeps its place if its code or name contains "AB", or if any subgroup
                ' does, for example a subgroup coded "AB1".
                grupoFiltrado = grupoFiltrado.Where(
                            Function(g) g.Codigo.ToUpper().Contains(Buscar) OrElse
                            g.Nombre.ToUpper().Contains(Buscar) OrElse
                            (g.Subgrupos IsNot Nothing AndAlso
                               g.Subgrupos.Any(Function(s) s.Codigo.ToUpper().Contains(Buscar) OrElse
                                                           s.Nombre.ToUpper().Contains(Buscar)))
                        )
            End If

            ' Materialized once so the grid and the emptiness check read the same list.
            Dim grupoLista = grupoFiltrado.ToList()
            gridGrupos.Datos = grupoLista
            gridGrupos.RefrescarDatos()

            ' When nothing matches, selection, subgroup grid and header text are cleared.
            If Not grupoLista.Any() Then
                GrupoSeleccionado = Nothing
                gridSubgrupos.Datos = Nothing
                txbSubgrupoAsociado.Text = "Subgrupos asociados a."

                If Not notificacionSinDatosMostrada Then
                    notificacionSinDatosMostrada = True
                    PeldenixNotificacion.Mostrar("No se encontraron registros.", "Catálogo de clasificación", 3)
                    cxbGrupo.ValordelControl = "0"
                End If

                gridSubgrupos.RefrescarDatos()
                Return
            Else
                notificacionSinDatosMostrada = False
            End If

            If grupoLista.Any() Then
                ' The first matching group is auto-selected both in the property and in the grid,
                ' so the subgroup panel always reflects the top row after filtering.
                Dim primerGrupo = grupoLista.First()
                GrupoSeleccionado = primerGrupo
                gridGrupos.ItemSeleccionado = primerGrupo


                ' cargarGrupos replaces a Nothing Subgrupos with an empty list for every cached
                ' group, so this call has a list to work on.
                Dim subgrupos = primerGrupo.Subgrupos.AsEnumerable()
                ' Only "Activo" and "Inactivo" narrow the subgroups; any other status value leaves
                ' all of them.
                Select Case cxbEstado.ValordelControl?.ToString()
                    Case "Activo"
                        subgrupos = subgrupos.Where(Function(s) s.Activo)
                    Case "Inactivo"
                        subgrupos = subgrupos.Where(Function(s) Not s.Activo)
                End Select

                ' The search is applied again to the subgroups alone. With "AB", a group whose own
                ' name contains "AB" but has no matching subgroup is shown with an empty subgroup
                ' list.
                If Not String.IsNullOrWhiteSpace(Buscar) Then
                    Buscar = Buscar.ToUpper()
                    subgrupos = subgrupos.Where(
                                Function(s) s.Codigo.ToUpper().Contains(Buscar) OrElse
                                            s.Nombre.ToUpper().Contains(Buscar)
                                )
                End If

                gridSubgrupos.Datos = subgrupos.ToList()
                txbSubgrupoAsociado.Text = $"Subgrupos asociados a {primerGrupo.Codigo} - {primerGrupo.Nombre}"
            Else
                GrupoSeleccionado = Nothing
                gridSubgrupos.Datos = Nothing
                txbSubgrupoAsociado.Text = "Subgrupos asociados a."
            End If

            gridSubgrupos.RefrescarDatos()
        End If
    End Sub
    ''' <summary>
    ''' A change of group only refilters the cache. The new value reaches the server on the next
    ''' reload through DatosGrupos.
    ''' </summary>
    Private Sub cxbGrupo_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        AplicarFiltros()
    End Sub

    Private Sub txbBuscar_CambioTexto(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)

        AplicarFiltros()
    End Sub

    ''' <summary>
    ''' Only resets the controls; any reload or refilter happens through the change events those
    ''' controls raise.
    ''' </summary>
    Private Sub btnLimpiarFiltros_Click(sender As Object, e As RoutedEventArgs)
        txbBuscar.ValordelControl = Nothing
        cxbEstado.ValordelControl = "Activo"
        cxbGrupo.ValordelControl = Nothing


    End Sub

    Private Sub gridSubgrupos_SeleccionaItem(sender As Object, e As EventArgs)

    End Sub

    Private Sub btnEditarSubgrupo_Click(sender As Object, e As RoutedEventArgs)
        ' The selection is read from the grid at click time rather than trusted from an earlier
        ' event.
        SubgrupoSeleccionado = gridSubgrupos.ItemSeleccionado
        If SubgrupoSeleccionado Is Nothing Then
            PeldenixNotificacion.Mostrar("Debe seleccionar un subgrupo", "Catálogo de clasificación", 3)
            Return
        End If

        Dim forma As New frmEditarSubgrupo With {
         .GrupoPadre = GrupoSeleccionado,
         .Subgrupo = SubgrupoSeleccionado
     }

        If PeldenixVentana.Mostrar(forma, "Editar subgrupo", Me, 400, 600) Then
            ' Recargar datos en el principal
            RefrescarSubgrupos()
        End If
    End Sub

    Private Sub btnInactivarSubgrupo_Click(sender As Object, e As RoutedEventArgs)
        SubgrupoSeleccionado = gridSubgrupos.ItemSeleccionado
        If SubgrupoSeleccionado Is Nothing Then
            PeldenixNotificacion.Mostrar("Debe seleccionar un subgrupo", "Catálogo de clasificación", 3)
            Return
        End If
        ' frmInactivar toggles the state, so the title is chosen from the subgroup's current
        ' Activo value.
        Dim forma As New frmInactivar

        forma.Subgrupo = SubgrupoSeleccionado

        Dim titulo As String = If(SubgrupoSeleccionado.Activo, "Inactivar subgrupo", "Activar subgrupo")

        If PeldenixVentana.Mostrar(forma, titulo, Me, 390, 550) Then
            ' Recargar datos en el principal
            RefrescarSubgrupos()
        End If
    End Sub

    Private Sub btnCambiarGrupoPadre_Click(sender As Object, e As RoutedEventArgs)
        ' Both selections are re-read from the grids right before the parent-change window opens.
        GrupoSeleccionado = gridGrupos.ItemSeleccionado
        SubgrupoSeleccionado = gridSubgrupos.ItemSeleccionado

        Dim forma As New frmCambiarGrupoPadre With {
            .GrupoPadre = GrupoSeleccionado,
            .Subgrupo = SubgrupoSeleccionado
        }

        If PeldenixVentana.Mostrar(forma, "Cambiar grupo", Me, 250, 500) Then
            ' Recargar datos en el principal
            RefrescarSubgrupos()
        End If
    End Sub

#Region "   Metodos propios "
    ''' <summary>
    ''' Reloads groups from the server and refreshes the group grid and combo. It returns True on
    ''' every path; errors are shown here rather than thrown to the caller.
    ''' </summary>
    Private Async Function cargarGrupos() As Task(Of Boolean)
        Dim Acc As ClasificacionConsultaRequest
        Acc = DatosGrupos()

        Try

            ' The API call runs on the thread pool, and the Await resumes on the UI thread so the
            ' controls below can be touched.
            Dim ResActivos = Await Task.Run(Function() ApiAlmacen.ConsultarClasificacion(Acc))
            If ResActivos.Estado = "OK" Then

                ' ObjetoRes arrives as a Newtonsoft JObject and is converted to the typed response
                ' here.
                Dim Datos = DirectCast(ResActivos.ObjetoRes, Newtonsoft.Json.Linq.JObject).ToObject(Of ClasificacionConsultaData)()
                listaGrupos = Datos.Items
                ' After an OK response, listaGrupos is an empty list rather than Nothing when the
                ' server sends no items.
                listaGrupos = If(Datos?.Items, New List(Of GrupoClasificacion)())


                ' Agregar subgrupos anidados si es necesario
                For Each grupo In listaGrupos
                    If grupo.Subgrupos Is Nothing Then grupo.Subgrupos = New List(Of SubgrupoClasificacion)()
                Next


                ' The grid gets the unfiltered list. Callers that need the filters reapplied call
                ' AplicarFiltros afterwards.
                gridGrupos.Datos = listaGrupos

                ' The combo's current value is kept, the item list is rebuilt, and the value is
                ' restored so a reload does not lose the group filter.
                Dim valorActual = cxbGrupo.ValordelControl

                Dim listaConTodos = New List(Of GrupoClasificacion)(listaGrupos)
                listaConTodos.Insert(0, New GrupoClasificacion With {
                    .Id = "0",
                    .Codigo = "0",
                    .Nombre = "Todos"
                })

                cxbGrupo.ItemsSource = listaConTodos

                If valorActual IsNot Nothing Then
                    cxbGrupo.ValordelControl = valorActual
                End If


            Else
                ' On a non-OK status, listaGrupos keeps its previous contents and the server's
                ' detail text is shown.
                PeldenixNotificacion.Mostrar(ResActivos.DetalleTexto, "Catálogo de clasificación", 3, Nothing, Brushes.Yellow)

            End If

        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Error cargando Grupos", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

        Return True
    End Function

#End Region

    ''' <summary>
    ''' After adding, only the data is reloaded; the filters are not reapplied until a filter
    ''' control changes.
    ''' </summary>
    Private Async Sub btnAgregarGrupo_Click(sender As Object, e As RoutedEventArgs)
        If PeldenixVentana.Mostrar(New frmAgregarGrupo(), "Agregar", Me, 230, 500) Then
            ' Recargar datos en el principal
            Await cargarGrupos()
        End If
    End Sub

    ''' <summary>
    ''' The status is part of the server request, so a change reloads from the server.
    ''' AplicarFiltros runs outside the Try, so it also runs after a failed load, using the previous
    ''' cache.
    ''' </summary>
    Private Async Sub cxbEstado_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        Try
            PeldenixCargando.SetCargando(Me, "Cargando...")
            Await cargarGrupos()
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            PeldenixCargando.RemoveCargando(Me)
        End Try
        AplicarFiltros()
    End Sub

    Private Async Sub btnEditarGrupo_Click(sender As Object, e As RoutedEventArgs)

        GrupoSeleccionado = gridGrupos.ItemSeleccionado
        If GrupoSeleccionado Is Nothing Then
            PeldenixNotificacion.Mostrar("Debe seleccionar un grupo", "Catálogo de clasificación", 3)
            Return
        End If

        If PeldenixVentana.Mostrar(
            New frmEditarGrupo() With {.Grupo = GrupoSeleccionado},
            "Editar grupo", Me, 400, 600) = True Then

            ' Cargar los grupos nuevamente
            Await cargarGrupos()
        End If
    End Sub

    ''' <summary>
    ''' After a group is activated or inactivated, the data is reloaded here and again inside
    ''' RefrescarSubgrupos, which then reapplies the filters.
    ''' </summary>
    Private Async Sub btnInactivarGrupo_Click(sender As Object, e As RoutedEventArgs)


        GrupoSeleccionado = gridGrupos.ItemSeleccionado
        If GrupoSeleccionado Is Nothing Then
            PeldenixNotificacion.Mostrar("Debe seleccionar un grupo", "Catálogo de clasificación", 3)
            Return
        End If
        Dim forma As New frmInactivar

        forma.Grupo = GrupoSeleccionado

        Dim titulo As String = If(GrupoSeleccionado.Activo, "Inactivar grupo", "Activar grupo")

        If PeldenixVentana.Mostrar(forma, titulo, Me, 390, 550) Then

            Await cargarGrupos()
            RefrescarSubgrupos()
        End If

    End Sub

    ''' <summary>
    ''' Async Sub, so callers cannot await it; it reloads and then reapplies filters and first-group
    ''' selection in that order.
    ''' </summary>
    Private Async Sub RefrescarSubgrupos()
        Await cargarGrupos()
        AplicarFiltros()
    End Sub

    ''' <summary>
    ''' Reloads with the loading overlay, which Finally removes even on error. AplicarFiltros is not
    ''' called, so the grid shows the unfiltered list.
    ''' </summary>
    Private Async Sub btnActualizar_Click(sender As Object, e As RoutedEventArgs)
        Try
            PeldenixCargando.SetCargando(Me, "Cargando...")
            Await cargarGrupos()
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            PeldenixCargando.RemoveCargando(Me)
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as btnActualizar_Click: reload under the loading overlay without reapplying the
    ''' filters.
    ''' </summary>
    Private Async Sub btnrefrescar_Click(sender As Object, e As RoutedEventArgs)
        Try
            PeldenixCargando.SetCargando(Me, "Cargando...")
            Await cargarGrupos()
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            PeldenixCargando.RemoveCargando(Me)
        End Try
    End Sub

End Class
