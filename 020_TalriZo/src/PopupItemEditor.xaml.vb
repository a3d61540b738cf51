' Edits one item of a contracting request in a popup. On load it shows a loading indicator and
' fetches the product list on a background thread for the internal-code lookup. It then either
' creates a blank item or fills the controls from the item the caller supplied. Saving writes the
' control values back into that same ItemResultado instance, stamps dates and the request id, and
' closes the popup with the item. Cancelling closes with Nothing. Callers set SolicitudActual and,
' when editing, ItemResultado before the control loads.
Imports System.Windows
Imports System.Windows.Controls
Imports PeldeFen
Imports ZalvaBex
Imports AlbeNor

Public Class PopupItemEditor

    Public Property SolicitudActual As SolicitudContratacion
    Public Property ItemResultado As SolicitudItemContratacion

    ''' <summary>
    ''' Builds a new column list on each call for the product search in txtCodigoInterno; only
    ''' Nombre is given AutoAncho.
    ''' </summary>
    Public Shared Function ColumnasBusquedaProducto() As ListaColumnaGrilla
        Dim lc As New ListaColumnaGrilla

        lc.Add(New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        lc.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})

        Return lc
    End Function

    ''' <summary>
    ''' Runs only for an item the caller passed in, so ItemResultado is never Nothing here.
    ''' </summary>
    Private Sub CargarInformacion()



        ' A read-only summary line; for example, a ValorUnitario of 1500 is formatted as "$
        ' 1,500.00", with separators following the current culture.
        txtResumen.Text = $"{ItemResultado.NombreItem}  •  Cant: {ItemResultado.Cantidad}  •  V.Unit: {ItemResultado.ValorUnitario:$ #,##0.00}  •  Total: {ItemResultado.ValorTotal:$ #,##0.00}"
        txtCodigoInterno.ValordelControl = ItemResultado.CodigoInterno

        txtDescripcion.ValordelControl = ItemResultado.Descripcion
        txtDetalle.ValordelControl = ItemResultado.Detalle

        ' Zero values show as empty text rather than "0"; saving empty text parses back to 0, so
        ' the two values round-trip.
        txtPrecioIndicativo.ValordelControl = If(ItemResultado.PrecioIndicativo > 0, ItemResultado.PrecioIndicativo.ToString(), "")
        txtDocumentoCDP.ValordelControl = If(ItemResultado.IdDocumentoCDP > 0, ItemResultado.IdDocumentoCDP.ToString(), "")

        txtProyectoCodigo.ValordelControl = ItemResultado.ProyectoCodigo
        txtProyectoNombre.ValordelControl = ItemResultado.ProyectoNombre
        txtRubroProyectoCodigo.ValordelControl = ItemResultado.RubroProyectoCodigo
        txtCodigoCUBS.ValordelControl = ItemResultado.CodigoCUBS
        txtCodigoSICE.ValordelControl = ItemResultado.CodigoSICE

        txtObservaciones.ValordelControl = ItemResultado.Observaciones

        chkRequiereAsociacion.IsChecked = ItemResultado.RequiereAsociacionAlmacen



        ' A blank catalog id leaves the combo at whatever it already shows.
        If (Not String.IsNullOrWhiteSpace(ItemResultado.IdCatalagoElementoAlmacen)) Then
            cmbCatalogoAlmacen.ValordelControl = ItemResultado.IdCatalagoElementoAlmacen
        End If

    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As RoutedEventArgs)
        ' Nothing tells the caller the edit was cancelled; the item is unchanged because values
        ' are copied into it only on save.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)

        Dim precioIndicativo As Decimal = 0
        ' TryParse leaves 0 on failure, so unparsable or empty text is stored as 0.
        Decimal.TryParse(txtPrecioIndicativo.ValordelControl, precioIndicativo)

        Dim cdpDocID As Integer = 0

        Integer.TryParse(txtDocumentoCDP.ValordelControl, cdpDocID)

        ' A blank Id marks a new item: it gets a creation date only if it has none yet, and is
        ' made active.
        If (String.IsNullOrWhiteSpace(ItemResultado.Id)) Then

            If ItemResultado.FechaCreacion = Nothing Then
                ItemResultado.FechaCreacion = Now
            End If

            ItemResultado.Activo = True

        End If

        ItemResultado.FechaActualizacion = Now

        If (SolicitudActual IsNot Nothing) Then
            ItemResultado.SolicitudId = SolicitudActual.Id

        End If

        ItemResultado.CodigoInterno = txtCodigoInterno.ValordelControl
        ItemResultado.Descripcion = txtDescripcion.ValordelControl
        ItemResultado.Detalle = txtDetalle.ValordelControl
        ItemResultado.PrecioIndicativo = precioIndicativo
        ItemResultado.IdDocumentoCDP = cdpDocID
        ItemResultado.ProyectoCodigo = txtProyectoCodigo.ValordelControl
        ItemResultado.ProyectoNombre = txtProyectoNombre.ValordelControl
        ItemResultado.RubroProyectoCodigo = txtRubroProyectoCodigo.ValordelControl
        ItemResultado.CodigoCUBS = txtCodigoCUBS.ValordelControl
        ItemResultado.CodigoSICE = txtCodigoSICE.ValordelControl
        ItemResultado.RequiereAsociacionAlmacen = chkRequiereAsociacion.IsChecked.Value
        ' Cleared first so that an emptied combo removes any earlier catalog association.
        ItemResultado.IdCatalagoElementoAlmacen = Nothing

        If Not String.IsNullOrWhiteSpace(cmbCatalogoAlmacen.ValordelControl) Then
            ItemResultado.IdCatalagoElementoAlmacen = cmbCatalogoAlmacen.ValordelControl
        End If

        ItemResultado.Observaciones = txtObservaciones.ValordelControl


        ' Returns the same instance it changed, so a caller holding the original reference already
        ' sees the edits.
        PeldenixVentana.Cerrar(ItemResultado, Me)

    End Sub

    Private Async Function CargarProductos() As Task

        ' Keeps the blocking API call off the UI thread; the result pairs a status with the
        ' product list.
        Dim res = Await Task.Run(Function()
                                     Return ApiFacturacion.GetProductos(Nothing, True, Nothing, Nothing, 0, 0, 0, 0, Nothing, Nothing, Nothing)

                                 End Function)

        If res.Item1.Resultado = VelraRo.ApiEstado.OK Then

            ' On a non-OK status the lookup list stays unset and only the error detail is shown.
            txtCodigoInterno.ListaDatos = res.Item2
        Else
            AlbeNor.PeldenixMensaje.Mostrar(res.Item1.DetalleTexto, "Error Cargando Productos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If


    End Function

    ''' <summary>
    ''' An Async Sub event handler: Finally removes the loading indicator even when the fetch
    ''' throws.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)


        Try
            AlbeNor.PeldenixCargando.SetCargando(Me, "Cargando Productos...")
            Await CargarProductos()
        Catch ex As Exception
            AlbeNor.PeldenixMensaje.Mostrar(ex.Message, "Error Cargando Productos", MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            AlbeNor.PeldenixCargando.RemoveCargando(Me)
        End Try

        txtCodigoInterno.ColumnasBusqueda = ColumnasBusquedaProducto()

        ' No item was supplied, so the popup starts from a blank one that saving will fill.
        If ItemResultado Is Nothing Then
            ItemResultado = New SolicitudItemContratacion
        Else


            CargarInformacion()
        End If

    End Sub
End Class
