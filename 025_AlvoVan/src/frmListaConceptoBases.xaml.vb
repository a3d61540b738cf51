' Shows a grid of concepts, each with flags for whether it affects the Salud, Pension and
' Parafiscales bases, and lets the user open an editor for the selected row or restore it to
' factory behaviour. On first load it builds the grid columns, fetches the rows through
' ApiNomina.GetConceptoBases on a background task, adds two context menu entries and attaches
' itself to Observable. The buttons and the menu entries call the same two methods,
' EditarSeleccionado and RestaurarSeleccionado. The list is reloaded through CargarConceptoBases
' after a successful restore and whenever an ActualizarNominaConceptoBases event arrives.
Imports DevExpress.Xpf.Bars
Imports VelraRo
Imports RalteDex
Imports AlbeNor
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Imaging

''' <summary>
''' Lista las bases que afecta cada concepto y permite editarlas
''' o restaurarlas de fabrica.
''' </summary>
Public Class frmListaConceptoBases
    Implements IObserver

    ''' <summary>
    ''' Holds the last list returned by the API. Each successful reload replaces the whole list
    ''' rather than changing it in place.
    ''' </summary>
    Private listaConceptoBases As New List(Of ConceptoBasesVista)
    ''' <summary>
    ''' Lets the Loaded setup run only once. WPF can raise Loaded again when the control re-enters
    ''' the visual tree, which would otherwise add duplicate menu entries and attach the form to
    ''' Observable a second time.
    ''' </summary>
    Private cargoForm As Boolean

    ''' <summary>
    ''' The relative pack URIs load icons from the resources of the AlbeNor assembly.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        imgBtnEditar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/EditarDatos_32x32.png", UriKind.Relative))
        imgBtnRestaurar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Dato names the row property each column shows. For example, Nombre is the same property that
    ''' RestaurarSeleccionado puts in its confirmation prompt.
    ''' </summary>
    Private Sub CrearGrilla()
        Dim columnas As New ListaColumnaGrilla
        columnas.Add(New ColumnaGrilla With {
            .Dato = "Nombre",
            .Titulo = "Concepto",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center,
            .AutoAncho = True,
            .AnchoMinimo = 200
        })
        columnas.Add(New ColumnaGrilla With {
            .Dato = "AfectaBaseSalud",
            .Titulo = "Salud",
            .TipoDato = TipoDatoGrilla.Booleano,
            .AlineacionHeader = HorizontalAlignment.Center
        })
        columnas.Add(New ColumnaGrilla With {
            .Dato = "AfectaBasePension",
            .Titulo = "Pension",
            .TipoDato = TipoDatoGrilla.Booleano,
            .AlineacionHeader = HorizontalAlignment.Center
        })
        columnas.Add(New ColumnaGrilla With {
            .Dato = "AfectaBaseParafiscales",
            .Titulo = "Parafiscales",
            .TipoDato = TipoDatoGrilla.Booleano,
            .AlineacionHeader = HorizontalAlignment.Center
        })
        columnas.Add(New ColumnaGrilla With {
            .Dato = "OrigenTexto",
            .Titulo = "Origen",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center,
            .AnchoMinimo = 180
        })
        gridConceptoBases.Columnas = columnas
    End Sub

    Private Sub MenuEditar_ItemClick(sender As Object, e As ItemClickEventArgs)
        EditarSeleccionado()
    End Sub

    Private Sub btnEditar_Click(sender As Object, e As RoutedEventArgs)
        EditarSeleccionado()
    End Sub

    ''' <summary>
    ''' With no selected row it shows a three-second notice and stops. Otherwise it opens the editor
    ''' window with this form as owner and passes it the selected row. It does not reload the grid
    ''' itself; the grid is refreshed only by UpdateFromObservable or by a restore.
    ''' </summary>
    Private Sub EditarSeleccionado()
        Dim conceptoActual As ConceptoBasesVista = gridConceptoBases.ItemSeleccionado
        If IsNothing(conceptoActual) Then
            PeldenixNotificacion.Mostrar("Seleccione un concepto para editar",
                                      "Notificacion de PELDENIX",
                                      3,
                                      Nothing, Brushes.OrangeRed, TipoNotificacion.NoAplica)
            Return
        End If
        PeldenixVentana.Mostrar(New frmConceptoBasesEditar With {.ConceptoActual = conceptoActual}, "Editar bases del concepto", Me)
    End Sub

    Private Sub MenuRestaurar_ItemClick(sender As Object, e As ItemClickEventArgs)
        RestaurarSeleccionado()
    End Sub

    Private Sub btnRestaurar_Click(sender As Object, e As RoutedEventArgs)
        RestaurarSeleccionado()
    End Sub

    Private Async Sub RestaurarSeleccionado()
        Dim conceptoActual As ConceptoBasesVista = gridConceptoBases.ItemSeleccionado
        If IsNothing(conceptoActual) Then
            PeldenixNotificacion.Mostrar("Seleccione un concepto para restaurar",
                                      "Notificacion de PELDENIX",
                                      3,
                                      Nothing, Brushes.OrangeRed, TipoNotificacion.NoAplica)
            Return
        End If
        ' A row flagged EsPorDefecto, or with an Id of zero or less, counts as already calculating
        ' by default, so no delete is sent. For example, a row with Id 0 stops here even when
        ' EsPorDefecto is False.
        If conceptoActual.EsPorDefecto OrElse conceptoActual.Id <= 0 Then
            PeldenixNotificacion.Mostrar("Este concepto ya calcula de fabrica",
                                      "Notificacion de PELDENIX",
                                      3,
                                      Nothing, Brushes.Gray, TipoNotificacion.NoAplica)
            Return
        End If
        ' Any answer other than Yes cancels the restore.
        If PeldenixMensaje.Mostrar($"El concepto '{conceptoActual.Nombre}' volvera a calcular segun la norma. ¿Continuar?",
                                "Restaurar de fabrica",
                                MessageBoxButton.YesNo,
                                MessageBoxImage.Question) <> MessageBoxResult.Yes Then Return

        ' The overlay is removed straight after the Await and before the status is checked, so it
        ' is cleared on both the success and the error path.
        PeldenixCargando.SetCargando(Me, "Restaurando...")
        ' The API call runs on the thread pool so the window stays responsive. The Await resumes
        ' on the UI thread, which is why the dialogs that follow can be shown directly.
        Dim resultado = Await Task.Run(Function() ApiNomina.EliminarConceptoBases(conceptoActual.Id))
        PeldenixCargando.RemoveCargando(Me)
        ' Here Item2 holds the error text. In CargarConceptoBases, Item2 is the row list and the
        ' error text comes from Item1.DetalleTexto instead.
        If resultado.Item1.Resultado <> ApiEstado.OK Then
            PeldenixMensaje.Mostrar(resultado.Item2, "Error al restaurar", MessageBoxButton.OK, MessageBoxImage.Error)
            Return
        End If
        PeldenixNotificacion.Mostrar("Concepto restaurado de fabrica",
                                  "Notificacion de PELDENIX",
                                  3,
                                  Nothing, Brushes.Green, TipoNotificacion.NoAplica)
        ' Reloads the rows so the restored concept shows its new flags and origin.
        Await CargarConceptoBases()
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Only ActualizarNominaConceptoBases triggers a reload; every other event type is ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarNominaConceptoBases
                Await CargarConceptoBases()
        End Select
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm = False Then
            Call CargarImagenesFormulario()
            Call CrearGrilla()

            PeldenixCargando.SetCargando(Me, "Cargando configuracion...")
            Await CargarConceptoBases()
            PeldenixCargando.RemoveCargando(Me)

            Dim menuEditar As New BarButtonItem With {
                .Content = "Editar bases",
                .Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/EditarDatos_32x32.png", UriKind.Relative))
            }
            AddHandler menuEditar.ItemClick, AddressOf MenuEditar_ItemClick
            gridConceptoBases.AccionesMenu.Add(menuEditar)

            Dim menuRestaurar As New BarButtonItem With {
                .Content = "Restaurar de fabrica",
                .Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
            }
            AddHandler menuRestaurar.ItemClick, AddressOf MenuRestaurar_ItemClick
            gridConceptoBases.AccionesMenu.Add(menuRestaurar)

            ' Attaching happens last, so no event can start a reload before the grid columns
            ' exist.
            Observable.Attach(Me)
            cargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' It returns True even when the API reports an error, so the result cannot be used to detect
    ''' failure. It exists so that callers can await the reload.
    ''' </summary>
    Public Async Function CargarConceptoBases() As Task(Of Boolean)
        Dim resultado = Await Task.Run(Function() ApiNomina.GetConceptoBases(True, Nothing))
        If resultado.Item1.Resultado = ApiEstado.OK Then
            listaConceptoBases = resultado.Item2
            ' Datos is cleared before the new list is assigned, so the property passes through
            ' Nothing on every reload.
            gridConceptoBases.Datos = Nothing
            gridConceptoBases.Datos = listaConceptoBases
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto, "Error consultando la configuracion", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

End Class
