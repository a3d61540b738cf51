' Maintains the catalogue of retention types in a WPF user control. It loads them into a grid,
' lets the user pick one from the grid or by typing its code, edits it in form controls, and saves
' or deletes it through ApiContabilidad. RetencionTipoActual is the shared working object: SetTipo
' copies it into the controls, GetTipo writes the controls back into it, and LimpiarTapTipos swaps
' in a fresh instance. After a successful save or delete, the list is reloaded and
' ActualizarRetencionTipo is notified so that other listeners can refresh.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports VelraRo
Imports ElreNor
Imports AlbeNor
Imports System.ComponentModel

Public Class frmRetencionTipoReg

    ''' <summary>
    ''' Host control that PeldenixVentana.Cerrar receives when the exit button is pressed.
    ''' </summary>
    Public Property formPadre As UserControl
    Public Property PuedeGuardar As Boolean
    Public Property PuedeEliminar As Boolean
    ''' <summary>
    ''' Checked only on save when the current type already has a code above zero, so new types are
    ''' saved regardless of it.
    ''' </summary>
    Public Property PuedeModificar As Boolean
    ''' <summary>
    ''' Holds the type being edited. After a grid pick or a code lookup it is the same object held
    ''' in ListaTipos, so edits written into it show in the list until the next reload.
    ''' </summary>
    Private RetencionTipoActual As New RetencionTipos
    Private ListaTipos As List(Of RetencionTipos)
    ''' <summary>
    ''' Makes UserControl_Loaded do its setup and data fetch only once, even if Loaded fires again
    ''' when the control is shown again.
    ''' </summary>
    Private cargoForm As Boolean
    Private Sub Transacciones()
        btnGuardarTipo.IsEnabled = PuedeGuardar
        btnEliminarTipo.IsEnabled = PuedeEliminar
    End Sub

    Private Sub CargarImagenesFormulario()
        imgBtnGuardarTipo.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        imgBtnLimpiarTipo.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        imgBtnEliminarTipo.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        imgBtnSalirTipo.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    Private Sub CrearGrillaTipoRetencion()
        Dim Columnas As New ListaColumnaGrilla

        Columnas.Add(New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Numero, .Alineacion = HorizontalAlignment.Left, .AlineacionHeader = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre o Descripción del Tipo de Retención", .TipoDato = TipoDatoGrilla.Numero, .AutoAncho = True, .Alineacion = HorizontalAlignment.Left, .AlineacionHeader = HorizontalAlignment.Left})
        Columnas.Add(New ColumnaGrilla With {.Dato = "EstadoTexto", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Numero, .Alineacion = HorizontalAlignment.Center, .AlineacionHeader = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "CantConceptos", .Titulo = "Cantidad Conceptos retenidos prueba", .Ancho = 100, .TipoDato = TipoDatoGrilla.Numero, .Alineacion = HorizontalAlignment.Center, .AlineacionHeader = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "TipoImpuesto", .Titulo = "Impuesto Retenido", .TipoDato = TipoDatoGrilla.Numero, .Alineacion = HorizontalAlignment.Left, .AlineacionHeader = HorizontalAlignment.Center, .Visible = False})
        Columnas.Add(New ColumnaGrilla With {.Dato = "TipoImpuestoTexto", .Titulo = "Impuesto Retenido", .TipoDato = TipoDatoGrilla.Numero, .Alineacion = HorizontalAlignment.Left, .AlineacionHeader = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "TextoAplica", .Titulo = "Clase", .TipoDato = TipoDatoGrilla.Numero, .Alineacion = HorizontalAlignment.Left, .AlineacionHeader = HorizontalAlignment.Center})

        grillaTipoRetencion.Columnas = Columnas
    End Sub

    ''' <summary>
    ''' Writes the control values into the current object itself, not into a copy, and returns it.
    ''' The code is never read from the control, so the Codigo the object already carries decides
    ''' whether a save is an update or an insert.
    ''' </summary>
    Private Function GetTipo() As RetencionTipos


        RetencionTipoActual.Nombre = CStr(txbNombreTipo.ValordelControl)
        RetencionTipoActual.Estado = CStr(cbxEstadoTipo.SelectedValue)
        RetencionTipoActual.TipoImpuesto = CStr(cbxImpuesto.SelectedValue)
        RetencionTipoActual.Aplica = CInt(cbxTipoAplica.SelectedValue)
        Return RetencionTipoActual
    End Function

    ''' <summary>
    ''' Makes the passed object the current one and fills every control from it. The delete button
    ''' then follows PuedeEliminar, because an existing type is loaded.
    ''' </summary>
    Private Sub SetTipo(RetencionTipo As RetencionTipos)

        RetencionTipoActual = RetencionTipo
        txbCodigoTipo.ValordelControl = RetencionTipoActual.Codigo
        txbNombreTipo.ValordelControl = RetencionTipoActual.Nombre
        cbxEstadoTipo.ValordelControl = RetencionTipoActual.Estado
        cbxImpuesto.ValordelControl = RetencionTipoActual.TipoImpuesto
        cbxTipoAplica.ValordelControl = RetencionTipoActual.Aplica
        btnEliminarTipo.IsEnabled = PuedeEliminar
    End Sub

    ''' <summary>
    ''' Loads the selected grid row into the form, and does nothing when no row is selected.
    ''' </summary>
    Private Sub GrillaTipoRetencion_SeleccionaItemDobleClick(sender As Object, e As KeyEventArgs)
        If Not IsNothing(grillaTipoRetencion.ItemSeleccionado) Then
            RetencionTipoActual = CType(grillaTipoRetencion.ItemSeleccionado, RetencionTipos)
            SetTipo(RetencionTipoActual)
        End If
    End Sub

    ''' <summary>
    ''' When focus leaves the code box, the typed code is looked up in the loaded list. If no type
    ''' matches, First throws, and the catch clears the form and puts the typed code back. For
    ''' example, typing 999 when there is no such type leaves 999 in the box over an empty form.
    ''' </summary>
    Private Sub TxbCodigoTipo_SaleControl(sender As Object, e As EventArgs)
        Dim tempcodigo = txbCodigoTipo.ValordelControl
        Try
            Dim RetencionTipo = (From t As RetencionTipos In ListaTipos Where t.Codigo = tempcodigo).First

            RetencionTipoActual = RetencionTipo
            SetTipo(RetencionTipoActual)
        Catch ex As Exception
            LimpiarTapTipos()
            txbCodigoTipo.ValordelControl = tempcodigo
        End Try
    End Sub

    ''' <summary>
    ''' A new RetencionTipos replaces the current one, so the next save starts from a fresh object
    ''' rather than the last loaded type. The code box is cleared too.
    ''' </summary>
    Private Sub LimpiarTapTipos()
        txbCodigoTipo.ValordelControl = ""
        txbNombreTipo.ValordelControl = ""
        ' These defaults match the ones set after the first load: estado "V", and zero for the
        ' impuesto and aplica selections.
        cbxEstadoTipo.ValordelControl = "V"
        cbxImpuesto.ValordelControl = 0
        cbxTipoAplica.ValordelControl = 0
        btnEliminarTipo.IsEnabled = False
        RetencionTipoActual = New RetencionTipos
        txbNombreTipo.Enfocar()
    End Sub

    Private Sub BtnLimpiarTipo_Click(sender As Object, e As RoutedEventArgs)
        LimpiarTapTipos()
    End Sub

    ''' <summary>
    ''' Pressing Enter on the last field moves focus to the save button.
    ''' </summary>
    Private Sub CbxTipoAplica_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Return Then
            Helpers.EnfocarControlAsync(btnGuardarTipo)
        End If
    End Sub

    Private Sub BtnSalirTipo_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, formPadre)
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        If Not cargoForm Then
            cargoForm = True

            CargarImagenesFormulario()
            CrearGrillaTipoRetencion()

            PeldenixCargando.SetCargando(Me, "Cargando Tipos de Retencion...")
            Await CargarTiposRetencion()
            PeldenixCargando.RemoveCargando(Me)

            txbCodigoTipo.Enfocar()
            cbxEstadoTipo.ValordelControl = "V"
            cbxImpuesto.ValordelControl = 0
            cbxTipoAplica.ValordelControl = 0
            ' Buttons get their permissions only here, after loading, so the host must set the
            ' flags before the control loads.
            Transacciones()
        End If
    End Sub

    ''' <summary>
    ''' Fetches on a worker thread, and on success replaces both ListaTipos and the grid data. On
    ''' failure the old list stays and the API detail is shown. The returned value is True in every
    ''' case.
    ''' </summary>
    Private Async Function CargarTiposRetencion() As Task(Of Boolean)

        Dim Resultado = Await Task.Run(Function() ApiContabilidad.GetRetencionTipos(0, Nothing))

        If Resultado.Item1.Resultado = ApiEstado.OK Then
            ListaTipos = Resultado.Item2
            grillaTipoRetencion.Datos = ListaTipos
        Else
            PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto)
        End If
        Return True
    End Function

    Private Async Sub BtnEliminarTipo_Click(sender As Object, e As RoutedEventArgs)

        ' Only a type with a code above zero exists on the server, so for a new, unsaved type the
        ' button does nothing.
        If RetencionTipoActual.Codigo > 0 Then
            If PeldenixMensaje.Mostrar("Esta Seguro que desea eliminar el Tipo de Retención", "", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
                PeldenixCargando.SetCargando(Me, "Guardando Datos...")
                ' This call runs on the UI thread, unlike the save and load calls.
                Dim Resultado = ApiContabilidad.EliminarTipoRetencion(RetencionTipoActual.Codigo)
                PeldenixCargando.RemoveCargando(Me)
                If Resultado.Item1.Resultado = ApiEstado.OK Then
                    LimpiarTapTipos()
                    btnEliminarTipo.IsEnabled = False
                    Await CargarTiposRetencion()
                    Observable.Notify(TiposEventosObservables.ActualizarRetencionTipo)
                Else
                    PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto, "Error")
                    ' The form is cleared on failure too, so the user must select the type again
                    ' to retry.
                    LimpiarTapTipos()
                    btnEliminarTipo.IsEnabled = False
                End If
            End If
        End If
    End Sub


    Private Async Sub BtnGuardarTipo_Click(sender As Object, e As RoutedEventArgs)
        ' A positive code means an existing type, which needs PuedeModificar. A code of zero or
        ' less counts as new.
        If RetencionTipoActual.Codigo > 0 Then
            If Not PuedeModificar Then
                PeldenixMensaje.Mostrar($"Transaccion no autorizada (2101) no se puede modificar el Tipo de Retención", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                Exit Sub
            End If
        End If

        ' GetTipo overwrites the fields of the current object, which may be the instance shown in
        ' the grid. These copies let the failure branch restore the old values.
        Dim Previo = RetencionTipoActual
        Dim NombrePrevio = Previo.Nombre
        Dim EstadoPrevio = Previo.Estado
        Dim ImpuestoPrevio = Previo.TipoImpuesto
        Dim AplicaPrevio = Previo.Aplica
        Dim Ret = GetTipo()

        PeldenixCargando.SetCargando(Me, "Guardando...")

        ' Ret is the same object as Previo, so the save sends the edited values, and a failed save
        ' has to undo them on that object.
        Dim Resultado = Await Task.Run(Function() ApiContabilidad.GuardarTipoRetencion(Ret))
        PeldenixCargando.RemoveCargando(Me)

        If Resultado.Item1.Resultado = ApiEstado.OK Then
            LimpiarTapTipos()
            Await CargarTiposRetencion()
            Observable.Notify(TiposEventosObservables.ActualizarRetencionTipo)
            PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
        Else
            ' Only the object is restored. The controls keep the user's edits so that the user can
            ' correct them and retry.
            Previo.Nombre = NombrePrevio
            Previo.Estado = EstadoPrevio
            Previo.TipoImpuesto = ImpuestoPrevio
            Previo.Aplica = AplicaPrevio
            PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto, "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)

        End If
    End Sub


End Class
