' Adds "remove item" actions to the payment-method, other-discount and other-charge grids, and
' keeps the popup's payment totals in step with them. Each action reads the grid's selected
' DocumentoOtros and removes it from the matching list. It then rebinds the grid and refreshes the
' summary boxes through MostarFaltante. The amount still to pay is the sign-adjusted invoice total
' plus charges minus discounts, less the sum of payment methods. The checkbox handlers switch the
' installment controls and choose whether the installment term is counted in months or days.
Imports System.Windows
Imports System.Windows.Media.Imaging
Imports DevExpress.Xpf.Bars
Imports ZalvaBex
Imports AlbeNor

Partial Public Class frmPopupDatosDocumento
    Inherits System.Windows.Controls.UserControl


    ''' <summary>
    ''' Each of the three grids gets a button with the same caption and delete icon, loaded from the
    ''' AlbeNor assembly by a relative pack URI; only the target grid and handler differ.
    ''' </summary>
    Private Sub CrearBotonesGrillas()
        Dim menuQuitarFormasPago As New BarButtonItem
        menuQuitarFormasPago.Content = "Quitar Item"
        menuQuitarFormasPago.Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        AddHandler menuQuitarFormasPago.ItemClick, AddressOf MenuQuitarFormasPago_ItemClick
        gridMediosPago.AccionesMenu.Add(menuQuitarFormasPago)

        Dim menuQuitarOtrosDesctos As New BarButtonItem
        menuQuitarOtrosDesctos.Content = "Quitar Item"
        menuQuitarOtrosDesctos.Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        AddHandler menuQuitarOtrosDesctos.ItemClick, AddressOf MenuQuitarOtrosDesctos_ItemClick
        gridOtrosDesctos.AccionesMenu.Add(menuQuitarOtrosDesctos)

        Dim menuQuitarOtrosCargos As New BarButtonItem
        menuQuitarOtrosCargos.Content = "Quitar Item"
        menuQuitarOtrosCargos.Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        AddHandler menuQuitarOtrosCargos.ItemClick, AddressOf MenuQuitarOtrosCargos_ItemClick
        gridOtrosCargos.AccionesMenu.Add(menuQuitarOtrosCargos)
    End Sub

    ''' <summary>
    ''' With no selection, DirectCast passes Nothing through and QuitarOtrosCargos does nothing.
    ''' </summary>
    Private Sub MenuQuitarOtrosCargos_ItemClick(sender As Object, e As ItemClickEventArgs)
        Dim otrosCargos = DirectCast(gridOtrosCargos.ItemSeleccionado, DocumentoOtros)
        QuitarOtrosCargos(otrosCargos)
    End Sub

    ''' <summary>
    ''' Removal happens only after the user answers Yes. The lambda matches with Is, so it finds the
    ''' selected instance by reference, and First throws if that instance is no longer in the list.
    ''' </summary>
    Private Sub QuitarOtrosCargos(otrosCargos As DocumentoOtros)
        If Not IsNothing(otrosCargos) Then
            If PeldenixMensaje.Mostrar("¿Esta seguro que desea eliminar el item seleccionado?", "Confirmacion", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then
                Dim posicion = ListaOtrosCargos.IndexOf(otrosCargos)
                ListaOtrosCargos.Remove(ListaOtrosCargos.First(Function(det) det Is otrosCargos))
                ' Clearing Datos first means the same list reference is assigned again as a new
                ' value, so the grid shows the list without the removed row.
                gridOtrosCargos.Datos = Nothing
                gridOtrosCargos.Datos = ListaOtrosCargos
                ' MostarFaltante recomputes the amount still to pay and all three totals, so
                ' changed charges flow into the invoice total.
                MostarFaltante()
            End If
        End If
    End Sub

    Private Sub MenuQuitarOtrosDesctos_ItemClick(sender As Object, e As ItemClickEventArgs)
        Dim otrosDesctos = DirectCast(gridOtrosDesctos.ItemSeleccionado, DocumentoOtros)
        QuitarOtrosDesctos(otrosDesctos)
    End Sub

    Private Sub QuitarOtrosDesctos(otrosDesctos As DocumentoOtros)
        If Not IsNothing(otrosDesctos) Then
            If PeldenixMensaje.Mostrar("¿Esta seguro que desea eliminar el item seleccionado?", "Confirmacion", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then
                Dim posicion = ListaOtrosDescuentos.IndexOf(otrosDesctos)
                ListaOtrosDescuentos.Remove(ListaOtrosDescuentos.First(Function(det) det Is otrosDesctos))
                gridOtrosDesctos.Datos = Nothing
                gridOtrosDesctos.Datos = ListaOtrosDescuentos
                ' The result is not stored; MostarFaltante below recomputes the same figure and
                ' shows it.
                CalcularFaltanteFormasPago()
                MostarFaltante()
            End If
        End If
    End Sub

    Private Sub MenuQuitarFormasPago_ItemClick(sender As Object, e As ItemClickEventArgs)
        Dim formaPago = DirectCast(gridMediosPago.ItemSeleccionado, DocumentoOtros)
        QuitarFormaPago(formaPago)
    End Sub

    ''' <summary>
    ''' Unlike charges and discounts, removing a payment method asks for no confirmation.
    ''' </summary>
    Private Sub QuitarFormaPago(formaPago As DocumentoOtros)
        If Not IsNothing(formaPago) Then
            Dim posicion = ListaMediosPago.IndexOf(formaPago)
            ListaMediosPago.Remove(ListaMediosPago.First(Function(det) det Is formaPago))
            gridMediosPago.Datos = Nothing
            gridMediosPago.Datos = ListaMediosPago
            CalcularFaltanteFormasPago()
            MostarFaltante()
        End If
    End Sub

    ''' <summary>
    ''' Prefills the discount third-party box with the document's third party and establishment;
    ''' nothing happens while no document is loaded.
    ''' </summary>
    Private Sub CargarDatosDesctos()
        If Not IsNothing(DocumentoActual) Then
            txbNombreTerceroDesctos.SetValorConAuxiliar(DocumentoActual.Tercero, DocumentoActual.TerceroEstablecimiento)
        End If
    End Sub

    ''' <summary>
    ''' Prefills the charges third-party box in the same way as the discounts box.
    ''' </summary>
    Private Sub CargarDatosOtrosCargos()
        If Not IsNothing(DocumentoActual) Then
            txbTerceroOtrosCargos.SetValorConAuxiliar(DocumentoActual.Tercero, DocumentoActual.TerceroEstablecimiento)
        End If
    End Sub

    ''' <summary>
    ''' Sets the document number, and sets the amount field to what remains to be paid. Clears the
    ''' third-party receivables flag and the payable selection.
    ''' </summary>
    Private Sub CargarDatosDocumento()
        If Not IsNothing(DocumentoActual) Then
            txbDocumento.ValordelControl = DocumentoActual.NumComprobante
            txbValor.ValordelControl = CalcularFaltanteFormasPago()
            TerceroTieneCuentasPorCobrar = Nothing
            SeleccionCxP = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Installment mode locks the due date and amount, disables adding payment methods and copies
    ''' the document due date to the installment due date. Checking chbPlazoMeses raises its Checked
    ''' handler, which sets the term to 1 month.
    ''' </summary>
    Private Sub ChbManejaCuotas_Checked(sender As Object, e As RoutedEventArgs)
        chbPlazoMeses.Visibility = Visibility.Visible
        cardCuotas.Visibility = Visibility.Visible
        dtpFechaVence.SoloLectura = True
        txbValor.SoloLectura = True
        btnAgregarMedioPago.IsEnabled = False
        chbPlazoMeses.IsChecked = True
        dtpFechaVenceCuota.ValordelControl = dtpFechaVence.ValordelControl
    End Sub

    ''' <summary>
    ''' Reverses installment mode. Unchecking chbPlazoMeses raises its Unchecked handler, which
    ''' resets the term to 30 days even though the box is already collapsed.
    ''' </summary>
    Private Sub ChbManejaCuotas_Unchecked(sender As Object, e As RoutedEventArgs)
        chbPlazoMeses.Visibility = Visibility.Collapsed
        cardCuotas.Visibility = Visibility.Collapsed
        dtpFechaVence.SoloLectura = False
        txbValor.SoloLectura = False
        chbPlazoMeses.IsChecked = False
        btnAgregarMedioPago.IsEnabled = True
    End Sub

    ''' <summary>
    ''' Sum over an empty list gives 0, so with no payment methods the full invoice total is still
    ''' owed.
    ''' </summary>
    Private Function CalcularTotalFormasPago() As Decimal
        Dim total = ListaMediosPago.Sum(Function(p) p.Valor)
        Return total
    End Function

    Private Function CalcularTotalDescuentos() As Decimal
        Dim total As Decimal = 0
        total = ListaOtrosDescuentos.Sum(Function(p) p.Valor)
        Return total
    End Function
    Private Function CalcularTotalOtrosCargos() As Decimal
        Dim total As Decimal = 0
        total = ListaOtrosCargos.Sum(Function(p) p.Valor)
        Return total
    End Function

    ''' <summary>
    ''' Needs DocumentoActual set. Example: ValorTotalFactura 1000 with ValoresEnNegativo becomes
    ''' -1000; charges 50 and discounts 20 give -970, returned as 970. The result is never negative.
    ''' </summary>
    Private Function CalcularTotalFactura() As Decimal
        Dim valorFactura As Decimal = ValorTotalFactura
        If DocumentoActual.ValoresEnNegativo Then
            valorFactura = valorFactura * (-1)
        End If
        Dim totalfactura As Decimal = valorFactura + CalcularTotalOtrosCargos() - CalcularTotalDescuentos()
        If totalfactura < 0 Then
            totalfactura = totalfactura * (-1)
        End If
        Return totalfactura
    End Function

    ''' <summary>
    ''' This can go negative when payments exceed the total. For example, a total of 970 with 1000
    ''' in payments gives -30.
    ''' </summary>
    Private Function CalcularFaltanteFormasPago() As Decimal
        Dim faltante = CalcularTotalFactura() - CalcularTotalFormasPago()
        Return faltante
    End Function
    ''' <summary>
    ''' Debits minus credits, plus charges, minus discounts, floored at zero. Example: D 500, C 100,
    ''' charges 20, discounts 40 give 380, while D 100 and C 500 give 0.
    ''' </summary>
    Private Function CalcularFaltanteEntradas() As Decimal
        Dim valorMov As Decimal = DocumentoActual.Movimientos.Where(Function(t) t.DC = "D").Sum(Function(s) s.ValorTotal)
        Dim valorMovCR As Decimal = DocumentoActual.Movimientos.Where(Function(t) t.DC = "C").Sum(Function(s) s.ValorTotal)
        Dim valorOtrosCargos As Decimal = ListaOtrosCargos.Sum(Function(s) s.Valor)
        Dim valorOtrosDescuentos As Decimal = ListaOtrosDescuentos.Sum(Function(s) s.Valor)
        Dim total As Decimal = valorMov - valorMovCR + valorOtrosCargos - valorOtrosDescuentos
        If total <= 0 Then
            total = 0
        End If
        Return total

    End Function
    ''' <summary>
    ''' Mirror of CalcularFaltanteEntradas: the movement balance is negated, charges are subtracted
    ''' and discounts added. Example: D 100, C 500, charges 20, discounts 40 give 400 - 20 + 40 =
    ''' 420. Results at or below zero become 0.
    ''' </summary>
    Private Function CalcularFaltanteSalidas() As Decimal
        Dim valorMov As Decimal = DocumentoActual.Movimientos.Where(Function(t) t.DC = "D").Sum(Function(s) s.ValorTotal)
        Dim valorMovCR As Decimal = DocumentoActual.Movimientos.Where(Function(t) t.DC = "C").Sum(Function(s) s.ValorTotal)
        Dim valorOtrosCargos As Decimal = ListaOtrosCargos.Sum(Function(s) s.Valor)
        Dim valorOtrosDescuentos As Decimal = ListaOtrosDescuentos.Sum(Function(s) s.Valor)
        Dim total As Decimal = (valorMov - valorMovCR) * -1 - valorOtrosCargos + valorOtrosDescuentos
        If total <= 0 Then
            total = 0
        End If
        Return total
    End Function
    ''' <summary>
    ''' Each call sums its list again, so the four boxes always match the current lists.
    ''' </summary>
    Private Sub MostarFaltante()
        txbValor.ValordelControl = CalcularFaltanteFormasPago()
        txbTotalMediosPago.ValordelControl = CalcularTotalFormasPago()
        txbTotalOtrosDescuentos.ValordelControl = CalcularTotalDescuentos()
        txbTotalOtrosCargos.ValordelControl = CalcularTotalOtrosCargos()
    End Sub

    ''' <summary>
    ''' Switching to months sets a default term of 1, and the caption and label text change to
    ''' match.
    ''' </summary>
    Private Sub ChbPlazoMeses_Checked(sender As Object, e As RoutedEventArgs)
        txbPlazoCuota.ValordelControl = 1
        chbPlazoMeses.Content = "Plazo en Meses"
        lbTextoCuotaMeses.Text = "Plazo de cada" & vbNewLine & "Cuota (Meses)"
    End Sub

    ''' <summary>
    ''' Switching to days sets a default term of 30.
    ''' </summary>
    Private Sub ChbPlazoMeses_Unchecked(sender As Object, e As RoutedEventArgs)
        txbPlazoCuota.ValordelControl = 30
        chbPlazoMeses.Content = "Plazo en Días"
        lbTextoCuotaMeses.Text = "Plazo de cada" & vbNewLine & "Cuota (Días)"
    End Sub
End Class
