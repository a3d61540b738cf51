' Shows a list of Cliente records in a grid with a checkbox column and deletes the ticked ones
' through an API call. On load it builds the columns, binds listaClientesSinRelacion and enables
' the delete button from the permission flag. The caller must set listaClientesSinRelacion before
' the control loads. A successful delete closes the window.
Imports VelraRo
Imports BelneLio
Imports System.Windows
Imports AlbeNor

Public Class frmPopUpTercerosSinMovimiento

    <PermisoSistema(2092)>
    Private PuedeEliminarTerceros As Boolean = True
    ''' <summary>
    ''' Bound to the grid on load and filtered again on delete, so it must not be Nothing by then.
    ''' </summary>
    Public Property listaClientesSinRelacion As List(Of Cliente)

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        CrearListaColunmasGrid()
        gridTerceros.Datos = listaClientesSinRelacion
        Transacciones()
    End Sub

    Private Sub Transacciones()
        btnEliminarTerceros.IsEnabled = PuedeEliminarTerceros
    End Sub

    Private Sub CrearListaColunmasGrid()
        Dim Lista As New ListaColumnaGrilla()

        Lista.Add(New ColumnaGrilla With {.Dato = "Identificacion", .Titulo = "Identificacion", .Alineacion = HorizontalAlignment.Right, .TipoDato = TipoDatoGrilla.Texto})
        Lista.Add(New ColumnaGrilla With {.Dato = "NombreTercero", .Titulo = "Nombre del Tercero ", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        ' Editable boolean column bound to Seleccionado, the flag the delete handler filters on.
        Lista.Add(New ColumnaGrilla With {.Dato = "Seleccionado", .Titulo = "", .TipoDato = TipoDatoGrilla.Booleano, .Editable = True})

        gridTerceros.Columnas = Lista
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Async Sub btnEliminarTerceros_Click(sender As Object, e As RoutedEventArgs)
        Dim ListaSeleccionados As List(Of Cliente) = listaClientesSinRelacion.Where(Function(t) t.Seleccionado = True).ToList

        If ListaSeleccionados.Count > 0 Then

            If PeldenixMensaje.Mostrar("Está seguro que desea eliminar los terceros de la tabla?", "", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then
                PeldenixCargando.SetCargando(Me, "Eliminando Terceros...")
                ' Runs the API call off the UI thread, and the loading overlay is removed before
                ' either outcome is handled.
                Dim resp As (response As ApiResponse, idTransaccion As String) = Await Task.Run(Function() ApiGeneral.EliminarTerceroSinMovimiento(ListaSeleccionados))
                PeldenixCargando.RemoveCargando(Me)

                If resp.response.Resultado = ApiEstado.Ok Then
                    PeldenixMensaje.Mostrar("Terceros Eliminados Correctamente", "Información")
                    PeldenixVentana.Cerrar(Nothing, Me)
                Else
                    PeldenixMensaje.Mostrar(resp.response.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            End If
        Else
            PeldenixMensaje.Mostrar("No hay ningun tercero seleccionado")
        End If
    End Sub

End Class
