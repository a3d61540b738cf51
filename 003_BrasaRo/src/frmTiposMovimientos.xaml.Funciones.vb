' Loads data from the warehouse API into the two grids. ConsultarTiposAsync fills the type grid,
' computes each type's subtype count, and then restores a type selection. Selecting a type sets
' TipoSeleccionado and runs ConsultarSubtiposAsync, which fills the subtype grid for that type.
' Each successful response is a JSON array converted to typed lists. On any other result the grid
' keeps its previous rows.
Imports System.Windows
Imports System.Windows.Controls.Primitives
Imports System.Windows.Threading
Imports TordeVan
Imports VelraRo
Imports AlbeNor
Partial Public Class frmTiposMovimientos

    Private Async Function ConsultarTiposAsync() As Task

        Dim request As TipoMovimientoConsultaRequest = New TipoMovimientoConsultaRequest With {.Estado = ObtenerEstadoTipo(), .TextoBusqueda = txbBuscar.ValordelControl}
        Dim res As ApiResponse = Await ApiAlmacen.EjecutarPostAsync(Function()
                                                                        Return ApiAlmacen.ConsultarTiposMovimiento(request)
                                                                    End Function)
        If res.Resultado = ApiEstado.OK Then
            Dim lista As List(Of TipoMovimientoAlmacen) = CType(res.ObjetoRes, Newtonsoft.Json.Linq.JArray).ToObject(Of List(Of TipoMovimientoAlmacen))()
            Xaml.VaciarObservable(Of TipoMovimientoAlmacen)(gridTipos.Datos)
            Xaml.FillObservable(Of TipoMovimientoAlmacen)(gridTipos.Datos, lista)
            ' Counts are loaded before the selection is restored. RestaurarSeleccionTipo may then
            ' start the subtype query for the chosen type.
            Await CargarConteoSubtiposAsync(lista)
            RestaurarSeleccionTipo(lista)
        End If

    End Function

    Private Async Function CargarConteoSubtiposAsync(lista As List(Of TipoMovimientoAlmacen)) As Task
        For Each itm In lista
            Dim request As SubtipoMovimientoConsultaRequest = New SubtipoMovimientoConsultaRequest With {
                .Estado = "TODOS",
                .TextoBusqueda = "",
                .TipoMovimientoId = itm.Id
                }
            Dim res As ApiResponse = Await ApiAlmacen.EjecutarPostAsync(Function()
                                                                            Return ApiAlmacen.ConsultarSubtiposMovimiento(request)
                                                                        End Function)
            If res.Resultado = ApiEstado.OK AndAlso res.ObjetoRes IsNot Nothing Then
                Dim listaSub As List(Of SubtipoMovimientoAlmacen) = CType(res.ObjetoRes, Newtonsoft.Json.Linq.JArray).ToObject(Of List(Of SubtipoMovimientoAlmacen))()
                itm.CantidadSubtipos = listaSub.Count
            Else
                itm.CantidadSubtipos = 0
            End If
        Next
    End Function

    Private Async Function ActualizarConteoSubtiposAsync() As Task
        ' Recounts only when Datos holds TipoMovimientoAlmacen items. Otherwise the grid is just
        ' refreshed with the counts it already has.
        Dim lista As List(Of TipoMovimientoAlmacen) = TryCast(gridTipos.Datos, IEnumerable(Of TipoMovimientoAlmacen))?.ToList()
        If lista IsNot Nothing Then
            Await CargarConteoSubtiposAsync(lista)
        End If
        ' The refresh runs after the counts are written so the "Subtipos" column shows the new
        ' CantidadSubtipos values.
        gridTipos.RefrescarDatos()
    End Function

    Private Async Function ConsultarSubtiposAsync() As Task
        ' With no type selected, an empty TipoMovimientoId is sent and no client-side filter is
        ' applied.
        Dim tipoId As String = ""
        If TipoSeleccionado IsNot Nothing Then tipoId = TipoSeleccionado.Id

        Dim request As SubtipoMovimientoConsultaRequest = New SubtipoMovimientoConsultaRequest With {
            .Estado = ObtenerEstadoSubtipo(),
            .TextoBusqueda = txbBuscarSub.ValordelControl,
            .TipoMovimientoId = tipoId
            }
        Dim res As ApiResponse = Await ApiAlmacen.EjecutarPostAsync(Function()
                                                                        Return ApiAlmacen.ConsultarSubtiposMovimiento(request)
                                                                    End Function)
        If res.Resultado = ApiEstado.OK Then
            Dim lista As List(Of SubtipoMovimientoAlmacen) = CType(res.ObjetoRes, Newtonsoft.Json.Linq.JArray).ToObject(Of List(Of SubtipoMovimientoAlmacen))()
            Xaml.VaciarObservable(Of SubtipoMovimientoAlmacen)(gridSubtipos.Datos)
            If TipoSeleccionado IsNot Nothing Then
                ' The rows are filtered again by TipoMovimientoId on the client. Only subtypes of
                ' the selected type reach the grid, whatever the API returns.
                lista = lista.Where(Function(s) s.TipoMovimientoId = TipoSeleccionado.Id).ToList
            End If
            Xaml.FillObservable(Of SubtipoMovimientoAlmacen)(gridSubtipos.Datos, lista)
            If TipoSeleccionado IsNot Nothing Then txbSubtipoContexto.Text = $"Subtipos del Tipo {TipoSeleccionado.Codigo} - {TipoSeleccionado.Nombre}"
        End If

    End Function

    ''' <summary>
    ''' This is an Async Sub, so callers continue without waiting for the subtype query.
    ''' ultimoTipoId keeps the Id so that RestaurarSeleccionTipo can select the same type again
    ''' after the next type query.
    ''' </summary>
    Private Async Sub SeleccionarTipo(tipo As TipoMovimientoAlmacen)
        TipoSeleccionado = tipo
        ultimoTipoId = tipo.Id
        txbSubtipoContexto.Text = $"Subtipos del Tipo {tipo.Codigo} - {tipo.Nombre}"
        ' The add-subtype button follows the type's state. This matches the active-type check in
        ' btnNuevoSubtipo_Click.
        btnNuevoSubtipo.IsEnabled = tipo.Activo
        gridSubtipos.Datos = Nothing
        Await ConsultarSubtiposAsync()
    End Sub


End Class
