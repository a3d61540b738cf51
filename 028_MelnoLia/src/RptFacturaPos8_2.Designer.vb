<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Class RptFacturaPos8_2
    Inherits DevExpress.XtraReports.UI.XtraReport

    Public Sub New()
        InitializeComponent()
    End Sub

    'XtraReport invalida Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de informes
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de informes necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de informes.  
    'No lo modifique con el editor de código.
    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim XrSummary1 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary2 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary3 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim SelectQuery1 As DevExpress.DataAccess.Sql.SelectQuery = New DevExpress.DataAccess.Sql.SelectQuery()
        Dim Column1 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression1 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Table1 As DevExpress.DataAccess.Sql.Table = New DevExpress.DataAccess.Sql.Table()
        Dim Column2 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression2 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column3 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression3 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column4 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression4 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column5 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression5 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column6 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression6 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column7 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression7 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column8 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression8 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column9 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression9 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column10 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression10 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column11 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression11 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column12 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression12 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column13 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression13 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column14 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression14 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column15 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression15 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column16 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression16 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column17 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression17 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column18 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression18 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column19 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression19 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column20 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression20 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column21 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression21 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column22 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression22 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column23 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression23 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column24 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression24 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column25 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression25 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column26 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression26 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column27 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression27 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column28 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression28 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column29 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression29 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column30 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression30 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column31 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression31 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column32 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression32 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column33 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression33 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column34 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression34 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column35 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression35 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column36 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression36 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column37 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression37 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column38 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression38 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column39 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression39 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column40 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression40 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column41 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression41 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column42 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression42 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column43 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression43 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column44 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression44 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column45 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression45 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column46 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression46 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column47 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression47 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column48 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression48 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column49 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression49 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column50 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression50 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column51 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression51 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column52 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression52 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column53 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression53 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column54 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression54 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column55 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression55 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column56 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression56 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column57 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression57 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column58 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression58 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim Column59 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
        Dim ColumnExpression59 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RptFacturaPos8_2))
        Dim QRCodeGenerator1 As DevExpress.XtraPrinting.BarCode.QRCodeGenerator = New DevExpress.XtraPrinting.BarCode.QRCodeGenerator()
        Me.DetalleProductos = New DevExpress.XtraReports.UI.DetailBand()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.NombreEmpresa = New DevExpress.XtraReports.UI.XRLabel()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.CabeceraReporte = New DevExpress.XtraReports.UI.ReportHeaderBand()
        Me.SubBand1 = New DevExpress.XtraReports.UI.SubBand()
        Me.XrPictureBox1 = New DevExpress.XtraReports.UI.XRPictureBox()
        Me.SubBand2 = New DevExpress.XtraReports.UI.SubBand()
        Me.NombreOficina = New DevExpress.XtraReports.UI.XRLabel()
        Me.TxtFechaFactura = New DevExpress.XtraReports.UI.XRLabel()
        Me.TxtCliente = New DevExpress.XtraReports.UI.XRLabel()
        Me.TxtFactura = New DevExpress.XtraReports.UI.XRLabel()
        Me.TxtResponsable = New DevExpress.XtraReports.UI.XRLabel()
        Me.TxtNit = New DevExpress.XtraReports.UI.XRLabel()
        Me.TxtDireccionEmpresa = New DevExpress.XtraReports.UI.XRLabel()
        Me.TxtTel = New DevExpress.XtraReports.UI.XRLabel()
        Me.SubTxtFactElectronica = New DevExpress.XtraReports.UI.SubBand()
        Me.XrLine1 = New DevExpress.XtraReports.UI.XRLine()
        Me.XrLine2 = New DevExpress.XtraReports.UI.XRLine()
        Me.XrLabel2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.txtFacturaElectronica = New DevExpress.XtraReports.UI.XRLabel()
        Me.CabeceraPagina = New DevExpress.XtraReports.UI.PageHeaderBand()
        Me.XrTable1 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell4 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.PieInforme = New DevExpress.XtraReports.UI.ReportFooterBand()
        Me.lblDescripVal = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrPanel3 = New DevExpress.XtraReports.UI.XRPanel()
        Me.LblTotal = New DevExpress.XtraReports.UI.XRLabel()
        Me.TxtTotal = New DevExpress.XtraReports.UI.XRLabel()
        Me.TxtImpuestos = New DevExpress.XtraReports.UI.XRLabel()
        Me.LblImpuestos = New DevExpress.XtraReports.UI.XRLabel()
        Me.TxtSubTotal = New DevExpress.XtraReports.UI.XRLabel()
        Me.LblSubtotal = New DevExpress.XtraReports.UI.XRLabel()
        Me.DetalleImpuestos = New DevExpress.XtraReports.UI.SubBand()
        Me.subImpuestos = New DevExpress.XtraReports.UI.XRSubreport()
        Me.DetalleFormasPago = New DevExpress.XtraReports.UI.SubBand()
        Me.subFormasPago = New DevExpress.XtraReports.UI.XRSubreport()
        Me.SubBandaMensaje = New DevExpress.XtraReports.UI.SubBand()
        Me.XrLabel36 = New DevExpress.XtraReports.UI.XRLabel()
        Me.idComentario = New DevExpress.XtraReports.UI.XRLabel()
        Me.SqlDataSource1 = New DevExpress.DataAccess.Sql.SqlDataSource(Me.components)
        Me.DetalleMov = New DevExpress.XtraReports.UI.DetailReportBand()
        Me.Detail2 = New DevExpress.XtraReports.UI.DetailBand()
        Me.lblValProd = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblNomProd = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblCantProd = New DevExpress.XtraReports.UI.XRLabel()
        Me.DetailReport = New DevExpress.XtraReports.UI.DetailReportBand()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.ObjectDataSource1 = New DevExpress.DataAccess.ObjectBinding.ObjectDataSource(Me.components)
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        Me.LblMensajeDocumento = New DevExpress.XtraReports.UI.XRRichText()
        Me.XrPanel1 = New DevExpress.XtraReports.UI.XRPanel()
        Me.LblResolucionDian = New DevExpress.XtraReports.UI.XRLabel()
        Me.subBandaQR = New DevExpress.XtraReports.UI.SubBand()
        Me.lbCufe = New DevExpress.XtraReports.UI.XRLabel()
        Me.qrCode = New DevExpress.XtraReports.UI.XRBarCode()
        Me.LogoDerecha = New DevExpress.XtraReports.UI.XRPictureBox()
        Me.SubBand3 = New DevExpress.XtraReports.UI.SubBand()
        Me.XrLabel3 = New DevExpress.XtraReports.UI.XRLabel()
        Me.LblUsuarioCaja = New DevExpress.XtraReports.UI.XRLabel()
        Me.LblFechaSys = New DevExpress.XtraReports.UI.XRLabel()
        CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ObjectDataSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LblMensajeDocumento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'DetalleProductos
        '
        Me.DetalleProductos.Dpi = 254.0!
        Me.DetalleProductos.Expanded = False
        Me.DetalleProductos.HeightF = 0.0!
        Me.DetalleProductos.Name = "DetalleProductos"
        Me.DetalleProductos.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 254.0!)
        Me.DetalleProductos.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'TopMargin
        '
        Me.TopMargin.Dpi = 254.0!
        Me.TopMargin.HeightF = 0.0!
        Me.TopMargin.Name = "TopMargin"
        Me.TopMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 254.0!)
        Me.TopMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'NombreEmpresa
        '
        Me.NombreEmpresa.Dpi = 254.0!
        Me.NombreEmpresa.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.NombreEmpresa.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 2.645833!)
        Me.NombreEmpresa.Name = "NombreEmpresa"
        Me.NombreEmpresa.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.NombreEmpresa.SizeF = New System.Drawing.SizeF(715.3611!, 33.31586!)
        Me.NombreEmpresa.StylePriority.UseFont = False
        Me.NombreEmpresa.StylePriority.UseTextAlignment = False
        Me.NombreEmpresa.Text = "Empresa Ejemplo S.A.S."
        Me.NombreEmpresa.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'BottomMargin
        '
        Me.BottomMargin.Dpi = 254.0!
        Me.BottomMargin.HeightF = 29.0!
        Me.BottomMargin.Name = "BottomMargin"
        Me.BottomMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 254.0!)
        Me.BottomMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'CabeceraReporte
        '
        Me.CabeceraReporte.Dpi = 254.0!
        Me.CabeceraReporte.HeightF = 0.0!
        Me.CabeceraReporte.Name = "CabeceraReporte"
        Me.CabeceraReporte.SubBands.AddRange(New DevExpress.XtraReports.UI.SubBand() {Me.SubBand1, Me.SubBand2, Me.SubTxtFactElectronica})
        '
        'SubBand1
        '
        Me.SubBand1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrPictureBox1})
        Me.SubBand1.Dpi = 254.0!
        Me.SubBand1.HeightF = 166.6875!
        Me.SubBand1.Name = "SubBand1"
        '
        'XrPictureBox1
        '
        Me.XrPictureBox1.Dpi = 254.0!
        Me.XrPictureBox1.LocationFloat = New DevExpress.Utils.PointFloat(250.9798!, 0.0!)
        Me.XrPictureBox1.Name = "XrPictureBox1"
        Me.XrPictureBox1.SizeF = New System.Drawing.SizeF(234.5973!, 158.9617!)
        Me.XrPictureBox1.Sizing = DevExpress.XtraPrinting.ImageSizeMode.StretchImage
        '
        'SubBand2
        '
        Me.SubBand2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.NombreOficina, Me.TxtFechaFactura, Me.TxtCliente, Me.TxtFactura, Me.TxtResponsable, Me.TxtNit, Me.TxtDireccionEmpresa, Me.TxtTel, Me.NombreEmpresa})
        Me.SubBand2.Dpi = 254.0!
        Me.SubBand2.HeightF = 254.0!
        Me.SubBand2.Name = "SubBand2"
        '
        'NombreOficina
        '
        Me.NombreOficina.Dpi = 254.0!
        Me.NombreOficina.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.NombreOficina.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 41.96167!)
        Me.NombreOficina.Name = "NombreOficina"
        Me.NombreOficina.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.NombreOficina.SizeF = New System.Drawing.SizeF(715.3611!, 32.73392!)
        Me.NombreOficina.StylePriority.UseFont = False
        Me.NombreOficina.StylePriority.UseTextAlignment = False
        Me.NombreOficina.Text = "Oficina: 1 Principal florencia"
        Me.NombreOficina.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'TxtFechaFactura
        '
        Me.TxtFechaFactura.Dpi = 254.0!
        Me.TxtFechaFactura.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 8.25!)
        Me.TxtFechaFactura.LocationFloat = New DevExpress.Utils.PointFloat(0.7941618!, 176.4623!)
        Me.TxtFechaFactura.Name = "TxtFechaFactura"
        Me.TxtFechaFactura.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.TxtFechaFactura.SizeF = New System.Drawing.SizeF(353.0385!, 36.42944!)
        Me.TxtFechaFactura.StylePriority.UseFont = False
        Me.TxtFechaFactura.StylePriority.UseTextAlignment = False
        Me.TxtFechaFactura.Text = "Fecha : Sept-99-0000"
        Me.TxtFechaFactura.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'TxtCliente
        '
        Me.TxtCliente.Dpi = 254.0!
        Me.TxtCliente.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 8.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.TxtCliente.LocationFloat = New DevExpress.Utils.PointFloat(0.8966467!, 212.8918!)
        Me.TxtCliente.Name = "TxtCliente"
        Me.TxtCliente.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.TxtCliente.SizeF = New System.Drawing.SizeF(714.4633!, 33.34955!)
        Me.TxtCliente.StylePriority.UseFont = False
        Me.TxtCliente.StylePriority.UseTextAlignment = False
        Me.TxtCliente.Text = "Cliente : 12,345,678 Cliente de Ejemplo"
        Me.TxtCliente.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'TxtFactura
        '
        Me.TxtFactura.BackColor = System.Drawing.Color.White
        Me.TxtFactura.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.TxtFactura.Dpi = 254.0!
        Me.TxtFactura.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.TxtFactura.ForeColor = System.Drawing.Color.Black
        Me.TxtFactura.LocationFloat = New DevExpress.Utils.PointFloat(353.8327!, 176.4623!)
        Me.TxtFactura.Name = "TxtFactura"
        Me.TxtFactura.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.TxtFactura.SizeF = New System.Drawing.SizeF(361.5273!, 36.42941!)
        Me.TxtFactura.StylePriority.UseBackColor = False
        Me.TxtFactura.StylePriority.UseBorders = False
        Me.TxtFactura.StylePriority.UseFont = False
        Me.TxtFactura.StylePriority.UseForeColor = False
        Me.TxtFactura.StylePriority.UseTextAlignment = False
        Me.TxtFactura.Text = "FACTURA: PRE-9999999999"
        Me.TxtFactura.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'TxtResponsable
        '
        Me.TxtResponsable.Dpi = 254.0!
        Me.TxtResponsable.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 8.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.TxtResponsable.LocationFloat = New DevExpress.Utils.PointFloat(353.8326!, 145.7959!)
        Me.TxtResponsable.Name = "TxtResponsable"
        Me.TxtResponsable.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.TxtResponsable.SizeF = New System.Drawing.SizeF(361.5275!, 30.66635!)
        Me.TxtResponsable.StylePriority.UseFont = False
        Me.TxtResponsable.StylePriority.UseTextAlignment = False
        Me.TxtResponsable.Text = "NO Responsable de IVA"
        Me.TxtResponsable.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'TxtNit
        '
        Me.TxtNit.Dpi = 254.0!
        Me.TxtNit.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 8.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.TxtNit.LocationFloat = New DevExpress.Utils.PointFloat(0.9991114!, 145.7959!)
        Me.TxtNit.Name = "TxtNit"
        Me.TxtNit.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.TxtNit.SizeF = New System.Drawing.SizeF(351.936!, 30.66635!)
        Me.TxtNit.StylePriority.UseFont = False
        Me.TxtNit.StylePriority.UseTextAlignment = False
        Me.TxtNit.Text = "Nit: 9,999,999,999"
        Me.TxtNit.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'TxtDireccionEmpresa
        '
        Me.TxtDireccionEmpresa.Dpi = 254.0!
        Me.TxtDireccionEmpresa.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 8.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.TxtDireccionEmpresa.LocationFloat = New DevExpress.Utils.PointFloat(1.896606!, 81.53217!)
        Me.TxtDireccionEmpresa.Name = "TxtDireccionEmpresa"
        Me.TxtDireccionEmpresa.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.TxtDireccionEmpresa.SizeF = New System.Drawing.SizeF(713.4634!, 33.59744!)
        Me.TxtDireccionEmpresa.StylePriority.UseFont = False
        Me.TxtDireccionEmpresa.StylePriority.UseTextAlignment = False
        Me.TxtDireccionEmpresa.Text = "TxtDireccionEmpresa"
        Me.TxtDireccionEmpresa.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'TxtTel
        '
        Me.TxtTel.Dpi = 254.0!
        Me.TxtTel.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 8.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.TxtTel.LocationFloat = New DevExpress.Utils.PointFloat(2.644985!, 115.1297!)
        Me.TxtTel.Name = "TxtTel"
        Me.TxtTel.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.TxtTel.SizeF = New System.Drawing.SizeF(713.4634!, 30.66635!)
        Me.TxtTel.StylePriority.UseFont = False
        Me.TxtTel.StylePriority.UseTextAlignment = False
        Me.TxtTel.Text = "Nit: 9,999,999,999"
        Me.TxtTel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'SubTxtFactElectronica
        '
        Me.SubTxtFactElectronica.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLine1, Me.XrLine2, Me.XrLabel2, Me.txtFacturaElectronica})
        Me.SubTxtFactElectronica.Dpi = 254.0!
        Me.SubTxtFactElectronica.HeightF = 82.8588!
        Me.SubTxtFactElectronica.Name = "SubTxtFactElectronica"
        Me.SubTxtFactElectronica.Visible = False
        '
        'XrLine1
        '
        Me.XrLine1.Dpi = 254.0!
        Me.XrLine1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrLine1.Name = "XrLine1"
        Me.XrLine1.SizeF = New System.Drawing.SizeF(715.3611!, 5.0!)
        '
        'XrLine2
        '
        Me.XrLine2.Dpi = 254.0!
        Me.XrLine2.LocationFloat = New DevExpress.Utils.PointFloat(5.803506E-05!, 77.8588!)
        Me.XrLine2.Name = "XrLine2"
        Me.XrLine2.SizeF = New System.Drawing.SizeF(715.3611!, 5.0!)
        '
        'XrLabel2
        '
        Me.XrLabel2.BackColor = System.Drawing.Color.Transparent
        Me.XrLabel2.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel2.Dpi = 254.0!
        Me.XrLabel2.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel2.ForeColor = System.Drawing.Color.Black
        Me.XrLabel2.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 5.000026!)
        Me.XrLabel2.Name = "XrLabel2"
        Me.XrLabel2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel2.SizeF = New System.Drawing.SizeF(715.3611!, 36.42941!)
        Me.XrLabel2.StylePriority.UseBackColor = False
        Me.XrLabel2.StylePriority.UseBorders = False
        Me.XrLabel2.StylePriority.UseFont = False
        Me.XrLabel2.StylePriority.UseForeColor = False
        Me.XrLabel2.StylePriority.UseTextAlignment = False
        Me.XrLabel2.Text = "FACTURA VENTA ELECTRONICA"
        Me.XrLabel2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'txtFacturaElectronica
        '
        Me.txtFacturaElectronica.BackColor = System.Drawing.Color.Transparent
        Me.txtFacturaElectronica.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.txtFacturaElectronica.Dpi = 254.0!
        Me.txtFacturaElectronica.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.txtFacturaElectronica.ForeColor = System.Drawing.Color.Black
        Me.txtFacturaElectronica.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 41.42939!)
        Me.txtFacturaElectronica.Name = "txtFacturaElectronica"
        Me.txtFacturaElectronica.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.txtFacturaElectronica.SizeF = New System.Drawing.SizeF(715.3596!, 36.42941!)
        Me.txtFacturaElectronica.StylePriority.UseBackColor = False
        Me.txtFacturaElectronica.StylePriority.UseBorders = False
        Me.txtFacturaElectronica.StylePriority.UseFont = False
        Me.txtFacturaElectronica.StylePriority.UseForeColor = False
        Me.txtFacturaElectronica.StylePriority.UseTextAlignment = False
        Me.txtFacturaElectronica.Text = "FLS-00"
        Me.txtFacturaElectronica.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'CabeceraPagina
        '
        Me.CabeceraPagina.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable1})
        Me.CabeceraPagina.Dpi = 254.0!
        Me.CabeceraPagina.HeightF = 45.06649!
        Me.CabeceraPagina.Name = "CabeceraPagina"
        '
        'XrTable1
        '
        Me.XrTable1.BackColor = System.Drawing.Color.White
        Me.XrTable1.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.XrTable1.Dpi = 254.0!
        Me.XrTable1.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.75!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrTable1.ForeColor = System.Drawing.Color.Black
        Me.XrTable1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrTable1.Name = "XrTable1"
        Me.XrTable1.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow1})
        Me.XrTable1.SizeF = New System.Drawing.SizeF(715.361!, 44.13231!)
        Me.XrTable1.StylePriority.UseBackColor = False
        Me.XrTable1.StylePriority.UseBorders = False
        Me.XrTable1.StylePriority.UseFont = False
        Me.XrTable1.StylePriority.UseForeColor = False
        '
        'XrTableRow1
        '
        Me.XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell1, Me.XrTableCell2, Me.XrTableCell4})
        Me.XrTableRow1.Dpi = 254.0!
        Me.XrTableRow1.Name = "XrTableRow1"
        Me.XrTableRow1.Weight = 1.0R
        '
        'XrTableCell1
        '
        Me.XrTableCell1.Dpi = 254.0!
        Me.XrTableCell1.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 7.5!, CType((DevExpress.Drawing.DXFontStyle.Bold Or DevExpress.Drawing.DXFontStyle.Italic), DevExpress.Drawing.DXFontStyle))
        Me.XrTableCell1.Name = "XrTableCell1"
        Me.XrTableCell1.StylePriority.UseFont = False
        Me.XrTableCell1.StylePriority.UseTextAlignment = False
        Me.XrTableCell1.Text = "Cant"
        Me.XrTableCell1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrTableCell1.Weight = 0.4567698025828591R
        '
        'XrTableCell2
        '
        Me.XrTableCell2.Dpi = 254.0!
        Me.XrTableCell2.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 7.5!, CType((DevExpress.Drawing.DXFontStyle.Bold Or DevExpress.Drawing.DXFontStyle.Italic), DevExpress.Drawing.DXFontStyle))
        Me.XrTableCell2.Name = "XrTableCell2"
        Me.XrTableCell2.StylePriority.UseFont = False
        Me.XrTableCell2.StylePriority.UseTextAlignment = False
        Me.XrTableCell2.Text = "Nombre Producto - Presentación"
        Me.XrTableCell2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrTableCell2.Weight = 1.728570655330496R
        '
        'XrTableCell4
        '
        Me.XrTableCell4.Dpi = 254.0!
        Me.XrTableCell4.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 7.5!, CType((DevExpress.Drawing.DXFontStyle.Bold Or DevExpress.Drawing.DXFontStyle.Italic), DevExpress.Drawing.DXFontStyle))
        Me.XrTableCell4.Name = "XrTableCell4"
        Me.XrTableCell4.StylePriority.UseFont = False
        Me.XrTableCell4.StylePriority.UseTextAlignment = False
        Me.XrTableCell4.Text = "Valor Item"
        Me.XrTableCell4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrTableCell4.Weight = 0.7776778495915365R
        '
        'PieInforme
        '
        Me.PieInforme.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblDescripVal, Me.XrPanel3})
        Me.PieInforme.Dpi = 254.0!
        Me.PieInforme.HeightF = 134.1785!
        Me.PieInforme.Name = "PieInforme"
        Me.PieInforme.SubBands.AddRange(New DevExpress.XtraReports.UI.SubBand() {Me.DetalleImpuestos, Me.DetalleFormasPago, Me.SubBandaMensaje})
        '
        'lblDescripVal
        '
        Me.lblDescripVal.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.lblDescripVal.BorderWidth = 1.0!
        Me.lblDescripVal.Dpi = 254.0!
        Me.lblDescripVal.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lblDescripVal.LocationFloat = New DevExpress.Utils.PointFloat(2.645875!, 6.922847!)
        Me.lblDescripVal.Name = "lblDescripVal"
        Me.lblDescripVal.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lblDescripVal.SizeF = New System.Drawing.SizeF(338.3897!, 117.4313!)
        Me.lblDescripVal.StylePriority.UseBorders = False
        Me.lblDescripVal.StylePriority.UseBorderWidth = False
        Me.lblDescripVal.StylePriority.UseFont = False
        Me.lblDescripVal.StylePriority.UseTextAlignment = False
        Me.lblDescripVal.Text = "ocho mil pesos mcte"
        Me.lblDescripVal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrPanel3
        '
        Me.XrPanel3.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.XrPanel3.CanGrow = False
        Me.XrPanel3.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.LblTotal, Me.TxtTotal, Me.TxtImpuestos, Me.LblImpuestos, Me.TxtSubTotal, Me.LblSubtotal})
        Me.XrPanel3.Dpi = 254.0!
        Me.XrPanel3.LocationFloat = New DevExpress.Utils.PointFloat(341.0357!, 7.000002!)
        Me.XrPanel3.Name = "XrPanel3"
        Me.XrPanel3.SizeF = New System.Drawing.SizeF(377.434!, 117.3541!)
        Me.XrPanel3.StylePriority.UseBorders = False
        '
        'LblTotal
        '
        Me.LblTotal.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.LblTotal.Dpi = 254.0!
        Me.LblTotal.Font = New DevExpress.Drawing.DXFont("Arial", 6.75!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.LblTotal.LocationFloat = New DevExpress.Utils.PointFloat(12.55588!, 78.69881!)
        Me.LblTotal.Name = "LblTotal"
        Me.LblTotal.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.LblTotal.SizeF = New System.Drawing.SizeF(174.5142!, 30.75958!)
        Me.LblTotal.StylePriority.UseBorders = False
        Me.LblTotal.StylePriority.UseFont = False
        Me.LblTotal.StylePriority.UseTextAlignment = False
        Me.LblTotal.Text = "Valor Total :"
        Me.LblTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'TxtTotal
        '
        Me.TxtTotal.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.TxtTotal.CanGrow = False
        Me.TxtTotal.Dpi = 254.0!
        Me.TxtTotal.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Movimientos].[ValorTotal])")})
        Me.TxtTotal.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.TxtTotal.LocationFloat = New DevExpress.Utils.PointFloat(187.3201!, 77.69881!)
        Me.TxtTotal.Name = "TxtTotal"
        Me.TxtTotal.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.TxtTotal.SizeF = New System.Drawing.SizeF(186.0133!, 31.75959!)
        Me.TxtTotal.StylePriority.UseBorders = False
        Me.TxtTotal.StylePriority.UseFont = False
        Me.TxtTotal.StylePriority.UseTextAlignment = False
        XrSummary1.Running = DevExpress.XtraReports.UI.SummaryRunning.Page
        Me.TxtTotal.Summary = XrSummary1
        Me.TxtTotal.Text = "99,999,999.00"
        Me.TxtTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.TxtTotal.TextFormatString = "{0:#,##0.##}"
        '
        'TxtImpuestos
        '
        Me.TxtImpuestos.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.TxtImpuestos.CanGrow = False
        Me.TxtImpuestos.Dpi = 254.0!
        Me.TxtImpuestos.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Movimientos].[ValorIva])")})
        Me.TxtImpuestos.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.TxtImpuestos.LocationFloat = New DevExpress.Utils.PointFloat(187.3201!, 39.93925!)
        Me.TxtImpuestos.Name = "TxtImpuestos"
        Me.TxtImpuestos.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.TxtImpuestos.SizeF = New System.Drawing.SizeF(186.0133!, 32.75959!)
        Me.TxtImpuestos.StylePriority.UseBorders = False
        Me.TxtImpuestos.StylePriority.UseFont = False
        Me.TxtImpuestos.StylePriority.UseTextAlignment = False
        XrSummary2.Running = DevExpress.XtraReports.UI.SummaryRunning.Page
        Me.TxtImpuestos.Summary = XrSummary2
        Me.TxtImpuestos.Text = "99,999,999.00"
        Me.TxtImpuestos.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.TxtImpuestos.TextFormatString = "{0:#,##0.##}"
        '
        'LblImpuestos
        '
        Me.LblImpuestos.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.LblImpuestos.Dpi = 254.0!
        Me.LblImpuestos.Font = New DevExpress.Drawing.DXFont("Arial", 6.75!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.LblImpuestos.LocationFloat = New DevExpress.Utils.PointFloat(12.55586!, 40.78668!)
        Me.LblImpuestos.Name = "LblImpuestos"
        Me.LblImpuestos.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.LblImpuestos.SizeF = New System.Drawing.SizeF(174.5142!, 32.75959!)
        Me.LblImpuestos.StylePriority.UseBorders = False
        Me.LblImpuestos.StylePriority.UseFont = False
        Me.LblImpuestos.StylePriority.UseTextAlignment = False
        Me.LblImpuestos.Text = "Impuestos :"
        Me.LblImpuestos.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'TxtSubTotal
        '
        Me.TxtSubTotal.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.TxtSubTotal.CanGrow = False
        Me.TxtSubTotal.Dpi = 254.0!
        Me.TxtSubTotal.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Movimientos].[ValorVenta])")})
        Me.TxtSubTotal.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.TxtSubTotal.LocationFloat = New DevExpress.Utils.PointFloat(187.3201!, 5.027142!)
        Me.TxtSubTotal.Name = "TxtSubTotal"
        Me.TxtSubTotal.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.TxtSubTotal.SizeF = New System.Drawing.SizeF(186.0133!, 30.75959!)
        Me.TxtSubTotal.StylePriority.UseBorders = False
        Me.TxtSubTotal.StylePriority.UseFont = False
        Me.TxtSubTotal.StylePriority.UseTextAlignment = False
        XrSummary3.Running = DevExpress.XtraReports.UI.SummaryRunning.Page
        Me.TxtSubTotal.Summary = XrSummary3
        Me.TxtSubTotal.Text = "99,999,999.00"
        Me.TxtSubTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.TxtSubTotal.TextFormatString = "{0:#,##0.##}"
        '
        'LblSubtotal
        '
        Me.LblSubtotal.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.LblSubtotal.Dpi = 254.0!
        Me.LblSubtotal.Font = New DevExpress.Drawing.DXFont("Arial", 6.75!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.LblSubtotal.LocationFloat = New DevExpress.Utils.PointFloat(12.55588!, 6.027092!)
        Me.LblSubtotal.Name = "LblSubtotal"
        Me.LblSubtotal.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.LblSubtotal.SizeF = New System.Drawing.SizeF(174.5142!, 29.75966!)
        Me.LblSubtotal.StylePriority.UseBorders = False
        Me.LblSubtotal.StylePriority.UseFont = False
        Me.LblSubtotal.StylePriority.UseTextAlignment = False
        Me.LblSubtotal.Text = "SubTotal :"
        Me.LblSubtotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'DetalleImpuestos
        '
        Me.DetalleImpuestos.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subImpuestos})
        Me.DetalleImpuestos.Dpi = 254.0!
        Me.DetalleImpuestos.HeightF = 57.3786!
        Me.DetalleImpuestos.Name = "DetalleImpuestos"
        '
        'subImpuestos
        '
        Me.subImpuestos.Dpi = 254.0!
        Me.subImpuestos.LocationFloat = New DevExpress.Utils.PointFloat(2.645875!, 0.0!)
        Me.subImpuestos.Name = "subImpuestos"
        Me.subImpuestos.SizeF = New System.Drawing.SizeF(715.3619!, 43.55855!)
        '
        'DetalleFormasPago
        '
        Me.DetalleFormasPago.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subFormasPago})
        Me.DetalleFormasPago.Dpi = 254.0!
        Me.DetalleFormasPago.HeightF = 60.71784!
        Me.DetalleFormasPago.Name = "DetalleFormasPago"
        '
        'subFormasPago
        '
        Me.subFormasPago.Dpi = 254.0!
        Me.subFormasPago.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.subFormasPago.Name = "subFormasPago"
        Me.subFormasPago.SizeF = New System.Drawing.SizeF(715.3619!, 43.55855!)
        '
        'SubBandaMensaje
        '
        Me.SubBandaMensaje.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel36, Me.idComentario})
        Me.SubBandaMensaje.Dpi = 254.0!
        Me.SubBandaMensaje.HeightF = 33.23806!
        Me.SubBandaMensaje.Name = "SubBandaMensaje"
        '
        'XrLabel36
        '
        Me.XrLabel36.Dpi = 254.0!
        Me.XrLabel36.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel36.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrLabel36.Name = "XrLabel36"
        Me.XrLabel36.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel36.SizeF = New System.Drawing.SizeF(205.3162!, 33.23806!)
        Me.XrLabel36.StylePriority.UseFont = False
        Me.XrLabel36.StylePriority.UseTextAlignment = False
        Me.XrLabel36.Text = "Comentario:"
        Me.XrLabel36.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'idComentario
        '
        Me.idComentario.Dpi = 254.0!
        Me.idComentario.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Comentario]")})
        Me.idComentario.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 8.25!)
        Me.idComentario.LocationFloat = New DevExpress.Utils.PointFloat(205.3162!, 0.0!)
        Me.idComentario.Multiline = True
        Me.idComentario.Name = "idComentario"
        Me.idComentario.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.idComentario.SizeF = New System.Drawing.SizeF(509.0528!, 33.23806!)
        Me.idComentario.StylePriority.UseFont = False
        Me.idComentario.StylePriority.UseTextAlignment = False
        Me.idComentario.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'SqlDataSource1
        '
        Me.SqlDataSource1.ConnectionName = "(localdb)\mssqllocaldb_PeldenixPOSOffline_Connection"
        Me.SqlDataSource1.Name = "SqlDataSource1"
        ColumnExpression1.ColumnName = "Secuencial"
        Table1.Name = "IN_Producto"
        ColumnExpression1.Table = Table1
        Column1.Expression = ColumnExpression1
        ColumnExpression2.ColumnName = "codigo"
        ColumnExpression2.Table = Table1
        Column2.Expression = ColumnExpression2
        ColumnExpression3.ColumnName = "Nombre"
        ColumnExpression3.Table = Table1
        Column3.Expression = ColumnExpression3
        ColumnExpression4.ColumnName = "NumeroNivel"
        ColumnExpression4.Table = Table1
        Column4.Expression = ColumnExpression4
        ColumnExpression5.ColumnName = "Padre"
        ColumnExpression5.Table = Table1
        Column5.Expression = ColumnExpression5
        ColumnExpression6.ColumnName = "Estado"
        ColumnExpression6.Table = Table1
        Column6.Expression = ColumnExpression6
        ColumnExpression7.ColumnName = "Referencia"
        ColumnExpression7.Table = Table1
        Column7.Expression = ColumnExpression7
        ColumnExpression8.ColumnName = "ManejaSerie"
        ColumnExpression8.Table = Table1
        Column8.Expression = ColumnExpression8
        ColumnExpression9.ColumnName = "CostoPromedio"
        ColumnExpression9.Table = Table1
        Column9.Expression = ColumnExpression9
        ColumnExpression10.ColumnName = "PrecioCosto"
        ColumnExpression10.Table = Table1
        Column10.Expression = ColumnExpression10
        ColumnExpression11.ColumnName = "PrecioVenta"
        ColumnExpression11.Table = Table1
        Column11.Expression = ColumnExpression11
        ColumnExpression12.ColumnName = "PrecioAjuste"
        ColumnExpression12.Table = Table1
        Column12.Expression = ColumnExpression12
        ColumnExpression13.ColumnName = "UMedida"
        ColumnExpression13.Table = Table1
        Column13.Expression = ColumnExpression13
        ColumnExpression14.ColumnName = "ManejaIva"
        ColumnExpression14.Table = Table1
        Column14.Expression = ColumnExpression14
        ColumnExpression15.ColumnName = "TablaIva"
        ColumnExpression15.Table = Table1
        Column15.Expression = ColumnExpression15
        ColumnExpression16.ColumnName = "TipoProducto"
        ColumnExpression16.Table = Table1
        Column16.Expression = ColumnExpression16
        ColumnExpression17.ColumnName = "UnidadesMinimas"
        ColumnExpression17.Table = Table1
        Column17.Expression = ColumnExpression17
        ColumnExpression18.ColumnName = "UnidadesMaximas"
        ColumnExpression18.Table = Table1
        Column18.Expression = ColumnExpression18
        ColumnExpression19.ColumnName = "CodigoBarras"
        ColumnExpression19.Table = Table1
        Column19.Expression = ColumnExpression19
        ColumnExpression20.ColumnName = "ManejaVencimiento"
        ColumnExpression20.Table = Table1
        Column20.Expression = ColumnExpression20
        ColumnExpression21.ColumnName = "Existencia"
        ColumnExpression21.Table = Table1
        Column21.Expression = ColumnExpression21
        ColumnExpression22.ColumnName = "UltCompra"
        ColumnExpression22.Table = Table1
        Column22.Expression = ColumnExpression22
        ColumnExpression23.ColumnName = "UltVenta"
        ColumnExpression23.Table = Table1
        Column23.Expression = ColumnExpression23
        ColumnExpression24.ColumnName = "UltValCompra"
        ColumnExpression24.Table = Table1
        Column24.Expression = ColumnExpression24
        ColumnExpression25.ColumnName = "Categoria"
        ColumnExpression25.Table = Table1
        Column25.Expression = ColumnExpression25
        ColumnExpression26.ColumnName = "ManejaSubgrupo"
        ColumnExpression26.Table = Table1
        Column26.Expression = ColumnExpression26
        ColumnExpression27.ColumnName = "CostodeReferencia"
        ColumnExpression27.Table = Table1
        Column27.Expression = ColumnExpression27
        ColumnExpression28.ColumnName = "Marca"
        ColumnExpression28.Table = Table1
        Column28.Expression = ColumnExpression28
        ColumnExpression29.ColumnName = "Puntos"
        ColumnExpression29.Table = Table1
        Column29.Expression = ColumnExpression29
        ColumnExpression30.ColumnName = "TipodeIva"
        ColumnExpression30.Table = Table1
        Column30.Expression = ColumnExpression30
        ColumnExpression31.ColumnName = "UsuarioCrea"
        ColumnExpression31.Table = Table1
        Column31.Expression = ColumnExpression31
        ColumnExpression32.ColumnName = "FechaCrea"
        ColumnExpression32.Table = Table1
        Column32.Expression = ColumnExpression32
        ColumnExpression33.ColumnName = "UsuarioModifica"
        ColumnExpression33.Table = Table1
        Column33.Expression = ColumnExpression33
        ColumnExpression34.ColumnName = "FechaModifica"
        ColumnExpression34.Table = Table1
        Column34.Expression = ColumnExpression34
        ColumnExpression35.ColumnName = "PermiteCantDec"
        ColumnExpression35.Table = Table1
        Column35.Expression = ColumnExpression35
        ColumnExpression36.ColumnName = "Individualizado"
        ColumnExpression36.Table = Table1
        Column36.Expression = ColumnExpression36
        ColumnExpression37.ColumnName = "CodConfigIND"
        ColumnExpression37.Table = Table1
        Column37.Expression = ColumnExpression37
        ColumnExpression38.ColumnName = "ManejaTallas"
        ColumnExpression38.Table = Table1
        Column38.Expression = ColumnExpression38
        ColumnExpression39.ColumnName = "ManejaUsos"
        ColumnExpression39.Table = Table1
        Column39.Expression = ColumnExpression39
        ColumnExpression40.ColumnName = "UltValVenta"
        ColumnExpression40.Table = Table1
        Column40.Expression = ColumnExpression40
        ColumnExpression41.ColumnName = "PrecioIncluyeIva"
        ColumnExpression41.Table = Table1
        Column41.Expression = ColumnExpression41
        ColumnExpression42.ColumnName = "PrecioMinimo"
        ColumnExpression42.Table = Table1
        Column42.Expression = ColumnExpression42
        ColumnExpression43.ColumnName = "PrecioMaximo"
        ColumnExpression43.Table = Table1
        Column43.Expression = ColumnExpression43
        ColumnExpression44.ColumnName = "RequiereBalanza"
        ColumnExpression44.Table = Table1
        Column44.Expression = ColumnExpression44
        ColumnExpression45.ColumnName = "Imagen"
        ColumnExpression45.Table = Table1
        Column45.Expression = ColumnExpression45
        ColumnExpression46.ColumnName = "CodigoBarras1"
        ColumnExpression46.Table = Table1
        Column46.Expression = ColumnExpression46
        ColumnExpression47.ColumnName = "CodigoBarras2"
        ColumnExpression47.Table = Table1
        Column47.Expression = ColumnExpression47
        ColumnExpression48.ColumnName = "CodigoBarras3"
        ColumnExpression48.Table = Table1
        Column48.Expression = ColumnExpression48
        ColumnExpression49.ColumnName = "CodigoBarras4"
        ColumnExpression49.Table = Table1
        Column49.Expression = ColumnExpression49
        ColumnExpression50.ColumnName = "CodigoBarras5"
        ColumnExpression50.Table = Table1
        Column50.Expression = ColumnExpression50
        ColumnExpression51.ColumnName = "NombrePos"
        ColumnExpression51.Table = Table1
        Column51.Expression = ColumnExpression51
        ColumnExpression52.ColumnName = "PedirPrecioPOS"
        ColumnExpression52.Table = Table1
        Column52.Expression = ColumnExpression52
        ColumnExpression53.ColumnName = "TablaImp"
        ColumnExpression53.Table = Table1
        Column53.Expression = ColumnExpression53
        ColumnExpression54.ColumnName = "Mensaje"
        ColumnExpression54.Table = Table1
        Column54.Expression = ColumnExpression54
        ColumnExpression55.ColumnName = "CodigoAlterno"
        ColumnExpression55.Table = Table1
        Column55.Expression = ColumnExpression55
        ColumnExpression56.ColumnName = "RegSanitario"
        ColumnExpression56.Table = Table1
        Column56.Expression = ColumnExpression56
        ColumnExpression57.ColumnName = "URLImagenes"
        ColumnExpression57.Table = Table1
        Column57.Expression = ColumnExpression57
        ColumnExpression58.ColumnName = "DescCorta"
        ColumnExpression58.Table = Table1
        Column58.Expression = ColumnExpression58
        ColumnExpression59.ColumnName = "DescLarga"
        ColumnExpression59.Table = Table1
        Column59.Expression = ColumnExpression59
        SelectQuery1.Columns.Add(Column1)
        SelectQuery1.Columns.Add(Column2)
        SelectQuery1.Columns.Add(Column3)
        SelectQuery1.Columns.Add(Column4)
        SelectQuery1.Columns.Add(Column5)
        SelectQuery1.Columns.Add(Column6)
        SelectQuery1.Columns.Add(Column7)
        SelectQuery1.Columns.Add(Column8)
        SelectQuery1.Columns.Add(Column9)
        SelectQuery1.Columns.Add(Column10)
        SelectQuery1.Columns.Add(Column11)
        SelectQuery1.Columns.Add(Column12)
        SelectQuery1.Columns.Add(Column13)
        SelectQuery1.Columns.Add(Column14)
        SelectQuery1.Columns.Add(Column15)
        SelectQuery1.Columns.Add(Column16)
        SelectQuery1.Columns.Add(Column17)
        SelectQuery1.Columns.Add(Column18)
        SelectQuery1.Columns.Add(Column19)
        SelectQuery1.Columns.Add(Column20)
        SelectQuery1.Columns.Add(Column21)
        SelectQuery1.Columns.Add(Column22)
        SelectQuery1.Columns.Add(Column23)
        SelectQuery1.Columns.Add(Column24)
        SelectQuery1.Columns.Add(Column25)
        SelectQuery1.Columns.Add(Column26)
        SelectQuery1.Columns.Add(Column27)
        SelectQuery1.Columns.Add(Column28)
        SelectQuery1.Columns.Add(Column29)
        SelectQuery1.Columns.Add(Column30)
        SelectQuery1.Columns.Add(Column31)
        SelectQuery1.Columns.Add(Column32)
        SelectQuery1.Columns.Add(Column33)
        SelectQuery1.Columns.Add(Column34)
        SelectQuery1.Columns.Add(Column35)
        SelectQuery1.Columns.Add(Column36)
        SelectQuery1.Columns.Add(Column37)
        SelectQuery1.Columns.Add(Column38)
        SelectQuery1.Columns.Add(Column39)
        SelectQuery1.Columns.Add(Column40)
        SelectQuery1.Columns.Add(Column41)
        SelectQuery1.Columns.Add(Column42)
        SelectQuery1.Columns.Add(Column43)
        SelectQuery1.Columns.Add(Column44)
        SelectQuery1.Columns.Add(Column45)
        SelectQuery1.Columns.Add(Column46)
        SelectQuery1.Columns.Add(Column47)
        SelectQuery1.Columns.Add(Column48)
        SelectQuery1.Columns.Add(Column49)
        SelectQuery1.Columns.Add(Column50)
        SelectQuery1.Columns.Add(Column51)
        SelectQuery1.Columns.Add(Column52)
        SelectQuery1.Columns.Add(Column53)
        SelectQuery1.Columns.Add(Column54)
        SelectQuery1.Columns.Add(Column55)
        SelectQuery1.Columns.Add(Column56)
        SelectQuery1.Columns.Add(Column57)
        SelectQuery1.Columns.Add(Column58)
        SelectQuery1.Columns.Add(Column59)
        SelectQuery1.Name = "IN_Producto"
        SelectQuery1.Tables.Add(Table1)
        Me.SqlDataSource1.Queries.AddRange(New DevExpress.DataAccess.Sql.SqlQuery() {SelectQuery1})
        Me.SqlDataSource1.ResultSchemaSerializable = resources.GetString("SqlDataSource1.ResultSchemaSerializable")
        '
        'DetalleMov
        '
        Me.DetalleMov.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail2, Me.DetailReport})
        Me.DetalleMov.DataMember = "Movimientos"
        Me.DetalleMov.DataSource = Me.ObjectDataSource1
        Me.DetalleMov.Dpi = 254.0!
        Me.DetalleMov.Level = 0
        Me.DetalleMov.Name = "DetalleMov"
        '
        'Detail2
        '
        Me.Detail2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblValProd, Me.lblNomProd, Me.lblCantProd})
        Me.Detail2.Dpi = 254.0!
        Me.Detail2.HeightF = 25.88038!
        Me.Detail2.Name = "Detail2"
        '
        'lblValProd
        '
        Me.lblValProd.Dpi = 254.0!
        Me.lblValProd.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[ValorTotal]")})
        Me.lblValProd.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lblValProd.LocationFloat = New DevExpress.Utils.PointFloat(585.1799!, 0.0!)
        Me.lblValProd.Name = "lblValProd"
        Me.lblValProd.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lblValProd.SizeF = New System.Drawing.SizeF(130.1812!, 25.88038!)
        Me.lblValProd.StylePriority.UseFont = False
        Me.lblValProd.StylePriority.UseTextAlignment = False
        Me.lblValProd.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.lblValProd.TextFormatString = "{0:#,##0.##}"
        '
        'lblNomProd
        '
        Me.lblNomProd.Dpi = 254.0!
        Me.lblNomProd.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", resources.GetString("lblNomProd.ExpressionBindings"))})
        Me.lblNomProd.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lblNomProd.LocationFloat = New DevExpress.Utils.PointFloat(83.37336!, 0.0!)
        Me.lblNomProd.Name = "lblNomProd"
        Me.lblNomProd.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lblNomProd.SizeF = New System.Drawing.SizeF(501.8065!, 25.88038!)
        Me.lblNomProd.StylePriority.UseFont = False
        Me.lblNomProd.StylePriority.UseTextAlignment = False
        Me.lblNomProd.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'lblCantProd
        '
        Me.lblCantProd.Dpi = 254.0!
        Me.lblCantProd.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[CantidadPresentacion]")})
        Me.lblCantProd.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lblCantProd.LocationFloat = New DevExpress.Utils.PointFloat(2.645871!, 0.0!)
        Me.lblCantProd.Name = "lblCantProd"
        Me.lblCantProd.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lblCantProd.SizeF = New System.Drawing.SizeF(80.72747!, 25.88038!)
        Me.lblCantProd.StylePriority.UseFont = False
        Me.lblCantProd.StylePriority.UseTextAlignment = False
        Me.lblCantProd.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'DetailReport
        '
        Me.DetailReport.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail})
        Me.DetailReport.DataMember = "Movimientos.ListaSeriales"
        Me.DetailReport.DataSource = Me.ObjectDataSource1
        Me.DetailReport.Dpi = 254.0!
        Me.DetailReport.Level = 0
        Me.DetailReport.Name = "DetailReport"
        Me.DetailReport.ReportPrintOptions.PrintOnEmptyDataSource = False
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel1})
        Me.Detail.Dpi = 254.0!
        Me.Detail.HeightF = 31.2846!
        Me.Detail.HierarchyPrintOptions.Indent = 50.8!
        Me.Detail.MultiColumn.Mode = DevExpress.XtraReports.UI.MultiColumnMode.UseColumnCount
        Me.Detail.Name = "Detail"
        '
        'XrLabel1
        '
        Me.XrLabel1.Dpi = 254.0!
        Me.XrLabel1.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "'S/N ' + [Serial]")})
        Me.XrLabel1.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(25.0!, 0.0!)
        Me.XrLabel1.Name = "XrLabel1"
        Me.XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel1.SizeF = New System.Drawing.SizeF(689.369!, 25.88038!)
        Me.XrLabel1.StylePriority.UseFont = False
        Me.XrLabel1.StylePriority.UseTextAlignment = False
        Me.XrLabel1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'ObjectDataSource1
        '
        Me.ObjectDataSource1.DataSource = GetType(ZalvaBex.DocumentoInventarioConsulta)
        Me.ObjectDataSource1.Name = "ObjectDataSource1"
        '
        'PageFooter
        '
        Me.PageFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.LblMensajeDocumento, Me.XrPanel1})
        Me.PageFooter.Dpi = 254.0!
        Me.PageFooter.HeightF = 47.15232!
        Me.PageFooter.Name = "PageFooter"
        Me.PageFooter.SubBands.AddRange(New DevExpress.XtraReports.UI.SubBand() {Me.subBandaQR, Me.SubBand3})
        '
        'LblMensajeDocumento
        '
        Me.LblMensajeDocumento.Dpi = 254.0!
        Me.LblMensajeDocumento.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Rtf", "[ObjetoComprobante].[Mensaje]")})
        Me.LblMensajeDocumento.Font = New DevExpress.Drawing.DXFont("Times New Roman", 3.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.LblMensajeDocumento.LocationFloat = New DevExpress.Utils.PointFloat(5.644598!, 39.60527!)
        Me.LblMensajeDocumento.Name = "LblMensajeDocumento"
        Me.LblMensajeDocumento.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.LblMensajeDocumento.SerializableRtfString = resources.GetString("LblMensajeDocumento.SerializableRtfString")
        Me.LblMensajeDocumento.SizeF = New System.Drawing.SizeF(708.7245!, 7.547047!)
        '
        'XrPanel1
        '
        Me.XrPanel1.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.XrPanel1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.LblResolucionDian})
        Me.XrPanel1.Dpi = 254.0!
        Me.XrPanel1.LocationFloat = New DevExpress.Utils.PointFloat(2.645875!, 0.0!)
        Me.XrPanel1.Name = "XrPanel1"
        Me.XrPanel1.SizeF = New System.Drawing.SizeF(712.7148!, 39.60527!)
        Me.XrPanel1.StylePriority.UseBorders = False
        '
        'LblResolucionDian
        '
        Me.LblResolucionDian.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.LblResolucionDian.Dpi = 254.0!
        Me.LblResolucionDian.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[ObjetoResolucionDIAN].[NombreResolucion]")})
        Me.LblResolucionDian.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.LblResolucionDian.LocationFloat = New DevExpress.Utils.PointFloat(7.499999!, 7.0!)
        Me.LblResolucionDian.Name = "LblResolucionDian"
        Me.LblResolucionDian.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.LblResolucionDian.SizeF = New System.Drawing.SizeF(695.9248!, 28.45139!)
        Me.LblResolucionDian.StylePriority.UseBorders = False
        Me.LblResolucionDian.StylePriority.UseFont = False
        Me.LblResolucionDian.StylePriority.UseTextAlignment = False
        Me.LblResolucionDian.Text = "Resolucion DIAN"
        Me.LblResolucionDian.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'subBandaQR
        '
        Me.subBandaQR.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbCufe, Me.qrCode, Me.LogoDerecha})
        Me.subBandaQR.Dpi = 254.0!
        Me.subBandaQR.HeightF = 339.0818!
        Me.subBandaQR.Name = "subBandaQR"
        Me.subBandaQR.Visible = False
        '
        'lbCufe
        '
        Me.lbCufe.BackColor = System.Drawing.Color.Transparent
        Me.lbCufe.CanShrink = True
        Me.lbCufe.Dpi = 254.0!
        Me.lbCufe.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.0!)
        Me.lbCufe.LocationFloat = New DevExpress.Utils.PointFloat(5.644651!, 310.2841!)
        Me.lbCufe.Name = "lbCufe"
        Me.lbCufe.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbCufe.SizeF = New System.Drawing.SizeF(711.7233!, 23.79776!)
        Me.lbCufe.StylePriority.UseBackColor = False
        Me.lbCufe.StylePriority.UseFont = False
        Me.lbCufe.StylePriority.UseTextAlignment = False
        Me.lbCufe.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'qrCode
        '
        Me.qrCode.Alignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.qrCode.AutoModule = True
        Me.qrCode.Dpi = 254.0!
        Me.qrCode.LocationFloat = New DevExpress.Utils.PointFloat(207.68!, 0.0!)
        Me.qrCode.Name = "qrCode"
        Me.qrCode.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 254.0!)
        Me.qrCode.ShowText = False
        Me.qrCode.SizeF = New System.Drawing.SizeF(300.0!, 300.0!)
        Me.qrCode.StylePriority.UsePadding = False
        Me.qrCode.StylePriority.UseTextAlignment = False
        QRCodeGenerator1.CompactionMode = DevExpress.XtraPrinting.BarCode.QRCodeCompactionMode.Byte
        QRCodeGenerator1.IncludeQuietZone = False
        QRCodeGenerator1.Version = DevExpress.XtraPrinting.BarCode.QRCodeVersion.Version8
        Me.qrCode.Symbology = QRCodeGenerator1
        Me.qrCode.Text = "https://catalogo-vpfe.dian.gov.co/document/searchqr?documentkey=2d6ff3d3e37c30a78" & _
    "1d74fb67ac468f86e5fb4a8fcc567dbd31adfe3b06e8149629454def0aebd2f4513b1f809895c79"
        Me.qrCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.qrCode.Visible = False
        '
        'LogoDerecha
        '
        Me.LogoDerecha.Dpi = 254.0!
        Me.LogoDerecha.LocationFloat = New DevExpress.Utils.PointFloat(207.68!, 0.0!)
        Me.LogoDerecha.Name = "LogoDerecha"
        Me.LogoDerecha.SizeF = New System.Drawing.SizeF(300.0!, 300.0!)
        Me.LogoDerecha.Sizing = DevExpress.XtraPrinting.ImageSizeMode.ZoomImage
        Me.LogoDerecha.Visible = False
        '
        'SubBand3
        '
        Me.SubBand3.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel3, Me.LblUsuarioCaja, Me.LblFechaSys})
        Me.SubBand3.Dpi = 254.0!
        Me.SubBand3.HeightF = 101.9543!
        Me.SubBand3.Name = "SubBand3"
        '
        'XrLabel3
        '
        Me.XrLabel3.BackColor = System.Drawing.Color.Transparent
        Me.XrLabel3.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel3.CanShrink = True
        Me.XrLabel3.Dpi = 254.0!
        Me.XrLabel3.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.0!)
        Me.XrLabel3.LocationFloat = New DevExpress.Utils.PointFloat(5.644651!, 49.83017!)
        Me.XrLabel3.Name = "XrLabel3"
        Me.XrLabel3.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel3.SizeF = New System.Drawing.SizeF(708.7244!, 52.12411!)
        Me.XrLabel3.StylePriority.UseBackColor = False
        Me.XrLabel3.StylePriority.UseBorders = False
        Me.XrLabel3.StylePriority.UseFont = False
        Me.XrLabel3.StylePriority.UseTextAlignment = False
        Me.XrLabel3.Text = "SOFTWARE: Empresa Ejemplo NIT: 999999999-9  PROVEEDOR TECNOLOGICO: Proveedor Ejem" & _
    "plo SAS NIT: 888888888-8"
        Me.XrLabel3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'LblUsuarioCaja
        '
        Me.LblUsuarioCaja.Dpi = 254.0!
        Me.LblUsuarioCaja.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.LblUsuarioCaja.LocationFloat = New DevExpress.Utils.PointFloat(5.644648!, 0.0!)
        Me.LblUsuarioCaja.Name = "LblUsuarioCaja"
        Me.LblUsuarioCaja.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.LblUsuarioCaja.SizeF = New System.Drawing.SizeF(709.7153!, 22.82996!)
        Me.LblUsuarioCaja.StylePriority.UseFont = False
        Me.LblUsuarioCaja.StylePriority.UseTextAlignment = False
        Me.LblUsuarioCaja.Text = "Usuario - Caja"
        Me.LblUsuarioCaja.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'LblFechaSys
        '
        Me.LblFechaSys.Dpi = 254.0!
        Me.LblFechaSys.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.LblFechaSys.LocationFloat = New DevExpress.Utils.PointFloat(5.644605!, 26.4519!)
        Me.LblFechaSys.Name = "LblFechaSys"
        Me.LblFechaSys.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.LblFechaSys.SizeF = New System.Drawing.SizeF(709.7151!, 23.37827!)
        Me.LblFechaSys.StylePriority.UseFont = False
        Me.LblFechaSys.StylePriority.UseTextAlignment = False
        Me.LblFechaSys.Text = "Fecha del Sistema"
        Me.LblFechaSys.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'RptFacturaPos8_2
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.DetalleProductos, Me.TopMargin, Me.BottomMargin, Me.CabeceraReporte, Me.CabeceraPagina, Me.PieInforme, Me.DetalleMov, Me.PageFooter})
        Me.ComponentStorage.AddRange(New System.ComponentModel.IComponent() {Me.SqlDataSource1, Me.ObjectDataSource1})
        Me.DataSource = Me.ObjectDataSource1
        Me.Dpi = 254.0!
        Me.Margins = New DevExpress.Drawing.DXMargins(5.0!, 5.0!, 0.0!, 29.0!)
        Me.PageHeight = 2794
        Me.PageWidth = 788
        Me.PaperKind = DevExpress.Drawing.Printing.DXPaperKind.Custom
        Me.ReportUnit = DevExpress.XtraReports.UI.ReportUnit.TenthsOfAMillimeter
        Me.RollPaper = True
        Me.SnapGridSize = 1.0!
        Me.Version = "21.1"
        CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ObjectDataSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LblMensajeDocumento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents DetalleProductos As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents NombreEmpresa As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents CabeceraReporte As DevExpress.XtraReports.UI.ReportHeaderBand
    Friend WithEvents CabeceraPagina As DevExpress.XtraReports.UI.PageHeaderBand
    Friend WithEvents PieInforme As DevExpress.XtraReports.UI.ReportFooterBand
    Friend WithEvents NombreOficina As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrTable1 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents SqlDataSource1 As DevExpress.DataAccess.Sql.SqlDataSource
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents TxtNit As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents TxtDireccionEmpresa As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents TxtResponsable As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents TxtFechaFactura As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents TxtCliente As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents TxtFactura As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrPictureBox1 As DevExpress.XtraReports.UI.XRPictureBox
    Friend WithEvents DetalleMov As DevExpress.XtraReports.UI.DetailReportBand
    Friend WithEvents Detail2 As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents TxtTel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents SubBand1 As DevExpress.XtraReports.UI.SubBand
    Friend WithEvents SubBand2 As DevExpress.XtraReports.UI.SubBand
    Friend WithEvents lblValProd As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblNomProd As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblCantProd As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents ObjectDataSource1 As DevExpress.DataAccess.ObjectBinding.ObjectDataSource
    Friend WithEvents lblDescripVal As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrPanel3 As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents LblTotal As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents TxtTotal As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents TxtImpuestos As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents LblImpuestos As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents TxtSubTotal As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents LblSubtotal As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Friend WithEvents XrPanel1 As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents LblResolucionDian As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents DetalleImpuestos As DevExpress.XtraReports.UI.SubBand
    Public WithEvents subImpuestos As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents LblMensajeDocumento As DevExpress.XtraReports.UI.XRRichText
    Friend WithEvents DetalleFormasPago As DevExpress.XtraReports.UI.SubBand
    Public WithEvents subFormasPago As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents DetailReport As DevExpress.XtraReports.UI.DetailReportBand
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents SubBandaMensaje As DevExpress.XtraReports.UI.SubBand
    Public WithEvents XrLabel36 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents idComentario As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents SubTxtFactElectronica As DevExpress.XtraReports.UI.SubBand
    Friend WithEvents XrLine1 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents XrLine2 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents XrLabel2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtFacturaElectronica As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents subBandaQR As DevExpress.XtraReports.UI.SubBand
    Friend WithEvents qrCode As DevExpress.XtraReports.UI.XRBarCode
    Public WithEvents LogoDerecha As DevExpress.XtraReports.UI.XRPictureBox
    Friend WithEvents SubBand3 As DevExpress.XtraReports.UI.SubBand
    Friend WithEvents LblUsuarioCaja As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents LblFechaSys As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbCufe As DevExpress.XtraReports.UI.XRLabel
End Class
