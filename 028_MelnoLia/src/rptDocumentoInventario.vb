' Sets up an inventory document report when it prints. It titles the provider label from the
' EmpresaProveedor app setting, sizes the header subreport to the printable width, and hides the
' lot subreport for rows without a Lote value. A margin change rebuilds the document, so the
' header width is computed again.
Imports System.ComponentModel
Imports DevExpress.XtraPrinting


Partial Public Class rptDocumentoInventario
    Inherits DevExpress.XtraReports.UI.XtraReport

    Public WithEvents lbValorEnLetras As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbNombreResolucion As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbCufe As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel2 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents subCargosDeducciones As DevExpress.XtraReports.UI.XRSubreport

    Sub New()

        ' Llamada necesaria para el diseñador.
        InitializeComponent()
        ' Calling CreateDocument after new margins runs BeforePrint again, which resizes the
        ' header to the new width.
        AddHandler PrintingSystem.AfterMarginsChange, AddressOf PrintingSystem_AfterMarginsChange

    End Sub

    Private Sub PrintingSystem_AfterMarginsChange(ByVal sender As Object, ByVal e As MarginsChangeEventArgs)
        CreateDocument()
    End Sub

    Private Sub rpt_BeforePrint(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.BeforePrint
        Dim pageSize As Single
        Dim empresaProveedor As String
        ' Asignar valor al texto del titulo del proveedor
        empresaProveedor = System.Configuration.ConfigurationManager.AppSettings("EmpresaProveedor")
        Me.lbNombreProveedor.Text = String.Format("{0} - Facturacion", empresaProveedor)

        ' Dimensionar datos de encabezado
        pageSize = PageWidth - Margins.Left - Margins.Right
        ' The width is the page width minus both margins: a page 850 wide with margins of 100 and
        ' 100 gives 650.
        Me.subHeader.WidthF = pageSize
        ' The custom paper kind lets the subreport take the explicit PageWidth set next.
        Me.subHeader.ReportSource.PaperKind = DevExpress.Drawing.Printing.DXPaperKind.Custom
        Me.subHeader.ReportSource.PageWidth = CType(pageSize, Integer)
    End Sub

    Private Sub reportLote_BeforePrint(sender As Object, e As CancelEventArgs) Handles reportLote.BeforePrint
        Try
            ' Si la columna Lote está vacía, ocultar la información
            If String.IsNullOrWhiteSpace(Convert.ToString(DetalleMovimientos.GetCurrentColumnValue("Lote"))) Then
                reportLote.Visible = False
            Else
                ' Visibility is set in both branches because the same control is reused for each
                ' detail row.
                reportLote.Visible = True
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
