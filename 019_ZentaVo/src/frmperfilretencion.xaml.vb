' Maintains retention profiles and, for each profile, the list of retention types configured under
' it. The upper grid lists profiles. Focusing a profile loads its configuration rows into the
' second grid, and selecting a profile copies it into the edit fields. Saves and deletes go
' through ApiContabilidad, then reload the affected grid and broadcast ActualizarPerfilRetencion
' through Observable. PerfilRetencionActual and PerfilConfigActual are shared by the Set/Get
' helpers, the save routines and the delete buttons. After the first load the form subscribes to
' Observable, and it refreshes types and configurations when ActualizarRetencionTipo arrives.
Imports System.Collections.Generic
Imports System.Linq
Imports System.Threading.Tasks
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging
Imports BelneLio
Imports VelraRo
Imports ElreNor
Imports MelnoLia
Imports AlbeNor

Public Class frmPerfilRetencion
    Implements IObserver

    ''' <summary>
    ''' The profile being edited. Selecting a grid row makes it point to that row's object, so
    ''' GetPerfil writes the edited values straight into it.
    ''' </summary>
    Private PerfilRetencionActual As PerfilRetencion = New PerfilRetencion
    ''' <summary>
    ''' The configuration row being edited or deleted. BtnQuitarConfig_Click uses its Secuencia to
    ''' decide whether there is anything to delete.
    ''' </summary>
    Private PerfilConfigActual As PerfilRetencionConfiguracion = New PerfilRetencionConfiguracion
    ''' <summary>
    ''' Starts as True. Both delete handlers check it first and stop with a message when it is
    ''' False.
    ''' </summary>
    <PermisoSistema(PermisoSistema.CONT_PERF_RET_ELIMINAR)>
    Private PuedeEliminar As Boolean = True
    ''' <summary>
    ''' Set once the first Loaded run completes, so later Loaded events do not repeat setup or
    ''' attach the observer twice.
    ''' </summary>
    Private cargoForm As Boolean

#Region "Métodos Privados"


    Private Sub CargarImagenesBotones()
        imgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Binds columns by property name through NameOf, so renaming a PerfilRetencion property keeps
    ''' the grid in step.
    ''' </summary>
    Private Sub CargarGrillaPerfilRetencion()
        Dim cols = New ListaColumnaGrilla From {
            New ColumnaGrilla() With {.Dato = NameOf(PerfilRetencion.Codigo), .Titulo = "Codigo", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.texto, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla() With {.Dato = NameOf(PerfilRetencion.Nombre), .Titulo = "Nombre", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.texto, .AutoAncho = True},
            New ColumnaGrilla() With {.Dato = NameOf(PerfilRetencion.VigenteTexto), .Titulo = "Estado", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.texto, .Alineacion = HorizontalAlignment.Center}
        }
        gridPerfilRetencion.Columnas = cols
    End Sub

    Private Sub CargarGrillaPerfilConfig()
        Dim cols = New ListaColumnaGrilla From {
            New ColumnaGrilla() With {.Dato = NameOf(PerfilRetencionConfiguracion.Secuencia), .Titulo = "Codigo", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.texto, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla() With {.Dato = NameOf(PerfilRetencionConfiguracion.TipoRetencion), .Titulo = "Tipo", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.texto, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla() With {.Dato = NameOf(PerfilRetencionConfiguracion.NombreTipo), .Titulo = "Descripción", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.texto, .AutoAncho = True}
        }
        gridPerfilConfig.Columnas = cols
    End Sub

    ''' <summary>
    ''' Keeps the passed reference rather than a copy and fills the name and state controls from it.
    ''' </summary>
    Private Sub SetPerfil(perfil As PerfilRetencion)
        PerfilRetencionActual = perfil
        txbNombrePerfil.ValordelControl = PerfilRetencionActual.Nombre
        cbxEstado.ValordelControl = If(PerfilRetencionActual.Vigente, "V", "I")
    End Sub

    Private Function GetPerfil() As PerfilRetencion
        PerfilRetencionActual.Nombre = txbNombrePerfil.ValordelControl
        ' The state combo holds "V" or "I". Only "V" yields Vigente = True, so any other value
        ' saves the profile as not current.
        PerfilRetencionActual.Vigente = cbxEstado.ValordelControl = "V"
        Return PerfilRetencionActual
    End Function


    ''' <summary>
    ''' Only the retention type is shown; the owning profile comes from the grid selection when
    ''' GetConfig runs.
    ''' </summary>
    Private Sub SetConfig(cfg As PerfilRetencionConfiguracion)
        txbConcepto.ValordelControl = cfg.TipoRetencion
    End Sub

    ''' <summary>
    ''' Builds the row to save from the selected profile and the concept control. A profile with
    ''' Codigo of zero or less leaves the stored PerfilRetencion value unchanged.
    ''' </summary>
    Private Function GetConfig() As PerfilRetencionConfiguracion
        Dim perfilsel As PerfilRetencion = gridPerfilRetencion.ItemSeleccionado
        If perfilsel IsNot Nothing AndAlso perfilsel.Codigo > 0 Then
            PerfilConfigActual.PerfilRetencion = perfilsel.Codigo
        End If
        Dim tipoSel As RetencionTipos = txbConcepto.ItemSeleccionado
        If tipoSel IsNot Nothing Then
            PerfilConfigActual.TipoRetencion = tipoSel.Codigo
        Else
            PerfilConfigActual.TipoRetencion = 0
            Integer.TryParse(txbConcepto.ValordelControl, PerfilConfigActual.TipoRetencion)
        End If
        Return PerfilConfigActual
    End Function

    ''' <summary>
    ''' Replaces the current profile with a new object, so the next save no longer writes into the
    ''' previously selected grid row.
    ''' </summary>
    Private Sub LimpiarPerfil()
        txbNombrePerfil.ValordelControl = ""
        cbxEstado.ValordelControl = "V"
        PerfilRetencionActual = New PerfilRetencion
    End Sub

    Private Sub LimpiarConfig()
        txbConcepto.ValordelControl = ""
        PerfilConfigActual = New PerfilRetencionConfiguracion
    End Sub

#End Region

#Region "Métodos Asincronicos"

    ''' <summary>
    ''' Returns True in both branches, so the result never signals failure; an API error is only
    ''' shown in a message box.
    ''' </summary>
    Private Async Function CargarPerfiles() As Task(Of Boolean)
        Dim response = Await Task.Run(Function() ApiContabilidad.GetPerfilRetencion())
        If response.Item1.Resultado = ApiEstado.OK Then
            gridPerfilRetencion.Datos = response.Item2
        Else
            PeldenixMensaje.Mostrar(response.Item1.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function


    ''' <summary>
    ''' With limpiar set to True, the concept editor is reset after a successful load. Passing False
    ''' keeps what the user is typing.
    ''' </summary>
    Private Async Function CargarConfig(codPerfil As Integer, Optional limpiar As Boolean = True) As Task(Of Boolean)
        Dim response = Await Task.Run(Function() ApiContabilidad.GetPerfilRetencionConfig(codPerfil))
        If response.Item1.Resultado = ApiEstado.OK Then
            gridPerfilConfig.Datos = response.Item2
            If limpiar Then
                LimpiarConfig()
            End If

        Else
            PeldenixMensaje.Mostrar(response.Item1.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Fills the concept control's list. GetConfig depends on this list to resolve a picked item to
    ''' its Codigo.
    ''' </summary>
    Private Async Function CargarTipos() As Task(Of Boolean)
        Dim response = Await Task.Run(Function() ApiContabilidad.GetRetencionTipos(0, True))
        If response.Item1.Resultado = ApiEstado.OK Then
            txbConcepto.ListaDatos = response.Item2
        Else
            PeldenixMensaje.Mostrar(response.Item1.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Validates the name before any API call, so a blank or whitespace-only name never reaches
    ''' GuardarPerfilRetencion.
    ''' </summary>
    Private Async Sub GuardarPerfil()
        Dim perfil = GetPerfil()
        If String.IsNullOrWhiteSpace(perfil.Nombre) Then
            PeldenixMensaje.Mostrar("El nombre es obligatorio", "Validación", MessageBoxButton.OK, MessageBoxImage.Warning)
            Return
        End If
        PeldenixCargando.SetCargando(Me, "Guardando Datos...")
        Dim result = Await Task.Run(Function() ApiContabilidad.GuardarPerfilRetencion(perfil))
        ' The loading overlay is removed on both outcomes, before the result is inspected.
        PeldenixCargando.RemoveCargando(Me)
        If result.Resultado = ApiEstado.OK Then
            LimpiarPerfil()
            ' The profile list is reloaded before notifying, so this form already shows the change
            ' when other observers react.
            Await CargarPerfiles()
            Observable.Notify(TiposEventosObservables.ActualizarPerfilRetencion)
        Else
            PeldenixMensaje.Mostrar(result.DetalleTexto(), "Error")
        End If
    End Sub

    ''' <summary>
    ''' Needs a selected profile with a positive Codigo, then a positive retention type. Either
    ''' check failing stops before the API call.
    ''' </summary>
    Private Async Sub GuardarConfig()
        Dim perfil = CType(gridPerfilRetencion.ItemSeleccionado, PerfilRetencion)
        If perfil Is Nothing OrElse perfil.Codigo <= 0 Then
            PeldenixMensaje.Mostrar("Seleccione primero un perfil de retención", "Validación", MessageBoxButton.OK, MessageBoxImage.Warning)
            Return
        End If
        Dim configGuardar = GetConfig()
        If configGuardar.TipoRetencion <= 0 Then
            PeldenixMensaje.Mostrar("Seleccione un tipo de retención", "Validación", MessageBoxButton.OK, MessageBoxImage.Warning)
            Return
        End If
        PeldenixCargando.SetCargando(Me, "Guardando Datos...")
        Dim result = Await Task.Run(Function() ApiContabilidad.GuardarPerfilRetencionConfig(configGuardar))
        PeldenixCargando.RemoveCargando(Me)
        If result.Resultado = ApiEstado.OK Then
            LimpiarConfig()
            ' CargarConfig clears the editor again by default, leaving the concept field empty
            ' after a successful save.
            Await CargarConfig(perfil.Codigo)
            Observable.Notify(TiposEventosObservables.ActualizarPerfilRetencion)
        Else
            PeldenixMensaje.Mostrar(result.DetalleTexto(), "Error")
        End If
    End Sub

#End Region

#Region "Eventos Form"

    Private Sub BtnAgregarPerfil_Click(sender As Object, e As RoutedEventArgs)
        GuardarPerfil()
    End Sub

    Private Sub BtnAgregarConfig_Click(sender As Object, e As RoutedEventArgs)
        GuardarConfig()
    End Sub

    ''' <summary>
    ''' Focusing a profile refreshes its configuration grid and clears the concept editor, because
    ''' CargarConfiguraciones defaults limpiar to True.
    ''' </summary>
    Private Async Sub GridPerfilRetencion_EnfocaItem(sender As Object, e As EventArgs)
        Await CargarConfiguraciones()
    End Sub

    ''' <summary>
    ''' Selection and focus are separate events: this one only copies the profile into the edit
    ''' fields and does not touch the configuration grid.
    ''' </summary>
    Private Sub GridPerfilRetencion_SeleccionaItem(sender As Object, e As EventArgs)
        Dim perfil As PerfilRetencion = gridPerfilRetencion.ItemSeleccionado
        If IsNothing(perfil) = False Then
            PerfilRetencionActual = perfil
            SetPerfil(PerfilRetencionActual)
        End If
    End Sub

    ''' <summary>
    ''' A configuration row enables its editor and becomes the target of the delete button. No
    ''' selection disables the panel.
    ''' </summary>
    Private Sub GridPerfilConfig_SeleccionaItem(sender As Object, e As EventArgs)
        Dim conceptoPerfil As PerfilRetencionConfiguracion = gridPerfilConfig.ItemSeleccionado
        If IsNothing(conceptoPerfil) = False Then
            pnlFormConfig.IsEnabled = True
            PerfilConfigActual = conceptoPerfil
            SetConfig(PerfilConfigActual)
        Else
            pnlFormConfig.IsEnabled = False
        End If
    End Sub

#End Region

#Region "FUNCIONES AUXILIARES"

    ''' <summary>
    ''' Does nothing when no profile is selected, so a type refresh with an empty selection leaves
    ''' the configuration grid untouched.
    ''' </summary>
    Private Async Function CargarConfiguraciones(Optional limpiar As Boolean = True) As Task
        Dim itemSeleccionado As PerfilRetencion = gridPerfilRetencion.ItemSeleccionado
        If IsNothing(itemSeleccionado) = False Then
            Await CargarConfig(itemSeleccionado.Codigo, limpiar)
        End If
    End Function


#End Region


    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Async Sub BtnQuitarConfig_Click(sender As Object, e As RoutedEventArgs)

        If PuedeEliminar = False Then
            PeldenixMensaje.Mostrar("No tiene permiso para eliminar configuraciones de perfil de retención (2816)", "Permiso")
            Return
        End If

        ' OrElse short-circuits, so a current configuration with Secuencia of zero or less returns
        ' without showing the confirmation dialog.
        If (PerfilConfigActual.Secuencia <= 0 OrElse PeldenixMensaje.Mostrar("¿Desea eliminar el concepto del perfil de retención?", "Mensaje", MessageBoxButton.YesNo) <> MessageBoxResult.Yes) Then
            Return
        End If

        ' The call runs directly in the handler rather than through Task.Run, unlike the save
        ' routines.
        Dim response As (ApiResponse, String) = ApiContabilidad.EliminarPerfilRetencionConfig(PerfilConfigActual.Secuencia)

        If response.Item1.Resultado = ApiEstado.OK Then
            Dim perfil As PerfilRetencion = gridPerfilRetencion.ItemSeleccionado
            ' The editor is cleared before reloading, so the deleted row no longer stays in
            ' PerfilConfigActual.
            LimpiarConfig()
            If Not IsNothing(perfil) Then
                Await CargarConfig(perfil.Codigo, True)
            End If
            Observable.Notify(TiposEventosObservables.ActualizarPerfilRetencion)
            Return
        Else
            PeldenixMensaje.Mostrar(response.Item1.DetalleTexto(), "Error")
            ' On failure the editor is still cleared, so a second click does nothing until another
            ' row is selected.
            LimpiarConfig()
        End If
    End Sub

    Private Async Sub BtnQuitarPerfil_Click(sender As Object, e As RoutedEventArgs)

        If PuedeEliminar = False Then
            PeldenixMensaje.Mostrar("No tiene permiso para eliminar perfiles de retención (2816)", "Permiso")
            Return
        End If

        ' The same short-circuit as for configurations: a profile with Codigo of zero or less is
        ' never offered for deletion.
        If PerfilRetencionActual.Codigo <= 0 OrElse PeldenixMensaje.Mostrar("¿Desea eliminar el perfil de retención?", "Mensaje", MessageBoxButton.YesNo) <> MessageBoxResult.Yes Then
            Return

        End If

        Dim response As (ApiResponse, String) = ApiContabilidad.EliminarPerfilRetencion(PerfilRetencionActual.Codigo)

        If response.Item1.Resultado = ApiEstado.OK Then
            LimpiarPerfil()
            ' Empties the configuration grid because it still holds rows of the profile just
            ' deleted.
            gridPerfilConfig.Datos = New List(Of PerfilRetencionConfiguracion)
            Await CargarPerfiles()
            Observable.Notify(TiposEventosObservables.ActualizarPerfilRetencion)
            Return
        Else
            PeldenixMensaje.Mostrar(response.Item1.DetalleTexto(), "Error")
            ' After a failed delete the form is reset, so the user must reselect the profile to
            ' retry.
            LimpiarPerfil()
        End If
    End Sub

    ''' <summary>
    ''' Resets both editors and the configuration grid, then reloads profiles from the API.
    ''' </summary>
    Private Async Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarPerfil()
        LimpiarConfig()
        gridPerfilConfig.Datos = New List(Of PerfilRetencionConfiguracion)
        Await CargarPerfiles()
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' WPF can raise Loaded each time the control re-enters the visual tree; this flag keeps
        ' setup to the first time.
        If cargoForm Then Return

        cbxEstado.ValordelControl = "V"
        pnlFormConfig.IsEnabled = True
        CargarGrillaPerfilRetencion()
        CargarGrillaPerfilConfig()
        CargarImagenesBotones()

        PeldenixCargando.SetCargando(Me, "Cargando Perfiles de Retención")
        Await CargarPerfiles()
        ' Profiles load before types, reusing one loading overlay with updated text instead of
        ' opening a second one.
        PeldenixCargando.SetText("Cargando Tipos de Retención", Me)
        Await CargarTipos()
        PeldenixCargando.RemoveCargando(Me)
        ' Subscription happens only after both lists are loaded, so notifications cannot trigger
        ' reloads while the grids are still being set up.
        Observable.Attach(Me)
        cargoForm = True
    End Sub

    ''' <summary>
    ''' Only ActualizarRetencionTipo is handled. ActualizarPerfilRetencion, which this form raises
    ''' itself, falls into Case Else and is ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable

        'ACTUALIZACION DE CATALOGOS
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarRetencionTipo
                Await CargarTipos()
                ' Passing False refreshes the selected profile's configurations without clearing
                ' the concept being edited.
                Await CargarConfiguraciones(False)

            Case Else
                Return

        End Select

    End Sub
End Class
