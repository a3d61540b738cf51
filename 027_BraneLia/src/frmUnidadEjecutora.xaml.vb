' Shows a grid of UnidadEjecutora records with text boxes for editing one of them, and lists the
' available terceros in txbTercero. UnidadEjecutoraActual is the shared state: LimpiarFormulario
' replaces it with a new instance, selecting a grid row points it at the selected item, and saving
' first copies the text boxes into it. Each API call runs through Task.Run while the
' PeldenixCargando overlay is shown, and the form is cleared and the grid reloaded after a
' successful save. As an IObserver, the control reloads terceros or units when it is notified.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports BelneLio
Imports GarroRa
Imports AlbeNor

Public Class frmUnidadEjecutora
    Implements IObserver

    ''' <summary>
    ''' Set only after the first Loaded has finished, so that columns, icons and data are not set up
    ''' again if Loaded is raised a second time.
    ''' </summary>
    Private CargoForm As Boolean = False

    ''' <summary>
    ''' The record being edited, which is either a fresh instance for a new entry or the item
    ''' selected in the grid.
    ''' </summary>
    Private UnidadEjecutoraActual As New UnidadEjecutora

#Region "Eventos"

#Region "Botones Controles"

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario()
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub


#End Region
#Region "Eventos Controles"
#Region "Grilla"
    Private Sub GridUnidadEjecutora_SeleccionaItem(sender As Object, e As EventArgs)
        EditarUnidadEjecutora()
    End Sub
#End Region
#Region "Busquedas"

    ''' <summary>
    ''' Enter only moves focus to the save button; it does not save.
    ''' </summary>
    Private Sub txbTercero_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            Helpers.EnfocarControlAsync(btnGuardar)
        End If
    End Sub

#End Region
#End Region
#End Region

#Region "Funciones"

    ''' <summary>
    ''' Each Dato matches a UnidadEjecutora property that this control also writes. Only
    ''' NombreUnidad sizes its width automatically.
    ''' </summary>
    Private Sub CrearColumnasGrilla()
        Dim lc As New ListaColumnaGrilla

        lc.Add(New ColumnaGrilla With {.Dato = "CodSeccion", .Titulo = "Codigo Seccion", .TipoDato = TipoDatoGrilla.Texto})
        lc.Add(New ColumnaGrilla With {.Dato = "CodigoUnidad", .Titulo = "Codigo Unidad", .TipoDato = TipoDatoGrilla.Texto})
        lc.Add(New ColumnaGrilla With {.Dato = "NombreUnidad", .Titulo = "Nombre Unidad", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True})
        lc.Add(New ColumnaGrilla With {.Dato = "Responsable", .Titulo = "Responsable", .TipoDato = TipoDatoGrilla.Texto})

        GridUnidadEjecutora.Columnas = lc
    End Sub

    Private Sub CargarImagenesFormulario()
        btnGuardar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        btnSalir.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        btnLimpiar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Assigns a new object rather than blanking fields, so a grid item selected earlier is not
    ''' changed by later typing.
    ''' </summary>
    Private Sub LimpiarFormulario()
        UnidadEjecutoraActual = New UnidadEjecutora

        txbCodigoUnidad.ValordelControl = Nothing
        txbCodSeccion.ValordelControl = Nothing
        txbNombreUnidad.ValordelControl = Nothing
        txbTercero.ValordelControl = Nothing

        txbCodSeccion.Enfocar()
    End Sub

    ''' <summary>
    ''' When nothing is selected, the form and the current record stay as they are.
    ''' </summary>
    Private Sub EditarUnidadEjecutora()
        Dim ue As UnidadEjecutora = GridUnidadEjecutora.ItemSeleccionado
        If IsNothing(ue) Then
            Exit Sub
        End If

        UnidadEjecutoraActual = ue

        txbCodigoUnidad.ValordelControl = UnidadEjecutoraActual.CodigoUnidad
        txbCodSeccion.ValordelControl = UnidadEjecutoraActual.CodSeccion
        txbNombreUnidad.ValordelControl = UnidadEjecutoraActual.NombreUnidad
        txbTercero.ValordelControl = UnidadEjecutoraActual.Responsable

    End Sub

    Private Sub ObtenerUnidadEjecutora()
        UnidadEjecutoraActual.CodigoUnidad = txbCodigoUnidad.ValordelControl
        UnidadEjecutoraActual.CodSeccion = txbCodSeccion.ValordelControl
        UnidadEjecutoraActual.NombreUnidad = txbNombreUnidad.ValordelControl
        UnidadEjecutoraActual.Responsable = txbTercero.ValordelControl
    End Sub

    ''' <summary>
    ''' On an API error or an exception the text boxes keep their values so the user can retry. Only
    ''' a successful save clears them and reloads the grid. Focus returns to CodSeccion on every
    ''' path.
    ''' </summary>
    Private Async Function GuardarUnidadEjecutora() As Task
        Try
            ' Runs before the overlay and the background call, so the record carries the current
            ' text box values when it is sent.
            ObtenerUnidadEjecutora()
            PeldenixCargando.SetCargando(Me, "Guardando Unidad Ejecutora")
            ' The API call runs off the UI thread, and the Await returns here so the controls can
            ' be touched afterwards.
            Dim resp As ApiResponse = Await Task.Run(Function() ApiPresupuesto.GuardarUnidadEjecutora(UnidadEjecutoraActual))
            PeldenixCargando.RemoveCargando(Me)
            If resp.Resultado <> ApiEstado.OK Then
                PeldenixMensaje.Mostrar(resp.DetalleTexto, "Error Guardando Unidad Ejecutora", MessageBoxButton.OK, MessageBoxImage.Error)
            Else
                PeldenixMensaje.Mostrar("Datos Guardados Correctamente", "", MessageBoxButton.OK, MessageBoxImage.Information)
                LimpiarFormulario()
                PeldenixCargando.SetCargando(Me, "Cargando Unidad Ejecutora")
                Await CargarUnidadesEjecutoras()
                PeldenixCargando.RemoveCargando(Me)
            End If
        Catch ex As Exception
            ' Removes the overlay if an exception is thrown after it was shown.
            PeldenixCargando.RemoveCargando(Me)
            PeldenixMensaje.Mostrar(ex.Message, "Error Guardando Unidad Ejecutora", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
        txbCodSeccion.Enfocar()
    End Function
#Region "Carga de Datos"

    ''' <summary>
    ''' The result is a tuple: Item1 holds the status and Item2 holds the data. On failure the
    ''' message is shown and the list the box already had is kept.
    ''' </summary>
    Private Async Function CargarTerceros() As Task
        Dim resp = Await Task.Run(Function() ApiGeneral.GetTercero(0L, Nothing, Nothing, TipoPersona.Todos))
        If resp.Item1.Resultado <> ApiEstado.OK Then
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error Cargando Terceros", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Function
        End If
        txbTercero.ListaDatos = resp.Item2
        txbTercero.RefrescarDatos()
    End Function
    ''' <summary>
    ''' Same pattern as CargarTerceros; on an error the grid keeps its previous data.
    ''' </summary>
    Private Async Function CargarUnidadesEjecutoras() As Task
        Dim resp = Await Task.Run(Function() ApiPresupuesto.CargarUnidadesEjecutoras())
        If resp.Item1.Resultado <> ApiEstado.OK Then
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error Cargando Unidades Ejecutoras", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Function
        End If
        GridUnidadEjecutora.Datos = resp.Item2
        GridUnidadEjecutora.RefrescarDatos()
    End Function
#End Region



#End Region

#Region "Observable"

    ''' <summary>
    ''' Terceros load before units, and one overlay is reused by changing its text. The loaders
    ''' report their own errors and return normally, so the overlay is still removed and CargoForm
    ''' is still set.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not CargoForm Then
            CrearColumnasGrilla()
            CargarImagenesFormulario()
            PeldenixCargando.SetCargando(Me, "Cargando Terceros")
            Await CargarTerceros()
            PeldenixCargando.SetText("Cargando Unidades Ejecutoras", Me)
            Await CargarUnidadesEjecutoras()
            PeldenixCargando.RemoveCargando(Me)
            CargoForm = True
        End If

    End Sub

#End Region
    ''' <summary>
    ''' Any other event type is ignored. The reload runs without an overlay.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable

        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarTerceros
                Await CargarTerceros()

            Case TiposEventosObservables.ActualizarUnidadEjecutora
                Await CargarUnidadesEjecutoras()
        End Select

    End Sub

#Region "Controles"

    ''' <summary>
    ''' Async Sub is needed because this is an event handler; it waits for the whole save and reload
    ''' to finish.
    ''' </summary>
    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Await GuardarUnidadEjecutora()
    End Sub
#End Region
End Class
