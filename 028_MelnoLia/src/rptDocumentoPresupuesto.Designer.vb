<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class rptDocumentoPresupuesto
   Inherits DevExpress.XtraReports.UI.XtraReport

   'XtraReport overrides dispose to clean up the component list.
   <System.Diagnostics.DebuggerNonUserCode()> _
   Protected Overrides Sub Dispose(disposing As Boolean)
      If disposing AndAlso components IsNot Nothing Then
         components.Dispose()
      End If
      MyBase.Dispose(disposing)
   End Sub

   'Required by the report designer
   Private components As System.ComponentModel.IContainer

   <System.Diagnostics.DebuggerStepThrough()> _
   Private Sub InitializeComponent()
      Dim XrSummary1 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
      Dim XrWatermark1 As DevExpress.XtraReports.UI.XRWatermark = New DevExpress.XtraReports.UI.XRWatermark()
      Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
      Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
      Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
      Me.tablaDetalle = New DevExpress.XtraReports.UI.XRTable()
      Me.filaDetalle = New DevExpress.XtraReports.UI.XRTableRow()
      Me.lbRubro = New DevExpress.XtraReports.UI.XRTableCell()
      Me.lbDescripcion = New DevExpress.XtraReports.UI.XRTableCell()
      Me.lbNombreFondo = New DevExpress.XtraReports.UI.XRTableCell()
      Me.lbValor = New DevExpress.XtraReports.UI.XRTableCell()
      Me.ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand()
      Me.subHeader = New DevExpress.XtraReports.UI.XRSubreport()
      Me.tablaTitulo = New DevExpress.XtraReports.UI.XRTable()
      Me.filaTitulo = New DevExpress.XtraReports.UI.XRTableRow()
      Me.lbTituloDocumento = New DevExpress.XtraReports.UI.XRTableCell()
      Me.lbNumeroDocumento = New DevExpress.XtraReports.UI.XRTableCell()
      Me.titleFecha = New DevExpress.XtraReports.UI.XRLabel()
      Me.lbFecha = New DevExpress.XtraReports.UI.XRLabel()
      Me.tablaDatos = New DevExpress.XtraReports.UI.XRTable()
      Me.filaTercero = New DevExpress.XtraReports.UI.XRTableRow()
      Me.titleTercero = New DevExpress.XtraReports.UI.XRTableCell()
      Me.lbTerceroNit = New DevExpress.XtraReports.UI.XRTableCell()
      Me.titleVence = New DevExpress.XtraReports.UI.XRTableCell()
      Me.lbVence = New DevExpress.XtraReports.UI.XRTableCell()
      Me.filaBeneficiario = New DevExpress.XtraReports.UI.XRTableRow()
      Me.titleBeneficiario = New DevExpress.XtraReports.UI.XRTableCell()
      Me.lbTercero = New DevExpress.XtraReports.UI.XRTableCell()
      Me.titleVigencia = New DevExpress.XtraReports.UI.XRTableCell()
      Me.lbVigencia = New DevExpress.XtraReports.UI.XRTableCell()
      Me.filaSituacion = New DevExpress.XtraReports.UI.XRTableRow()
      Me.titleSituacion = New DevExpress.XtraReports.UI.XRTableCell()
      Me.lbSituacion = New DevExpress.XtraReports.UI.XRTableCell()
      Me.titleDocAfecta = New DevExpress.XtraReports.UI.XRTableCell()
      Me.lbDocAfecta = New DevExpress.XtraReports.UI.XRTableCell()
      Me.filaContrato = New DevExpress.XtraReports.UI.XRTableRow()
      Me.titleContrato = New DevExpress.XtraReports.UI.XRTableCell()
      Me.lbContrato = New DevExpress.XtraReports.UI.XRTableCell()
      Me.titleProceso = New DevExpress.XtraReports.UI.XRTableCell()
      Me.lbProceso = New DevExpress.XtraReports.UI.XRTableCell()
      Me.PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
      Me.tablaTitulos = New DevExpress.XtraReports.UI.XRTable()
      Me.filaTitulos = New DevExpress.XtraReports.UI.XRTableRow()
      Me.ctRubro = New DevExpress.XtraReports.UI.XRTableCell()
      Me.ctDescripcion = New DevExpress.XtraReports.UI.XRTableCell()
      Me.ctNombreFondo = New DevExpress.XtraReports.UI.XRTableCell()
      Me.ctValor = New DevExpress.XtraReports.UI.XRTableCell()
      Me.ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
      Me.tablaTotal = New DevExpress.XtraReports.UI.XRTable()
      Me.filaTotal = New DevExpress.XtraReports.UI.XRTableRow()
      Me.lbTotalTitulo = New DevExpress.XtraReports.UI.XRTableCell()
      Me.lbTotalValor = New DevExpress.XtraReports.UI.XRTableCell()
      Me.titleValorEnLetras = New DevExpress.XtraReports.UI.XRLabel()
      Me.lbValorEnLetras = New DevExpress.XtraReports.UI.XRLabel()
      Me.titleObjeto = New DevExpress.XtraReports.UI.XRLabel()
      Me.lbObjeto = New DevExpress.XtraReports.UI.XRLabel()
      Me.lineFirma = New DevExpress.XtraReports.UI.XRLine()
      Me.lbNombreFirma = New DevExpress.XtraReports.UI.XRLabel()
      Me.lbCargoFirma = New DevExpress.XtraReports.UI.XRLabel()
      Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
      Me.subFooter = New DevExpress.XtraReports.UI.XRSubreport()
      CType(Me.tablaDetalle, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.tablaTitulo, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.tablaDatos, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.tablaTitulos, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.tablaTotal, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
      '
      'TopMargin
      '
      Me.TopMargin.Dpi = 254.0!
      Me.TopMargin.HeightF = 34.39583!
      Me.TopMargin.Name = "TopMargin"
      '
      'BottomMargin
      '
      Me.BottomMargin.Dpi = 254.0!
      Me.BottomMargin.HeightF = 26.45833!
      Me.BottomMargin.Name = "BottomMargin"
      '
      'Detail
      '
      Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.tablaDetalle})
      Me.Detail.Dpi = 254.0!
      Me.Detail.HeightF = 45.0!
      Me.Detail.HierarchyPrintOptions.Indent = 50.8!
      Me.Detail.Name = "Detail"
      '
      'tablaDetalle
      '
      Me.tablaDetalle.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
      Me.tablaDetalle.Borders = DevExpress.XtraPrinting.BorderSide.All
      Me.tablaDetalle.Dpi = 254.0!
      Me.tablaDetalle.LocationFloat = New DevExpress.Utils.PointFloat(0!, 0!)
      Me.tablaDetalle.Name = "tablaDetalle"
      Me.tablaDetalle.Padding = New DevExpress.XtraPrinting.PaddingInfo(10.0!, 10.0!, 5.0!, 5.0!, 254.0!)
      Me.tablaDetalle.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.filaDetalle})
      Me.tablaDetalle.SizeF = New System.Drawing.SizeF(2111.0!, 45.0!)
      '
      'filaDetalle
      '
      Me.filaDetalle.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lbRubro, Me.lbDescripcion, Me.lbNombreFondo, Me.lbValor})
      Me.filaDetalle.Dpi = 254.0!
      Me.filaDetalle.Name = "filaDetalle"
      Me.filaDetalle.Weight = 1.0R
      '
      'lbRubro
      '
      Me.lbRubro.Borders = DevExpress.XtraPrinting.BorderSide.None
      Me.lbRubro.Dpi = 254.0!
      Me.lbRubro.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[CtaPto]")})
      Me.lbRubro.Multiline = True
      Me.lbRubro.Name = "lbRubro"
      Me.lbRubro.StylePriority.UseBorders = False
      Me.lbRubro.Text = "lbRubro"
      Me.lbRubro.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      Me.lbRubro.Weight = 320.0R
      '
      'lbDescripcion
      '
      Me.lbDescripcion.Borders = DevExpress.XtraPrinting.BorderSide.None
      Me.lbDescripcion.Dpi = 254.0!
      Me.lbDescripcion.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NombreCuenta]")})
      Me.lbDescripcion.Multiline = True
      Me.lbDescripcion.Name = "lbDescripcion"
      Me.lbDescripcion.StylePriority.UseBorders = False
      Me.lbDescripcion.Text = "lbDescripcion"
      Me.lbDescripcion.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      Me.lbDescripcion.Weight = 900.0R
      '
      'lbNombreFondo
      '
      Me.lbNombreFondo.Borders = DevExpress.XtraPrinting.BorderSide.None
      Me.lbNombreFondo.Dpi = 254.0!
      Me.lbNombreFondo.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NombreFuente]")})
      Me.lbNombreFondo.Multiline = True
      Me.lbNombreFondo.Name = "lbNombreFondo"
      Me.lbNombreFondo.StylePriority.UseBorders = False
      Me.lbNombreFondo.Text = "lbNombreFondo"
      Me.lbNombreFondo.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      Me.lbNombreFondo.Weight = 577.0R
      '
      'lbValor
      '
      Me.lbValor.Borders = DevExpress.XtraPrinting.BorderSide.None
      Me.lbValor.Dpi = 254.0!
      Me.lbValor.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Valor]")})
      Me.lbValor.Multiline = True
      Me.lbValor.Name = "lbValor"
      Me.lbValor.StylePriority.UseBorders = False
      Me.lbValor.Text = "lbValor"
      Me.lbValor.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
      Me.lbValor.TextFormatString = "{0:$#,##0.00}"
      Me.lbValor.Weight = 314.0R
      '
      'ReportHeader
      '
      Me.ReportHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subHeader, Me.tablaTitulo, Me.titleFecha, Me.lbFecha, Me.tablaDatos})
      Me.ReportHeader.Dpi = 254.0!
      Me.ReportHeader.HeightF = 595.4167!
      Me.ReportHeader.Name = "ReportHeader"
      '
      'subHeader
      '
      Me.subHeader.CanShrink = True
      Me.subHeader.Dpi = 254.0!
      Me.subHeader.LocationFloat = New DevExpress.Utils.PointFloat(0!, 0!)
      Me.subHeader.Name = "subHeader"
      Me.subHeader.SizeF = New System.Drawing.SizeF(2111.0!, 256.6458!)
      '
      'tablaTitulo
      '
      Me.tablaTitulo.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
      Me.tablaTitulo.Borders = DevExpress.XtraPrinting.BorderSide.All
      Me.tablaTitulo.Dpi = 254.0!
      Me.tablaTitulo.Font = New DevExpress.Drawing.DXFont("Arial", 11.0!, DevExpress.Drawing.DXFontStyle.Bold)
      Me.tablaTitulo.LocationFloat = New DevExpress.Utils.PointFloat(0!, 276.6458!)
      Me.tablaTitulo.Name = "tablaTitulo"
      Me.tablaTitulo.Padding = New DevExpress.XtraPrinting.PaddingInfo(10.0!, 10.0!, 5.0!, 5.0!, 254.0!)
      Me.tablaTitulo.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.filaTitulo})
      Me.tablaTitulo.SizeF = New System.Drawing.SizeF(2111.0!, 62.0!)
      '
      'filaTitulo
      '
      Me.filaTitulo.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lbTituloDocumento, Me.lbNumeroDocumento})
      Me.filaTitulo.Dpi = 254.0!
      Me.filaTitulo.Name = "filaTitulo"
      Me.filaTitulo.Weight = 1.0R
      '
      'lbTituloDocumento
      '
      Me.lbTituloDocumento.Dpi = 254.0!
      Me.lbTituloDocumento.Multiline = True
      Me.lbTituloDocumento.Name = "lbTituloDocumento"
      Me.lbTituloDocumento.Text = "lbTituloDocumento"
      Me.lbTituloDocumento.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
      Me.lbTituloDocumento.Weight = 1600.0R
      '
      'lbNumeroDocumento
      '
      Me.lbNumeroDocumento.Dpi = 254.0!
      Me.lbNumeroDocumento.Multiline = True
      Me.lbNumeroDocumento.Name = "lbNumeroDocumento"
      Me.lbNumeroDocumento.Text = "lbNumeroDocumento"
      Me.lbNumeroDocumento.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
      Me.lbNumeroDocumento.Weight = 511.0R
      '
      'titleFecha
      '
      Me.titleFecha.Dpi = 254.0!
      Me.titleFecha.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
      Me.titleFecha.LocationFloat = New DevExpress.Utils.PointFloat(0!, 348.6458!)
      Me.titleFecha.Multiline = True
      Me.titleFecha.Name = "titleFecha"
      Me.titleFecha.Padding = New DevExpress.XtraPrinting.PaddingInfo(0!, 10.0!, 5.0!, 5.0!, 254.0!)
      Me.titleFecha.SizeF = New System.Drawing.SizeF(320.0!, 42.0!)
      Me.titleFecha.StylePriority.UseFont = False
      Me.titleFecha.StylePriority.UsePadding = False
      Me.titleFecha.StylePriority.UseTextAlignment = False
      Me.titleFecha.Text = "Fecha de Expedición:"
      Me.titleFecha.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      '
      'lbFecha
      '
      Me.lbFecha.Dpi = 254.0!
      Me.lbFecha.LocationFloat = New DevExpress.Utils.PointFloat(320.0!, 348.6458!)
      Me.lbFecha.Multiline = True
      Me.lbFecha.Name = "lbFecha"
      Me.lbFecha.Padding = New DevExpress.XtraPrinting.PaddingInfo(0!, 10.0!, 5.0!, 5.0!, 254.0!)
      Me.lbFecha.SizeF = New System.Drawing.SizeF(400.0!, 42.0!)
      Me.lbFecha.StylePriority.UsePadding = False
      Me.lbFecha.StylePriority.UseTextAlignment = False
      Me.lbFecha.Text = "lbFecha"
      Me.lbFecha.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      '
      'tablaDatos
      '
      Me.tablaDatos.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
      Me.tablaDatos.Borders = DevExpress.XtraPrinting.BorderSide.All
      Me.tablaDatos.Dpi = 254.0!
      Me.tablaDatos.LocationFloat = New DevExpress.Utils.PointFloat(0!, 400.6458!)
      Me.tablaDatos.Name = "tablaDatos"
      Me.tablaDatos.Padding = New DevExpress.XtraPrinting.PaddingInfo(10.0!, 10.0!, 5.0!, 5.0!, 254.0!)
      Me.tablaDatos.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.filaTercero, Me.filaBeneficiario, Me.filaSituacion, Me.filaContrato})
      Me.tablaDatos.SizeF = New System.Drawing.SizeF(2111.0!, 180.0!)
      '
      'filaTercero
      '
      Me.filaTercero.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.titleTercero, Me.lbTerceroNit, Me.titleVence, Me.lbVence})
      Me.filaTercero.Dpi = 254.0!
      Me.filaTercero.Name = "filaTercero"
      Me.filaTercero.Weight = 1.0R
      '
      'titleTercero
      '
      Me.titleTercero.BackColor = System.Drawing.Color.Gainsboro
      Me.titleTercero.Dpi = 254.0!
      Me.titleTercero.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
      Me.titleTercero.Multiline = True
      Me.titleTercero.Name = "titleTercero"
      Me.titleTercero.StylePriority.UseBackColor = False
      Me.titleTercero.StylePriority.UseFont = False
      Me.titleTercero.Text = "Identificación:"
      Me.titleTercero.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      Me.titleTercero.Weight = 220.625R
      '
      'lbTerceroNit
      '
      Me.lbTerceroNit.Dpi = 254.0!
      Me.lbTerceroNit.Multiline = True
      Me.lbTerceroNit.Name = "lbTerceroNit"
      Me.lbTerceroNit.Text = "lbTerceroNit"
      Me.lbTerceroNit.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      Me.lbTerceroNit.Weight = 859.375R
      '
      'titleVence
      '
      Me.titleVence.BackColor = System.Drawing.Color.Gainsboro
      Me.titleVence.Dpi = 254.0!
      Me.titleVence.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
      Me.titleVence.Multiline = True
      Me.titleVence.Name = "titleVence"
      Me.titleVence.StylePriority.UseBackColor = False
      Me.titleVence.StylePriority.UseFont = False
      Me.titleVence.Text = "Fecha Vence:"
      Me.titleVence.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      Me.titleVence.Weight = 215.3333740234375R
      '
      'lbVence
      '
      Me.lbVence.Dpi = 254.0!
      Me.lbVence.Multiline = True
      Me.lbVence.Name = "lbVence"
      Me.lbVence.Text = "lbVence"
      Me.lbVence.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      Me.lbVence.Weight = 815.6666259765625R
      '
      'filaBeneficiario
      '
      Me.filaBeneficiario.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.titleBeneficiario, Me.lbTercero, Me.titleVigencia, Me.lbVigencia})
      Me.filaBeneficiario.Dpi = 254.0!
      Me.filaBeneficiario.Name = "filaBeneficiario"
      Me.filaBeneficiario.Weight = 1.0R
      '
      'titleBeneficiario
      '
      Me.titleBeneficiario.BackColor = System.Drawing.Color.Gainsboro
      Me.titleBeneficiario.Dpi = 254.0!
      Me.titleBeneficiario.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
      Me.titleBeneficiario.Multiline = True
      Me.titleBeneficiario.Name = "titleBeneficiario"
      Me.titleBeneficiario.StylePriority.UseBackColor = False
      Me.titleBeneficiario.StylePriority.UseFont = False
      Me.titleBeneficiario.Text = "Nombre:"
      Me.titleBeneficiario.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      Me.titleBeneficiario.Weight = 220.625R
      '
      'lbTercero
      '
      Me.lbTercero.Dpi = 254.0!
      Me.lbTercero.Multiline = True
      Me.lbTercero.Name = "lbTercero"
      Me.lbTercero.Text = "lbTercero"
      Me.lbTercero.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      Me.lbTercero.Weight = 859.375R
      '
      'titleVigencia
      '
      Me.titleVigencia.BackColor = System.Drawing.Color.Gainsboro
      Me.titleVigencia.Dpi = 254.0!
      Me.titleVigencia.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
      Me.titleVigencia.Multiline = True
      Me.titleVigencia.Name = "titleVigencia"
      Me.titleVigencia.StylePriority.UseBackColor = False
      Me.titleVigencia.StylePriority.UseFont = False
      Me.titleVigencia.Text = "Vigencia:"
      Me.titleVigencia.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      Me.titleVigencia.Weight = 215.3333740234375R
      '
      'lbVigencia
      '
      Me.lbVigencia.Dpi = 254.0!
      Me.lbVigencia.Multiline = True
      Me.lbVigencia.Name = "lbVigencia"
      Me.lbVigencia.Text = "lbVigencia"
      Me.lbVigencia.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      Me.lbVigencia.Weight = 815.6666259765625R
      '
      'filaSituacion
      '
      Me.filaSituacion.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.titleSituacion, Me.lbSituacion, Me.titleDocAfecta, Me.lbDocAfecta})
      Me.filaSituacion.Dpi = 254.0!
      Me.filaSituacion.Name = "filaSituacion"
      Me.filaSituacion.Weight = 1.0R
      '
      'titleSituacion
      '
      Me.titleSituacion.BackColor = System.Drawing.Color.Gainsboro
      Me.titleSituacion.Dpi = 254.0!
      Me.titleSituacion.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
      Me.titleSituacion.Multiline = True
      Me.titleSituacion.Name = "titleSituacion"
      Me.titleSituacion.StylePriority.UseBackColor = False
      Me.titleSituacion.StylePriority.UseFont = False
      Me.titleSituacion.Text = "Sit. Fondos:"
      Me.titleSituacion.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      Me.titleSituacion.Weight = 220.625R
      '
      'lbSituacion
      '
      Me.lbSituacion.Dpi = 254.0!
      Me.lbSituacion.Multiline = True
      Me.lbSituacion.Name = "lbSituacion"
      Me.lbSituacion.Text = "lbSituacion"
      Me.lbSituacion.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      Me.lbSituacion.Weight = 859.375R
      '
      'titleDocAfecta
      '
      Me.titleDocAfecta.BackColor = System.Drawing.Color.Gainsboro
      Me.titleDocAfecta.Dpi = 254.0!
      Me.titleDocAfecta.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
      Me.titleDocAfecta.Multiline = True
      Me.titleDocAfecta.Name = "titleDocAfecta"
      Me.titleDocAfecta.StylePriority.UseBackColor = False
      Me.titleDocAfecta.StylePriority.UseFont = False
      Me.titleDocAfecta.Text = "Doc. Afecta:"
      Me.titleDocAfecta.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      Me.titleDocAfecta.Weight = 215.3333740234375R
      '
      'lbDocAfecta
      '
      Me.lbDocAfecta.Dpi = 254.0!
      Me.lbDocAfecta.Multiline = True
      Me.lbDocAfecta.Name = "lbDocAfecta"
      Me.lbDocAfecta.Text = "lbDocAfecta"
      Me.lbDocAfecta.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      Me.lbDocAfecta.Weight = 815.6666259765625R
      '
      'filaContrato
      '
      Me.filaContrato.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.titleContrato, Me.lbContrato, Me.titleProceso, Me.lbProceso})
      Me.filaContrato.Dpi = 254.0!
      Me.filaContrato.Name = "filaContrato"
      Me.filaContrato.Weight = 1.0R
      '
      'titleContrato
      '
      Me.titleContrato.BackColor = System.Drawing.Color.Gainsboro
      Me.titleContrato.Dpi = 254.0!
      Me.titleContrato.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
      Me.titleContrato.Multiline = True
      Me.titleContrato.Name = "titleContrato"
      Me.titleContrato.StylePriority.UseBackColor = False
      Me.titleContrato.StylePriority.UseFont = False
      Me.titleContrato.Text = "Contrato:"
      Me.titleContrato.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      Me.titleContrato.Weight = 220.625R
      '
      'lbContrato
      '
      Me.lbContrato.Dpi = 254.0!
      Me.lbContrato.Multiline = True
      Me.lbContrato.Name = "lbContrato"
      Me.lbContrato.Text = "lbContrato"
      Me.lbContrato.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      Me.lbContrato.Weight = 859.375R
      '
      'titleProceso
      '
      Me.titleProceso.BackColor = System.Drawing.Color.Gainsboro
      Me.titleProceso.Dpi = 254.0!
      Me.titleProceso.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
      Me.titleProceso.Multiline = True
      Me.titleProceso.Name = "titleProceso"
      Me.titleProceso.StylePriority.UseBackColor = False
      Me.titleProceso.StylePriority.UseFont = False
      Me.titleProceso.Text = "Proceso:"
      Me.titleProceso.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      Me.titleProceso.Weight = 215.3333740234375R
      '
      'lbProceso
      '
      Me.lbProceso.Dpi = 254.0!
      Me.lbProceso.Multiline = True
      Me.lbProceso.Name = "lbProceso"
      Me.lbProceso.Text = "lbProceso"
      Me.lbProceso.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      Me.lbProceso.Weight = 815.6666259765625R
      '
      'PageHeader
      '
      Me.PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.tablaTitulos})
      Me.PageHeader.Dpi = 254.0!
      Me.PageHeader.HeightF = 53.0!
      Me.PageHeader.Name = "PageHeader"
      '
      'tablaTitulos
      '
      Me.tablaTitulos.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
      Me.tablaTitulos.BackColor = System.Drawing.Color.Gainsboro
      Me.tablaTitulos.Borders = DevExpress.XtraPrinting.BorderSide.All
      Me.tablaTitulos.Dpi = 254.0!
      Me.tablaTitulos.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
      Me.tablaTitulos.LocationFloat = New DevExpress.Utils.PointFloat(0!, 5.0!)
      Me.tablaTitulos.Name = "tablaTitulos"
      Me.tablaTitulos.Padding = New DevExpress.XtraPrinting.PaddingInfo(10.0!, 10.0!, 5.0!, 5.0!, 254.0!)
      Me.tablaTitulos.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.filaTitulos})
      Me.tablaTitulos.SizeF = New System.Drawing.SizeF(2111.0!, 48.0!)
      '
      'filaTitulos
      '
      Me.filaTitulos.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.ctRubro, Me.ctDescripcion, Me.ctNombreFondo, Me.ctValor})
      Me.filaTitulos.Dpi = 254.0!
      Me.filaTitulos.Name = "filaTitulos"
      Me.filaTitulos.Weight = 1.0R
      '
      'ctRubro
      '
      Me.ctRubro.Dpi = 254.0!
      Me.ctRubro.Multiline = True
      Me.ctRubro.Name = "ctRubro"
      Me.ctRubro.Text = "Rubro"
      Me.ctRubro.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
      Me.ctRubro.Weight = 320.0R
      '
      'ctDescripcion
      '
      Me.ctDescripcion.Dpi = 254.0!
      Me.ctDescripcion.Multiline = True
      Me.ctDescripcion.Name = "ctDescripcion"
      Me.ctDescripcion.Text = "Nombre del Rubro"
      Me.ctDescripcion.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
      Me.ctDescripcion.Weight = 900.0R
      '
      'ctNombreFondo
      '
      Me.ctNombreFondo.Dpi = 254.0!
      Me.ctNombreFondo.Multiline = True
      Me.ctNombreFondo.Name = "ctNombreFondo"
      Me.ctNombreFondo.Text = "Fuente"
      Me.ctNombreFondo.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
      Me.ctNombreFondo.Weight = 577.0R
      '
      'ctValor
      '
      Me.ctValor.Dpi = 254.0!
      Me.ctValor.Multiline = True
      Me.ctValor.Name = "ctValor"
      Me.ctValor.Text = "Valor"
      Me.ctValor.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
      Me.ctValor.Weight = 314.0R
      '
      'ReportFooter
      '
      Me.ReportFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.tablaTotal, Me.titleValorEnLetras, Me.lbValorEnLetras, Me.titleObjeto, Me.lbObjeto, Me.lineFirma, Me.lbNombreFirma, Me.lbCargoFirma})
      Me.ReportFooter.Dpi = 254.0!
      Me.ReportFooter.HeightF = 617.5521!
      Me.ReportFooter.Name = "ReportFooter"
      '
      'tablaTotal
      '
      Me.tablaTotal.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
      Me.tablaTotal.BackColor = System.Drawing.Color.Gainsboro
      Me.tablaTotal.Borders = DevExpress.XtraPrinting.BorderSide.All
      Me.tablaTotal.Dpi = 254.0!
      Me.tablaTotal.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold)
      Me.tablaTotal.LocationFloat = New DevExpress.Utils.PointFloat(1226.104!, 0!)
      Me.tablaTotal.Name = "tablaTotal"
      Me.tablaTotal.Padding = New DevExpress.XtraPrinting.PaddingInfo(10.0!, 10.0!, 5.0!, 5.0!, 254.0!)
      Me.tablaTotal.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.filaTotal})
      Me.tablaTotal.SizeF = New System.Drawing.SizeF(884.8959!, 48.0!)
      '
      'filaTotal
      '
      Me.filaTotal.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lbTotalTitulo, Me.lbTotalValor})
      Me.filaTotal.Dpi = 254.0!
      Me.filaTotal.Name = "filaTotal"
      Me.filaTotal.Weight = 1.0R
      '
      'lbTotalTitulo
      '
      Me.lbTotalTitulo.Borders = DevExpress.XtraPrinting.BorderSide.None
      Me.lbTotalTitulo.BorderWidth = 0!
      Me.lbTotalTitulo.Dpi = 254.0!
      Me.lbTotalTitulo.Multiline = True
      Me.lbTotalTitulo.Name = "lbTotalTitulo"
      Me.lbTotalTitulo.StylePriority.UseBorders = False
      Me.lbTotalTitulo.StylePriority.UseBorderWidth = False
      Me.lbTotalTitulo.Text = "TOTAL:"
      Me.lbTotalTitulo.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
      Me.lbTotalTitulo.Weight = 475.6456298828125R
      '
      'lbTotalValor
      '
      Me.lbTotalValor.Borders = DevExpress.XtraPrinting.BorderSide.None
      Me.lbTotalValor.BorderWidth = 0!
      Me.lbTotalValor.Dpi = 254.0!
      Me.lbTotalValor.Multiline = True
      Me.lbTotalValor.Name = "lbTotalValor"
      Me.lbTotalValor.StylePriority.UseBorders = False
      Me.lbTotalValor.StylePriority.UseBorderWidth = False
      XrSummary1.FormatString = "{0:$#,##0.00}"
      XrSummary1.IgnoreNullValues = True
      XrSummary1.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
      Me.lbTotalValor.Summary = XrSummary1
      Me.lbTotalValor.Text = "lbTotalValor"
      Me.lbTotalValor.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
      Me.lbTotalValor.Weight = 409.250244140625R
      '
      'titleValorEnLetras
      '
      Me.titleValorEnLetras.Dpi = 254.0!
      Me.titleValorEnLetras.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
      Me.titleValorEnLetras.LocationFloat = New DevExpress.Utils.PointFloat(0!, 68.0!)
      Me.titleValorEnLetras.Multiline = True
      Me.titleValorEnLetras.Name = "titleValorEnLetras"
      Me.titleValorEnLetras.Padding = New DevExpress.XtraPrinting.PaddingInfo(0!, 10.0!, 5.0!, 0!, 254.0!)
      Me.titleValorEnLetras.SizeF = New System.Drawing.SizeF(400.0!, 40.0!)
      Me.titleValorEnLetras.StylePriority.UseFont = False
      Me.titleValorEnLetras.StylePriority.UsePadding = False
      Me.titleValorEnLetras.StylePriority.UseTextAlignment = False
      Me.titleValorEnLetras.Text = "Valor en letras:"
      Me.titleValorEnLetras.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      '
      'lbValorEnLetras
      '
      Me.lbValorEnLetras.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
      Me.lbValorEnLetras.Dpi = 254.0!
      Me.lbValorEnLetras.LocationFloat = New DevExpress.Utils.PointFloat(0!, 108.0!)
      Me.lbValorEnLetras.Multiline = True
      Me.lbValorEnLetras.Name = "lbValorEnLetras"
      Me.lbValorEnLetras.Padding = New DevExpress.XtraPrinting.PaddingInfo(0!, 10.0!, 0!, 5.0!, 254.0!)
      Me.lbValorEnLetras.SizeF = New System.Drawing.SizeF(2111.0!, 45.0!)
      Me.lbValorEnLetras.StylePriority.UsePadding = False
      Me.lbValorEnLetras.StylePriority.UseTextAlignment = False
      Me.lbValorEnLetras.Text = "lbValorEnLetras"
      Me.lbValorEnLetras.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
      '
      'titleObjeto
      '
      Me.titleObjeto.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
      Me.titleObjeto.BackColor = System.Drawing.Color.Gainsboro
      Me.titleObjeto.Borders = DevExpress.XtraPrinting.BorderSide.All
      Me.titleObjeto.Dpi = 254.0!
      Me.titleObjeto.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
      Me.titleObjeto.LocationFloat = New DevExpress.Utils.PointFloat(0!, 168.0!)
      Me.titleObjeto.Multiline = True
      Me.titleObjeto.Name = "titleObjeto"
      Me.titleObjeto.Padding = New DevExpress.XtraPrinting.PaddingInfo(10.0!, 10.0!, 5.0!, 5.0!, 254.0!)
      Me.titleObjeto.SizeF = New System.Drawing.SizeF(2111.0!, 45.0!)
      Me.titleObjeto.StylePriority.UseBackColor = False
      Me.titleObjeto.StylePriority.UseBorders = False
      Me.titleObjeto.StylePriority.UseFont = False
      Me.titleObjeto.StylePriority.UsePadding = False
      Me.titleObjeto.StylePriority.UseTextAlignment = False
      Me.titleObjeto.Text = "Comentario del Documento"
      Me.titleObjeto.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      '
      'lbObjeto
      '
      Me.lbObjeto.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
      Me.lbObjeto.Borders = DevExpress.XtraPrinting.BorderSide.All
      Me.lbObjeto.Dpi = 254.0!
      Me.lbObjeto.LocationFloat = New DevExpress.Utils.PointFloat(0!, 213.0!)
      Me.lbObjeto.Multiline = True
      Me.lbObjeto.Name = "lbObjeto"
      Me.lbObjeto.Padding = New DevExpress.XtraPrinting.PaddingInfo(10.0!, 10.0!, 10.0!, 10.0!, 254.0!)
      Me.lbObjeto.SizeF = New System.Drawing.SizeF(2111.0!, 140.0!)
      Me.lbObjeto.StylePriority.UseBorders = False
      Me.lbObjeto.StylePriority.UsePadding = False
      Me.lbObjeto.StylePriority.UseTextAlignment = False
      Me.lbObjeto.Text = "lbObjeto"
      Me.lbObjeto.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopJustify
      '
      'lineFirma
      '
      Me.lineFirma.Dpi = 254.0!
      Me.lineFirma.LocationFloat = New DevExpress.Utils.PointFloat(648.3463!, 507.7604!)
      Me.lineFirma.Name = "lineFirma"
      Me.lineFirma.SizeF = New System.Drawing.SizeF(800.0!, 10.0!)
      '
      'lbNombreFirma
      '
      Me.lbNombreFirma.Dpi = 254.0!
      Me.lbNombreFirma.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
      Me.lbNombreFirma.LocationFloat = New DevExpress.Utils.PointFloat(648.3463!, 519.7604!)
      Me.lbNombreFirma.Multiline = True
      Me.lbNombreFirma.Name = "lbNombreFirma"
      Me.lbNombreFirma.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0!, 0!, 254.0!)
      Me.lbNombreFirma.SizeF = New System.Drawing.SizeF(800.0!, 40.0!)
      Me.lbNombreFirma.StylePriority.UseFont = False
      Me.lbNombreFirma.StylePriority.UseTextAlignment = False
      Me.lbNombreFirma.Text = "lbNombreFirma"
      Me.lbNombreFirma.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
      '
      'lbCargoFirma
      '
      Me.lbCargoFirma.Dpi = 254.0!
      Me.lbCargoFirma.LocationFloat = New DevExpress.Utils.PointFloat(648.3463!, 559.7604!)
      Me.lbCargoFirma.Multiline = True
      Me.lbCargoFirma.Name = "lbCargoFirma"
      Me.lbCargoFirma.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0!, 0!, 254.0!)
      Me.lbCargoFirma.SizeF = New System.Drawing.SizeF(800.0!, 40.0!)
      Me.lbCargoFirma.StylePriority.UseTextAlignment = False
      Me.lbCargoFirma.Text = "lbCargoFirma"
      Me.lbCargoFirma.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
      '
      'PageFooter
      '
      Me.PageFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subFooter})
      Me.PageFooter.Dpi = 254.0!
      Me.PageFooter.HeightF = 163.8301!
      Me.PageFooter.Name = "PageFooter"
      '
      'subFooter
      '
      Me.subFooter.CanShrink = True
      Me.subFooter.Dpi = 254.0!
      Me.subFooter.LocationFloat = New DevExpress.Utils.PointFloat(0!, 0!)
      Me.subFooter.Name = "subFooter"
      Me.subFooter.SizeF = New System.Drawing.SizeF(2111.0!, 152.2372!)
      '
      'rptDocumentoPresupuesto
      '
      Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.TopMargin, Me.BottomMargin, Me.Detail, Me.ReportHeader, Me.PageHeader, Me.ReportFooter, Me.PageFooter})
      Me.Dpi = 254.0!
      Me.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!)
      Me.Margins = New DevExpress.Drawing.DXMargins(24.0!, 24.0!, 34.39583!, 26.45833!)
      Me.PageHeightF = 2794.0!
      Me.PageWidthF = 2159.0!
      Me.ReportUnit = DevExpress.XtraReports.UI.ReportUnit.TenthsOfAMillimeter
      Me.SnapGridSize = 25.0!
      Me.Version = "26.1"
      XrWatermark1.Id = "Watermark1"
      Me.Watermarks.AddRange(New DevExpress.XtraPrinting.Drawing.Watermark() {XrWatermark1})
      CType(Me.tablaDetalle, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.tablaTitulo, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.tablaDatos, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.tablaTitulos, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.tablaTotal, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

   End Sub

   Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents ReportHeader As DevExpress.XtraReports.UI.ReportHeaderBand
    Friend WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
    Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand
    Friend WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Public WithEvents subHeader As DevExpress.XtraReports.UI.XRSubreport
   Public WithEvents subFooter As DevExpress.XtraReports.UI.XRSubreport
   Friend WithEvents tablaDetalle As DevExpress.XtraReports.UI.XRTable
   Friend WithEvents filaDetalle As DevExpress.XtraReports.UI.XRTableRow
   Friend WithEvents lbNombreFondo As DevExpress.XtraReports.UI.XRTableCell
   Friend WithEvents lbRubro As DevExpress.XtraReports.UI.XRTableCell
   Friend WithEvents lbDescripcion As DevExpress.XtraReports.UI.XRTableCell
   Friend WithEvents lbValor As DevExpress.XtraReports.UI.XRTableCell
   Friend WithEvents tablaTitulo As DevExpress.XtraReports.UI.XRTable
   Friend WithEvents filaTitulo As DevExpress.XtraReports.UI.XRTableRow
   Public WithEvents lbTituloDocumento As DevExpress.XtraReports.UI.XRTableCell
   Public WithEvents lbNumeroDocumento As DevExpress.XtraReports.UI.XRTableCell
   Friend WithEvents titleFecha As DevExpress.XtraReports.UI.XRLabel
   Public WithEvents lbFecha As DevExpress.XtraReports.UI.XRLabel
   Friend WithEvents tablaDatos As DevExpress.XtraReports.UI.XRTable
   Friend WithEvents filaTercero As DevExpress.XtraReports.UI.XRTableRow
   Friend WithEvents titleTercero As DevExpress.XtraReports.UI.XRTableCell
   Public WithEvents lbTerceroNit As DevExpress.XtraReports.UI.XRTableCell
   Friend WithEvents titleVence As DevExpress.XtraReports.UI.XRTableCell
   Public WithEvents lbVence As DevExpress.XtraReports.UI.XRTableCell
   Friend WithEvents filaBeneficiario As DevExpress.XtraReports.UI.XRTableRow
   Friend WithEvents titleBeneficiario As DevExpress.XtraReports.UI.XRTableCell
   Public WithEvents lbTercero As DevExpress.XtraReports.UI.XRTableCell
   Friend WithEvents titleVigencia As DevExpress.XtraReports.UI.XRTableCell
   Public WithEvents lbVigencia As DevExpress.XtraReports.UI.XRTableCell
   Friend WithEvents filaSituacion As DevExpress.XtraReports.UI.XRTableRow
   Friend WithEvents titleSituacion As DevExpress.XtraReports.UI.XRTableCell
   Public WithEvents lbSituacion As DevExpress.XtraReports.UI.XRTableCell
   Friend WithEvents titleDocAfecta As DevExpress.XtraReports.UI.XRTableCell
   Public WithEvents lbDocAfecta As DevExpress.XtraReports.UI.XRTableCell
   Public WithEvents filaContrato As DevExpress.XtraReports.UI.XRTableRow
   Friend WithEvents titleContrato As DevExpress.XtraReports.UI.XRTableCell
   Public WithEvents lbContrato As DevExpress.XtraReports.UI.XRTableCell
   Friend WithEvents titleProceso As DevExpress.XtraReports.UI.XRTableCell
   Public WithEvents lbProceso As DevExpress.XtraReports.UI.XRTableCell
   Friend WithEvents tablaTitulos As DevExpress.XtraReports.UI.XRTable
   Friend WithEvents filaTitulos As DevExpress.XtraReports.UI.XRTableRow
   Friend WithEvents ctNombreFondo As DevExpress.XtraReports.UI.XRTableCell
   Friend WithEvents ctRubro As DevExpress.XtraReports.UI.XRTableCell
   Friend WithEvents ctDescripcion As DevExpress.XtraReports.UI.XRTableCell
   Friend WithEvents ctValor As DevExpress.XtraReports.UI.XRTableCell
   Friend WithEvents tablaTotal As DevExpress.XtraReports.UI.XRTable
   Friend WithEvents filaTotal As DevExpress.XtraReports.UI.XRTableRow
   Friend WithEvents lbTotalTitulo As DevExpress.XtraReports.UI.XRTableCell
   Friend WithEvents lbTotalValor As DevExpress.XtraReports.UI.XRTableCell
   Friend WithEvents titleValorEnLetras As DevExpress.XtraReports.UI.XRLabel
   Public WithEvents lbValorEnLetras As DevExpress.XtraReports.UI.XRLabel
   Public WithEvents titleObjeto As DevExpress.XtraReports.UI.XRLabel
   Public WithEvents lbObjeto As DevExpress.XtraReports.UI.XRLabel
   Friend WithEvents lineFirma As DevExpress.XtraReports.UI.XRLine
   Public WithEvents lbNombreFirma As DevExpress.XtraReports.UI.XRLabel
   Public WithEvents lbCargoFirma As DevExpress.XtraReports.UI.XRLabel
End Class
