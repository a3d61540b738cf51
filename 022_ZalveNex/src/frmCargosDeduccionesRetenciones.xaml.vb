' WPF user control that sets up retention concepts against counterpart concepts. On its first
' Loaded event it assigns the button icons and defines the four grid columns. It then fetches
' retention concepts and counterpart concepts from ApiFacturacion one after the other, behind a
' loading overlay, and binds each list to its combo box. Each API call returns a status and a
' payload; a non-OK status shows an error box instead of binding. The cargoForm flag keeps this
' sequence from running again.
Imports VelraRo
Imports ZalvaBex
Imports AlbeNor
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging

''' <summary>
''' Lógica de interacción para frmCargosDeduccionesRetenciones.xaml
''' </summary>
Public Class frmCargosDeduccionesRetenciones

    ''' <summary>
    ''' Auto-retention rows from the API, replaced as a whole on success; on failure the previous
    ''' list, initially empty, is kept.
    ''' </summary>
    Private listaAutoRetenciones As New List(Of RetencionesAuto)

    ''' <summary>
    ''' Set only at the end of UserControl_Loaded, so later Loaded events (for example when the
    ''' control is re-attached) skip the reload.
    ''' </summary>
    Private cargoForm As Boolean = False

    Private Sub CargarImagenesBotones()
        ' Relative pack URIs that resolve to resources compiled into the AlbeNor assembly.
        imgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        imgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    Private Sub CargarGrillaConceptos()
        'Cargar las columnas
        Dim columnas = New ListaColumnaGrilla
        columnas.Add(New ColumnaGrilla With {
            .Dato = "ReteNum",
            .Titulo = "N° Concepto Retencion",
            .AlineacionHeader = Windows.HorizontalAlignment.Center,
            .TipoDato = TipoDatoGrilla.Texto
        })

        ' Only the two name columns use AutoAncho; the number columns keep their default width.
        columnas.Add(New ColumnaGrilla With {
            .Dato = "NombreRetencion",
            .Titulo = "Nombre Concepto Retencion",
            .AlineacionHeader = Windows.HorizontalAlignment.Center,
            .TipoDato = TipoDatoGrilla.Texto,
            .AutoAncho = True
        })

        columnas.Add(New ColumnaGrilla With {
            .Dato = "Concepto",
            .Titulo = "N° Concepto Contrapartida",
            .AlineacionHeader = Windows.HorizontalAlignment.Center,
            .TipoDato = TipoDatoGrilla.Texto
        })

        columnas.Add(New ColumnaGrilla With {
            .Dato = "NombreContrapartida",
            .Titulo = "Nombre Concepto Contrapartida",
            .AlineacionHeader = Windows.HorizontalAlignment.Center,
            .TipoDato = TipoDatoGrilla.Texto,
            .AutoAncho = True
        })

        'Asignar columnas a la grilla
        gridAutorretenciones.Columnas = columnas
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As Windows.RoutedEventArgs)

    End Sub

    Private Sub BtnGuardar_Click(sender As Object, e As Windows.RoutedEventArgs)

    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As Windows.RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As Windows.RoutedEventArgs)
        ' Loaded can fire more than once for the same control, so this guard stops the icons,
        ' columns and combo data from being rebuilt.
        If cargoForm = True Then
            Return
        End If

        'Cargar las imagenes de los botones
        CargarImagenesBotones()

        'Cargar grillas
        CargarGrillaConceptos()

        'Cargar los conceptos de retencion
        PeldenixCargando.SetCargando(Me, "Cargando Conceptos Retencione")
        ' The loads are awaited in sequence so the overlay text can change between them; the
        ' second request starts only after the first finishes.
        Await CargarConceptosRetencion()

        PeldenixCargando.SetText("Cargando Conceptos Contrapartida", Me)
        Await CargarConceptoContrapartida()

        ' API errors are shown rather than thrown, so the overlay is removed even when a load
        ' reports failure.
        PeldenixCargando.RemoveCargando(Me)

        cargoForm = True
    End Sub

    Private Async Function CargarConceptosRetencion() As Task(Of Boolean)
        ' Task.Run keeps the API call off the UI thread; after Await, execution returns to the UI
        ' context, where ItemsSource can be assigned.
        Dim response = Await Task.Run(Function() ApiFacturacion.GetConceptoRetencionConsulta())

        ' Item1 carries the status and detail text, and Item2 carries the data, which is used only
        ' when the status is OK.
        If response.Item1.Resultado = ApiEstado.OK Then
            cbxConceptoRetencion.ItemsSource = response.Item2
        Else
            PeldenixMensaje.Mostrar(response.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        ' Returns True on both branches, so the result does not tell the caller whether the load
        ' succeeded.
        Return True
    End Function

    Private Async Function CargarConceptoContrapartida() As Task(Of Boolean)
        Dim response = Await Task.Run(Function() ApiFacturacion.GetConceptoContrapartida())

        If response.Item1.Resultado = ApiEstado.OK Then
            cbxConceptoContrapartida.ItemsSource = response.Item2
        Else
            PeldenixMensaje.Mostrar(response.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    Private Async Function CargarAutorretenciones() As Task(Of Boolean)
        Dim response = Await Task.Run(Function() ApiFacturacion.GetAutoRetenciones(0, 0))

        If response.Item1.Resultado = ApiEstado.OK Then
            listaAutoRetenciones = response.Item2
        Else
            PeldenixMensaje.Mostrar(response.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

End Class
