' Sets up the sales invoice report's print-time layout and per-row visibility. When the report
' prints, it sizes the header and tax subreports to the printable width and fills the provider
' label from app settings. Per-row handlers hide the lot and movement-detail controls when empty,
' and fill the individualized-product section from the current detail row. Margin changes
' regenerate the document so these widths are recomputed.
Partial Public Class rptFacturaDeVentas
    Inherits DevExpress.XtraReports.UI.XtraReport

    Public WithEvents subCargosDeducciones As DevExpress.XtraReports.UI.XRSubreport
    Public WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel5 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel11 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel18 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel16 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel15 As DevExpress.XtraReports.UI.XRLabel

    Public Sub New()
        InitializeComponent()
        ' Regenerating the document reruns the report's BeforePrint, so the subreport widths
        ' follow the new margins.
        AddHandler Me.PrintingSystem.AfterMarginsChange, AddressOf PrintingSystem_AfterMarginsChange
    End Sub

    Private Sub PrintingSystem_AfterMarginsChange(ByVal sender As Object, ByVal e As DevExpress.XtraPrinting.MarginsChangeEventArgs)
        Me.CreateDocument()
    End Sub

    Private Sub lbDetalleMovimiento_BeforePrint(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles lbDetalleMovimiento.BeforePrint
        Try
            Dim label As DevExpress.XtraReports.UI.XRLabel = sender
            ' Visibility is reset to True first because the same label prints once per row, and a
            ' hidden state would otherwise carry over.
            label.Visible = True

            If String.IsNullOrWhiteSpace(CStr(label.Value)) Then
                label.Visible = False
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub rptFacturaDeVentas_BeforePrint(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.BeforePrint

        ' For example, a PageWidth of 850 with 50 and 50 margins gives 750.
        Dim printableWidth As Single = Me.PageWidth - Me.Margins.Left - Me.Margins.Right


        Dim empresaProveedor = Configuration.ConfigurationManager.AppSettings("EmpresaProveedor")
        ' When the setting is absent or blank, the label keeps its designer text.
        If Not String.IsNullOrWhiteSpace(empresaProveedor) Then
            lbNombreProveedor.Text = $"{empresaProveedor} - Facturacion"
        End If

        Try
            subImpuestos.WidthF = subImpuestos.ReportSource.PageWidth
            ' This aligns the tax subreport to the right edge. A 300-wide source in a 750
            ' printable width lands at X = 450.
            subImpuestos.LocationF = New System.Drawing.PointF(printableWidth - subImpuestos.WidthF, subImpuestos.LocationF.Y)
        Catch ex As Exception

        End Try

        subHeader.WidthF = printableWidth
        ' Custom is set before PageWidth so the header's page width matches the host's printable
        ' width rather than a standard paper size.
        subHeader.ReportSource.PaperKind = DevExpress.Drawing.Printing.DXPaperKind.Custom
        subHeader.ReportSource.PageWidth = CInt(printableWidth)
    End Sub

    Private Sub lbCantidad_BeforePrint(sender As Object, e As System.ComponentModel.CancelEventArgs)

    End Sub

    Private Sub DetalleProdInd_BeforePrint(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles DetalleProdInd.BeforePrint
        Dim producto = Me.DetalleMovimientos.GetCurrentColumnValue("NombreProducto")
        Me.TituloProdInd.Text = $"Datos del Producto: {producto}"

        Dim datosProdIndividualizado = Me.DetalleMovimientos.GetCurrentColumnValue("DatosProdIndividualizado")
        If datosProdIndividualizado IsNot Nothing Then
            ' Secuencial is read late-bound from whatever object the column holds.
            Me.SecuencialProdIND.Text = datosProdIndividualizado.Secuencial
        Else
            Me.SecuencialProdIND.Text = String.Empty
        End If
    End Sub

    Private Sub reportLote_BeforePrint(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles reportLote.BeforePrint
        Try
            ' Convert.ToString turns a null column value into an empty string, so a missing lot
            ' also hides the control.
            Dim value = Convert.ToString(Me.DetalleMovimientos.GetCurrentColumnValue("Lote"))
            If String.IsNullOrWhiteSpace(value) Then
                Me.reportLote.Visible = False
            Else
                Me.reportLote.Visible = True
            End If

        Catch ex As Exception

        End Try
    End Sub
End Class
