' A popup for editing the tax amounts of an inventory movement. It edits a working list built from
' listaImpuestos when loaded. Typing a class total in the IVA or consumption-tax field spreads
' that total over the lines of the class and resets their bases. Calcular then refreshes the
' fields. Aceptar returns the working list and the total, and Cancelar returns Nothing.
Imports System.Windows
Imports AlbeNor
Imports BelneLio
Imports ZalvaBex
Public Class frmPopUpCambiaValorImpuesto
    Public Property listaImpuestos As List(Of Global.ZalvaBex.MovimientoInventarioImpuesto)
    Public Property Tercero As BelneLio.Cliente
    Public Property TotalMovimiento As Decimal
    Public Property TotalNoBase As Decimal
    Private copiaListaImpuesto As New List(Of Global.ZalvaBex.MovimientoInventarioImpuesto)


    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' Run Calcular before PermiteImpuestos so the fields hold the current sums before they
        ' become editable and take focus.
        copiaListaImpuesto = VelraRo.Helper.JsonCastObject(Of List(Of ZalvaBex.MovimientoInventarioImpuesto))(listaImpuestos)
        Calcular()
        PermiteImpuestos()
    End Sub

    Private Sub GetNuevoValoresImpuesto(sender As Object, e As EventArgs)
        Dim cdt As PeldenixTexto = CType(sender, PeldenixTexto)
        Dim Valor As Decimal
        ' If the text does not parse, Valor stays 0, so that class total becomes zero.
        Decimal.TryParse(cdt.ValordelControl, Valor)
        ' The field's Tag holds the tax class code of the lines it edits.
        Dim lineasClase As List(Of Global.ZalvaBex.MovimientoInventarioImpuesto) = copiaListaImpuesto.Where(Function(p) p.CodigoClaseImpuesto = cdt.Tag).ToList()
        Dim ValorActual As Decimal = lineasClase.Sum(Function(s) s.Valor)
        ' The entered value is the class total; it is shared among the class lines in proportion
        ' to their current values, rounded to cents, with any cent left over put on the first
        ' line. The lines share one base, so each line gets the whole base.
        If lineasClase.Count > 0 AndAlso Valor <> ValorActual Then
            For Each cim As Global.ZalvaBex.MovimientoInventarioImpuesto In lineasClase
                ' With TotalMovimiento 1000 and TotalNoBase 100, a non-percentage line with Valor
                ' 90 gets base 810.
                Dim BuscarBase As Decimal = Me.TotalMovimiento - Me.TotalNoBase
                If cim.EsPorcentaje Then
                    cim.Base = BuscarBase - copiaListaImpuesto.Where(Function(p) Not p.EsPorcentaje AndAlso Not p.CodigoClaseImpuesto = 2).Sum(Function(s) s.Valor) - Valor
                Else
                    cim.Base = BuscarBase - Valor
                End If
                ' If the current total is zero, the value is split evenly. For example, 100 over
                ' three zero lines gives 33.33 each, and the first line gets 33.34 at the next
                ' step.
                cim.Valor = Math.Round(If(ValorActual <> 0, Valor * cim.Valor / ValorActual, Valor / lineasClase.Count), 2)
            Next
            lineasClase(0).Valor += Valor - lineasClase.Sum(Function(s) s.Valor)
        End If
        Calcular()
    End Sub


    Private Sub PermiteImpuestos()
        If Tercero IsNot Nothing Then

            ' IVA, class 0, is editable only for a third party that is responsible for IVA and
            ' only when such lines exist.
            Dim editaIva As Boolean = If(Tercero.ResponsableIVA, copiaListaImpuesto.Any(Function(p) p.CodigoClaseImpuesto = 0), False)
            If editaIva Then txbValorImpuestoIva.SoloLectura = False

            Dim editaImpoconsumo As Boolean = If(Tercero.ResponsableImpoconsumo, copiaListaImpuesto.Any(Function(p) p.CodigoClaseImpuesto = 1), False)
            If editaImpoconsumo Then txbValorImpuestoConsumo.SoloLectura = False

            ' Focus goes to the IVA field even when it stays read-only.
            txbValorImpuestoIva.Enfocar()

        End If
    End Sub

    Private Sub Calcular()
        ' Only classes 0 and 1 count toward the shown total.
        Dim ImpIva As Decimal = copiaListaImpuesto.Where(Function(p) p.CodigoClaseImpuesto = 0).Sum(Function(d) d.Valor)
        Dim ImpoConsumo As Decimal = copiaListaImpuesto.Where(Function(p) p.CodigoClaseImpuesto = 1).Sum(Function(d) d.Valor)
        txbValorImpuestoIva.ValordelControl = ImpIva
        txbValorImpuestoConsumo.ValordelControl = ImpoConsumo
        txbValorTotal.ValordelControl = ImpIva + ImpoConsumo
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As RoutedEventArgs)
        Dim nuevoTotal As Decimal
        ' The total is read back from the field, so it is 0 if that text does not parse.
        Decimal.TryParse(txbValorTotal.ValordelControl, nuevoTotal)
        Dim Retorno = New With {.listaImp = copiaListaImpuesto, .totalNuevo = nuevoTotal}
        PeldenixVentana.Cerrar(Retorno, Me)
    End Sub
End Class
