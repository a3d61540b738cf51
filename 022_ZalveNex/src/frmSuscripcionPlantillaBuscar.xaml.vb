' A WPF user control that lists subscription templates in a grid and lets the user refresh,
' create, edit or delete them. On first load it sets the button icons, defines the grid columns,
' and then fetches the list in the background behind a loading overlay. Refresh, create, edit and
' a successful delete all reload the grid through CargarPlantillas. Editing opens a popup for the
' chosen row, and deleting asks for confirmation first.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging
Imports AlbeNor
Imports ZalvaBex
Imports VelraRo
Imports AlbeNor.Extension
Public Class frmSuscripcionPlantillaBuscar

    ''' <summary>
    ''' Becomes True only after the first load finishes. Loaded can fire again when the control
    ''' re-enters the visual tree, and this flag skips the setup in that case.
    ''' </summary>
    Private cargoForm As Boolean

    Private Sub CargarImagenesFormulario()

        ' These relative pack URIs point to icon images embedded in the AlbeNor assembly.
        ImgBtnActualizar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Refrescar_32x32.png", UriKind.Relative))
        ImgBtnAgregar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Agregar_32x32.png", UriKind.Relative))
        ImgBtnEliminar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))

    End Sub

    Private Sub CrearGridPlanillas()
        'PELDENIX GRILLA Y TODAS SUS PROPIEDADES CON SUS CARACTERISTICAS COMO LA VAMOS A VER, ESTAMOS CREANDOLAS

        Dim _columnas As ListaColumnaGrilla

        ' Dato names the value read from each row item, and Titulo gives its header text. Every
        ' column centres its header.
        _columnas = New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "Id", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "TipoPeriocidad", .Titulo = "Tipo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "DiaCorte", .Titulo = "Dia Corte", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center}
        }

        gridPlantillas.Columnas = _columnas

    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As Windows.RoutedEventArgs)

        If cargoForm = True Then

            Exit Sub

        End If

        CargarImagenesFormulario()

        CrearGridPlanillas()

        ' The overlay is shown before the await and removed after it, so it covers the whole
        ' fetch.
        PeldenixCargando.SetCargando(Me, "Cargando Plantillas...")

        Await CargarPlantillas()

        PeldenixCargando.RemoveCargando(Me)

        cargoForm = True

    End Sub

    Private Async Function CargarPlantillas() As Task(Of Boolean)

        ' The API call runs on a thread-pool thread to keep the UI responsive. Its tuple carries
        ' the status and message in Item1 and the template list in Item2. After the await,
        ' execution returns to the UI thread, so the grid can be updated directly.
        Dim _retorno = Await Task.Run(Function() ApiFacturacion.GetListaPlantilla)

        If _retorno.Item1.Resultado = ApiEstado.OK Then

            gridPlantillas.Datos = _retorno.Item2

        Else

            PeldenixMensaje.Mostrar(_retorno.Item1.DetalleTexto, "Error consultando Plantillas", MessageBoxButton.OK, MessageBoxImage.Error)

        End If

        ' Returns True whether the load succeeded or failed, and no caller uses the value.
        Return True

    End Function

    Private Sub BtnSalir_Click(sender As Object, e As Windows.RoutedEventArgs)

        ' Closes the hosting window and passes Nothing as its result.
        PeldenixVentana.Cerrar(Nothing, Me)

    End Sub

    ''' <summary>
    ''' The popup receives the selected template so it can edit it. The list reloads only when the
    ''' popup returns a non-Nothing result, and unlike the other paths no loading overlay is shown
    ''' here.
    ''' </summary>
    Private Async Sub gridPlantillas_SeleccionaItem(sender As Object, e As EventArgs)

        Dim _planillaSeleccionada = DirectCast(gridPlantillas.ItemSeleccionado, SuscripcionPlantilla)

        Dim _formEditar = New frmPopUpSuscripcionPlantillaCrear With {.PlantillaActual = _planillaSeleccionada}

        Dim _retorno = PeldenixVentana.Mostrar(_formEditar, "Editar Plantillas", Me)

        If Not IsNothing(_retorno) Then

            Await CargarPlantillas()

        End If

    End Sub

    Private Async Sub BtnAgregar_Click(sender As Object, e As Windows.RoutedEventArgs)

        ' A popup with no template assigned is used for creating a new one.
        Dim _retorno = PeldenixVentana.Mostrar(New frmPopUpSuscripcionPlantillaCrear, "Crear Plantillas", Me)

        If Not IsNothing(_retorno) Then

            PeldenixCargando.SetCargando(Me, "Cargando Plantillas...")

            Await CargarPlantillas()

            PeldenixCargando.RemoveCargando(Me)

        End If

    End Sub

    Private Async Sub BtnActualizar_Click(sender As Object, e As Windows.RoutedEventArgs)

        PeldenixCargando.SetCargando(Me, "Cargando Plantillas...")

        Await CargarPlantillas()

        PeldenixCargando.RemoveCargando(Me)

    End Sub

    Private Async Sub btnEliminar_Click(sender As Object, e As Windows.RoutedEventArgs)

        ' With no row selected there is nothing to delete, so the handler returns without asking.
        If IsNothing(gridPlantillas.ItemSeleccionado) Then Exit Sub

        Dim _planillaSeleccionada = DirectCast(gridPlantillas.ItemSeleccionado, SuscripcionPlantilla)

        Dim _resultado = PeldenixMensaje.Mostrar("¿Esta seguro que desea eliminar la Plantilla Seleccionado?", "Confirmacion", MessageBoxButton.YesNo, MessageBoxImage.Question)

        If _resultado = MessageBoxResult.Yes Then

            ' The delete runs off the UI thread. On failure the API's detail text is shown and the
            ' grid is not reloaded.
            Dim _retorno = Await Task.Run(Function() ApiFacturacion.EliminarPlantilla(_planillaSeleccionada))

            If _retorno.Item1.Resultado = ApiEstado.OK Then

                PeldenixMensaje.Mostrar("Datos Eliminados Correctamente", "Eliminado", MessageBoxButton.OK, MessageBoxImage.Information)

                PeldenixCargando.SetCargando(Me, "Cargando Plantillas...")

                Await CargarPlantillas()

                PeldenixCargando.RemoveCargando(Me)

            Else

                PeldenixMensaje.Mostrar(_retorno.Item1.DetalleTexto, "Error al Eliminar Plantilla", MessageBoxButton.OK, MessageBoxImage.Error)

            End If

        End If

    End Sub

End Class
