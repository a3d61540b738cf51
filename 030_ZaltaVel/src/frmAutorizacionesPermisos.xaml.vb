' Shows a grid of transaction permission requests and lets the user filter it by status. On the
' first Loaded event the control sets its button icons, defines the grid columns and starts an
' asynchronous fetch. The fetched list is kept in listadoSolicitudes, and each status radio button
' rebinds the grid to a filtered copy of that field instead of fetching again. The refresh button
' repeats the fetch, and the exit button closes the hosting window.
Imports System.Windows
Imports AlbeNor
Imports BelneLio
Imports VelraRo

Public Class frmAutorizacionesPermisos
    ''' <summary>
    ''' Holds the last successful fetch. It starts empty, so the filters work before any data
    ''' arrives, and it is replaced only when the API reports OK.
    ''' </summary>
    Private listadoSolicitudes As New List(Of SolicitaPermisoTransaccion)
    ''' <summary>
    ''' Guards setup against reruns, since WPF can raise Loaded again whenever the control is
    ''' re-added to the visual tree.
    ''' </summary>
    Private cargoForm As Boolean

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        If Not cargoForm Then
            Me.CargarImagenes()
            Me.CrearColumnasGrilla()
            Me.CargarListadoSolicitudes()
            cargoForm = True
        End If

    End Sub


    Private Sub CargarImagenes()
        ImgBtnActualizar.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Refrescar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    Private Sub CrearColumnasGrilla()
        Dim columnas As New ListaColumnaGrilla
        columnas.Add(New ColumnaGrilla With {.Dato = "NumeroTransaccion", .Titulo = "Transaccion", .TipoDato = TipoDatoGrilla.Texto,
                .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "Descripcion", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto,
                .AutoAncho = True})
        columnas.Add(New ColumnaGrilla With {.Dato = "CodigoUsuario", .Titulo = "Usuario", .TipoDato = TipoDatoGrilla.Texto,
                .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "NombreUsuario", .Titulo = "Nombre Usuario Solicita", .TipoDato = TipoDatoGrilla.Texto,
                .AutoAncho = True})
        columnas.Add(New ColumnaGrilla With {.Dato = "Terminal", .Titulo = "Terminal", .TipoDato = TipoDatoGrilla.Texto})
        columnas.Add(New ColumnaGrilla With {.Dato = "FechaSolicitud", .Titulo = "Fecha Solicitud", .TipoDato = TipoDatoGrilla.FechaHora})
        ' Two columns share the title Usuario: this one shows the authorizing user, the earlier
        ' one the requesting user.
        columnas.Add(New ColumnaGrilla With {.Dato = "CodigoUsuarioAutoriza", .Titulo = "Usuario", .TipoDato = TipoDatoGrilla.Texto,
                .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "NombreUsuarioAutoriza", .Titulo = "Nombre Usuario Autoriza", .TipoDato = TipoDatoGrilla.Texto,
                .AutoAncho = True})
        columnas.Add(New ColumnaGrilla With {.Dato = "EstadoTexto", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto})
        Me.gridSolicitudesTransacciones.Columnas = columnas
    End Sub

    Private Sub gridSolicitudesTransacciones_SeleccionaItem(sender As Object, e As EventArgs)

    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
    Private Sub BtnActualizar_Click(sender As Object, e As RoutedEventArgs)
        Me.CargarListadoSolicitudes()
    End Sub


    Private Sub RbtTodos_Checked(sender As Object, e As RoutedEventArgs)
        gridSolicitudesTransacciones.Datos = listadoSolicitudes
    End Sub

    Private Sub RbtAprobados_Checked(sender As Object, e As RoutedEventArgs)
        ' ToList hands the grid a new snapshot on each check, so the filters never alter the
        ' stored list.
        gridSolicitudesTransacciones.Datos = listadoSolicitudes.Where(Function(x) x.Estado = "A").ToList
    End Sub

    Private Sub RbtRechazados_Checked(sender As Object, e As RoutedEventArgs)
        gridSolicitudesTransacciones.Datos = listadoSolicitudes.Where(Function(x) x.Estado = "R").ToList
    End Sub

    Private Sub RbtPendientes_Checked(sender As Object, e As RoutedEventArgs)
        gridSolicitudesTransacciones.Datos = listadoSolicitudes.Where(Function(x) x.Estado = "P").ToList
    End Sub

    Private Sub RbtCaducados_Checked(sender As Object, e As RoutedEventArgs)
        gridSolicitudesTransacciones.Datos = listadoSolicitudes.Where(Function(x) x.Estado = "C").ToList
    End Sub

    Private Async Sub CargarListadoSolicitudes()
        PeldenixCargando.SetCargando(Me, "Cargando Listado de Solicitudes...")

        ' The call runs on a thread-pool thread so the UI stays responsive, and Await resumes on
        ' the UI thread, where the grid may be touched.
        Dim resultadoWeb = Await Task.Run(Function() ApiGeneral.GetSolicitudesTransaccion(0))
        ' On a non-OK result the previous list stays, so the grid keeps showing older data.
        If resultadoWeb.Item1.Resultado = ApiEstado.OK Then
            Me.listadoSolicitudes = resultadoWeb.Item2
            gridSolicitudesTransacciones.Datos = listadoSolicitudes
        End If
        rbtTodos.IsChecked = True
        PeldenixCargando.RemoveCargando(Me)
    End Sub

End Class
