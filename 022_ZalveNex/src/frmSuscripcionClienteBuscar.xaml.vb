' WPF control that lists client subscriptions in a grid and opens a popup to create or edit one.
' On its first load it sets the button icons, defines the grid columns and fetches subscriptions
' off the UI thread behind a loading overlay. Selecting a row or pressing Add opens the
' create/edit popup, and the list is fetched again only when that popup returns a non-Nothing
' result. The Refresh button fetches again on demand.
Imports System.Windows
Imports System.Windows.Media.Imaging
Imports VelraRo.ApiClient
Imports ZalvaBex
Imports ZalvaBex.ApiFacturacion
Imports AlbeNor

Partial Public Class frmSuscripcionClienteBuscar

    ''' <summary>
    ''' Set only after the first full load, so later Loaded events do not rebuild the grid or fetch
    ''' again.
    ''' </summary>
    Dim cargoForm As Boolean

    ''' <summary>
    ''' Relative pack URIs resolve into the AlbeNor assembly, which must be referenced for
    ''' the icons to load.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        ImgBtnActualizar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Refrescar_32x32.png", UriKind.Relative))
        ImgBtnAgregar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Agregar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Each Dato must match a property name on the items bound to the grid, or that column shows
    ''' nothing.
    ''' </summary>
    Private Sub CrearGrillaSuscripciones()
        Dim columnas As New ListaColumnaGrilla
        columnas.Add(New ColumnaGrilla With {.Dato = "NombrePlantilla", .Titulo = "Plantilla", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "Cliente", .Titulo = "Cliente", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "ClienteEstab", .Titulo = "Estab.", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "NombreCliente", .Titulo = "Nombre Cliente", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        columnas.Add(New ColumnaGrilla With {.Dato = "FechaInicio", .Titulo = "Fecha Inicio", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "UltimaFacturacion", .Titulo = "Ultima Facturación", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        gridSuscripciones.Columnas = columnas
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

#Region "Metodos Suscripcion"

    ''' <summary>
    ''' Always returns True, even when the fetch fails, so callers cannot use the result to detect
    ''' an error.
    ''' </summary>
    Private Async Function CargarSuscripciones() As Task(Of Boolean)

        ' The fetch runs on a pool thread, and the code resumes on the UI thread before it touches
        ' the grid or shows a message.
        Dim resSuscripciones = Await Task.Run(Function() GetSuscripcionesCompleta(0, True))

        ' Item1 carries the call status and Item2 the rows. On failure the grid keeps whatever
        ' data it had before.
        If resSuscripciones.Item1.Resultado = VelraRo.ApiEstado.OK Then
            gridSuscripciones.Datos = resSuscripciones.Item2
        Else
            PeldenixMensaje.Mostrar(resSuscripciones.Item1.DetalleTexto, "Error consultando Suscripciones", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function

#End Region

#Region "Eventos Suscripcion"

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        ' Loaded can fire again, for example when the control is re-attached to the visual tree.
        If cargoForm Then

            Return

        End If

        CargarImagenesFormulario()
        CrearGrillaSuscripciones()

        PeldenixCargando.SetCargando(Me, "Cargando Suscripciones...")
        Await CargarSuscripciones()
        PeldenixCargando.RemoveCargando(Me)

        cargoForm = True

    End Sub

    Private Async Sub GridSuscripciones_SeleccionaItem(sender As Object, e As EventArgs)

        Dim suscripcion As Suscripcion = gridSuscripciones.ItemSeleccionado
        Dim respuesta

        ' This check matters because the cast above yields Nothing when no row is selected.
        If Not suscripcion Is Nothing Then

            Dim popUpEditar As New frmPopUpSuscripcionClienteCrear

            popUpEditar.SuscripcionActual = suscripcion

            ' The result is read as soon as Mostrar returns, so a reload happens only if the popup
            ' returned a value.
            respuesta = PeldenixVentana.Mostrar(popUpEditar, "Editar Suscripción", Me, 0, 0, False, False, 0, SizeToContent.Manual)

            If Not IsNothing(respuesta) Then

                Await CargarSuscripciones()

            End If

        End If

    End Sub

    Private Async Sub BtnAgregar_Click(sender As Object, e As RoutedEventArgs)

        Dim respuesta = PeldenixVentana.Mostrar(New frmPopUpSuscripcionClienteCrear, "Crear Suscripción", Me, 0, 0, False, False, 0, SizeToContent.Manual)

        If Not IsNothing(respuesta) Then
            Await CargarSuscripciones()
        End If

    End Sub

    ''' <summary>
    ''' Unlike Loaded, this handler ignores cargoForm and can refetch at any time.
    ''' </summary>
    Private Async Sub BtnActualizar_Click(sender As Object, e As RoutedEventArgs)

        PeldenixCargando.SetCargando(Me, "Cargando Suscripciones...")
        Await CargarSuscripciones()
        PeldenixCargando.RemoveCargando(Me)

    End Sub

#End Region

End Class
