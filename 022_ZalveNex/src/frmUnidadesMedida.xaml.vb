' WPF user control for maintaining units of measure: it lists them in a grid, edits one through
' name, sigla and estado fields, and saves it through ApiFacturacion. UnidadMedidaActual is the
' shared state. A grid selection replaces it, GetUnidadMedida copies the form fields into it
' before a save, and LimpiarFormulario swaps in a fresh instance. Setup runs once, guarded by
' cargoForm: it loads the icons, builds the grid columns, fetches the data, then applies
' permissions. Saving checks the modify permission only for units whose code is above zero. On
' success it clears the form, reloads the grid and notifies observers.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports ZalvaBex
Imports AlbeNor

''' <summary>
''' Lógica de interacción para frmUnidadesMedida.xaml
''' </summary>
Public Class frmUnidadesMedida
    Inherits UserControl

    '--------------Clases---------------
    Private UnidadMedidaActual As New ZalvaBex.UnidadMedida
    '------------------Permisos------------------
    <PermisoSistema(3036)>
    Private PuedeGuardar As Boolean = True
    ''' <summary>
    ''' PuedeModificar is read only in BtnGuardar_Click, and only for units that already have a code
    ''' above zero.
    ''' </summary>
    <PermisoSistema(3037)>
    Private PuedeModificar As Boolean = True
    '--------------Variables Locales---------------
    Private cargoForm As Boolean

#Region "Procedimientos locales"

    ''' <summary>
    ''' This runs after the first data load, so the save button reflects PuedeGuardar only once
    ''' setup finishes.
    ''' </summary>
    Private Sub Transacciones()
        btnGuardar.IsEnabled = PuedeGuardar
    End Sub

    Private Sub CargarImagenesFormulario()
        ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnActualizar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Refrescar_32x32.png", UriKind.Relative))
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Each Dato string names a UnidadMedida property, the same ones GetUnidadMedida and
    ''' SetUnidadMedida read and write.
    ''' </summary>
    Private Sub CrearGrillaUnidadesMedida()
        Dim _columnas As New ListaColumnaGrilla
        _columnas.Add(New ColumnaGrilla With {.Dato = "CodigoUnidadMedida", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        _columnas.Add(New ColumnaGrilla With {.Dato = "NombreUnidadMedida", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        _columnas.Add(New ColumnaGrilla With {.Dato = "SiglaUnidadMedida", .Titulo = "Sigla", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        _columnas.Add(New ColumnaGrilla With {.Dato = "EstadoUnidadMedida", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        gridUnidadesMedida.Columnas = _columnas
    End Sub

    Private Sub CbxEstado_PresionaTecla(sender As Object, e As Input.KeyEventArgs)
        ' Enter only moves focus to the save button; it does not trigger a save.
        If e.Key = Input.Key.Enter Then AlbeNor.Helpers.EnfocarControlAsync(btnGuardar)
    End Sub

    Private Sub LimpiarFormulario()
        ' Starting from a new unit (code zero) makes the next save create a new unit instead of
        ' overwriting the one last selected.
        UnidadMedidaActual = New ZalvaBex.UnidadMedida
        txbNombre.ValordelControl = Nothing
        txbSigla.ValordelControl = Nothing
        ' "V" is the same default estado that UserControl_Loaded sets.
        cbxEstado.ValordelControl = "V"
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario()
    End Sub

    Private Function GetUnidadMedida() As ZalvaBex.UnidadMedida
        ' The fields are written into the existing instance, so the returned object is
        ' UnidadMedidaActual itself, which after a grid selection is the grid's own item.
        UnidadMedidaActual.NombreUnidadMedida = CStr(txbNombre.ValordelControl)
        UnidadMedidaActual.SiglaUnidadMedida = CStr(txbSigla.ValordelControl)
        UnidadMedidaActual.EstadoUnidadMedida = CStr(cbxEstado.SelectedValue)
        Return UnidadMedidaActual
    End Function

    Private Sub SetUnidadMedida(UnidadMedida As ZalvaBex.UnidadMedida)
        ' Keeping the passed object also keeps its code, so the next save of this form goes
        ' through the modify-permission path.
        UnidadMedidaActual = UnidadMedida
        txbNombre.ValordelControl = UnidadMedidaActual.NombreUnidadMedida
        txbSigla.ValordelControl = UnidadMedidaActual.SiglaUnidadMedida
        cbxEstado.SelectedValue = UnidadMedidaActual.EstadoUnidadMedida
    End Sub

    Private Sub GridUnidadesMedida_SeleccionaItem(sender As Object, e As EventArgs)
        ' If nothing is selected, the form keeps its current values.
        If Not IsNothing(gridUnidadesMedida.ItemSeleccionado) Then
            UnidadMedidaActual = gridUnidadesMedida.ItemSeleccionado
            SetUnidadMedida(UnidadMedidaActual)
        End If
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

#End Region 'Procedimientos Locales

#Region "Interaccion con el API"

    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Dim _unidadMedida As ZalvaBex.UnidadMedida = GetUnidadMedida()

        ' A new unit (code zero) skips this check and is gated only by the save button being
        ' enabled.
        If _unidadMedida.CodigoUnidadMedida > 0 Then
            If Not PuedeModificar Then
                PeldenixMensaje.Mostrar("Transaccion no autorizada (3037) no se puede modificar la unidad de Medida.",
                                     "Error",
                                     MessageBoxButton.OK,
                                     MessageBoxImage.Error)
                Exit Sub
            End If
        End If

        PeldenixCargando.SetCargando(Me, "Guardando...")
        ' The API call runs off the UI thread. Item1 of the result carries the status and the
        ' error text.
        Dim salida = Await Task.Run(Function() ApiFacturacion.GuardarUnidadMedida(_unidadMedida))
        PeldenixCargando.RemoveCargando(Me)
        If salida.Item1.Resultado = ApiEstado.OK Then
            ' The form is cleared before the reload so it does not keep pointing at an object from
            ' the old list.
            LimpiarFormulario()
            Await CargarUnidadesMedida()
            Observable.Notify(TiposEventosObservables.ActualizarUnidadesMedida)
            PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
        Else
            PeldenixMensaje.Mostrar(salida.Item1.DetalleTexto, "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
            ' The grid is reloaded even on failure, so it shows what is currently stored.
            Await CargarUnidadesMedida()

        End If

    End Sub

    Private Async Sub BtnActualizar_Click(sender As Object, e As RoutedEventArgs)
        Await CargarUnidadesMedida()
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then Exit Sub
        '------------crear columnas de la grilla-----------------
        CargarImagenesFormulario()
        CrearGrillaUnidadesMedida()
        '-------obtener las unidades de medida-----
        PeldenixCargando.SetCargando(Me, "Cargando Unidades de Medida...")
        ' The loading overlay stays up until the fetch finishes, including when it reports an
        ' error.
        Await CargarUnidadesMedida()
        PeldenixCargando.RemoveCargando(Me)
        Transacciones()
        cbxEstado.ValordelControl = "V"
        txbNombre.Enfocar()

        cargoForm = True
    End Sub

    ''' <summary>
    ''' This always returns True, even when the API reports an error, and the shown callers ignore
    ''' the result.
    ''' </summary>
    Private Async Function CargarUnidadesMedida() As Task(Of Boolean)
        '-------obtener las unidades de medida-----
        Dim salida = Await Task.Run(Function() ApiFacturacion.GetUnidadMedida(Nothing, Nothing))
        If salida.Item1.Resultado = ApiEstado.OK Then
            ' The grid is replaced only on success; on failure the previous rows stay visible.
            gridUnidadesMedida.Datos = salida.Item2
        Else
            PeldenixMensaje.Mostrar(salida.Item1.DetalleTexto, "Error consultando Unidades de Medida", MessageBoxButton.OK, MessageBoxImage.Error)

        End If
        Return True
    End Function
#End Region 'interaccion API

End Class
