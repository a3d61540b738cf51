' Builds the form that lists warehouse movement types in gridTipos and the subtypes of one
' selected type in gridSubtipos. It defines the grid columns, turns the filter radios into state
' strings, and keeps the selection state. TipoSeleccionado is the type whose subtypes are shown,
' and ultimoTipoId is the Id to select again after each type reload. The other partial files hold
' the queries and event handlers that read and change this state.
Imports System.Windows
Imports System.Windows.Controls.Primitives
Imports System.Windows.Threading
Imports TordeVan
Imports VelraRo
Imports AlbeNor
Public Class frmTiposMovimientos

    ''' <summary>
    ''' Set once by UserControl_Loaded. Until then, radio Checked handlers skip their queries.
    ''' </summary>
    Private CargoForm As Boolean
    Private consultandoTipos As Boolean
    Private consultandoSubtipos As Boolean
    ''' <summary>
    ''' Not cleared by LimpiarDetalle. If a later query returns this Id again, that type is selected
    ''' again.
    ''' </summary>
    Private ultimoTipoId As String

    ''' <summary>
    ''' Nothing when no type is selected. The subtype add and edit actions check it before opening a
    ''' dialog.
    ''' </summary>
    Public Property TipoSeleccionado As TipoMovimientoAlmacen

    ''' <summary>
    ''' The defined columns go first, and any columns already in gridTipos.Columnas are appended
    ''' after them.
    ''' </summary>
    Private Sub CrearGrillaTipos()
        Dim ListaColumnas As New ListaColumnaGrilla
        With ListaColumnas
            ' Each Dato names the TipoMovimientoAlmacen property the column shows.
            ' "CantidadSubtiposTexto" is the text form of the count set by
            ' CargarConteoSubtiposAsync.
            .Add(New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Código", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Left, .AutoAncho = True})
            .Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
            .Add(New ColumnaGrilla With {.Dato = "Descripcion", .Titulo = "Descripción", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
            .Add(New ColumnaGrilla With {.Dato = "CantidadSubtiposTexto", .Titulo = "Subtipos", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .AutoAncho = True})
            .Add(New ColumnaGrilla With {.Dato = "NombreEstado", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        End With
        For Each itm In gridTipos.Columnas
            ListaColumnas.Add(itm)
        Next
        gridTipos.Columnas = ListaColumnas
    End Sub

    ''' <summary>
    ''' Same pattern as CrearGrillaTipos without the count column. The four defined columns come
    ''' first, then the grid's existing columns are appended.
    ''' </summary>
    Private Sub CrearGrillaSubtipos()
        Dim ListaColumnas As New ListaColumnaGrilla
        With ListaColumnas
            .Add(New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Código", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Left, .AutoAncho = True})
            .Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
            .Add(New ColumnaGrilla With {.Dato = "Descripcion", .Titulo = "Descripción", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
            .Add(New ColumnaGrilla With {.Dato = "NombreEstado", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        End With
        For Each itm In gridSubtipos.Columnas
            ListaColumnas.Add(itm)
        Next
        gridSubtipos.Columnas = ListaColumnas
    End Sub

    Private Function ObtenerEstadoTipo() As String
        If rbtTipoActivos.IsChecked Then
            Return "ACTIVO"
        ElseIf rbtTipoInactivos.IsChecked Then
            Return "INACTIVO"
        Else
            Return "TODOS"
        End If
    End Function

    Private Function ObtenerEstadoSubtipo() As String
        If rbtSubActivos.IsChecked Then
            Return "ACTIVO"
        ElseIf rbtSubInactivos.IsChecked Then
            Return "INACTIVO"
        Else
            Return "TODOS"
        End If
    End Function

    ''' <summary>
    ''' The type is picked in order: the one with Id ultimoTipoId, else the first row, else none.
    ''' For example, if ultimoTipoId is "7" and the list holds Ids "3" and "5", type "3" is
    ''' selected. An empty list clears the detail.
    ''' </summary>
    Private Sub RestaurarSeleccionTipo(lista As List(Of TipoMovimientoAlmacen))
        Dim tipo As TipoMovimientoAlmacen = Nothing
        If Not String.IsNullOrWhiteSpace(ultimoTipoId) Then
            tipo = lista.FirstOrDefault(Function(t) t.Id = ultimoTipoId)
        End If
        If tipo Is Nothing AndAlso lista.Count > 0 Then
            tipo = lista.First
        End If
        If tipo Is Nothing Then
            LimpiarDetalle()
            Return
        End If
        gridTipos.ItemSeleccionado = tipo
        ' The same Id check as in gridTipos_SeleccionaItem. A type that is already selected does
        ' not start another subtype query.
        If TipoSeleccionado Is Nothing OrElse TipoSeleccionado.Id <> tipo.Id Then
            SeleccionarTipo(tipo)
        End If
    End Sub

    ''' <summary>
    ''' Returns the subtype panel to its no-selection state, with no rows, a prompt text and the add
    ''' button disabled.
    ''' </summary>
    Private Sub LimpiarDetalle()
        TipoSeleccionado = Nothing
        gridSubtipos.Datos = Nothing
        txbSubtipoContexto.Text = "Seleccione un tipo de movimiento para consultar sus subtipos."
        btnNuevoSubtipo.IsEnabled = False
    End Sub

    Private Sub gridTipos_SeleccionaItem(sender As Object, e As EventArgs)
        Dim tipo As TipoMovimientoAlmacen = gridTipos.ItemSeleccionado
        If tipo IsNot Nothing Then
            ' Clicking the row that is already selected does not query its subtypes again.
            If TipoSeleccionado Is Nothing OrElse TipoSeleccionado.Id <> tipo.Id Then
                SeleccionarTipo(tipo)
            End If
        End If
    End Sub

    Private Sub gridSubtipos_SeleccionaItem(sender As Object, e As EventArgs)
    End Sub

End Class
