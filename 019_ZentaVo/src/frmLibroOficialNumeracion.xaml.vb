' Collects a sheet range, a book title and print options, then builds and previews a
' page-numbering report for an official accounting book. Loading fills defaults from the default
' printer and the company parameters. The book combo decides whether the custom-name box is shown.
' The sheet-start handler keeps the range valid and the sheet count current, and printing reads
' the same controls and passes them to the report controller.
Imports ZentaVo.ServicioContabilidad
Imports MelnoLia.ReportControllerContabilidad
Imports DevExpress.XtraReports.UI
Imports System.Drawing.Printing
Imports DevExpress.Xpf.Printing

Public Class frmLibroOficialNumeracion

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        ' Obtenemos el nombre de la impresora predeterminada
        Dim info As New System.Drawing.Printing.PrinterSettings
        ' A newly created PrinterSettings refers to the system default printer, so its name is the
        ' default printer's name.
        Dim impresoraDefault As String = info.PrinterName
        txbImpresora.ValordelControl = impresoraDefault
        txbTipoletra.ValordelControl = AlbeNor.Parametros.EmpresaIngreso.FuenteDefault
        txbNombrePersonalizado.Visibility = Visibility.Collapsed
        ' Starting on DIARIO keeps the custom-name box hidden, in step with the collapse above.
        cbxLibro.SelectedValue = "DIARIO"
        txbHojaInicial.Enfocar()

    End Sub

    Private Sub CbxLibro_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        ' Only the CUSTOM entry needs a typed title; every other entry takes its title from the
        ' item's own text at print time.
        If cbxLibro.SelectedValue = "CUSTOM" Then
            txbNombrePersonalizado.Visibility = Visibility.Visible
        Else
            txbNombrePersonalizado.Visibility = Visibility.Collapsed
        End If
    End Sub

    Private Sub TxbHojaInicial_CambioTexto(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        Try
            Dim hojainicial As Integer = Convert.ToInt32(txbHojaInicial.ValordelControl)
            Dim hojafinal As Integer = Convert.ToInt32(txbHojaFinal.ValordelControl)

            ' A value below 1 is pushed back to 1 and the handler returns without recomputing the
            ' sheet count.
            If hojainicial < 1 Then
                txbHojaInicial.ValordelControl = 1
                Exit Sub
            End If
            If hojafinal < 1 Then
                txbHojaFinal.ValordelControl = 1
                Exit Sub
            End If

            ' The range is inclusive, so sheets 3 to 7 give 7 - 3 + 1 = 5. When the start passes
            ' the end, say start 9 and end 7, the end is raised to 9 instead and the count is not
            ' updated in this pass.
            If hojainicial <= hojafinal Then
                Dim numeroHojas As Integer = hojafinal - hojainicial + 1
                txbNumeroHojas.ValordelControl = numeroHojas
            Else
                txbHojaFinal.ValordelControl = hojainicial
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim hojainicial As Integer = Convert.ToInt32(txbHojaInicial.ValordelControl)
            Dim hojafinal As Integer = Convert.ToInt32(txbHojaFinal.ValordelControl)

            ' A reversed range prints nothing and shows no message.
            If hojainicial <= hojafinal Then

                Dim titulo As String = ""
                If Not cbxLibro.SelectedValue = "CUSTOM" Then
                    titulo = CType(cbxLibro.SelectedItem, ComboBoxItem).Content.ToString
                Else
                    titulo = txbNombrePersonalizado.ValordelControl
                End If

                ' Upper-casing applies to both the combo title and the custom title.
                titulo = titulo.ToUpper

                Dim nit1 = ""
                If chbNit.IsChecked Then
                    ' The NIT goes to the report only when the box is ticked; otherwise it stays
                    ' an empty string. The format groups digits, so 900123456 becomes 900,123,456
                    ' where the group separator is a comma.
                    nit1 = AlbeNor.Parametros.EmpresaIngreso.Nit.ToString("#,###,##0")
                End If

                Dim rptlibros As XtraReport = MelnoLia.ReportControllerContabilidad.GetRptLibrosNumertacion(hojainicial, hojafinal, AlbeNor.Parametros.EmpresaIngreso.Nombre, nit1, titulo)
                AlbeNor.PeldenixRptVisualizar.PrevisualizarReporte(rptlibros, Nothing, True)

            End If
        Catch ex As Exception
            ' Failed conversions of the sheet boxes and report failures both end here as an error
            ' dialog.
            AlbeNor.PeldenixMensaje.Mostrar(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
        AlbeNor.PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
End Class
