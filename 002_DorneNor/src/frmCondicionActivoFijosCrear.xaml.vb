' Maintains one of two code-and-description catalogs for fixed assets, physical condition or
' acquisition form, chosen on load from the Parametro of the menu tagged on the control
' ("DefinirCondicion" selects condition, and any other value selects acquisition form). On load,
' the grid columns are built, and the matching list is fetched from ApiActivos on a worker thread
' and bound to the grid. Picking a grid row or typing a known code copies that record into the
' current-record field and the two text boxes, and enables delete. Saving and deleting call the
' API, reload the same list, then clear the boxes.
Imports System.Windows
Imports System.Windows.Media.Imaging
Imports PrireNor
Imports AlbeNor

Public Class frmCondicionActivoFijosCrear

    ''' <summary>
    ''' These hold the record last picked or looked up. Deletion reads its code from here, not from
    ''' the text box, so it targets whatever was last set even if the code box has since been
    ''' edited.
    ''' </summary>
    Private condicionFisicaActual As New ActivoCondicionFisica
    Private formaAdquisicionActual As New ActivoFormaAdquisicion

    ''' <summary>
    ''' The loaders only ever fill the list for the active mode, and the other list stays empty.
    ''' txbCodigo_SaleControl relies on this to tell the modes apart.
    ''' </summary>
    Private listaCondicionFisica As New List(Of ActivoCondicionFisica)
    Private listaFormaAdquisicion As New List(Of ActivoFormaAdquisicion)

    ''' <summary>
    ''' This is set in UserControl_Loaded, and every handler reads its Parametro, so all of them
    ''' assume Loaded has already run.
    ''' </summary>
    Private MenuActual As PeldenixMenu
    ''' <summary>
    ''' This becomes True only after the first load finishes, so later Loaded events skip the
    ''' reload. WPF raises Loaded again whenever the control re-enters the visual tree.
    ''' </summary>
    Private cargoForm As Boolean


#Region "Configuraciones Formulario"
    Private Sub CargarImagenesFormulario()
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub
    Private Sub CrearGrillaListaActivo()
        Dim listaColumnas As New ListaColumnaGrilla

        ' Column Dato values must match the property names of the record type bound in that mode
        ' (Codigo/Nombre versus CodForma/NomForma). If Parametro matches neither value, the grid
        ' gets an empty column list, while the rest of the form still runs in acquisition mode.
        If MenuActual.Parametro = "DefinirCondicion" Then
            gridListaRegistros.Titulo = "Condición Fisica Registradas"

            listaColumnas.Add(New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center})
            listaColumnas.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Descripción", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        ElseIf MenuActual.Parametro = "DefinirAdquisicion" Then
            gridListaRegistros.Titulo = "Forma Aquisición Registradas"

            listaColumnas.Add(New ColumnaGrilla With {.Dato = "CodForma", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center})
            listaColumnas.Add(New ColumnaGrilla With {.Dato = "NomForma", .Titulo = "Descripción", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})

        End If


        gridListaRegistros.Columnas = listaColumnas
    End Sub

    Private Sub SetCondicion_Forma()

        If MenuActual.Parametro = "DefinirCondicion" Then
            txbCodigo.ValordelControl = condicionFisicaActual.Codigo
            txbDescripcion.ValordelControl = condicionFisicaActual.Nombre
        Else
            txbCodigo.ValordelControl = formaAdquisicionActual.CodForma
            txbDescripcion.ValordelControl = formaAdquisicionActual.NomForma
        End If

        ' Delete becomes available only once a record has been placed in the boxes, and Limpiar
        ' turns it back off.
        BtnEliminar.IsEnabled = True
        txbDescripcion.Enfocar()
    End Sub
    ''' <summary>
    ''' Copies the boxes into a new record and returns it. The same Guardar call serves both
    ''' new and existing codes. No separate update path exists here.
    ''' </summary>
    Private Function GetCondicion_Forma()
        If MenuActual.Parametro = "DefinirCondicion" Then
            Return New ActivoCondicionFisica With {.Codigo = txbCodigo.ValordelControl, .Nombre = txbDescripcion.ValordelControl}
        Else
            Return New ActivoFormaAdquisicion With {.CodForma = txbCodigo.ValordelControl, .NomForma = txbDescripcion.ValordelControl}
        End If

    End Function

    Private Sub gridListaRegistros_SeleccionaItem(sender As Object, e As EventArgs)
        Dim item As Object = gridListaRegistros.ItemSeleccionado
        If Not item Is Nothing Then
            If MenuActual.Parametro = "DefinirCondicion" Then
                ' The selected item is assigned to a typed field, so the grid's Datos must hold
                ' records of the mode's type, which the loaders ensure.
                condicionFisicaActual = item
                SetCondicion_Forma()
            Else
                formaAdquisicionActual = item
                SetCondicion_Forma()
            End If
        End If
    End Sub

#End Region
    Private Sub txbCodigo_SaleControl(sender As Object, e As EventArgs)
        ' With an empty code, focus is pulled back to the code box. With a code that matches no
        ' loaded record, nothing changes, and the description box keeps what it had.
        If IsNothing(txbCodigo.ValordelControl) Then
            txbCodigo.Enfocar()
        Else
            'Obtener datos forma o condicion
            If listaCondicionFisica.Count > 0 Then
                Dim datoFiltrado = listaCondicionFisica.Where(Function(G) G.Codigo = txbCodigo.ValordelControl).ToList
                If datoFiltrado.Count > 0 Then
                    Dim registro As ActivoCondicionFisica = datoFiltrado.First
                    condicionFisicaActual = registro
                    SetCondicion_Forma()
                End If
            ElseIf listaFormaAdquisicion.Count > 0 Then
                Dim datoFiltrado = listaFormaAdquisicion.Where(Function(G) G.CodForma = txbCodigo.ValordelControl).ToList
                If datoFiltrado.Count > 0 Then
                    Dim registro As ActivoFormaAdquisicion = datoFiltrado.First
                    formaAdquisicionActual = registro
                    SetCondicion_Forma()
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Clears only the boxes and the delete button. The current record variables keep the last
    ''' selected or loaded record. The next save builds a new record from the boxes.
    ''' </summary>
    Private Sub Limpiar()
        txbCodigo.ValordelControl = Nothing
        txbDescripcion.ValordelControl = Nothing

        BtnEliminar.IsEnabled = False
        txbCodigo.Enfocar()
    End Sub

    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    Private Async Function CargarCondicionFisica() As Task(Of Boolean)
        ' The API call blocks, so it runs on the thread pool and returns a pair of status and
        ' list. A null list on success leaves the previous list and grid data in place. The
        ' function always returns True, so callers can await it but learn nothing from the value.
        Dim consulta = Await Task.Run(Function() ApiActivos.GetActCondicionFisica(0))
        If consulta.Item1.Resultado = VelraRo.ApiEstado.Ok Then
            If consulta.Item2 IsNot Nothing Then
                listaCondicionFisica = consulta.Item2
                gridListaRegistros.Datos = listaCondicionFisica
            End If
        Else
            PeldenixMensaje.Mostrar(consulta.Item1.DetalleTexto, "Error Cargando Condicion Fisica", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    Private Async Function CargarFormaAdquisicion() As Task(Of Boolean)
        ' This mirrors CargarCondicionFisica for acquisition forms, with the same null-list and
        ' always-True behaviour.
        Dim consulta = Await Task.Run(Function() ApiActivos.GetActivoFormaAdq(0))
        If consulta.Item1.Resultado = VelraRo.ApiEstado.Ok Then
            If consulta.Item2 IsNot Nothing Then
                listaFormaAdquisicion = consulta.Item2
                gridListaRegistros.Datos = listaFormaAdquisicion
            End If
        Else
            PeldenixMensaje.Mostrar(consulta.Item1.DetalleTexto, "Error Cargando Condicion Fisica", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function


    Private Async Sub BtnAgregar_Click(sender As Object, e As RoutedEventArgs)
        Dim hayNull As Boolean = False

        ' Both boxes are checked before leaving, so both get their error mark in one pass. A
        ' whitespace-only value counts as empty. On failure, the boxes are not cleared.
        If String.IsNullOrWhiteSpace(txbCodigo.ValordelControl) Then
            txbCodigo.TieneErrorControl = True
            hayNull = True
        End If

        If String.IsNullOrWhiteSpace(txbDescripcion.ValordelControl) Then
            txbDescripcion.TieneErrorControl = True
            hayNull = True
        End If

        If hayNull Then Exit Sub

        ' GetCondicion_Forma has no declared return type, so registro is Object and is passed as
        ' is to the mode's save call.
        Dim registro = GetCondicion_Forma()

        If MenuActual.Parametro = "DefinirCondicion" Then
            PeldenixCargando.SetCargando(Me, "Guardando...")
            Dim gu = Await Task.Run(Function() ApiActivos.GuardarCondicionFisica(registro))
            ' The overlay is removed before the result message appears, whether the save succeeded
            ' or not.
            PeldenixCargando.RemoveCargando(Me)
            If gu.Item1.Resultado = VelraRo.ApiEstado.Ok Then
                PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
                ' Reloading after a successful save refreshes the grid with the server's data,
                ' including the new or changed code.
                Await CargarCondicionFisica()
            Else
                PeldenixMensaje.Mostrar(gu.Item1.DetalleTexto, "No se pudo guardar la condicion fisica", MessageBoxButton.OK, MessageBoxImage.Error)
            End If

        Else
            'forma de adquisicion
            PeldenixCargando.SetCargando(Me, "Guardando...")
            ' This is the same save sequence as the condition branch, using the acquisition-form
            ' API calls and list.
            Dim gu = Await Task.Run(Function() ApiActivos.GuardarFormaAdquisicion(registro))
            PeldenixCargando.RemoveCargando(Me)
            If gu.Item1.Resultado = VelraRo.ApiEstado.Ok Then
                PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
                Await CargarFormaAdquisicion()
            Else
                PeldenixMensaje.Mostrar(gu.Item1.DetalleTexto, "No se pudo guardar la forma de adquisicion", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If

        ' The boxes are cleared after both success and failure, so on a failed save the typed
        ' values are gone.
        Limpiar()

    End Sub

    Private Async Sub BtnEliminar_Click(sender As Object, e As RoutedEventArgs)

        If MenuActual.Parametro = "DefinirCondicion" Then
            If IsNothing(condicionFisicaActual) Then Exit Sub
            ' The confirmation shows the current record's code and name. A No answer leaves the
            ' boxes and state untouched.
            If PeldenixMensaje.Mostrar($"¿Esta seguro que desea eliminar la condición : {condicionFisicaActual.Codigo} {condicionFisicaActual.Nombre}?",
                                 "Confirmacion", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then

                ' The code is read from the current record inside the worker lambda, not from the
                ' code box.
                Dim eliminar = Await Task.Run(Function() ApiActivos.EliminarCondicionFisica(condicionFisicaActual.Codigo))
                If eliminar.Item1.Resultado = VelraRo.ApiEstado.Ok Then
                    PeldenixMensaje.Mostrar("Datos Eliminados Correctamente", "Eliminado", MessageBoxButton.OK, MessageBoxImage.Information)
                    Await CargarCondicionFisica()
                Else
                    PeldenixMensaje.Mostrar(eliminar.Item1.DetalleTexto, "Error al Eliminar la condicion", MessageBoxButton.OK, MessageBoxImage.Error)
                End If

                ' Clearing happens only after a Yes answer, whatever the API result.
                Limpiar()

            End If
        Else
            'forma de adquisicion
            If IsNothing(formaAdquisicionActual) Then Exit Sub
            If PeldenixMensaje.Mostrar($"¿Esta seguro que desea eliminar la forma de Adquisicion : {formaAdquisicionActual.CodForma} {formaAdquisicionActual.NomForma}?",
                                "Confirmacion", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then

                ' This is the same sequence as the condition branch, keyed by CodForma of the
                ' current acquisition form.
                Dim eliminar = Await Task.Run(Function() ApiActivos.EliminarFormaAdquisicion(formaAdquisicionActual.CodForma))
                If eliminar.Item1.Resultado = VelraRo.ApiEstado.Ok Then
                    PeldenixMensaje.Mostrar("Datos Eliminados Correctamente", "Eliminado", MessageBoxButton.OK, MessageBoxImage.Information)
                    Await CargarFormaAdquisicion()
                Else
                    PeldenixMensaje.Mostrar(eliminar.Item1.DetalleTexto, "Error al Eliminar la forma de Adquisicion", MessageBoxButton.OK, MessageBoxImage.Error)
                End If

                Limpiar()

            End If


        End If


    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then Exit Sub
        ' MenuActual must be read before the grid is built or data is loaded, since both branch on
        ' its Parametro.
        MenuActual = AlbeNor.Helpers.GetTagPeldenixMenu(Me)

        CargarImagenesFormulario()
        CrearGrillaListaActivo()

        ' Only the list for the active mode is fetched here, which keeps the other list empty for
        ' the code lookup.
        If MenuActual.Parametro = "DefinirCondicion" Then
            PeldenixCargando.SetCargando(Me, "Cargando Condiciones Fisicas...")
            Await CargarCondicionFisica()
            PeldenixCargando.RemoveCargando(Me)
        Else
            PeldenixCargando.SetCargando(Me, "Cargando Forma Adquisicion...")
            Await CargarFormaAdquisicion()
            PeldenixCargando.RemoveCargando(Me)
        End If

        ' Focus goes to the code box once loading ends, so typing a code and leaving the box can
        ' look it up.
        txbCodigo.Enfocar()
        cargoForm = True

    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        ' The window hosting this control is closed through the shared window helper, with no
        ' check for unsaved box contents.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
End Class
