' Edits the billing settings of the Comprobante held in ComprobanteActual: default payment method
' and customer, legal message, three check-box flags and the report font. On load it sets font
' defaults, fetches the payment-method and customer lists in the background behind a loading
' indicator, and only then copies the stored values into the controls. The font controls call
' AplicarEstiloTexto, which restyles the rich-text editor. Accept writes the controls back into
' the same instance and closes with it, while Cancel closes with Nothing.
Imports System.Windows
Imports System.Windows.Controls
Imports DevExpress.Xpf.Editors
Imports DevExpress.XtraRichEdit.API.Native
Imports ElreNor
Imports AlbeNor


''' <summary>
''' Lógica de interacción para frmComprobanteDefinicionFacturacion.xaml
''' </summary>
Partial Public Class frmComprobanteDefinicionFacturacion
    Inherits UserControl

    ''' <summary>
    ''' Shared state: it is read into the controls on load and written back on accept, and a caller
    ''' can assign its own instance beforehand to edit it.
    ''' </summary>
    Public Property ComprobanteActual As New Comprobante

    Private Sub CbxFuente_SelectedIndexChanged(sender As Object, e As RoutedEventArgs)
        AplicarEstiloTexto()
    End Sub

    Private Sub ComboBoxEdit_SelectedIndexChanged(sender As Object, e As RoutedEventArgs)
        AplicarEstiloTexto()
    End Sub

    Private Sub CbxFuenteTamaño_EditValueChanged(sender As Object, e As EditValueChangedEventArgs)
        AplicarEstiloTexto()
    End Sub

    ''' <summary>
    ''' Applies the chosen font to the editor's default character properties and to every character
    ''' style, with styles set 1.5 points above the base size, so a size of 7 gives 8.5.
    ''' </summary>
    Private Sub AplicarEstiloTexto()

        Dim strNombreFuente As String = Convert.ToString(Me.cbxFuente.EditValue)
        Dim dbTamañoFuentegeneral As Double = 0
        Me.RichEditControl1.Document.DefaultCharacterProperties.FontName = strNombreFuente
        Double.TryParse(Me.cbxFuenteTamaño.EditValue, dbTamañoFuentegeneral)

        ' A blank or non-numeric size leaves 0 after TryParse, so the editor's current default
        ' size is kept and used as the base instead: a default of 11 gives styles of 12.5.
        If dbTamañoFuentegeneral > 0 Then
            Me.RichEditControl1.Document.DefaultCharacterProperties.FontSize = CSng(dbTamañoFuentegeneral)
        Else
            dbTamañoFuentegeneral = Me.RichEditControl1.Document.DefaultCharacterProperties.FontSize
        End If

        For Each ItemCopy As CharacterStyle In Me.RichEditControl1.Document.CharacterStyles
            ItemCopy.FontName = strNombreFuente
            ItemCopy.FontSize = dbTamañoFuentegeneral + 1.5
        Next

    End Sub

    ''' <summary>
    ''' Rewrites the box with the size actually applied, so an invalid entry reverts when the field
    ''' loses focus.
    ''' </summary>
    Private Sub CbxFuenteTamaño_LostFocus(sender As Object, e As RoutedEventArgs)
        Me.cbxFuenteTamaño.EditValue = Me.RichEditControl1.Document.DefaultCharacterProperties.FontSize
    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub BtnAceptar_Click(sender As Object, e As RoutedEventArgs)

        ' The properties are passed ByRef, so VB copies the parse result back, and unparseable
        ' text stores 0 instead of keeping the old value.
        Short.TryParse(Me.txbFormaPagoPredefinida.ValordelControl, Me.ComprobanteActual.FormaPagoPredeterminada)
        Long.TryParse(Me.txbClientePredefinido.ValordelControl, Me.ComprobanteActual.TerceroPredeterminado)
        Me.ComprobanteActual.MensajeLegal = Me.richMsjAvisoLegal.ValordelControl
        Me.ComprobanteActual.RellenaZeros = Me.chxRellenarConCeros.IsChecked
        Me.ComprobanteActual.RedondeaIVA = Me.chxRedondeaIva.IsChecked
        Me.ComprobanteActual.MostrarTotalItemsFactura = Me.chbMuestraTotalItems.IsChecked
        Me.ComprobanteActual.TipoFuenteReporte = Me.cbxFuente.EditValue.ToString()
        Me.ComprobanteActual.TamañoFuenteReporte = Me.cbxFuenteTamaño.EditValue

        PeldenixVentana.Cerrar(Me.ComprobanteActual, Me)

    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        Me.cbxFuente.EditValue = "Arial"
        Me.cbxFuenteTamaño.EditValue = 7

        'CARGAR
        Call PeldenixCargando.SetCargando(Me, "Cargando...")

        PeldenixCargando.SetText("Cargando Formas Pago", Me)

        ' Both lists are loaded before the stored values are assigned below, so the selector
        ' controls already hold their data when they receive an id.
        Await Me.CargarFormasPago()

        PeldenixCargando.SetText("Cargando Clientes", Me)
        Await Me.CargarTerceros()

        PeldenixCargando.RemoveCargando(Me)

        'CARGAR DATOS
        Me.txbFormaPagoPredefinida.ValordelControl = Me.ComprobanteActual.FormaPagoPredeterminada
        Me.txbClientePredefinido.ValordelControl = Me.ComprobanteActual.TerceroPredeterminado
        Me.richMsjAvisoLegal.ValordelControl = Me.ComprobanteActual.MensajeLegal
        Me.chxRellenarConCeros.IsChecked = Me.ComprobanteActual.RellenaZeros
        Me.chxRedondeaIva.IsChecked = Me.ComprobanteActual.RedondeaIVA
        Me.chbMuestraTotalItems.IsChecked = Me.ComprobanteActual.MostrarTotalItemsFactura

        If Not String.IsNullOrWhiteSpace(Me.ComprobanteActual.TipoFuenteReporte) Then
            Me.cbxFuente.EditValue = Me.ComprobanteActual.TipoFuenteReporte
        End If

        ' A stored size of zero or less falls back to the same 7 used as the initial default.
        If Me.ComprobanteActual.TamañoFuenteReporte > 0 Then
            Me.cbxFuenteTamaño.EditValue = Me.ComprobanteActual.TamañoFuenteReporte
        Else
            Me.cbxFuenteTamaño.EditValue = 7
        End If

    End Sub

    Private Async Function CargarFormasPago() As Task(Of Boolean)

        ' Task.Run keeps the API call off the UI thread, and after Await execution resumes on the
        ' UI thread, where ListaDatos is set.
        Dim respuesta = Await Task.Run(Function() ZalvaBex.ApiFacturacion.GetFormaPago(0, Nothing, Nothing, Nothing, 0))

        If respuesta.Item1.Resultado = VelraRo.ApiEstado.OK Then
            Me.txbFormaPagoPredefinida.ListaDatos = respuesta.Item2
        Else
            AlbeNor.PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error consultando las formas de pago", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        ' Returns True in both branches, so a failed query only shows a message and loading
        ' continues with the next step.
        Return True

    End Function

    Private Async Function CargarTerceros() As Task(Of Boolean)

        ' Follows the same pattern as CargarFormasPago, here for the customer list.
        Dim respuesta = Await Task.Run(Function() BelneLio.ApiGeneral.GetTercero(0L, Nothing, Nothing))

        Dim clientes As List(Of BelneLio.Cliente)
        If respuesta.Item1.Resultado = VelraRo.ApiEstado.OK Then
            clientes = respuesta.Item2
            Me.txbClientePredefinido.ListaDatos = clientes
        Else
            AlbeNor.PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error consultando los terceros", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function

End Class
