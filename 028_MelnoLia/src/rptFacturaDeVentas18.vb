' Adjusts the invoice report's layout at print time. The constructor registers a handler that
' re-creates the document whenever margins change, so BeforePrint runs again with the new margins.
' BeforePrint takes the printable width as page width minus margins, right-aligns the taxes
' subreport within it, and stretches the header subreport to it. It also sets the provider label
' from an app setting, and another handler hides a blank detail label.
Imports DevExpress.XtraReports.UI
Imports System.ComponentModel
Imports DevExpress.XtraPrinting
Imports System.Configuration
Imports DevExpress.Drawing.Printing

Partial Class rptFacturaDeVentas18
    Inherits DevExpress.XtraReports.UI.XtraReport

    Public WithEvents XrLabel7 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents subFormasPago As DevExpress.XtraReports.UI.XRSubreport
    Public WithEvents XrLabel51 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel52 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbValorEnLetras As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents subImpuestos As DevExpress.XtraReports.UI.XRSubreport
    Public WithEvents lbNombreProveedor As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel22 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrPageInfo1 As DevExpress.XtraReports.UI.XRPageInfo
    Public WithEvents XrLabel17 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrPageInfo2 As DevExpress.XtraReports.UI.XRPageInfo
    Public WithEvents XrLabel2 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel31 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents idElaboro As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel32 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel34 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel33 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbCufe As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel4 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel8 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents subCargosDeducciones As DevExpress.XtraReports.UI.XRSubreport

    Public Sub New()


        InitializeComponent()

        ' Widths in BeforePrint depend on margins, so margin edits must rebuild the document to
        ' take effect.
        AddHandler PrintingSystem.AfterMarginsChange, AddressOf PrintingSystem_AfterMarginsChange
    End Sub

    Private Sub PrintingSystem_AfterMarginsChange(sender As Object, e As MarginsChangeEventArgs)
        CreateDocument()
    End Sub

    Private Sub rptFacturaDeVentas18_BeforePrint(sender As Object, e As CancelEventArgs) Handles Me.BeforePrint
        ' For example, PageWidth 850 with margins 50 and 50 gives 750.
        Dim ancho As Single = PageWidth - Margins.Left - Margins.Right

        Dim fieldNombreEmpresa = ConfigurationManager.AppSettings("EmpresaProveedor")
        ' A missing or blank setting leaves the label's designed text.
        If Not String.IsNullOrWhiteSpace(fieldNombreEmpresa) Then lbNombreProveedor.Text = $"{fieldNombreEmpresa} - Facturacion"

        Try
            subImpuestos.WidthF = subImpuestos.ReportSource.PageWidth
            ' Puts the right edge at the printable width, e.g. 750 − 300 gives X = 450; any
            ' exception skips this silently.
            subImpuestos.LocationF = New PointF(ancho - subImpuestos.WidthF, subImpuestos.LocationF.Y)

        Catch ex As Exception

        End Try

        subHeader.WidthF = ancho
        ' A custom paper kind lets the header report accept the computed PageWidth.
        subHeader.ReportSource.PaperKind = DXPaperKind.Custom
        subHeader.ReportSource.PageWidth = ancho

    End Sub

    Private Sub DetalleMovimientos_BeforePrint(sender As Object, e As CancelEventArgs) Handles DetalleMovimientos.BeforePrint
        Try
            Dim label = DirectCast(sender, XRLabel)
            ' Visibility is reset first, so a label hidden for one blank value shows again when a
            ' later value is not blank.
            label.Visible = True

            If String.IsNullOrWhiteSpace(label.Value) Then
                label.Visible = False
            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
