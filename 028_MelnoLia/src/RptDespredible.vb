Imports System.Drawing
Public Class RptDespredible

    ' Colores
    Private Shared ReadOnly ColorDevengado As Color = Color.FromArgb(82, 128, 95)
    Private Shared ReadOnly ColorDeduccion As Color = Color.FromArgb(170, 88, 80)

    ' ── GroupHeader: quitar "Periodo de Pago:" y completar vacíos ────────────────
    Private Sub GroupHeader1_BeforePrint(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles GroupHeader1.BeforePrint

        ' Quitar prefijo "Periodo de Pago:" del campo PeriodoPago
        Dim periodo As String = If(valPeriodo.Text, "").Trim()
        ' The prefix is matched ignoring case, e.g. "periodo de pago: Enero" becomes "Enero".
        If periodo.StartsWith("Periodo de Pago:", StringComparison.OrdinalIgnoreCase) Then
            valPeriodo.Text = periodo.Substring("Periodo de Pago:".Length).Trim()
        End If

        ' Reemplazar strings vacíos con "—"
        valEps.Text = TextoOGuion(valEps.Text)
        valAfp.Text = TextoOGuion(valAfp.Text)
        valArl.Text = TextoOGuion(valArl.Text)
        valCaja.Text = TextoOGuion(valCaja.Text)
        valContrato.Text = TextoOGuion(valContrato.Text)
        valBanco.Text = TextoOGuion(valBanco.Text)

    End Sub

    Private Shared Function TextoOGuion(valor As String) As String
        ' Null, empty or blank text prints a dash; anything else is trimmed.
        If String.IsNullOrWhiteSpace(valor) Then Return "—"
        Return valor.Trim()
    End Function

    ' ── GroupHeader2: color deduccion en rojo, devengado en verde ────────────────
    Private Sub TxtTipoConcepto_BeforePrint(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TxtTipoConcepto.BeforePrint
        ' TipoConcepto yields 'DEDUCCIONES' or 'DEVENGADOS', so matching "DEDUCC" picks the
        ' colour; renaming that text breaks it.
        Dim esDeduccion As Boolean = TxtTipoConcepto.Text.IndexOf("DEDUCC", StringComparison.OrdinalIgnoreCase) >= 0
        TxtTipoConcepto.BackColor = If(esDeduccion, ColorDeduccion, ColorDevengado)
    End Sub

    ' ── GroupFooter2: etiqueta subtotal dinámica ─────────────────────────────────
    Private Sub GroupFooter2_BeforePrint(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles GroupFooter2.BeforePrint
        ' Reads the header label's text from the current group, so the header must print before
        ' this footer.
        Dim tipoNombre As String = TxtTipoConcepto.Text.Trim()
        LblSumaConceptos.Text = $"SUBTOTAL {tipoNombre}:"
    End Sub

    ' ── Ajustar ancho del subreporte cabecera al del control ────────────────────
    Private Sub subHeader_BeforePrint(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles subHeader.BeforePrint
        ' Sets the subreport page width to the control width so it fits, e.g. 1899.0 becomes 1899
        ' tenths of a millimetre.
        CType(subHeader, DevExpress.XtraReports.UI.SubreportBase).ReportSource.PageWidth = CInt(subHeader.WidthF)
    End Sub

    ' ── Ajustar ancho del subreporte pie de página al del control ───────────────
    Private Sub PageFooter_BeforePrint(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles PageFooter.BeforePrint
        CType(subPiePagina, DevExpress.XtraReports.UI.SubreportBase).ReportSource.PageWidth = CInt(subPiePagina.WidthF)
    End Sub

End Class
