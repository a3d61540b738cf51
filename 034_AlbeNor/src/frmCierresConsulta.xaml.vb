' Shows accounting closures in a grid, loading them from ApiContabilidad on a background thread
' when the control first loads and whenever Reload is pressed. Selecting a row opens a popup with
' that closure's details. Focusing a row enables the void button only for closures that are both
' current and definitive. Voiding calls the API off the UI thread and reloads the list on success.
' Every API call is wrapped between SetCargando and RemoveCargando so the loading overlay covers
' the wait.
Imports System.Windows
Imports System.Windows.Media.Imaging
Imports System.Windows.Threading
Imports DevExpress.Xpf.Core
Imports VelraRo
Imports ElreNor

Public Class frmCierresConsulta

    ''' <summary>
    ''' Set only after the first Loaded run completes, so a later Loaded event does not rebuild the
    ''' columns or reload the list.
    ''' </summary>
    Dim cargoForm As Boolean

    Private Sub CargarImagenesFormulario()

        ' Relative pack URIs resolve to image resources compiled into the AlbeNor assembly.
        btnAnularCierre.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Remover_32x32.png", UriKind.Relative))
        btnSalir.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        btnRecargar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Refrescar_32x32.png", UriKind.Relative))

    End Sub

    Private Sub CrearGrillaOficinas()
        ' Loaded builds these columns before the first data load assigns gridCierres.Datos.
        Dim columnas As New ListaColumnaGrilla From {
            New ColumnaGrilla With {
                .Dato = "Tipo",
                .Titulo = "Tipo",
                .TipoDato = TipoDatoGrilla.Texto,
                .AutoAncho = True
            },
            New ColumnaGrilla With {
                .Dato = "Usuario",
                .Titulo = "Usuario",
                .TipoDato = TipoDatoGrilla.Texto
            },
            New ColumnaGrilla With {
                .Dato = "Terminal",
                .Titulo = "Terminal",
                .TipoDato = TipoDatoGrilla.Texto
            },
            New ColumnaGrilla With {
                .Dato = "TuvoError",
                .Titulo = "TuvoError",
                .TipoDato = TipoDatoGrilla.Booleano
            },
            New ColumnaGrilla With {
                .Dato = "Fecha",
                .Titulo = "Fecha",
                .TipoDato = TipoDatoGrilla.FechaHora
            },
            New ColumnaGrilla With {
                .Dato = "Estado",
                .Titulo = "Estado",
                .TipoDato = TipoDatoGrilla.Texto
            }
            }
        gridCierres.Columnas = columnas
    End Sub

    Private Sub gridCierres_SeleccionaItem(sender As Object, e As EventArgs)
        Dim cierre As Cierre
        cierre = CType(gridCierres.ItemSeleccionado, Cierre)
        ' The null check comes first, so CierreDetalles is never read when nothing is selected;
        ' both an empty selection and a closure with no details show the information message
        ' instead.
        If Not IsNothing(cierre) AndAlso cierre.CierreDetalles.Count > 0 Then
            Dim detalles As New frmPopUpDetalleCierre With {
            .listaDetalle = cierre.CierreDetalles
        }
            PeldenixVentana.Mostrar(detalles, "Lista Detalles del Cierre", Me, 400, 650, False, False, 0, SizeToContent.Manual, 0, 0, 0)
        Else
            PeldenixMensaje.Mostrar("El Cierre seleccionado no tiene detalles para mostrar.", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
        End If

    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)

        PeldenixVentana.Cerrar(Nothing, Me)

    End Sub

    Private Sub GridCierres_EnfocaItem(sender As Object, e As EventArgs)
        Dim cierre As Cierre
        cierre = CType(gridCierres.ItemSeleccionado, Cierre)
        If IsNothing(cierre) Then Return

        ' Only a closure with Estado "VIGENTE" and Tipo "Definitivo" may be voided; any other
        ' combination disables the button.
        If cierre.Estado = "VIGENTE" And cierre.Tipo = "Definitivo" Then
            btnAnularCierre.IsEnabled = True
            Return
        End If
        btnAnularCierre.IsEnabled = False
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then Return
        CargarImagenesFormulario()
        CrearGrillaOficinas()
        ' The void button stays disabled until a focused row qualifies in GridCierres_EnfocaItem.
        btnAnularCierre.IsEnabled = False

        PeldenixCargando.SetCargando(Me, "Cargando Listado de Cierres...")

        ' Awaiting keeps the overlay up until the list arrives, and only then is cargoForm set.
        Await CargarCierres()

        PeldenixCargando.RemoveCargando(Me)
        cargoForm = True
    End Sub

    Public Async Function CargarCierres() As Task(Of Boolean)
        ' The call returns a pair: Item1 carries the status and Item2 the list of closures.
        Dim result = Await Task.Run(Function() ApiContabilidad.GetCierre(0, "", True))
        Dim response As ApiResponse
        Dim lstCierres As List(Of Cierre)

        response = result.Item1
        lstCierres = result.Item2

        ' On a failed call the grid keeps whatever data it showed before.
        If response.Resultado = ApiEstado.OK Then
            gridCierres.Datos = lstCierres
        Else
            PeldenixMensaje.Mostrar(response.DetalleTexto, "Error consultando listado de cierres", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        ' True is returned on both paths, so callers cannot learn from it whether the load worked.
        Return True

    End Function

    Private Async Sub BtnRecargar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixCargando.SetCargando(Me, "Cargando Listado de Cierres...")

        Await CargarCierres()

        PeldenixCargando.RemoveCargando(Me)
    End Sub


    Private Async Sub BtnAnularCierre_Click(sender As Object, e As RoutedEventArgs)
        Dim cierre As Cierre
        Dim response As ApiResponse
        cierre = CType(gridCierres.ItemSeleccionado, Cierre)
        If IsNothing(cierre) Then Return

        PeldenixCargando.SetCargando(Me, "Anulando Cierre...")

        ' The selected closure is captured before the await, so the Secuencia sent belongs to the
        ' row chosen at click time.
        response = Await Task.Run(Function() ApiContabilidad.AnularCierre(cierre.Secuencia))

        ' The list is reloaded only after a successful void, so the grid shows the closure's new
        ' state.
        If response.Estado = "OK" Then

            Await CargarCierres()

        End If

        ' The overlay is removed before the result message appears.
        PeldenixCargando.RemoveCargando(Me)

        If response.Estado = "OK" Then
            PeldenixMensaje.Mostrar("Cierre anulado correctamente", "OK")
        Else
            PeldenixMensaje.Mostrar(response.DetalleTexto, "Error Anulando Cierre")

        End If

    End Sub

End Class
