' Adjusts a DevExpress invoice report at print time. The constructor regenerates the document
' whenever margins change, so the width-dependent layout in the report's BeforePrint runs again.
' That handler takes the printable width as page width minus the margins, right-aligns the tax
' subreport and sizes the header subreport to that width. Other handlers hide blank comments and
' lots and put the current product's name in each product block's title.
Imports System.ComponentModel
Imports System.Configuration
Imports System.Drawing
Imports DevExpress.Drawing.Printing
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI

Partial Public Class rptFacturaDeVentas16
    Inherits DevExpress.XtraReports.UI.XtraReport

    Public WithEvents XrLabel12 As DevExpress.XtraReports.UI.XRLabel

    Dim Counter As Integer = 0


    Public Sub New()
        InitializeComponent()
        ' Margin edits in the preview rebuild the document, so the width calculations in the
        ' report's BeforePrint are redone.
        AddHandler PrintingSystem.AfterMarginsChange, AddressOf PrintingSystem_AfterMarginsChange
    End Sub

    Private Sub PrintingSystem_AfterMarginsChange(sender As Object, e As MarginsChangeEventArgs)
        CreateDocument()
    End Sub


    Private Sub lbDetalleMovimiento_BeforePrint(sender As Object, e As CancelEventArgs) Handles lbDetalleMovimiento.BeforePrint
        Try
            Dim lb = CType(sender, XRLabel)

            ' The label starts hidden and is shown, with a prefix, only when its bound value has
            ' non-whitespace text.
            lb.Visible = False
            If Not String.IsNullOrWhiteSpace(CStr(lb.Value)) Then
                lb.Visible = True
                lb.Text = $"Comentario : {lb.Text}"
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub rptFacturaDeVentas16_BeforePrint(sender As Object, e As CancelEventArgs) Handles Me.BeforePrint
        ' For example, a PageWidth of 850 with margins of 50 and 50 gives a printable width of
        ' 750.
        Dim anchoPagina As Single = PageWidth - Margins.Left - Margins.Right

        Dim nombreProveedor As String = ConfigurationManager.AppSettings("EmpresaProveedor")
        If Not String.IsNullOrWhiteSpace(nombreProveedor) Then
            lbNombreProveedor.Text = $"{nombreProveedor} - Facturacion"
        End If

        ' Actualiza el ancho del subinfome de las reportlines , enteR, salto, firmas , retenciones , impuestos       
        Try
            subImpuestos.WidthF = subImpuestos.ReportSource.PageWidth
            ' Right-aligns the tax subreport while keeping its Y: a 300-wide subreport in a 750
            ' area starts at x 450.
            subImpuestos.LocationF = New PointF(anchoPagina - subImpuestos.WidthF, subImpuestos.LocationF.Y)
        Catch ex As Exception

        End Try

        'Cambia el ancho del Header
        subHeader.WidthF = anchoPagina
        'Actualiza el tamaño de pagina del reporte subHeader de encabezado
        subHeader.ReportSource.PaperKind = DXPaperKind.Custom
        ' Matches the header subreport's page width to the parent's printable width, rounded by
        ' CInt.
        subHeader.ReportSource.PageWidth = CInt(anchoPagina)

    End Sub


    Private Sub CabProdInd_BeforePrint(sender As Object, e As CancelEventArgs) Handles CabProdInd.BeforePrint

    End Sub
    Private Sub DetalleProdInd_BeforePrint(sender As Object, e As CancelEventArgs) Handles DetalleProdInd.BeforePrint
        ' The product name is read from the current row of the DetalleMovimientos band.
        Dim nomProd = DetalleMovimientos.GetCurrentColumnValue("NombreProducto")
        TituloProdInd.Text = $"Datos del Producto : {nomProd}"
    End Sub
    Private Sub DetalleMovimientos_BeforePrint(sender As Object, e As CancelEventArgs) Handles DetalleMovimientos.BeforePrint

    End Sub
    Private Sub Movimientos_BeforePrint(sender As Object, e As CancelEventArgs) Handles Movimientos.BeforePrint

    End Sub
    Private Sub DetailLote_BeforePrint(sender As Object, e As CancelEventArgs)
        Try
            'Si no hay Lote no se muestra en la factura 
            Dim lote = DetalleMovimientos.GetCurrentColumnValue("Lote")

            ' A missing lot converts to Nothing, which hides the lot subreport.
            If String.IsNullOrWhiteSpace(CStr(lote)) Then
                reportLote.Visible = False
            Else
                reportLote.Visible = True
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
