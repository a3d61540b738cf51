' Maintains cost-centre groups in a WPF control: it lists groups, edits one through the form
' fields, saves or deletes it, links and unlinks cost centres, and prints a report of the groups.
' GrupoCentroCostoActual is the group being edited and listaCentroCosto the member table last
' loaded; the add, remove and delete handlers read both. Form and object sync through
' GetGrupoCentroCosto and SetGrupoCentroCosto. Loaded builds the grids and loads both lists once,
' then subscribes to observable events so cost-centre changes elsewhere refresh the search list.
' After each successful write the affected grid is reloaded from the API.
Imports System.Windows
Imports System.Windows.Media.Imaging
Imports ElreNor
Imports MelnoLia
Imports AlbeNor

Public Class frmGrupoCentrosCostos
    Implements VelraRo.IObserver

    ''' <summary>
    ''' Group being edited; a fresh object means a new group. The group delete handler treats a
    ''' Codigo above zero as an existing group.
    ''' </summary>
    Private GrupoCentroCostoActual As CentroCostoGrupo = New CentroCostoGrupo
    Private listaGrupoCentroCosto As List(Of CentroCostoGrupo) = New List(Of CentroCostoGrupo)
    ''' <summary>
    ''' Member rows of the group loaded last. That group can come from a code lookup or from a grid
    ''' selection, and a selection does not change GrupoCentroCostoActual. The remove and delete
    ''' handlers check membership against this table.
    ''' </summary>
    Private listaCentroCosto As DataTable = New DataTable
    ''' <summary>
    ''' WPF can raise Loaded more than once, for example when the control is shown again. This flag
    ''' limits grid setup, data loading and the observer subscription to the first time.
    ''' </summary>
    Private cargoForm As Boolean = False
    Private Sub CargarImganesBotones()
        imgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        imgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Copies the highlighted group into the form fields. Its members are not reloaded here,
    ''' because changing the selection already loaded them.
    ''' </summary>
    Private Sub GridGrupoCentroCosto_SeleccionaItemDobleClick(sender As Object, e As System.Windows.Forms.KeyEventArgs)
        If Not IsNothing(gridGrupoCentroCosto.ItemSeleccionado) Then
            GrupoCentroCostoActual = CType(gridGrupoCentroCosto.ItemSeleccionado, CentroCostoGrupo)
            SetGrupoCentroCosto(GrupoCentroCostoActual)
        End If
    End Sub

    ''' <summary>
    ''' A code matching a loaded group brings that group and its members into the form; an unknown
    ''' code leaves the current object and the other fields as they are.
    ''' </summary>
    Private Async Sub TxbCodigoGrupoCentroCosto_SaleControl(sender As Object, e As EventArgs)
        Dim codigoGrupo = txbCodigoGrupoCentroCosto.ValordelControl
        If Not IsNothing(codigoGrupo) Then
            ' Group codes are compared with =. If several groups share the code, the first in list
            ' order is used.
            Dim gruposEncontrados As List(Of CentroCostoGrupo) = listaGrupoCentroCosto.Where(Function(a) a.Codigo = codigoGrupo).ToList
            If gruposEncontrados.Count > 0 Then
                GrupoCentroCostoActual = gruposEncontrados(0)
                SetGrupoCentroCosto(GrupoCentroCostoActual)
                Await CargarCentroCostoDelGrupo(GrupoCentroCostoActual.Codigo)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the field values onto GrupoCentroCostoActual and returns that same instance rather
    ''' than a copy. The save handler therefore sends the edited values even though it passes the
    ''' field.
    ''' </summary>
    Private Function GetGrupoCentroCosto() As CentroCostoGrupo
        GrupoCentroCostoActual.Codigo = txbCodigoGrupoCentroCosto.ValordelControl
        GrupoCentroCostoActual.Nombre = txbNombreCentroCostoGrupo.ValordelControl
        GrupoCentroCostoActual.Descripcion = txbDescripcionCentroCostoGrupo.ValordelControl
        GrupoCentroCostoActual.Vigente = cbxEstadoGrupoCentroCosto.SelectedValue
        Return GrupoCentroCostoActual
    End Function

    Private Sub SetGrupoCentroCosto(GrupoCentroCosto As CentroCostoGrupo)
        GrupoCentroCostoActual = GrupoCentroCosto
        txbCodigoGrupoCentroCosto.ValordelControl = GrupoCentroCostoActual.Codigo
        txbNombreCentroCostoGrupo.ValordelControl = GrupoCentroCostoActual.Nombre
        txbDescripcionCentroCostoGrupo.ValordelControl = GrupoCentroCostoActual.Descripcion
        ' Any Vigente value other than True selects 0 in the status box.
        If GrupoCentroCostoActual.Vigente = True Then
            cbxEstadoGrupoCentroCosto.SelectedValue = 1
        Else
            cbxEstadoGrupoCentroCosto.SelectedValue = 0
        End If
    End Sub

    Private Sub CrearGrillaGrupoCentroCosto()
        'Crear primero los titulos de la grilla antes de configurarla
        Dim listaColumnas As ListaColumnaGrilla = New ListaColumnaGrilla
        With listaColumnas
            ' The Dato strings are the CentroCostoGrupo property names that this form also uses in
            ' code (Codigo, Nombre, Descripcion, Vigente). Renaming one of those properties means
            ' changing the matching entry here.
            .Add(New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Codigo", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center})
            .Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre del Grupo", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True})
            .Add(New ColumnaGrilla With {.Dato = "Descripcion", .Titulo = "Descripcion del Grupo", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True})
            .Add(New ColumnaGrilla With {.Dato = "Vigente", .Titulo = "Vigente", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Booleano, .Alineacion = HorizontalAlignment.Center})
            gridGrupoCentroCosto.Columnas = listaColumnas
            gridGrupoCentroCosto.MostrarFiltroGeneral = False
        End With
    End Sub
    Private Sub CrearGrillaCentroCostoGrupo()
        'Crear primero los titulos de la grilla antes de configurarla
        Dim listaColumnas As ListaColumnaGrilla = New ListaColumnaGrilla
        With listaColumnas
            ' The member grid's Datos is the DataTable returned by GetCentrosCostosDelGrupo, so
            ' these Dato strings refer to columns of that table.
            .Add(New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "CC", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center})
            .Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre del Centro de Costos", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True})
            gridCentroCostoGrupo.Columnas = listaColumnas
            gridGrupoCentroCosto.MostrarFiltroGeneral = False
        End With
    End Sub

    ''' <summary>
    ''' Puts the highlighted member's CC value into the cost-centre search box.
    ''' BtnQuitarCentroCosto_Click then reads the chosen item from that box to decide what to
    ''' unlink.
    ''' </summary>
    Private Sub GridCentroCostoGrupo_SeleccionaItemDobleClick(sender As Object, e As System.Windows.Forms.KeyEventArgs)
        If Not IsNothing(gridCentroCostoGrupo.ItemSeleccionado) Then
            Dim itemSeleccionado As DataRowView = CType(gridCentroCostoGrupo.ItemSeleccionado, DataRowView)
            Dim itemsel = itemSeleccionado.Row("CC")

            txbCentroCostos.ValordelControl = itemsel
        End If
    End Sub
    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario()
    End Sub
    ''' <summary>
    ''' Async Sub, so a caller cannot await it: the form is reset at once, and the group list
    ''' reloads after the caller has moved on. Status goes back to 1, matching the default set on
    ''' load.
    ''' </summary>
    Private Async Sub LimpiarFormulario()

        txbCodigoGrupoCentroCosto.ValordelControl = Nothing
        txbNombreCentroCostoGrupo.ValordelControl = Nothing
        txbDescripcionCentroCostoGrupo.ValordelControl = Nothing
        cbxEstadoGrupoCentroCosto.SelectedValue = 1

        ' Replacing the object makes the next save a new group, not an update of the last one
        ' loaded.
        GrupoCentroCostoActual = New CentroCostoGrupo

        txbCentroCostos.ValordelControl = Nothing
        ' Only the member grid is cleared; listaCentroCosto keeps the previous group's rows until
        ' another group is loaded.
        gridCentroCostoGrupo.Datos = Nothing
        Await CargarGrupoCentroCosto()
    End Sub
    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' When the API returns a list, it replaces listaGrupoCentroCosto and feeds the grid, and
    ''' printing is enabled. When it returns Nothing, the grid is emptied and printing disabled, but
    ''' listaGrupoCentroCosto keeps its old contents for code lookups. The return value is always
    ''' True.
    ''' </summary>
    Private Async Function CargarGrupoCentroCosto() As Task(Of Boolean)
        Dim rta = Await Task.Run(Function() ApiContabilidad.GetCentroCostoGrupo(0, False, False))
        If Not IsNothing(rta.Item2) Then
            listaGrupoCentroCosto = rta.Item2
            gridGrupoCentroCosto.Datos = listaGrupoCentroCosto
            btnImprimir.IsEnabled = True
        Else
            gridGrupoCentroCosto.Datos = Nothing
            btnImprimir.IsEnabled = False
        End If
        Return True
    End Function

    Private Async Function CargarCentrosCostos() As Task(Of Boolean)
        Dim rta = Await Task.Run(Function() ApiContabilidad.GetCentroCosto(0, Nothing))
        ' The result goes straight to the search list, Nothing included.
        txbCentroCostos.ListaDatos = rta.Item2
        Return True
    End Function

    Private Async Function CargarCentroCostoDelGrupo(codigoGrupoCc As Integer) As Task(Of Boolean)

        ' The API call runs on a worker thread. The await resumes on the UI thread, so the grid
        ' and listaCentroCosto are updated there.
        Dim rta = Await Task.Run(Function() ApiContabilidad.GetCentrosCostosDelGrupo(codigoGrupoCc, 0))
        listaCentroCosto = rta.Item2
        gridCentroCostoGrupo.Datos = listaCentroCosto
        Return True
    End Function

    ''' <summary>
    ''' Selecting a group loads its members into the member grid; the form fields and
    ''' GrupoCentroCostoActual stay unchanged.
    ''' </summary>
    Private Async Sub GridGrupoCentroCosto_SeleccionaItem(sender As Object, e As DevExpress.Xpf.Grid.SelectedItemChangedEventArgs)
        If Not IsNothing(gridGrupoCentroCosto.ItemSeleccionado) Then
            Dim ItemSeleccionado As CentroCostoGrupo = CType(gridGrupoCentroCosto.ItemSeleccionado, CentroCostoGrupo)
            Await CargarCentroCostoDelGrupo(ItemSeleccionado.Codigo)
        End If
    End Sub

    Private Async Sub BtnQuitarGrupoCc_Click(sender As Object, e As RoutedEventArgs)
        ' A group with Codigo zero or less exists only in the form, so the click does nothing.
        If GrupoCentroCostoActual.Codigo > 0 Then

            ' Deletion goes ahead only when listaCentroCosto holds no members, as Nothing or a
            ' table with no rows; any member shows the "already has cost centres" message
            ' instead.
            If IsNothing(listaCentroCosto) OrElse listaCentroCosto.Rows.Count = 0 Then
                PeldenixCargando.SetCargando(Me, "Eliminando Grupo de Centros de Costos...")
                ' Called directly rather than through Task.Run, so it runs on the UI thread while
                ' the loading overlay is shown.
                Dim rta = ApiContabilidad.ElimiarGrupoCentroCosto(GrupoCentroCostoActual.Codigo)
                PeldenixCargando.RemoveCargando(Me)
                If rta.Item1.Resultado = VelraRo.ApiEstado.Ok Then
                    Await CargarGrupoCentroCosto()
                    ' LimpiarFormulario also calls CargarGrupoCentroCosto, so after a successful
                    ' delete the group list is fetched twice.
                    LimpiarFormulario()
                Else
                    AlbeNor.PeldenixMensaje.Mostrar(rta.Item1.DetalleTexto, "Error")
                    ' The form is reset on failure too, after the error message.
                    LimpiarFormulario()
                End If
            Else : AlbeNor.PeldenixMensaje.Mostrar("El grupo ya tiene asociados Centros de Costos", "Error")
            End If
        End If
    End Sub

    Private Async Sub BtnAgregarCentroCosto_Click(sender As Object, e As RoutedEventArgs)
        Dim itemCodiGrupo = gridGrupoCentroCosto.ItemSeleccionado
        Dim centroCostoSeleccionado = txbCentroCostos.ItemSeleccionado
        ' The tuple pairs the API status with a DataTable.
        Dim rta As (VelraRo.ApiResponse, DataTable)
        Dim centrCosto As New CentrocoGrupoAsociado
        Dim grupCentroCosto As CentroCostoGrupo
        Dim CentrosCostos As CentroCosto
        ' Both a highlighted group and a chosen cost centre are needed; otherwise nothing is sent.
        If IsNothing(itemCodiGrupo) Then Exit Sub
        If IsNothing(centroCostoSeleccionado) Then
            AlbeNor.PeldenixMensaje.Mostrar("Debe Seleccionar un centro de costos", "Error")
            Exit Sub
        End If
        If Not IsNothing(itemCodiGrupo) Then
            grupCentroCosto = CType(itemCodiGrupo, CentroCostoGrupo)
            centrCosto.CodigoGrupoCc = (grupCentroCosto.Codigo)
        End If
        If Not IsNothing(centroCostoSeleccionado) Then
            CentrosCostos = CType(centroCostoSeleccionado, CentroCosto)
            centrCosto.CentroCosto = (CentrosCostos.Codigo)
        End If

        ' The API call runs on the UI thread while the overlay is shown.
        PeldenixCargando.SetCargando(Me, "Guardando Datos...")
        rta = ApiContabilidad.GuardarCentroCostoDelGrupo(centrCosto)
        PeldenixCargando.RemoveCargando(Me)

        If rta.Item1.Resultado = VelraRo.ApiEstado.Ok Then

            ' The member grid is reloaded for the group highlighted when the click started. The
            ' search box is then cleared for the next pick.
            Await CargarCentroCostoDelGrupo(itemCodiGrupo.Codigo)
            txbCentroCostos.ValordelControl = Nothing
        Else
            PeldenixMensaje.Mostrar(rta.Item1.DetalleTexto, "Error")
        End If

    End Sub

    Private Async Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)
        ' Refetches the groups for the report with the third argument True, instead of reusing the
        ' grid's list.
        Dim rta = Await Task.Run(Function() ApiContabilidad.GetCentroCostoGrupo(0, False, True))
        ' A Nothing result becomes an empty list so Count can be read. With no groups, no report
        ' is generated and nothing is shown.
        rta.Item2 = If(rta.Item2, New List(Of CentroCostoGrupo))
        If rta.Item2.Count > 0 Then
            Dim listaGrupos = rta.Item2
            PeldenixCargando.SetCargando(Me, "Generando Informe...")
            Dim rpt = Await Task.Run(Function() ReportControllerContabilidad.GetRptGruposCentrosCosto(Parametros.GetReportSesion, listaGrupos))
            PeldenixCargando.RemoveCargando(Me)
            PeldenixRptVisualizar.PrevisualizarReporte(rpt, Nothing, True)
        End If

    End Sub

    ''' <summary>
    ''' Unlinks the chosen cost centre from the highlighted group, but only when that cost centre's
    ''' code is among the CC values in listaCentroCosto. A message appears only when no cost centre
    ''' is chosen. If no group is highlighted, no members are loaded, or the code is not a member,
    ''' nothing happens.
    ''' </summary>
    Private Async Sub BtnQuitarCentroCosto_Click(sender As Object, e As RoutedEventArgs)
        Dim esta As Boolean = False
        Dim itemSeleccionado As CentroCostoGrupo = gridGrupoCentroCosto.ItemSeleccionado
        If Not IsNothing(itemSeleccionado) Then
            Dim itemDeGrilla = txbCentroCostos.ItemSeleccionado
            If Not IsNothing(itemDeGrilla) Then
                If Not IsNothing(listaCentroCosto) Then
                    If listaCentroCosto.Rows.Count > 0 Then
                        ' Every row is scanned with no early exit; esta ends True if any row's CC
                        ' equals the chosen code.
                        For Each row In listaCentroCosto.Rows
                            If row("CC") = itemDeGrilla.Codigo Then
                                esta = True
                            End If
                        Next
                        If esta Then
                            PeldenixCargando.SetCargando(Me, "Eliminando Centro de Costo del grupo...")
                            Dim rta = ApiContabilidad.ElimiarCentroCostoDelGrupoAsociado(itemSeleccionado.Codigo, itemDeGrilla.Codigo)
                            PeldenixCargando.RemoveCargando(Me)


                            If rta.Item1.Resultado = VelraRo.ApiEstado.Ok Then
                                Await CargarCentroCostoDelGrupo(itemSeleccionado.Codigo)
                                txbCentroCostos.ValordelControl = Nothing
                                AlbeNor.PeldenixMensaje.Mostrar("Se Elimino (1) Relación, con el Grupo " & itemSeleccionado.Codigo, "Ok")
                            Else
                                AlbeNor.PeldenixMensaje.Mostrar(rta.Item1.DetalleTexto, "Error")
                            End If
                        End If
                    End If
                End If
            Else
                AlbeNor.PeldenixMensaje.Mostrar("Debe Seleccionar un centro de costos", "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Order matters: the grid columns must exist before data is assigned, and the overlay text
    ''' changes between the two loads. The observer is attached only after both lists are filled.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then

            Me.CrearGrillaGrupoCentroCosto()
            Me.CrearGrillaCentroCostoGrupo()
            Me.CargarImganesBotones()
            Me.cbxEstadoGrupoCentroCosto.SelectedValue = "1"
            PeldenixCargando.SetCargando(Me, Nothing)
            PeldenixCargando.SetText("Cargando Grupo de Centro de Costo", Me)
            Await Me.CargarGrupoCentroCosto()
            AlbeNor.PeldenixCargando.SetText("Cargando Centros de Costos", Me)
            Await Me.CargarCentrosCostos()
            PeldenixCargando.RemoveCargando(Me)
            VelraRo.Observable.Attach(Me)
            cargoForm = True


        End If
    End Sub

    ''' <summary>
    ''' Only ActualizarCentrosCosto is handled, and it reloads just the cost-centre search list; the
    ''' group grid keeps its data.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As VelraRo.TiposEventosObservables) Implements VelraRo.IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case VelraRo.TiposEventosObservables.ActualizarCentrosCosto
                Await Me.CargarCentrosCostos()
        End Select
    End Sub

    Private Async Sub BtnAgregarGrupoCc_Click(sender As Object, e As RoutedEventArgs)
        Dim errores As Boolean = False

        ' The code is the only required field; a blank one marks the control in error and nothing
        ' is saved.
        If String.IsNullOrWhiteSpace(txbCodigoGrupoCentroCosto.ValordelControl) = True Then
            txbCodigoGrupoCentroCosto.TieneErrorControl = True
            errores = True
        End If

        If errores = False Then
            Dim grupoCc = GetGrupoCentroCosto()

            PeldenixCargando.SetCargando(Me, "Guardando Datos...")
            ' GrupoCentroCostoActual is the same object that GetGrupoCentroCosto just filled, so
            ' grupoCc and the argument are identical.
            Dim rta = ApiContabilidad.GuardarCentroCostoGrupo(GrupoCentroCostoActual)
            PeldenixCargando.RemoveCargando(Me)

            If rta.Item1.Resultado = VelraRo.ApiEstado.Ok Then

                Await Me.CargarGrupoCentroCosto()
                ' After a successful save, the list is refreshed and the form is reset for a new
                ' group. On failure the fields keep the entered values.
                LimpiarFormulario()
            Else
                AlbeNor.PeldenixMensaje.Mostrar(rta.Item1.DetalleTexto, "Error")
            End If

        End If

    End Sub

End Class
