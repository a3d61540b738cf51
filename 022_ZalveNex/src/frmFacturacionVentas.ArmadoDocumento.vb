' Assembles the inventory document that this billing form edits, and keeps its totals in step with
' its movement list. GetDocumento copies the selected third party, office, warehouse, cost center,
' dates, numbering, currency and return references from the form controls into the shared
' DocumentoActual, then returns that same instance. CalcularTotales sums
' DocumentoActual.Movimientos into the total labels and into the document's value fields.
' QuitarMovimiento removes a movement, renumbers the rest and rebinds the grid, then calls
' CalcularNumeroItemMov, which in turn recalculates totals. The small predicates choose behaviour
' from TipoDoc and ResolucionActual.TipoFactura.
Imports System.Windows
Imports System.Windows.Controls
Imports DevExpress.XtraEditors
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports
Imports DevExpress.XtraReports.UI
Imports Newtonsoft.Json
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports BelneLio
Imports PeldenixApiInventarios
Imports RenraVik
Imports DradeNo
Imports AlbeNor
Imports AlbeNor.Controles
Imports AlbeNor.Enums
Imports ZentaVo
Imports AlbeNor.Transversales
Imports BelveRo
Imports System.Data
Imports PeldenixApiLogistica
Imports System.Data.OleDb
Imports PeldenixOffline

Partial Public Class frmFacturacionVentas
    Inherits UserControl
    Implements IObserver

#Region "Funciones"

    ''' <summary>
    ''' Changes DocumentoActual in place rather than building a copy, so callers and the form share
    ''' one object. Type, numbering and resolution fields are only written while Secuencial is 0; a
    ''' document with a nonzero Secuencial keeps the values it already had.
    ''' </summary>
    Private Function GetDocumento() As DocumentoInventario
        Dim tercero As ClientesEstabConsulta = txbTercero.ItemSeleccionado
        ' With no third party selected, both the identification and the establishment are reset to
        ' 0.
        If Not IsNothing(tercero) Then
            DocumentoActual.Tercero = tercero.Identificacion
            DocumentoActual.TerceroEstablecimiento = CShort(tercero.Establecimiento)
        Else
            DocumentoActual.Tercero = 0
            DocumentoActual.TerceroEstablecimiento = 0
        End If

        DocumentoActual.Oficina = CByte(Parametros.OficinaIngreso.Codigo)
        ' Bodega is only copied when the license handles inventory; otherwise it keeps its
        ' previous value.
        If Parametros.ConfiguracionLicencia.ManejaInventario Then
            DocumentoActual.Bodega = pnlMovimiento.Bodega

        End If
        DocumentoActual.CC = pnlMovimiento.CentroCosto
        DocumentoActual.Vendedor = txbVendedor.ValordelControl

        DocumentoActual.Comentario = txbComentario.ValordelControl
        DocumentoActual.TRM = txbTrm.ValordelControl

        If DocumentoActual.Secuencial = 0 Then
            DocumentoActual.TipoComprobante = ComprobanteActual.TipoComprobante
            DocumentoActual.IdTipoComprobante = CShort(ComprobanteActual.IdComprobante)
            ' CO always takes the comprobante's next number. Other types use the typed number
            ' unless numbering is automatic.
            If ComprobanteActual.NumeroAutomatica Or TipoDoc = "CO" Then
                DocumentoActual.SecComprobante = ComprobanteActual.NumeroSiguiente
            Else
                DocumentoActual.SecComprobante = CInt(txbNumero.ValordelControl)
            End If
            ' A DS document is stored with document type CO.
            DocumentoActual.TipoDocumento = If(TipoDoc = "DS", "CO", TipoDoc)
            If Not IsNothing(ResolucionActual) Then
                DocumentoActual.Prefijo = ResolucionActual.Prefijo
                DocumentoActual.ResolucionSecuencial = ResolucionActual.Secuencia
                DocumentoActual.NumeroResolucion = ResolucionActual.Resolucion
            End If
        End If

        DocumentoActual.FechaDocumento = txbFechaDocumento.ValordelControl
        ' Only purchase documents keep a separate invoice date. All others copy the document date.
        If EsDocumentoDeCompra() Then

            DocumentoActual.FechaFactura = txbFechaFactura.ValordelControl
        Else
            DocumentoActual.FechaFactura = DocumentoActual.FechaDocumento
        End If

        ' The movement count goes through CShort, so it must fit in a Short.
        DocumentoActual.TotalMovimientos = CShort(DocumentoActual.Movimientos.Count)

        DocumentoActual.ValorConsumo = DocumentoActual.Movimientos.Sum(Function(m) m.VrNoBase)
        If TipoDoc = "VE" Then
            DocumentoActual.OrdenDIAN = txbOrdenDIAN.ValordelControl
        End If

        Dim OpcionSelecionada As ComboBoxItem = cbxTipoDocumentoElectronico.SelectedItem

        If Not IsNothing(OpcionSelecionada) Then
            Dim parsedvalue As String = OpcionSelecionada.Tag.ToString
            ' The property is passed ByRef. A Tag that is not an integer leaves
            ' TipoFacturaElectronica at 0.
            Integer.TryParse(parsedvalue, DocumentoActual.TipoFacturaElectronica)
        Else
            DocumentoActual.TipoFacturaElectronica = 0

        End If

        ' The currency is only overwritten when the license, the inventory parameters and the
        ' visible currency panel all allow it.
        If Parametros.ConfiguracionLicencia.ManejaDivisas And Parametros.ParametrosInventario.ManejaOtrasMonedas And pnlDivisa.Visibility = Visibility.Visible Then
            If Not IsNothing(cbxMoneda.ValordelControl) Then
                DocumentoActual.Moneda = CInt(cbxMoneda.ValordelControl)
            End If
        End If

        ' For a return, the original document's prefix, number, warehouse and cost center replace
        ' the values just taken from the controls.
        If Not IsNothing(DocumentoDevolver) Then
            DocumentoActual.DocumentoDevolucion = CType(DocumentoDevolver, DocumentoInventario).Secuencial
            DocumentoActual.BdDevolucion = DocumentoDevolver.BD
            DocumentoActual.Prefijo = CType(DocumentoDevolver, DocumentoInventario).Prefijo
            DocumentoActual.NumComprobante = CType(DocumentoDevolver, DocumentoInventario).NumComprobante
            DocumentoActual.Bodega = CType(DocumentoDevolver, DocumentoInventario).Bodega
            DocumentoActual.CC = CType(DocumentoDevolver, DocumentoInventario).CC
        Else
            DocumentoActual.DocumentoDevolucion = 0
            ' CO clears the prefix and uses the typed number. DS uses the supplier number. Any
            ' other type uses the sequence as text, so SecComprobante 125 becomes "125".
            If TipoDoc = "CO" Then
                DocumentoActual.Prefijo = ""
                DocumentoActual.NumComprobante = CStr(txbNumero.ValordelControl)
            ElseIf TipoDoc = "DS" Then
                DocumentoActual.NumComprobante = CStr(txbNumProveedor.ValordelControl)
            Else
                DocumentoActual.NumComprobante = CStr(DocumentoActual.SecComprobante)
            End If
        End If

        Dim manejaElectronica = ValidarDevolucionElectronica()
        ' The selected concept's Tag becomes CedRef and its Content becomes NomRef. If nothing is
        ' selected, the access throws and the catch clears both fields.
        If manejaElectronica And TipoDoc = "DV" Then
            Try
                Dim ConceptoSelecionado As ComboBoxItem = cbxConceptoDevolucion.SelectedItem
                DocumentoActual.CedRef = ConceptoSelecionado.Tag.ToString

                DocumentoActual.NomRef = ConceptoSelecionado.Content.ToString

            Catch ex As Exception
                DocumentoActual.CedRef = Nothing
                DocumentoActual.NomRef = Nothing
            End Try
        Else
            DocumentoActual.CedRef = Nothing
            DocumentoActual.NomRef = Nothing
        End If


        Return DocumentoActual
    End Function
    ''' <summary>
    ''' Totals are computed fresh from the movements on each call. No running sums are kept.
    ''' </summary>
    Private Sub CalcularTotales()

        Dim vrDescuento As Decimal = 0
        Dim vrVentas As Decimal = 0
        Dim vrNoBase As Decimal = 0
        Dim totalflete As Decimal = 0
        Dim vrImpuestos As Decimal = 0
        Dim vrTotal As Decimal = 0

        vrDescuento = DocumentoActual.Movimientos.Sum(Function(m) m.ValorDescuento)

        ' When entries and exits are allowed, "C" movements subtract from "D" movements: D value
        ' 100 and C value 30 give 70. Freight is not summed here, so the freight label shows 0.
        If permiteEntradasSalidas Then
            vrVentas = DocumentoActual.Movimientos.Where(Function(m) m.DC = "D").Sum(Function(m) m.Valor) - DocumentoActual.Movimientos.Where(Function(m) m.DC = "C").Sum(Function(m) m.Valor)
            vrNoBase = DocumentoActual.Movimientos.Where(Function(m) m.DC = "D").Sum(Function(m) m.VrNoBase) - DocumentoActual.Movimientos.Where(Function(m) m.DC = "C").Sum(Function(m) m.VrNoBase)

            vrImpuestos = DocumentoActual.Movimientos.Where(Function(m) m.DC = "D").Sum(Function(m) m.ValorIva) - DocumentoActual.Movimientos.Where(Function(m) m.DC = "C").Sum(Function(m) m.ValorIva)
            vrTotal = DocumentoActual.Movimientos.Where(Function(m) m.DC = "D").Sum(Function(m) m.ValorTotal) - DocumentoActual.Movimientos.Where(Function(m) m.DC = "C").Sum(Function(m) m.ValorTotal)
        Else
            vrVentas = DocumentoActual.Movimientos.Sum(Function(m) m.Valor)
            vrNoBase = DocumentoActual.Movimientos.Sum(Function(m) m.VrNoBase)
            totalflete = DocumentoActual.Movimientos.Sum(Function(m) m.Fletes)

            vrImpuestos = DocumentoActual.Movimientos.Sum(Function(m) m.ValorIva)
            vrTotal = DocumentoActual.Movimientos.Sum(Function(m) m.ValorTotal)

            ' Non-taxable value is taken out of sales, and freight is added to the total. For
            ' example, Valor 1000, VrNoBase 200, Fletes 50 and ValorTotal 1190 give vrVentas 800
            ' and vrTotal 1240.
            vrVentas -= vrNoBase
            vrTotal += totalflete

        End If

        ' Most labels show up to four decimals. The non-taxable and freight labels always show
        ' two.
        lbTotalDescuentos.Text = vrDescuento.ToString("$#,##0.####")
        lbTotalProductos.Text = vrVentas.ToString("$#,##0.####")
        lbNoBase.Text = vrNoBase.ToString("$#,##0.00")
        lbTotalFlete.Text = totalflete.ToString("$#,##0.00")

        lbTotalImpuestos.Text = vrImpuestos.ToString("$#,##0.####")
        ' Without taxes shown, the document total label displays net sales.
        lbTotalDocumento.Text = If(mostrarImpuestos, vrTotal.ToString("$#,##0.####"), vrVentas.ToString("$#,##0.####"))

        ' The labels already show the signed values. The document stores absolute values, and a
        ' negative sales figure is recorded through ValoresEnNegativo.
        If vrVentas < 0 Then
            vrVentas = vrVentas * -1
            DocumentoActual.ValoresEnNegativo = True
        Else
            DocumentoActual.ValoresEnNegativo = False
        End If


        ' A negative tax sum is made positive but sets no flag.
        If vrImpuestos < 0 Then
            vrImpuestos = vrImpuestos * -1

        End If

        DocumentoActual.ValorDescuento = vrDescuento
        DocumentoActual.Valor = vrVentas
        DocumentoActual.ValorIva = vrImpuestos
        ' ValorTotal is rebuilt from the absolute values and does not use vrTotal, so freight is
        ' left out of it. For example, Valor 800 and ValorIva 190 give 990.
        DocumentoActual.ValorTotal = If(mostrarImpuestos, DocumentoActual.Valor + DocumentoActual.ValorIva, DocumentoActual.Valor)
        ' Runs after the value fields are set, so it sees the new totals.
        ActualizarDatosDevolucion()


    End Sub

    ''' <summary>
    ''' Passes the grid's selected row, which may be Nothing, to the editor.
    ''' </summary>
    Private Sub MenuEditar_ItemClick(sender As Object, e As DevExpress.Xpf.Bars.ItemClickEventArgs)
        Dim mov As MovimientoInventario = gridMovimientos.ItemSeleccionado
        EditarMovimiento(mov)
    End Sub

    ''' <summary>
    ''' A missing selection is ignored inside QuitarMovimiento.
    ''' </summary>
    Private Sub MenuQuitar_ItemClick(sender As Object, e As DevExpress.Xpf.Bars.ItemClickEventArgs)
        Dim mov As MovimientoInventario = gridMovimientos.ItemSeleccionado
        QuitarMovimiento(mov)
    End Sub

    Private Sub MenuExportar_ItemClick(sender As Object, e As DevExpress.Xpf.Bars.ItemClickEventArgs)
        gridMovimientos.ExportarExcel("", Nothing)
    End Sub

    ''' <summary>
    ''' Does nothing when movement is Nothing or the user declines the confirmation.
    ''' </summary>
    Private Sub QuitarMovimiento(movimiento As MovimientoInventario)
        If Not IsNothing(movimiento) Then
            If PeldenixMensaje.Mostrar("¿Esta seguro que desea eliminar el item seleccionado?", "Confirmacion", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then
                ' The index is captured before removal, so focus can move to the row above
                ' afterwards.
                Dim indMovimiento As Integer = DocumentoActual.Movimientos.IndexOf(movimiento)
                ' If the panel is editing this same movement, editing is cancelled so
                ' CalcularNumeroItemMov assigns a fresh item number.
                If pnlMovimiento.MovimientoActual.Secuencial = movimiento.Secuencial Then
                    pnlMovimiento.EditandoMovimiento = False
                End If
                ' The match is by Secuencial, not by reference.
                DocumentoActual.Movimientos.Remove(DocumentoActual.Movimientos.First(Function(m) m.Secuencial = movimiento.Secuencial))
                ' Items are renumbered from 1 with no gaps. Removing item 2 of 3 turns the old
                ' item 3 into item 2.
                Dim item As Integer = 1
                For Each mov In DocumentoActual.Movimientos
                    mov.Item = CShort(item)
                    item += 1
                Next
                ' Setting Datos to Nothing first makes the grid rebind to the same collection.
                gridMovimientos.Datos = Nothing
                gridMovimientos.Datos = DocumentoActual.Movimientos
                CalcularNumeroItemMov()
                MuestraBtnResumenImpuestos()
                gridMovimientos.SetItemEnfocado(indMovimiento - 1, 0)
            End If
        End If
    End Sub


    ''' <summary>
    ''' True only for VE and DS.
    ''' </summary>
    Private Function TipoDocManejaResolucion(tipo As String)
        Return tipo = "VE" OrElse tipo = "DS"
    End Function


    ''' <summary>
    ''' Shows the return panel with its document-to-return and reason sub-panels hidden.
    ''' </summary>
    Private Sub MostrarListaTipoFacturas()
        pnlDevolucion.Visibility = Visibility.Visible
        If pnlDevolucion.Visibility = Visibility.Visible Then


            pnlDocumentoDevolver.Visibility = Visibility.Collapsed
            pnlMotivoDevolucion.Visibility = Visibility.Collapsed
        End If
    End Sub

    ''' <summary>
    ''' VE is valid for resolution types 1, 4 or PosElectronica, and DS only for type 6. Any other
    ''' combination returns False. ResolucionActual must be set for VE and DS.
    ''' </summary>
    Private Function TipoFacturaEsValido() As Boolean


        Dim Mostrar As Boolean
        If TipoDoc = "VE" Then
            If (ResolucionActual.TipoFactura = 1) Or (ResolucionActual.TipoFactura = 4 Or ResolucionActual.TipoFactura = FactElect_TipoRes.PosElectronica) Then
                Mostrar = True
            End If
        End If
        If TipoDoc = "DS" Then
            If ResolucionActual.TipoFactura = 6 Then
                Mostrar = True
            End If
        End If
        Return Mostrar
    End Function

    Private Sub CalcularNumeroItemMov()
        ' While a movement is being edited, its item number is kept. Otherwise the next number is
        ' count + 1, so 3 movements give 4.
        If Not pnlMovimiento.EditandoMovimiento Then
            Dim item As Integer = DocumentoActual.Movimientos.Count + 1
            pnlMovimiento.NumItem = item
        End If
        ' Totals are recalculated on every call, whether or not the panel is editing.
        CalcularTotales()
    End Sub




#End Region

End Class
