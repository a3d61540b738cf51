' Shows the audit history of one object in a popup and returns the chosen entry to the caller. The
' caller sets TipoObjeto and CodigoModifica before the control loads. On load, the grid columns
' are defined first, then the history is fetched off the UI thread and bound to the grid.
' Accepting or selecting from the grid closes the window with the selected item, while cancelling
' closes it with Nothing.
Imports VelraRo
Imports BelneLio
Imports System.Windows
Imports System.Windows.Controls

Public Class frmPopUpAuditoriaObjeto


    ''' <summary>
    ''' Query inputs read by CargarHistorico when the control loads, so they must be assigned before
    ''' it is shown.
    ''' </summary>
    Public TipoObjeto As TipoObjetoJson
    Public CodigoModifica As String

    Private Sub BtnCancelar_Click(sender As Object, e As Windows.RoutedEventArgs)

        PeldenixVentana.Cerrar(Nothing, Me)

    End Sub

    Private Sub BtnAceptar_Click(sender As Object, e As Windows.RoutedEventArgs)

        SeleccionaItem()

    End Sub

    Private Sub GridHistorico_SeleccionaItem(sender As Object, e As EventArgs)

        SeleccionaItem()

    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As Windows.RoutedEventArgs)

        CrearColumnasGrilla()

        ' The columns are built before the data arrives, so the grid has them when Datos is
        ' assigned.
        Await CargarHistorico()

    End Sub

    Private Sub CrearColumnasGrilla()
        Dim listaColumnas As New ListaColumnaGrilla From {
        New ColumnaGrilla() With {.Dato = "TipoObjetoTexto", .Titulo = "Tipo Objeto", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left},
        New ColumnaGrilla() With {.Dato = "UsuarioModifica", .Titulo = "Usuario Modifica", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla() With {.Dato = "Terminal", .Titulo = "Terminal", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla() With {.Dato = "FechaModifica", .Titulo = "Fecha Modifica", .TipoDato = TipoDatoGrilla.FechaHora, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left}
        }

        GridHistorico.Columnas = listaColumnas
    End Sub

    Private Sub SeleccionaItem()

        PeldenixVentana.Cerrar(GridHistorico.ItemSeleccionado, Me)

    End Sub

    Private Async Function CargarHistorico() As Task

        ' The API call runs on a pool thread, and the Await resumes on the UI context so the grid
        ' can be updated.
        Dim res = Await Task.Run(Function() As (ApiResponse, List(Of AuditoriaObjeto))
                                         Return ApiGeneral.GetHistorioObjetos(TipoObjeto, CodigoModifica, True)
                                     End Function)

        ' Any Resultado other than its default counts as failure: the error detail is shown and
        ' the grid stays empty.
        If res.Item1.Resultado <> Nothing Then
            PeldenixMensaje.Mostrar(res.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Function
        End If

        GridHistorico.Datos = res.Item2

    End Function

End Class
