' A WPF control that shows payroll concepts in a grid and lets the user create, edit or remove
' them. On first load it sets button icons, defines the columns, fetches concepts in the
' background, adds "Quitar" and "Editar" actions to the grid menu, and attaches itself as an
' observer. Each load replaces listaConceptos with the API result, appends an active entry for
' every standard code the API did not return, and rebinds the grid. Deletion and
' ActualizarNominaConceptos notifications both reload through CargarConceptosNomina.
Imports System.Windows
Imports System.Windows.Media
Imports DevExpress.Xpf.Bars
Imports VelraRo
Imports RalteDex
Imports AlbeNor

''' <summary>
''' Lists payroll concepts, merges in missing standard ones, and reloads on ActualizarNominaConceptos
''' notifications.
''' </summary>
Public Class frmListaConceptosNomina
    Implements IObserver

    ''' <summary>
    ''' Rows bound to the grid; the list is replaced on every successful load, so changes made to it
    ''' directly are lost at the next reload.
    ''' </summary>
    Private listaConceptos As New List(Of Nominaconceptos)
    ''' <summary>
    ''' Set only at the end of UserControl_Loaded, so a repeated Loaded event does not add the menu
    ''' items again or attach the observer a second time.
    ''' </summary>
    Private cargoForm As Boolean

#Region "Subs"

    Private Sub MenuEditarConcepto_ItemClick(sender As Object, e As ItemClickEventArgs)
        Dim conceptoSeleccionado As Nominaconceptos = gridConceptos.ItemSeleccionado
        If Not IsNothing(conceptoSeleccionado) Then
            ' Editing reuses the creation form, which receives the selected row through
            ' ConceptoActual; with no selection nothing opens.
            Dim vCrear = New frmConceptosNominaCrear With {.ConceptoActual = conceptoSeleccionado}
            PeldenixVentana.Mostrar(vCrear, "Editar Concepto", Me)
        End If
    End Sub

    Private Sub CargarImagenesFormulario()

        imgBtnSalir.Source = New Imaging.BitmapImage(New Uri($"/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        imgBtnNuevo.Source = New Imaging.BitmapImage(New Uri($"/AlbeNor;component/Recursos/Iconos/Acciones/Agregar_32x32.png", UriKind.Relative))

    End Sub

    Private Sub CrearGrillaConceptos()
        Dim columnas As New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "CodigoDian", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True, .AnchoMinimo = 200},
            New ColumnaGrilla With {.Dato = "TipoConcepto", .Titulo = "Tipo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "Activo", .Titulo = "Activo", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "CuentaDebito", .Titulo = "Cuenta Debito", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "CuentaCredito", .Titulo = "Cuenta Credito", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center}
        }
        gridConceptos.Columnas = columnas
    End Sub

    ''' <summary>
    ''' Example: the API returns codes A and B and the standard list holds A, B and C, so one new
    ''' active entry for C is appended without an Id being set here.
    ''' </summary>
    Private Sub SubAgregarConceptos()
        ' When the API returned no list, the grid shows an empty list and no standard codes are
        ' merged.
        If IsNothing(listaConceptos) Then
            listaConceptos = New List(Of Nominaconceptos)
            Return
        End If
        ' The standard list is turned into typed objects through a JSON round trip; the codes are
        ' then matched exactly against each CodigoDian.
        Dim lista As List(Of ConceptoNomina) = Helper.JsonCastObject(Of List(Of ConceptoNomina))(ConceptoNomina.GetListaAllConceptosNomina())
        Dim lista2 As List(Of String) = listaConceptos.Select(Function(c) c.CodigoDian).ToList()
        For Each con In lista
            If Not lista2.Contains(con.Codigo) Then
                Dim conSave = New Nominaconceptos With {.CodigoDian = con.Codigo, .Activo = True}
                listaConceptos.Add(conSave)
            End If
        Next
    End Sub

    Private Sub btnNuevo_Click(sender As Object, e As RoutedEventArgs)
        Dim retorno = IsNothing(PeldenixVentana.Mostrar(New frmConceptosNominaCrear, "Registrar Conceptos", Me))
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

#End Region

    ''' <summary>
    ''' Only ActualizarNominaConceptos triggers a reload; all other event types are ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(ByVal tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarNominaConceptos
                Await CargarConceptosNomina()
        End Select
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then Return
        CargarImagenesFormulario()
        CrearGrillaConceptos()

        ' The loading overlay covers only the first fetch; the menu actions are added after it is
        ' removed.
        PeldenixCargando.SetCargando(Me, "Cargando Conceptos...")
        Await CargarConceptosNomina()
        PeldenixCargando.RemoveCargando(Me)

        Dim item As New BarButtonItem() With {.Content = "Quitar Concepto", .Glyph = New Imaging.BitmapImage(New Uri($"/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))}
        AddHandler item.ItemClick, New ItemClickEventHandler(AddressOf MenuQuitarConcepto_ItemClick)
        gridConceptos.AccionesMenu.Add(item)

        Dim item2 As New BarButtonItem() With {.Content = "Editar Concepto", .Glyph = New Imaging.BitmapImage(New Uri($"/AlbeNor;component/Recursos/Iconos/Acciones/EditarDatos_32x32.png", UriKind.Relative))}
        AddHandler item2.ItemClick, New ItemClickEventHandler(AddressOf MenuEditarConcepto_ItemClick)
        gridConceptos.AccionesMenu.Add(item2)

        ' Registration happens after the grid and menu exist, so a notification can rebind a grid
        ' that is already set up.
        Observable.Attach(Me)
        cargoForm = True
    End Sub

    Private Async Sub MenuQuitarConcepto_ItemClick(sender As Object, e As ItemClickEventArgs)
        Dim conceptoSeleccionado As Nominaconceptos = gridConceptos.ItemSeleccionado
        If Not IsNothing(conceptoSeleccionado) Then
            ' Only rows with a positive Id are deleted through the API; the entries merged in by
            ' SubAgregarConceptos fall outside this check, and clicking one does nothing.
            If conceptoSeleccionado.Id > 0 Then
                PeldenixCargando.SetCargando(Me, "Eliminando...")
                ' The call runs off the UI thread; Item1 carries the API status and Item2 carries
                ' the text shown on failure.
                Dim resp = Await Task.Run(Function() ApiNomina.EliminarConceptoNomina(conceptoSeleccionado.Id))
                PeldenixCargando.RemoveCargando(Me)
                If resp.Item1.Resultado = ApiEstado.OK Then
                    PeldenixNotificacion.Mostrar("Concepto Eliminado Correctamente", "Notificacion de PELDENIX", 3, Nothing, Brushes.Green)
                    Await CargarConceptosNomina()
                Else
                    PeldenixMensaje.Mostrar(resp.Item2, "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            End If
        End If
    End Sub

    Public Async Function CargarConceptosNomina() As Task(Of Boolean)
        Dim respMetodo = Await Task.Run(Function() ApiNomina.GetConceptosNomina())
        If respMetodo.Item1.Resultado = ApiEstado.OK Then
            listaConceptos = respMetodo.Item2
            SubAgregarConceptos()
            ' The data is cleared before the list is assigned so the grid drops its old binding
            ' before it takes the new list.
            gridConceptos.Datos = Nothing
            gridConceptos.Datos = listaConceptos
        Else
            ' On failure listaConceptos and the grid keep their previous contents.
            PeldenixMensaje.Mostrar(respMetodo.Item1.DetalleTexto(), "Error Consultando Conceptos Personalizados", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        ' Returns True whatever the outcome, so callers cannot detect a failed load from this
        ' value.
        Return True
    End Function
End Class
