' Handles the form's user actions: search keys, state filter radios, refresh, and the add, edit
' and state-change buttons for movement types and their subtypes. Each edit opens a modal dialog
' through PeldenixVentana.Mostrar, and the matching grid is queried again only when that call
' returns True. Row buttons carry their record in Tag. Radio handlers depend on CargoForm, which
' UserControl_Loaded sets before building the grids and running the first query.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Input
Imports System.Windows.Threading
Imports TordeVan
Imports VelraRo
Imports AlbeNor
Partial Public Class frmTiposMovimientos


    ''' <summary>
    ''' F5 and the Right arrow both rerun the type query with the current search text. Handled is
    ''' set so the key does not reach the textbox as well.
    ''' </summary>
    Private Async Sub txbBuscar_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.F5 Then
            e.Handled = True
            Await ConsultarTiposAsync()
        ElseIf e.Key = Key.Right Then
            e.Handled = True
            Await ConsultarTiposAsync()
        End If
    End Sub

    ''' <summary>
    ''' Works like txbBuscar_PresionaTecla, but for the subtype search box. It reruns only the
    ''' subtype query, so the type grid and its counts stay as they are.
    ''' </summary>
    Private Async Sub txbBuscarSub_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.F5 Then
            e.Handled = True
            Await ConsultarSubtiposAsync()
        ElseIf e.Key = Key.Right Then
            e.Handled = True
            Await ConsultarSubtiposAsync()
        End If
    End Sub

    ''' <summary>
    ''' Radio Checked events can fire while the XAML is still initializing, before Loaded. CargoForm
    ''' blocks a query until the grids exist.
    ''' </summary>
    Private Async Sub rbtTipoEstado_Checked(sender As Object, e As RoutedEventArgs)
        If CargoForm Then
            Await ConsultarTiposAsync()
        End If
    End Sub

    Private Async Sub rbtSubEstado_Checked(sender As Object, e As RoutedEventArgs)
        If CargoForm Then
            Await ConsultarSubtiposAsync()
        End If
    End Sub

    Private Async Sub btnRefrescarTipos_Click(sender As Object, e As RoutedEventArgs)
        Await ConsultarTiposAsync()
    End Sub

    ''' <summary>
    ''' The type grid is queried again only if the dialog call returns True. If it is cancelled,
    ''' nothing is refreshed.
    ''' </summary>
    Private Async Sub btnNuevoTipo_Click(sender As Object, e As RoutedEventArgs)
        If PeldenixVentana.Mostrar(New frmAgregarTipo, "Agregar tipo", Me, 250, 500, False, False, 0.0, SizeToContent.Manual, 0D, 0D, 0D) Then
            Await ConsultarTiposAsync()
        End If
    End Sub

    ''' <summary>
    ''' The row's button Tag holds the TipoMovimientoAlmacen it acts on. A Tag that is Nothing makes
    ''' the click do nothing.
    ''' </summary>
    Private Async Sub btnEditarTipo_Click(sender As Object, e As RoutedEventArgs)
        Dim btn As Button = CType(sender, Button)
        Dim tipo As TipoMovimientoAlmacen = CType(btn.Tag, TipoMovimientoAlmacen)
        If tipo IsNot Nothing Then
            Dim tieneSubtipos As Boolean = False
            ' TieneSubtipos comes from the subtype grid's current rows, and only when the edited
            ' type is the selected one. For any other type it stays False, because the subtype
            ' grid is not showing that type's rows.
            If TipoSeleccionado IsNot Nothing AndAlso TipoSeleccionado.Id = tipo.Id Then
                Dim listaSub As IEnumerable(Of SubtipoMovimientoAlmacen) = gridSubtipos.Datos
                tieneSubtipos = listaSub IsNot Nothing AndAlso listaSub.Any
            End If
            Dim frm As New frmEditarTipo With {
                .Tipo = tipo,
                .TieneSubtipos = tieneSubtipos
            }
            If PeldenixVentana.Mostrar(frm, "Editar tipo", Me, 250, 550, False, False, 0.0, SizeToContent.Manual, 0D, 0D, 0D) Then
                Await ConsultarTiposAsync()
            End If
        End If
    End Sub

    Private Async Sub btnEstadoTipo_Click(sender As Object, e As RoutedEventArgs)
        Dim btn As Button = CType(sender, Button)
        Dim tipo As TipoMovimientoAlmacen = CType(btn.Tag, TipoMovimientoAlmacen)
        If tipo IsNot Nothing Then
            Dim frm As New frmCambiarEstadoMovimiento With {
                .Tipo = tipo
            }
            ' The dialog title follows the current state. An active type gets "Inactivar tipo" and
            ' an inactive one gets "Activar tipo".
            Dim titulo As String = If(tipo.Activo, "Inactivar tipo", "Activar tipo")
            If PeldenixVentana.Mostrar(frm, titulo, Me, 390, 550, False, False, 0.0, SizeToContent.Manual, 0D, 0D, 0D) Then
                Await ConsultarTiposAsync()
            End If
        End If
    End Sub

    Private Async Sub btnNuevoSubtipo_Click(sender As Object, e As RoutedEventArgs)
        ' A new subtype needs a selected type that is also active. Otherwise a notification is
        ' shown and no dialog opens.
        If TipoSeleccionado Is Nothing OrElse Not TipoSeleccionado.Activo Then
            PeldenixNotificacion.Mostrar("Debe seleccionar un tipo activo antes de agregar un subtipo", "Tipos de Movimiento", 3, Nothing, Nothing, TipoNotificacion.NoAplica, Nothing, False)
            Return
        End If
        Dim frm As New frmAgregarSubtipo With {
            .Tipo = TipoSeleccionado
        }
        If PeldenixVentana.Mostrar(frm, "Agregar subtipo", Me, 280, 550, False, False, 0.0, SizeToContent.Manual, 0D, 0D, 0D) Then
            ' After an add, the subtype grid is refreshed first. Then the counts in the type grid
            ' are recomputed so the type's "Subtipos" column includes the new row.
            Await ConsultarSubtiposAsync()
            Await ActualizarConteoSubtiposAsync()
        End If
    End Sub

    Private Async Sub btnEditarSubtipo_Click(sender As Object, e As RoutedEventArgs)
        Dim btn As Button = CType(sender, Button)
        Dim subtipo As SubtipoMovimientoAlmacen = CType(btn.Tag, SubtipoMovimientoAlmacen)
        ' The edit dialog also receives the selected type, so the click is ignored when no type is
        ' selected.
        If subtipo IsNot Nothing AndAlso TipoSeleccionado IsNot Nothing Then
            Dim frm As New frmEditarSubtipo With {
                .Subtipo = subtipo,
                .Tipo = TipoSeleccionado
            }
            If PeldenixVentana.Mostrar(frm, "Editar subtipo", Me, 280, 600, False, False, 0.0, SizeToContent.Manual, 0D, 0D, 0D) Then
                Await ConsultarSubtiposAsync()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the same dialog as btnEstadoTipo_Click, filled with Subtipo instead of Tipo. Only the
    ''' subtype grid is requeried, so type counts do not change.
    ''' </summary>
    Private Async Sub btnEstadoSubtipo_Click(sender As Object, e As RoutedEventArgs)
        Dim btn As Button = CType(sender, Button)
        Dim subtipo As SubtipoMovimientoAlmacen = CType(btn.Tag, SubtipoMovimientoAlmacen)
        If subtipo IsNot Nothing Then
            Dim frm As New frmCambiarEstadoMovimiento With {
                .Subtipo = subtipo
            }
            Dim titulo As String = If(subtipo.Activo, "Inactivar subtipo", "Activar subtipo")
            If PeldenixVentana.Mostrar(frm, titulo, Me, 390, 550, False, False, 0.0, SizeToContent.Manual, 0D, 0D, 0D) Then
                Await ConsultarSubtiposAsync()
            End If
        End If
    End Sub

    ''' <summary>
    ''' CargoForm makes this run only once. That matters because CrearGrillaTipos and
    ''' CrearGrillaSubtipos append the grid's existing columns, so a second Loaded event would
    ''' duplicate them.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not CargoForm Then
            CargoForm = True
            CrearGrillaTipos()
            CrearGrillaSubtipos()
            Await ConsultarTiposAsync()
        End If
    End Sub

End Class
