' A pop-up for editing the tax amounts charged on one unit price. On load it copies the incoming
' tax list and builds one numeric field per tax, showing percentage taxes as a money amount of the
' unit price. It then sizes the window and shows the total. Leaving a tax field stores its amount
' in the copy as a fixed value and recomputes the total. Editing the total splits it evenly across
' the fields. Accept closes the window passing the edited copy; Cancel passes Nothing.
Imports System.Windows
Imports System.Windows.Controls
Imports VelraRo
Imports BelneLio
Imports DradeNo
Imports ZalvaBex
Imports AlbeNor
Public Class frmPopUpValorImpuestoSaludable
    Public Property listaImpuesto As List(Of ProductoImpuestosConfig)
    Public Property precioUnitario As Decimal
    ''' <summary>
    ''' Working copy that edits go into; fields are matched back to its entries through the
    ''' CodTipoIva stored in each field's Tag.
    ''' </summary>
    Dim copiaListaImpuesto As New List(Of ProductoImpuestosConfig)
    ''' <summary>
    ''' Last computed total, so that leaving the total field without changing it does nothing.
    ''' </summary>
    Dim totalPrevio As Decimal = 0
    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        'obtener una copia
        copiaListaImpuesto = Helper.JsonCastObject(Of List(Of ProductoImpuestosConfig))(listaImpuesto)
        'crear los campos dinamicos
        CrearCamposDinamicos()
        CalcularTotal()
        ' pone el precio base
        lbValorBase.Text = precioUnitario.ToString("$#,##0.00")
        txbValorTotal.Enfocar()
        PeldenixVentana.CentrarVentana(Me)
    End Sub
    Private Sub CrearCamposDinamicos()
        ' Base window height, to which each field's height is added.
        Dim altoReal As Double = 150
        For Each impuesto In listaImpuesto
            Dim valorDefault As Decimal = impuesto.ValorAplica
            If impuesto.TextoFomaAplica = "Porcentaje" Then
                ' For example, a price of 10.00 with 8 gives a field showing 0.80.
                valorDefault = Math.Round(precioUnitario * (impuesto.ValorAplica / 100), 2)
            End If
            Dim nvoPeldenixTexto = New PeldenixTexto With {
                .Titulo = $"{impuesto.NombreImpuesto} :",
                .ValordelControl = valorDefault,
                .AnchoLabel = GridLength.Auto,
                .Margin = New Thickness(2, 2, 2, 2),
                .TipodeDatos = TipodeDato.NumerosCon_2_Decimales,
                .AlineacionTexto = AlinearTexto.Derecha,
                .AlineacionTitulo = AlinearTexto.Derecha,
                .Tag = impuesto.CodTipoIva
            }
            AddHandler nvoPeldenixTexto.SaleControl, AddressOf TxbCampoDinamico_SaleControl
            altoReal += nvoPeldenixTexto.AltodelControl
            pnlCamposDinamicos.Children.Add(nvoPeldenixTexto)
        Next
        PeldenixVentana.SetAltoVentana(Me, altoReal)
    End Sub
    Private Sub GetValoresNuevos(ByVal campoEditado As PeldenixTexto)
        ' actualiza el valor del impuesto del campo editado
        For Each imp In copiaListaImpuesto.Where(Function(p) p.CodTipoIva = campoEditado.Tag)
            imp.ValorAplica = CType(campoEditado.ValordelControl, Decimal)
            imp.TextoFomaAplica = "Valor"
        Next
    End Sub
    Private Sub TxbCampoDinamico_SaleControl(sender As Object, e As EventArgs)
        Dim campo As PeldenixTexto = sender
        GetValoresNuevos(campo)
        CalcularTotal()
    End Sub
    Private Sub CalcularTotal()
        Dim totalImpuestosValor = copiaListaImpuesto.Where(Function(p) p.TextoFomaAplica = "Valor").ToList
        Dim totalImpuestosporcentaje = copiaListaImpuesto.Where(Function(p) p.TextoFomaAplica = "Porcentaje").ToList
        Dim sumaImpuestosValor = totalImpuestosValor.Sum(Function(p) p.ValorAplica)
        Dim sumaImpuestosporcentaje = totalImpuestosporcentaje.Sum(Function(p) p.ValorAplica)
        ' calcula con el mismo procedimiento  que la venta
        totalPrevio = sumaImpuestosValor + Math.Round(precioUnitario * (sumaImpuestosporcentaje / 100), 2)
        txbValorTotal.ValordelControl = totalPrevio
    End Sub
    Private Sub txbValorTotal_SaleControl(sender As Object, e As EventArgs)
        Dim nuevoPrecio As Decimal = txbValorTotal.ValordelControl
        If nuevoPrecio <> totalPrevio Then
            Try
                For Each txbEditable As PeldenixTexto In pnlCamposDinamicos.Children
                    ' The new total is split equally: 1.00 over three fields gives 0.33 each, so
                    ' the recomputed total is 0.99.
                    Dim valor = Math.Round(nuevoPrecio / pnlCamposDinamicos.Children.Count, 2)
                    txbEditable.ValordelControl = valor
                    GetValoresNuevos(txbEditable)
                Next
            Catch ex As Exception

            End Try
            CalcularTotal()
        End If
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(copiaListaImpuesto, Me)
    End Sub
End Class
