' Collects the settings for importing documents: sales or purchase type, voucher, payment form,
' due date and office. On first load it fetches vouchers, payment forms and offices one after
' another behind a loading overlay on FormPadre, then fills in defaults. The full voucher and
' payment-form lists stay in fields, and the filter methods copy the sales or purchase subset into
' the pickers. Through IValues, ValidateValues flags empty pickers and GetValues returns the
' current choices, which may be Nothing if validation was skipped.
Imports RenraVik
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports AlbeNor
Public Class ctrlDatosImportarDocumentos
    Implements AlbeNor.IValues

    ''' <summary>
    ''' Receives the loading overlay, so it must be set before the control's Loaded event fires.
    ''' </summary>
    Public FormPadre As UserControl
    ''' <summary>
    ''' Read by Transaccion to decide whether the user may pick an office other than the login
    ''' office.
    ''' </summary>
    Public PermitirOficinaDiferente As Boolean
    ''' <summary>
    ''' Set at the end of the first load, so a later Loaded event neither refetches the lists nor
    ''' resets the user's choices.
    ''' </summary>
    Public cargoForm As Boolean

    ''' <summary>
    ''' Filtering never changes these lists and only assigns subsets to the pickers, so switching
    ''' type can always rebuild from the full set.
    ''' </summary>
    Private ListaFormasPago As New List(Of ZalvaBex.FormaPago)
    Private ListaComprobantes As New List(Of ElreNor.Comprobante)
    Private Sub Transaccion()
        txbOficina.IsEnabled = PermitirOficinaDiferente

    End Sub
    Private Sub FiltrarFormasPago()
        ' The selection is cleared before the list is swapped, so a form that belongs only to the
        ' other document type cannot stay selected.
        txbFormaPago.ValordelControl = Nothing
        If rbtVentas.IsChecked Then
            txbFormaPago.ListaDatos = Me.ListaFormasPago.Where(Function(f) f.Ventas_FP).ToList
        Else
            txbFormaPago.ListaDatos = Me.ListaFormasPago.Where(Function(f) f.Compras_FP).ToList

        End If
    End Sub
    Private Sub FiltrarComprobantes()
        Dim idNumFormato = If(rbtVentas.IsChecked, 6, 7)
        ' Clearing happens before the list changes, so a voucher with the other format number is
        ' not left selected.
        txbComprobante.ValordelControl = Nothing
        txbComprobante.ListaDatos = ListaComprobantes.Where(Function(c) c.NumeroFormato = idNumFormato).ToList

    End Sub
    Private Sub FiltrarOpciones()
        ' Both pickers are reset, so any earlier choice of voucher or payment form is lost.
        FiltrarComprobantes()
        FiltrarFormasPago()
    End Sub

    Private Sub txbFormaPago_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        ' When no item is selected, the due date keeps its previous value.
        If Not IsNothing(txbFormaPago.ItemSeleccionado) Then
            Dim fp = DirectCast(txbFormaPago.ItemSeleccionado, ZalvaBex.FormaPago)
            ' Counts from Parametros.FechaTrabajo. For example, DiasPago =
            ' 30 gives the work date plus 30 days.
            txbFechaVence.ValordelControl = Parametros.FechaTrabajo.AddDays(fp.DiasPago)

        End If


    End Sub

    Public Function GetValues() As IDictionary Implements AlbeNor.IValues.GetValues
        Dim dic = New Dictionary(Of String, Object)

        dic.Add("tipoDoc", If(rbtVentas.IsChecked, "VE", "CO"))
        ' This is the selected voucher object, while the other entries hold control values.
        dic.Add("comprobante", txbComprobante.ItemSeleccionado)
        dic.Add("formaPago", txbFormaPago.ValordelControl)
        dic.Add("fechaVence", txbFechaVence.ValordelControl)
        dic.Add("oficina", txbOficina.ValordelControl)

        Return dic

    End Function

    Public Function ValidateValues() As Boolean Implements AlbeNor.IValues.ValidateValues
        Dim esValido As Boolean = True
        ' Each check runs on its own, so every empty picker is marked at once. Flags are only ever
        ' set to True here.
        If IsNothing(txbComprobante.ItemSeleccionado) Then
            esValido = False
            txbComprobante.TieneErrorControl = True
        End If
        If IsNothing(txbFormaPago.ItemSeleccionado) Then
            esValido = False
            txbFormaPago.TieneErrorControl = True
        End If
        If IsNothing(txbOficina.ItemSeleccionado) Then
            esValido = False
            txbOficina.TieneErrorControl = True
        End If

        Return esValido
    End Function

    Private Async Function CargarCompobantes() As Task(Of Boolean)
        ' The call runs off the UI thread and asks only for vouchers of the login office.
        Dim rec = Await Task.Run(Function() ElreNor.ApiContabilidad.GetComprobante(Nothing, 0, Parametros.OficinaIngreso.Codigo, True, 0, False, False))
        ' On failure the old list is kept and True is still returned, so the loading sequence goes
        ' on.
        If rec.Item1.Resultado = VelraRo.ApiEstado.OK Then
            ListaComprobantes = rec.Item2
        Else
            AlbeNor.PeldenixMensaje.Mostrar(rec.Item1.DetalleTexto, "Error consultando comprobantes", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            Transaccion()
            ' The loads run in order. The overlay text changes between them and the overlay is
            ' removed only after all three finish.
            AlbeNor.PeldenixCargando.SetCargando(FormPadre, "Cargando Comprobantes...")
            Await CargarCompobantes()

            AlbeNor.PeldenixCargando.SetText("Cargando Formas de Pago...", FormPadre)
            Await CargarFormasPago()

            AlbeNor.PeldenixCargando.SetText("Cargando Oficinas...", FormPadre)
            Await CargarOficinas()
            AlbeNor.PeldenixCargando.RemoveCargando(FormPadre)

            ' Defaults are set once the lists are loaded: sales type, the login office and the
            ' work date as the due date.
            rbtVentas.IsChecked = True
            txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
            txbFechaVence.ValordelControl = Parametros.FechaTrabajo
            txbComprobante.Enfocar()
            cargoForm = True

        End If

    End Sub
    Private Async Function CargarOficinas() As Task(Of Boolean)
        Dim rec = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0L, False))
        If rec.Item1.Resultado = VelraRo.ApiEstado.OK Then
            txbOficina.ListaDatos = rec.Item2
        Else
            AlbeNor.PeldenixMensaje.Mostrar(rec.Item1.DetalleTexto, "Error Consultando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)

        End If
        Return True
    End Function
    Private Async Function CargarFormasPago() As Task(Of Boolean)
        ' Payment forms are also restricted to the login office code.
        Dim rec = Await Task.Run(Function() ZalvaBex.ApiFacturacion.GetFormaPago(0, True, Nothing, Nothing, Parametros.OficinaIngreso.Codigo))
        If rec.Item1.Resultado = VelraRo.ApiEstado.OK Then
            Me.ListaFormasPago = rec.Item2

        Else
            AlbeNor.PeldenixMensaje.Mostrar(rec.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)

        End If
        Return True
    End Function


End Class
