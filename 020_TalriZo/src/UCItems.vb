' The control keeps an editable list of contracting request items, entered through one row of
' input controls and shown in a grid that has a remove action. Add checks the row, then writes its
' values into one of three items: the item being edited, a pending item filled in by the detail
' popup, or a new item. It appends to the list only when no edit is in progress. Selecting a grid
' row loads that row back into the inputs for editing, and LimpiarTodo resets both state fields.
' Every refresh renumbers Orden, rebinds the grid and recomputes the grand total. On the first
' Loaded, the columns and the type and budget lookups are loaded before the first refresh.
Imports System.Collections.Generic
Imports System.Linq
Imports System.Windows
Imports AlbeNor

Public Class UCItems

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' CargarDatos replaces this with the caller's list, and ObtenerDatos returns it as is, so the
    ''' control and its caller work on the same list object.
    ''' </summary>
    Public Property ListaItems As New List(Of PeldeFen.SolicitudItemContratacion)

    ''' <summary>
    ''' Its Id is stamped on every item that Add saves, and it is handed to the detail popup.
    ''' </summary>
    Public Property SolicitudActual As PeldeFen.SolicitudContratacion

    ''' <summary>
    ''' Set only after a complete load, so columns and lookups are loaded once however often Loaded
    ''' fires, and a load that throws is tried again on the next Loaded.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Set by selecting a grid row. While it is set, Add updates this object in place, which the
    ''' grid shows since the list holds the same reference, and does not append it again.
    ''' </summary>
    Private itemEnEdicion As PeldeFen.SolicitudItemContratacion
    ''' <summary>
    ''' Holds the item returned by the detail popup when no edit is in progress. The next Add fills
    ''' it from the row and appends it, so the popup's extra fields are saved with it.
    ''' </summary>
    Private itemAvanzadoPendiente As PeldeFen.SolicitudItemContratacion

    ''' <summary>
    ''' Each column binds by the property name in Dato. The remove action is added to the grid's
    ''' menu, not to a row, and it acts on the grid's selected item.
    ''' </summary>
    Private Sub CrearColumnasGrilla()

        Dim columnas As New ListaColumnaGrilla

        columnas.Add(New ColumnaGrilla With {
            .Dato = "Orden",
            .Titulo = "#",
            .TipoDato = TipoDatoGrilla.Numero,
            .Ancho = 70,
            .Alineacion = HorizontalAlignment.Center,
            .AlineacionHeader = HorizontalAlignment.Center
        })

        columnas.Add(New ColumnaGrilla With {
            .Dato = "NombreItem",
            .Titulo = "Nombre",
            .TipoDato = TipoDatoGrilla.Texto,
            .AutoAncho = True,
            .AlineacionHeader = HorizontalAlignment.Center
        })

        columnas.Add(New ColumnaGrilla With {
            .Dato = "Cantidad",
            .Titulo = "Cantidad",
            .TipoDato = TipoDatoGrilla.DecimalCondicionado,
            .Ancho = 120,
            .Alineacion = HorizontalAlignment.Center,
            .AlineacionHeader = HorizontalAlignment.Center
        })

        columnas.Add(New ColumnaGrilla With {
            .Dato = "ValorUnitario",
            .Titulo = "Valor Unitario",
            .TipoDato = TipoDatoGrilla.DecimalCondicionado,
            .Ancho = 160,
            .Alineacion = HorizontalAlignment.Right,
            .AlineacionHeader = HorizontalAlignment.Center
        })

        ' This is the only column with a background colour, and the value it shows is always
        ' computed as Cantidad × ValorUnitario.
        columnas.Add(New ColumnaGrilla With {
            .Dato = "ValorTotal",
            .Titulo = "Valor Total",
            .TipoDato = TipoDatoGrilla.DecimalCondicionado,
            .Ancho = 170,
            .Alineacion = HorizontalAlignment.Right,
            .AlineacionHeader = HorizontalAlignment.Center,
            .ColorFondo = New System.Windows.Media.BrushConverter().ConvertFrom("#F3F4F6")
        })

        ' The relative pack URI loads the icon from the AlbeNor assembly's resources.
        Dim botonQuitar As New DevExpress.Xpf.Bars.BarButtonItem With {
            .Content = "Quitar Item",
            .Glyph = New Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        }

        ' Registra el evento
        AddHandler botonQuitar.ItemClick, AddressOf btnEliminar_Click

        gridItems.AccionesMenu.Add(botonQuitar)

        gridItems.Columnas = columnas

    End Sub

    ''' <summary>
    ''' Saves the input row as an item, creating it, completing a pending popup item, or updating
    ''' the selected one, then refreshes the grid and clears the row.
    ''' </summary>
    Private Sub btnAgregar_Click(sender As Object, e As RoutedEventArgs)

        If Not ValidarFranja() Then Exit Sub

        ' TryParse leaves 0 when the text does not parse. ValidarFranja has already rejected a
        ' quantity of 0 or less, but a blank unit price gets through as 0.
        Dim cantidad As Decimal = 0
        Decimal.TryParse(txtCantidad.ValordelControl, cantidad)

        Dim valorUnitario As Decimal = 0
        Decimal.TryParse(txtValorUnitario.ValordelControl, valorUnitario)

        Dim tipo As PeldeFen.TipoItemSolicitudContratacion = cmbTipoItem.ItemSeleccionado

        Dim item As PeldeFen.SolicitudItemContratacion
        ' The same order of choice as in btnMas_Click, so the popup and Add always work on the
        ' same object.
        If itemEnEdicion IsNot Nothing Then
            item = itemEnEdicion
        ElseIf itemAvanzadoPendiente IsNot Nothing Then
            item = itemAvanzadoPendiente
        Else
            item = New PeldeFen.SolicitudItemContratacion With {
                .FechaCreacion = Now,
                .Activo = True
            }
        End If

        item.TipoItemSolicitudId = tipo.Id
        item.CodigoTipoItemSolicitud = tipo.Codigo
        item.NombreItem = txtNombreItem.ValordelControl
        item.Cantidad = cantidad
        item.UnidadMedida = txtUnidadMedida.ValordelControl
        item.ValorUnitario = valorUnitario
        ' The total is recomputed here rather than read from the total box. For example, 3 × 1500
        ' gives 4500.
        item.ValorTotal = cantidad * valorUnitario
        item.FechaActualizacion = Now
        ' An item that arrives with a default Date, for example one loaded through CargarDatos,
        ' gets a creation date on its first save.
        If item.FechaCreacion = Nothing Then item.FechaCreacion = Now

        If SolicitudActual IsNot Nothing Then
            item.SolicitudId = SolicitudActual.Id
        End If

        Dim vigencia As Integer = 0
        Integer.TryParse(txtVigencia.ValordelControl, vigencia)
        item.Vigencia = vigencia

        ' The fields are cleared first, so emptying the budget combo removes a budget line that an
        ' edited item already had.
        item.RubroPresupuestalId = Nothing
        item.CodigoRubroPresupuestal = Nothing
        If Not String.IsNullOrWhiteSpace(cmbRubro.ValordelControl) Then
            Dim rubro As GarroRa.CuentaPto = cmbRubro.ItemSeleccionado
            If rubro IsNot Nothing Then
                item.RubroPresupuestalId = rubro.Id
                item.CodigoRubroPresupuestal = rubro.CodCtaPto
            End If
        End If

        ' An edited item is already in the list, so only a new or pending item is appended.
        If itemEnEdicion Is Nothing Then ListaItems.Add(item)

        RefrescarGrilla()
        ' Runs after the refresh. It resets both state fields, so the next Add starts a new item.
        LimpiarTodo()

    End Sub

    ''' <summary>
    ''' Opens the detail popup on an item built from the row's current values, without the full
    ''' validation that Add does.
    ''' </summary>
    Private Sub btnMas_Click(sender As Object, e As RoutedEventArgs)

        If String.IsNullOrWhiteSpace(txtNombreItem.ValordelControl) Then
            AlbeNor.PeldenixMensaje.Mostrar("Ingrese al menos el nombre antes de agregar más detalle.", "Detalle", MessageBoxButton.OK, MessageBoxImage.Information)
            txtNombreItem.Enfocar()
            Exit Sub
        End If

        ' The row's texts are captured here and written back after the popup returns, whatever its
        ' result, so the row still shows what was typed.
        Dim tipoPrevio = cmbTipoItem.ValordelControl
        Dim nombrePrevio = txtNombreItem.ValordelControl
        Dim cantidadPrevia = txtCantidad.ValordelControl
        Dim unidadPrevia = txtUnidadMedida.ValordelControl
        Dim valorUnitarioPrevio = txtValorUnitario.ValordelControl
        Dim totalPrevio = txtValorTotal.ValordelControl

        Dim popup As New PopupItemEditor With {.SolicitudActual = SolicitudActual}

        Dim item As PeldeFen.SolicitudItemContratacion
        If itemEnEdicion IsNot Nothing Then
            item = itemEnEdicion
        ElseIf itemAvanzadoPendiente IsNot Nothing Then
            item = itemAvanzadoPendiente
        Else
            item = New PeldeFen.SolicitudItemContratacion With {
                .FechaCreacion = Now,
                .Activo = True
            }
        End If
        ' The type is copied only when one is selected. Unlike in Add, an empty combo leaves the
        ' item's type unchanged.
        Dim tipoFranja As PeldeFen.TipoItemSolicitudContratacion = cmbTipoItem.ItemSeleccionado
        If tipoFranja IsNot Nothing Then
            item.TipoItemSolicitudId = tipoFranja.Id
            item.CodigoTipoItemSolicitud = tipoFranja.Codigo
        End If

        item.NombreItem = nombrePrevio
        ' The property is passed ByRef, which in VB is copy-in/copy-out, so a failed parse stores
        ' 0 in the item.
        Decimal.TryParse(cantidadPrevia, item.Cantidad)
        item.UnidadMedida = unidadPrevia
        Decimal.TryParse(valorUnitarioPrevio, item.ValorUnitario)
        item.ValorTotal = item.Cantidad * item.ValorUnitario

        popup.ItemResultado = item

        Dim itemActualizado As PeldeFen.SolicitudItemContratacion

        ' TryCast yields Nothing when the popup returns no result or a result of another type, and
        ' then nothing is kept.
        itemActualizado = TryCast(AlbeNor.PeldenixVentana.Mostrar(popup, "Detalle del item", Me, 550, 700, False, False, 0, SizeToContent.Manual, 0D, 0D, 0D), PeldeFen.SolicitudItemContratacion)

        cmbTipoItem.ValordelControl = tipoPrevio
        txtNombreItem.ValordelControl = nombrePrevio
        txtCantidad.ValordelControl = cantidadPrevia
        txtUnidadMedida.ValordelControl = unidadPrevia
        txtValorUnitario.ValordelControl = valorUnitarioPrevio
        txtValorTotal.ValordelControl = totalPrevio

        If itemActualizado IsNot Nothing Then
            ' During an edit the returned object is not stored, and the next Add writes into
            ' itemEnEdicion.
            If itemEnEdicion Is Nothing Then itemAvanzadoPendiente = itemActualizado
            AlbeNor.PeldenixMensaje.Mostrar("Detalle adicional cargado. Pulse Agregar/Actualizar para guardar el item.", "Detalle", MessageBoxButton.OK, MessageBoxImage.Information)
        End If

    End Sub


    ''' <summary>
    ''' Loads the selected grid item into the input row and switches Add to update mode.
    ''' </summary>
    Private Sub gridItems_SeleccionaItem(sender As Object, e As EventArgs)

        Dim item As PeldeFen.SolicitudItemContratacion = TryCast(gridItems.ItemSeleccionado, PeldeFen.SolicitudItemContratacion)
        If item Is Nothing Then
            AlbeNor.PeldenixMensaje.Mostrar("Debe seleccionar un item.",
                                                 "Editar",
                                                 MessageBoxButton.OK,
                                                 MessageBoxImage.Information)
            Exit Sub
        End If
        'Cargar franja para edición inline
        cmbTipoItem.ValordelControl = item.CodigoTipoItemSolicitud
        txtNombreItem.ValordelControl = item.NombreItem
        txtCantidad.ValordelControl = item.Cantidad
        txtUnidadMedida.ValordelControl = item.UnidadMedida
        ' A unit price of zero or less is shown as a blank box, not as 0.
        txtValorUnitario.ValordelControl = If(item.ValorUnitario > 0, item.ValorUnitario.ToString(), "")
        txtValorTotal.ValordelControl = item.ValorTotal
        txtVigencia.ValordelControl = item.Vigencia
        ' The budget code is shown only when the item has an Id for it, so a leftover code alone
        ' is not displayed.
        cmbRubro.ValordelControl = If(String.IsNullOrWhiteSpace(item.RubroPresupuestalId), "", item.CodigoRubroPresupuestal)
        itemEnEdicion = item
        ' Drops any popup result for a new item, so it cannot be saved in place of the edited one.
        itemAvanzadoPendiente = Nothing
        EntrarModoEdicion()
        cmbTipoItem.Enfocar()

    End Sub

    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)

        LimpiarTodo()

    End Sub

    ''' <summary>
    ''' Removes the grid's selected item after asking for confirmation, and shows any exception as a
    ''' message instead of letting it escape.
    ''' </summary>
    Private Sub btnEliminar_Click(sender As Object, e As RoutedEventArgs)

        Try

            Dim item As PeldeFen.SolicitudItemContratacion = TryCast(gridItems.ItemSeleccionado, PeldeFen.SolicitudItemContratacion)

            If item Is Nothing Then
                AlbeNor.PeldenixMensaje.Mostrar("Debe seleccionar un item.", "Eliminar item", MessageBoxButton.OK, MessageBoxImage.Information)
                Exit Sub
            End If

            If AlbeNor.PeldenixMensaje.Mostrar($"¿Desea eliminar el item '{item.NombreItem}'?",
                                                   "Confirmación",
                                                   MessageBoxButton.YesNo,
                                                   MessageBoxImage.Question) <> MessageBoxResult.Yes Then
                Exit Sub
            End If

            ' Clears the row first if the removed item is being edited. Otherwise a later Add
            ' would write into an object that is no longer in the list.
            If itemEnEdicion Is item Then LimpiarTodo()

            ListaItems.Remove(item)
            ' The refresh renumbers the items that remain, so removing item 2 of 3 leaves 1 and 2.
            RefrescarGrilla()

        Catch ex As Exception
            AlbeNor.PeldenixMensaje.Mostrar(ex.Message,
                                                 "Error eliminando item",
                                                 MessageBoxButton.OK,
                                                 MessageBoxImage.Error)
        End Try

    End Sub

    Private Sub EntrarModoEdicion()
        lblBotonAgregar.Text = "Actualizar"
    End Sub

    ''' <summary>
    ''' Returns the control to adding a new item: no edit, no pending popup item, an empty row.
    ''' </summary>
    Private Sub LimpiarTodo()
        itemEnEdicion = Nothing
        itemAvanzadoPendiente = Nothing
        lblBotonAgregar.Text = "Agregar"
        LimpiarFranja()
        cmbTipoItem.Enfocar()
    End Sub

    ''' <summary>
    ''' Checks the fields in order and stops at the first failure, putting focus on the field at
    ''' fault.
    ''' </summary>
    Private Function ValidarFranja() As Boolean

        If String.IsNullOrWhiteSpace(cmbTipoItem.ValordelControl) Then
            AlbeNor.PeldenixMensaje.Mostrar("Debe seleccionar el tipo de item.", "Validación", MessageBoxButton.OK, MessageBoxImage.Warning)
            cmbTipoItem.Enfocar()
            Return False
        End If

        If String.IsNullOrWhiteSpace(txtNombreItem.ValordelControl) Then
            AlbeNor.PeldenixMensaje.Mostrar("Debe ingresar el nombre del item.", "Validación", MessageBoxButton.OK, MessageBoxImage.Warning)
            txtNombreItem.Enfocar()
            Return False
        End If

        ' Text that does not parse counts as 0 and is rejected. A unit price that does not parse
        ' also counts as 0 but is accepted.
        Dim cantidad As Decimal = 0
        Decimal.TryParse(txtCantidad.ValordelControl, cantidad)
        If cantidad <= 0 Then
            AlbeNor.PeldenixMensaje.Mostrar("La cantidad debe ser mayor a cero.", "Validación", MessageBoxButton.OK, MessageBoxImage.Warning)
            txtCantidad.Enfocar()
            Return False
        End If

        Dim valorUnitario As Decimal = 0
        Decimal.TryParse(txtValorUnitario.ValordelControl, valorUnitario)
        If valorUnitario < 0 Then
            AlbeNor.PeldenixMensaje.Mostrar("El valor unitario no puede ser negativo.", "Validación", MessageBoxButton.OK, MessageBoxImage.Warning)
            txtValorUnitario.Enfocar()
            Return False
        End If

        Return True

    End Function

    Private Sub LimpiarFranja()
        cmbTipoItem.ValordelControl = ""
        txtNombreItem.ValordelControl = ""
        txtCantidad.ValordelControl = ""
        txtUnidadMedida.ValordelControl = ""
        txtValorUnitario.ValordelControl = ""
        txtValorTotal.ValordelControl = ""
        txtVigencia.ValordelControl = ""
        cmbRubro.ValordelControl = ""
    End Sub

    Private Sub txtCantidad_SaleControl(sender As Object, e As EventArgs)
        CalcularTotalFranja()
    End Sub

    Private Sub txtValorUnitario_SaleControl(sender As Object, e As EventArgs)
        CalcularTotalFranja()
    End Sub

    ''' <summary>
    ''' Only updates the displayed total. Add recomputes the stored ValorTotal itself.
    ''' </summary>
    Private Sub CalcularTotalFranja()
        Dim cantidad As Decimal = 0
        Dim valorUnitario As Decimal = 0
        Decimal.TryParse(txtCantidad.ValordelControl, cantidad)
        Decimal.TryParse(txtValorUnitario.ValordelControl, valorUnitario)
        txtValorTotal.ValordelControl = cantidad * valorUnitario
    End Sub

    ''' <summary>
    ''' Renumbering comes first, so the OrderBy below already sees gap-free Orden values.
    ''' </summary>
    Private Sub RefrescarGrilla()
        ReordenarItems()
        ' Clearing Datos first gives the grid a fresh value on every refresh, even though the
        ' items are the same objects.
        gridItems.Datos = Nothing
        gridItems.Datos = ListaItems.OrderBy(Function(I) I.Orden)
        CalcularTotal()
    End Sub

    Private Sub CalcularTotal()
        Dim total = ListaItems.Sum(Function(x) x.ValorTotal)
        ' For example, a sum of 4500 is shown as "$ 4,500.00", with separators that follow the
        ' current culture.
        txtTotalGeneral.Text = total.ToString("$ #,##0.00")
    End Sub

    ''' <summary>
    ''' Renumbers from 1 with no gaps and keeps the existing relative order. OrderBy is stable, so
    ''' equal values keep list order, and items not yet numbered (0) go last. For example, 1, 3, 4
    ''' after a removal become 1, 2, 3.
    ''' </summary>
    Private Sub ReordenarItems()
        Dim orden As Integer = 1
        For Each item In ListaItems.OrderBy(Function(x) If(x.Orden <= 0, Integer.MaxValue, x.Orden))
            item.Orden = orden
            orden += 1
        Next
    End Sub

    ''' <summary>
    ''' Returns the live list, not a copy, so changes the caller makes show up in the control after
    ''' the next refresh.
    ''' </summary>
    Public Function ObtenerDatos(Optional validarDatos As Boolean = False) As List(Of PeldeFen.SolicitudItemContratacion)
        Return ListaItems
    End Function

    ''' <summary>
    ''' Nothing becomes an empty list. Any other list is adopted as is and renumbered by the
    ''' refresh.
    ''' </summary>
    Public Sub CargarDatos(lista As List(Of PeldeFen.SolicitudItemContratacion))
        If lista Is Nothing Then
            ListaItems = New List(Of PeldeFen.SolicitudItemContratacion)
        Else
            ListaItems = lista
        End If
        RefrescarGrilla()
    End Sub

    Public Sub Limpiar()
        ' Clear works in place, so a list passed earlier to CargarDatos is emptied as well.
        ListaItems.Clear()
        LimpiarTodo()
        RefrescarGrilla()
    End Sub

    ''' <summary>
    ''' Async Sub, so exceptions from either await are caught only by this Try. The lookups load one
    ''' after the other before the first refresh.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            Try
                CrearColumnasGrilla()
                Await CargarTipoItems()
                Await CargarCuentasPresupuestales()
                RefrescarGrilla()
                cargoForm = True
            Catch ex As Exception
                AlbeNor.PeldenixMensaje.Mostrar(ex.Message,
                                                     "Error Cargando Datos",
                                                     MessageBoxButton.OK,
                                                     MessageBoxImage.Error)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The API call runs on the thread pool, and the await resumes on the UI thread before the
    ''' combo's data is set. An error status is shown as a message but does not throw, so loading
    ''' still completes.
    ''' </summary>
    Private Async Function CargarTipoItems() As Task

        Dim apiResp = Await Task.Run(Function() PeldeFen.ApiContratacion.GetTiposItemSolicitud("", "", "", True))

        If apiResp.Item1.Resultado = VelraRo.ApiEstado.OK Then
            Me.cmbTipoItem.ListaDatos = apiResp.Item2
        Else
            AlbeNor.PeldenixMensaje.Mostrar(apiResp.Item1.DetalleTexto(),
                         "Error Cargando Tipos",
                         MessageBoxButton.OK,
                         MessageBoxImage.Error)
        End If

    End Function

    ''' <summary>
    ''' Same pattern as CargarTipoItems, filling the budget combo whose selected item Add reads as a
    ''' CuentaPto.
    ''' </summary>
    Private Async Function CargarCuentasPresupuestales() As Task

        Dim apiResp = Await Task.Run(Function() GarroRa.ApiPresupuesto.GetCuentasPto(True, False))

        If apiResp.Item1.Resultado = VelraRo.ApiEstado.OK Then
            Me.cmbRubro.ListaDatos = apiResp.Item2
        Else
            AlbeNor.PeldenixMensaje.Mostrar(apiResp.Item1.DetalleTexto(),
                         "Error Cargando Cuentas Presupuestales",
                         MessageBoxButton.OK,
                         MessageBoxImage.Error)
        End If

    End Function

End Class
