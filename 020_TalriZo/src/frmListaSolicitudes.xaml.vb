' A WPF user control that lists contracting requests in a grid and opens a separate form in a new
' tab to register or edit one. On its first Loaded event it builds the grid columns and button
' icons, fills the grid behind a loading overlay, and then attaches itself to the Observable hub.
' CargarSolicitudes is shared by the first load, the reload button and the observer callback. It
' fetches on a background thread, converts RTF fields to plain text, and replaces the grid data.
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports PeldeFen
Imports AlbeNor
Partial Public Class frmListaSolicitudes
    Implements IObserver

    ''' <summary>
    ''' Guards UserControl_Loaded, which WPF can raise more than once for the same control. Columns,
    ''' icons, the first load and the observer attachment therefore happen only on the first call.
    ''' </summary>
    Dim cargoForm As Boolean = False


    Private Sub CargarImagenesBotones()
        Me.ImgNuevaSolicitud.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Documentos_32x32.png", UriKind.Relative))
        Me.ImgEditarSolicitud.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/EditarDatos_32x32.png", UriKind.Relative))
        Me.ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        Me.ImgRecargarSolicitud.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Refrescar_32x32.png", UriKind.Relative))
    End Sub

    Private Sub CrearColumnasGrillaSolicitudes()
        ' Each Dato names a property of SolicitudContratacion. The first column binds ObjetoTexto,
        ' the plain-text copy filled in CargarSolicitudes, not the raw RTF Objeto. Only that
        ' column auto-sizes; the rest use fixed widths.
        Dim listaColumnas As New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "ObjetoTexto", .Titulo = "Objeto", .TipoDato = TipoDatoGrilla.TEXTO, .AutoAncho = True, .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "AreaSolicitanteNombre", .Titulo = "Área Solicitante", .TipoDato = TipoDatoGrilla.TEXTO, .Ancho = 180, .Alineacion = HorizontalAlignment.Left, .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "FuncionarioSolicitante", .Titulo = "Solicitante", .TipoDato = TipoDatoGrilla.TEXTO, .Ancho = 160, .Alineacion = HorizontalAlignment.Left, .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "ValorEstimado", .Titulo = "Valor Estimado", .TipoDato = TipoDatoGrilla.MONEDA, .Ancho = 170, .Alineacion = HorizontalAlignment.Right, .AlineacionHeader = HorizontalAlignment.Center, .ColorFondo = New BrushConverter().ConvertFrom("#F3F4F6")},
            New ColumnaGrilla With {.Dato = "Vigencia", .Titulo = "Vigencia", .TipoDato = TipoDatoGrilla.Numero, .Ancho = 100, .Alineacion = HorizontalAlignment.Center, .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "FechaSolicitud", .Titulo = "Fecha Solicitud", .TipoDato = TipoDatoGrilla.FECHA, .Ancho = 140, .Alineacion = HorizontalAlignment.Center, .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "Activo", .Titulo = "Activo", .TipoDato = TipoDatoGrilla.Booleano, .Ancho = 90, .Alineacion = HorizontalAlignment.Center, .AlineacionHeader = HorizontalAlignment.Center}
        }
        Me.gridSolicitudes.Columnas = listaColumnas
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub btnNuevaSolicitud_Click(sender As Object, e As RoutedEventArgs)
        ' Abre el formulario en modo NUEVO (sin solicitud precargada)
        AbrirFormulario()
    End Sub

    Private Sub btnEditarSolicitud_Click(sender As Object, e As RoutedEventArgs)
        ' Obtiene la solicitud seleccionada y la abre en modo EDICIÓN
        Dim solicitudSeleccionada As SolicitudContratacion = gridSolicitudes.ItemSeleccionado
        ' ItemSeleccionado is Nothing when no row is selected, which is reported as an error
        ' instead of opening an empty edit form.
        If solicitudSeleccionada IsNot Nothing Then
            ' The edit form receives the result of Helpers.ToCopy rather than the grid's own item.
            AbrirFormulario(Helpers.ToCopy(Of SolicitudContratacion)(solicitudSeleccionada))
        Else
            PeldenixMensaje.Mostrar("Debe seleccionar una solicitud para editar.", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    ''' <summary>
    ''' Nothing selects register mode. The same check picks the tab title, so the form's mode and
    ''' its title always agree.
    ''' </summary>
    Private Sub AbrirFormulario(Optional solicitudActual As SolicitudContratacion = Nothing)
        Try
            Dim frm As New frmSolicitudContratacion()
            frm.SolicitudActual = solicitudActual

            Dim tituloTab = If(solicitudActual IsNot Nothing, "Editar Solicitud", "Registrar Solicitud")

            ' The menu object is built only to carry an instance code and icon into
            ' AbrirFormularioEnTab. CodInstanciaActual gets a random number as text, so each call
            ' passes a new value.
            Dim fakeMenu = New PeldenixMenu With {
                .CodInstanciaActual = New Random().NextDouble().ToString()
            }

            Dim uriIcono = New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/documento-lapiz_20x20.png", UriKind.Relative)
            ' The icon is stored as base64 and read back through fakeMenu.Icono, then resized to
            ' 20 by 20 for the tab header.
            fakeMenu.Base64Icon = Helpers.ObtenerBase64Recurso(uriIcono)

            frmPrincipal.AbrirFormularioEnTab(frm, tituloTab, Helpers.CreateResizedImage(fakeMenu.Icono, 20, 20, 0), fakeMenu)

        Catch ex As Exception

        End Try
    End Sub

    Private Async Sub btnRecargar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixCargando.SetCargando(Me, "Cargando Solicitudes...")
        Await CargarSolicitudes()
        PeldenixCargando.RemoveCargando(Me)
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then Return
        cargoForm = True

        CrearColumnasGrillaSolicitudes()
        CargarImagenesBotones()

        PeldenixCargando.SetCargando(Me, "Cargando Solicitudes...")
        Await CargarSolicitudes()
        PeldenixCargando.RemoveCargando(Me)

        ' Attaching comes after the first load, so refresh notifications can only arrive once the
        ' grid has its columns and data.
        Observable.Attach(Me)
    End Sub

    ''' <summary>
    ''' Only ActualizarSolicitudesContratacion triggers a reload, and it runs without the loading
    ''' overlay. Every other event type is ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarSolicitudesContratacion
                Await CargarSolicitudes()
        End Select
    End Sub

    Private Async Function CargarSolicitudes() As Task
        ' GetSolicitudes runs on a thread-pool thread to keep the UI responsive. The code after
        ' Await resumes on the UI thread, so the grid can be updated. Item1 carries the status and
        ' Item2 carries the list.
        Dim respuesta = Await Task.Run(Function() ApiContratacion.GetSolicitudes("", "", False))
        Dim resultado = respuesta.Item1
        Dim lstSolicitudes = respuesta.Item2
        If resultado.Resultado = ApiEstado.OK Then
            ' Elimina las etiquetas RTF de cada solicitud utilizando Helpers.RtfATextoPlano
            If lstSolicitudes IsNot Nothing Then
                For Each item In lstSolicitudes
                    ' Each RTF field is turned into a plain-text field on the same item before
                    ' binding. The grid only displays ObjetoTexto.
                    item.ObjetoTexto = Helpers.RtfATextoPlano(item.Objeto)
                    item.JustificacionTexto = Helpers.RtfATextoPlano(item.Justificacion)
                    item.AlcanceTexto = Helpers.RtfATextoPlano(item.Alcance)
                Next
            End If
            ' Clearing first means the following assignment is always a change of value for the
            ' grid.
            gridSolicitudes.Datos = Nothing
            gridSolicitudes.Datos = lstSolicitudes
        Else
            ' On a non-OK status the grid keeps whatever data it already showed, and only the
            ' error detail is displayed.
            PeldenixMensaje.Mostrar(resultado.DetalleTexto(), "Error Cargando Solicitudes", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Function
End Class
