' Maintains the list of brands: a grid shows every brand returned by ApiFacturacion, and selecting
' a row copies it into the description and state editors. MarcaActual is the shared state that
' ties these steps together, because selection, clearing, saving and deleting all read or replace
' it. Saving writes the editor values into MarcaActual, sends it to the API, then reloads the grid
' and raises ActualizarMarcas so other listeners can refresh. Deleting asks for confirmation
' first. One-time setup runs on the first Loaded event only.
Imports System.Windows
Imports System.Windows.Controls
Imports DevExpress.Xpf.Editors
Imports AlbeNor
Imports VelraRo
Imports ZalvaBex


Partial Public Class frmMarcas
    ''' <summary>
    ''' Brand being edited. It is either the grid's selected item or a fresh instance after
    ''' clearing, and GetMarcas writes the editor values straight into it.
    ''' </summary>
    Dim MarcaActual As New Marcas
    ''' <summary>
    ''' Set once setup finishes, so later Loaded events do not rebuild the grid or reload data.
    ''' </summary>
    Private cargoForm As Boolean

    Private Sub CargarImagenesFormulario()
        Me.ImgBtnLimpiar.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        Me.ImgBtnEliminar.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        Me.ImgBtnGuardar.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        Me.ImgBtnSalir.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub
    Private Sub CrearGrillaMarcas()

        ' Columns bind by property name through NameOf, so renaming a Marcas property keeps the
        ' grid binding in step.
        Dim columnas As New ListaColumnaGrilla
        columnas.Add(New ColumnaGrilla With
                          {
                              .Dato = NameOf(Marcas.CodigoMarca),
                              .Titulo = "Codigo",
                              .TipoDato = TipoDatoGrilla.numero,
                              .AlineacionHeader = HorizontalAlignment.Center,
                              .Alineacion = HorizontalAlignment.Center
                          })
        columnas.Add(New ColumnaGrilla With
                          {
                              .Dato = NameOf(Marcas.NombreMarca),
                              .Titulo = "Descripción",
                              .TipoDato = TipoDatoGrilla.Texto,
                              .AlineacionHeader = HorizontalAlignment.Center,
                              .AutoAncho = True
                          })
        columnas.Add(New ColumnaGrilla With
                          {
                              .Dato = NameOf(Marcas.EstadoMarca),
                              .Titulo = "Estado",
                              .TipoDato = TipoDatoGrilla.Texto,
                              .AlineacionHeader = HorizontalAlignment.Center,
                              .Alineacion = HorizontalAlignment.Center
                          })

        Me.gridMarcas.Columnas = columnas

    End Sub

    ''' <summary>
    ''' Save is enabled whenever the description value is not Nothing; only a Nothing value disables
    ''' it.
    ''' </summary>
    Private Sub TxbDescripcion_CambioTexto(sender As Object, e As EditValueChangedEventArgs)
        If Not IsNothing(txbDescripcion.ValordelControl) Then
            btnGuardar.IsEnabled = True
        Else
            btnGuardar.IsEnabled = False
        End If
    End Sub

    Private Sub CbxEstado_PresionaTecla(sender As Object, e As Input.KeyEventArgs)
        ' Enter on the state combo moves focus to the save button, so keyboard entry can finish
        ' without the mouse.
        If e.Key = Input.Key.Enter Then
            Helpers.EnfocarControlAsync(Me.btnGuardar)
        End If
    End Sub

    Private Sub SetMarcas(Marca As Marcas)
        Me.txbDescripcion.ValordelControl = Marca.NombreMarca
        Me.cbxEstado.ValordelControl = Marca.EstadoMarca
    End Sub

    Private Sub GridMarcas_SeleccionaItem(sender As Object, e As EventArgs)
        ' A Nothing selection leaves the current brand and the button states unchanged.
        Dim _datoSeleccionado As Marcas = Me.gridMarcas.ItemSeleccionado
        If Not IsNothing(_datoSeleccionado) Then
            ' Stores the grid's own item, not a copy, so GetMarcas later edits that same object.
            Me.MarcaActual = _datoSeleccionado
            SetMarcas(Me.MarcaActual)
            Me.btnEliminar.IsEnabled = True
            Me.btnGuardar.IsEnabled = True
        End If
    End Sub

    Private Sub LimpiarFormulario()
        Me.txbDescripcion.ValordelControl = Nothing
        ' "V" is the default state, also set after the first load.
        Me.cbxEstado.ValordelControl = "V"

        Me.btnEliminar.IsEnabled = False
        Me.btnGuardar.IsEnabled = False
        ' A fresh instance stops the next save from reusing the previously selected brand.
        MarcaActual = New Marcas

    End Sub

    Private Function GetMarcas() As Marcas
        ' Mutates MarcaActual in place and returns that same instance.
        MarcaActual.NombreMarca = Me.txbDescripcion.ValordelControl
        MarcaActual.EstadoMarca = Me.cbxEstado.ValordelControl

        Return MarcaActual
    End Function

    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Dim Marca As Marcas = GetMarcas()
        PeldenixCargando.SetCargando(Me, "Guardando...")
        ' The API call runs on a worker thread so the window stays responsive; the overlay is
        ' removed before the result is checked, on success and failure alike.
        Dim result = Await Task.Run(Function() ApiFacturacion.GuardarMarcas(Marca))
        PeldenixCargando.RemoveCargando(Me)
        If result.Item1.Resultado = ApiEstado.OK Then
            LimpiarFormulario()
            Await CargarMarcas()
            ' Other observers of ActualizarMarcas refresh their own brand data after the grid has
            ' reloaded.
            Observable.Notify(TiposEventosObservables.ActualizarMarcas)
            PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
        Else
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto, "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    Private Async Sub BtnEliminar_Click(sender As Object, e As RoutedEventArgs)
        ' Deleting is allowed only for a brand with a positive code; a freshly cleared brand is
        ' ignored silently.
        If Me.MarcaActual.CodigoMarca > 0 Then
            If PeldenixMensaje.Mostrar("Esta Seguro que desea eliminar la Marca", "", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
                PeldenixCargando.SetCargando(Me, "Eliminando Marca...")
                ' Unlike saving, this call runs directly on the calling thread.
                Dim result = ApiFacturacion.EliminarMarca(Me.MarcaActual.CodigoMarca)
                PeldenixCargando.RemoveCargando(Me)
                If result.Item1.Resultado = ApiEstado.OK Then
                    LimpiarFormulario()
                    Me.btnEliminar.IsEnabled = False
                    Await CargarMarcas()
                    Observable.Notify(TiposEventosObservables.ActualizarMarcas)
                Else
                    PeldenixMensaje.Mostrar(result.Item1.DetalleTexto, "Error")
                    ' The form is cleared and delete disabled even when the API reports an error.
                    LimpiarFormulario()
                    Me.btnEliminar.IsEnabled = False
                End If
            End If
        End If
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario()
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            Me.CargarImagenesFormulario()
            Me.CrearGrillaMarcas()
            PeldenixCargando.SetCargando(Me, "Cargando Marcas...")
            Await CargarMarcas()
            PeldenixCargando.RemoveCargando(Me)

            Me.cbxEstado.SelectedValue = "V"
            Me.txbDescripcion.Enfocar()

            cargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' Always returns True. Errors are only shown in a message, so callers await it just for
    ''' completion and never inspect the result.
    ''' </summary>
    Private Async Function CargarMarcas() As Task(Of Boolean)
        Dim ResultadoMarcas = Await Task.Run(Function() ApiFacturacion.GetMarcas(Nothing, Nothing))
        If ResultadoMarcas.Item1.Resultado = ApiEstado.OK Then
            Me.gridMarcas.Datos = ResultadoMarcas.Item2
        Else
            PeldenixMensaje.Mostrar(ResultadoMarcas.Item1.DetalleTexto, "Error consultando Marcas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

End Class
