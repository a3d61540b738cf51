' Shows a popup grid of clients that have no relation, each with an editable checkbox, and deletes
' the ticked ones. On load, the grid columns are built, the list is bound and the permission flag
' is applied to the delete button. Deleting filters the ticked clients and asks for confirmation.
' It then calls the API off the UI thread behind a loading indicator and closes the popup on
' success.
Imports System.Collections.Generic
Imports System.Linq
Imports System.Windows
Imports System.Threading.Tasks
Imports BelneLio
Imports VelraRo

Public Class frmPopUpTercerosSinMovimiento

    ''' <summary>
    ''' Starts as True and is read only by Transacciones to enable or disable the delete button.
    ''' </summary>
    <PermisoSistema(2092)>
    Private PuedeEliminarTerceros As Boolean = True

    Private _listaClientesSinRelacion As List(Of Cliente)
    Public Property listaClientesSinRelacion As List(Of Cliente)
        Get
            Return _listaClientesSinRelacion
        End Get
        Set(value As List(Of Cliente))
            _listaClientesSinRelacion = value
        End Set
    End Property

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' The columns are set before the data is assigned; the Seleccionado column is the only
        ' editable one and is what the delete handler filters on.
        Me.CrearListaColunmasGrid()
        gridTerceros.Datos = Me.listaClientesSinRelacion
        Me.Transacciones()
    End Sub

    Private Sub Transacciones()

        btnEliminarTerceros.IsEnabled = Me.PuedeEliminarTerceros

    End Sub

    Private Sub CrearListaColunmasGrid()
        Dim aColumnas = New ListaColumnaGrilla From {
            New ColumnaGrilla() With {.Dato = "Identificacion", .Titulo = "Identificacion", .Alineacion = HorizontalAlignment.Right, .TipoDato = TipoDatoGrilla.Texto},
            New ColumnaGrilla() With {.Dato = "NombreTercero", .Titulo = "Nombre del Tercero ", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True},
            New ColumnaGrilla() With {.Dato = "Seleccionado", .Titulo = "", .TipoDato = TipoDatoGrilla.Booleano, .Editable = True}
    }
        gridTerceros.Columnas = aColumnas
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Async Sub btnEliminarTerceros_Click(sender As Object, e As RoutedEventArgs)

        ' Reads Seleccionado from the same Cliente objects handed to the grid, so only rows ticked
        ' there are sent.
        Dim lista = Me.listaClientesSinRelacion.Where(Function(t) t.Seleccionado).ToList()
        If lista.Count > 0 Then
            If PeldenixMensaje.Mostrar("Está seguro que desea eliminar los terceros de la tabla?", "", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then
                PeldenixCargando.SetCargando(Me, "Eliminando Terceros...")
                ' Runs the API call on a worker thread so the loading indicator stays responsive;
                ' the await resumes on the UI thread before RemoveCargando and the messages.
                Dim res = Await Task.Run(Function() ApiGeneral.EliminarTerceroSinMovimiento(lista))
                PeldenixCargando.RemoveCargando(Me)
                ' Item1 holds the call status. On OK the popup closes with Nothing; otherwise it
                ' stays open and shows the error detail.
                If res.Item1.Resultado = ApiEstado.OK Then
                    PeldenixMensaje.Mostrar($"Terceros Eliminados Correctamente", $"Información", MessageBoxButton.OK, MessageBoxImage.Information)
                    PeldenixVentana.Cerrar(Nothing, Me)
                Else
                    PeldenixMensaje.Mostrar(res.Item1.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            End If

        Else
            PeldenixMensaje.Mostrar($"No hay ningun tercero seleccionado", "", MessageBoxButton.OK, MessageBoxImage.Information)
        End If

    End Sub

End Class
