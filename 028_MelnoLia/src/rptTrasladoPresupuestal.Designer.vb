<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class rptTrasladoPresupuestal
    Inherits DevExpress.XtraReports.UI.XtraReport

    'XtraReport overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Report Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Report Designer
    'It can be modified using the Report Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim XrSummary1 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim Watermark1 As DevExpress.XtraReports.UI.XRWatermark = New DevExpress.XtraReports.UI.XRWatermark()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.tablaDetalle = New DevExpress.XtraReports.UI.XRTable()
        Me.filaDetalle = New DevExpress.XtraReports.UI.XRTableRow()
        Me.lbRubroOrigen = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lbNombreOrigen = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lbAreaOrigen = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lbRubroDestino = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lbNombreDestino = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lbAreaDestino = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lbFuente = New DevExpress.XtraReports.UI.XRTableCell()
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
        Me.filaVigencia = New DevExpress.XtraReports.UI.XRTableRow()
        Me.titleVigencia = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lbVigencia = New DevExpress.XtraReports.UI.XRTableCell()
        Me.titleSituacion = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lbSituacion = New DevExpress.XtraReports.UI.XRTableCell()
        Me.filaUnidad = New DevExpress.XtraReports.UI.XRTableRow()
        Me.titleUnidad = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lbUnidad = New DevExpress.XtraReports.UI.XRTableCell()
        Me.PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
        Me.tablaTitulos = New DevExpress.XtraReports.UI.XRTable()
        Me.filaBloques = New DevExpress.XtraReports.UI.XRTableRow()
        Me.ctBloqueOrigen = New DevExpress.XtraReports.UI.XRTableCell()
        Me.ctBloqueDestino = New DevExpress.XtraReports.UI.XRTableCell()
        Me.ctBloqueValor = New DevExpress.XtraReports.UI.XRTableCell()
        Me.filaTitulos = New DevExpress.XtraReports.UI.XRTableRow()
        Me.ctRubroOrigen = New DevExpress.XtraReports.UI.XRTableCell()
        Me.ctNombreOrigen = New DevExpress.XtraReports.UI.XRTableCell()
        Me.ctAreaOrigen = New DevExpress.XtraReports.UI.XRTableCell()
        Me.ctRubroDestino = New DevExpress.XtraReports.UI.XRTableCell()
        Me.ctNombreDestino = New DevExpress.XtraReports.UI.XRTableCell()
        Me.ctAreaDestino = New DevExpress.XtraReports.UI.XRTableCell()
        Me.ctFuente = New DevExpress.XtraReports.UI.XRTableCell()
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
        Me.tablaDetalle.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.tablaDetalle.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.tablaDetalle.Dpi = 254.0!
        Me.tablaDetalle.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.tablaDetalle.Name = "tablaDetalle"
        Me.tablaDetalle.Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 10, 5, 5, 254.0!)
        Me.tablaDetalle.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.filaDetalle})
        Me.tablaDetalle.SizeF = New System.Drawing.SizeF(2111.0!, 45.0!)
        '
        'filaDetalle
        '
        Me.filaDetalle.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lbRubroOrigen, Me.lbNombreOrigen, Me.lbAreaOrigen, Me.lbRubroDestino, Me.lbNombreDestino, Me.lbAreaDestino, Me.lbFuente, Me.lbValor})
        Me.filaDetalle.Dpi = 254.0!
        Me.filaDetalle.Name = "filaDetalle"
        Me.filaDetalle.Weight = 1.0R
        '
        'lbRubroOrigen
        '
        Me.lbRubroOrigen.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbRubroOrigen.Dpi = 254.0!
        Me.lbRubroOrigen.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[CtaPtoOrigen]")})
        Me.lbRubroOrigen.Multiline = True
        Me.lbRubroOrigen.Name = "lbRubroOrigen"
        Me.lbRubroOrigen.StylePriority.UseBorders = False
        Me.lbRubroOrigen.Text = "lbRubroOrigen"
        Me.lbRubroOrigen.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lbRubroOrigen.Weight = 240.0R
        '
        'lbNombreOrigen
        '
        Me.lbNombreOrigen.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbNombreOrigen.Dpi = 254.0!
        Me.lbNombreOrigen.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NombreCuentaOrigen]")})
        Me.lbNombreOrigen.Multiline = True
        Me.lbNombreOrigen.Name = "lbNombreOrigen"
        Me.lbNombreOrigen.StylePriority.UseBorders = False
        Me.lbNombreOrigen.Text = "lbNombreOrigen"
        Me.lbNombreOrigen.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lbNombreOrigen.Weight = 285.0R
        '
        'lbAreaOrigen
        '
        Me.lbAreaOrigen.Borders = DevExpress.XtraPrinting.BorderSide.Right
        Me.lbAreaOrigen.Dpi = 254.0!
        Me.lbAreaOrigen.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[AreaOrigenTexto]")})
        Me.lbAreaOrigen.Multiline = True
        Me.lbAreaOrigen.Name = "lbAreaOrigen"
        Me.lbAreaOrigen.StylePriority.UseBorders = False
        Me.lbAreaOrigen.Text = "lbAreaOrigen"
        Me.lbAreaOrigen.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lbAreaOrigen.Weight = 225.0R
        '
        'lbRubroDestino
        '
        Me.lbRubroDestino.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbRubroDestino.Dpi = 254.0!
        Me.lbRubroDestino.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[CtaPtoDestino]")})
        Me.lbRubroDestino.Multiline = True
        Me.lbRubroDestino.Name = "lbRubroDestino"
        Me.lbRubroDestino.StylePriority.UseBorders = False
        Me.lbRubroDestino.Text = "lbRubroDestino"
        Me.lbRubroDestino.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lbRubroDestino.Weight = 240.0R
        '
        'lbNombreDestino
        '
        Me.lbNombreDestino.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbNombreDestino.Dpi = 254.0!
        Me.lbNombreDestino.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NombreCuentaDestino]")})
        Me.lbNombreDestino.Multiline = True
        Me.lbNombreDestino.Name = "lbNombreDestino"
        Me.lbNombreDestino.StylePriority.UseBorders = False
        Me.lbNombreDestino.Text = "lbNombreDestino"
        Me.lbNombreDestino.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lbNombreDestino.Weight = 285.0R
        '
        'lbAreaDestino
        '
        Me.lbAreaDestino.Borders = DevExpress.XtraPrinting.BorderSide.Right
        Me.lbAreaDestino.Dpi = 254.0!
        Me.lbAreaDestino.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[AreaDestinoTexto]")})
        Me.lbAreaDestino.Multiline = True
        Me.lbAreaDestino.Name = "lbAreaDestino"
        Me.lbAreaDestino.StylePriority.UseBorders = False
        Me.lbAreaDestino.Text = "lbAreaDestino"
        Me.lbAreaDestino.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lbAreaDestino.Weight = 225.0R
        '
        'lbFuente
        '
        Me.lbFuente.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbFuente.Dpi = 254.0!
        Me.lbFuente.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NombreFuente]")})
        Me.lbFuente.Multiline = True
        Me.lbFuente.Name = "lbFuente"
        Me.lbFuente.StylePriority.UseBorders = False
        Me.lbFuente.Text = "lbFuente"
        Me.lbFuente.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lbFuente.Weight = 290.0R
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
        Me.lbValor.Weight = 321.0R
        '
        'ReportHeader
        '
        Me.ReportHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subHeader, Me.tablaTitulo, Me.titleFecha, Me.lbFecha, Me.tablaDatos})
        Me.ReportHeader.Dpi = 254.0!
        Me.ReportHeader.HeightF = 500.6458!
        Me.ReportHeader.Name = "ReportHeader"
        '
        'subHeader
        '
        Me.subHeader.CanShrink = True
        Me.subHeader.Dpi = 254.0!
        Me.subHeader.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.subHeader.Name = "subHeader"
        Me.subHeader.SizeF = New System.Drawing.SizeF(2111.0!, 256.6458!)
        '
        'tablaTitulo
        '
        Me.tablaTitulo.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.tablaTitulo.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.tablaTitulo.Dpi = 254.0!
        Me.tablaTitulo.Font = New DevExpress.Drawing.DXFont("Arial", 11.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.tablaTitulo.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 276.6458!)
        Me.tablaTitulo.Name = "tablaTitulo"
        Me.tablaTitulo.Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 10, 5, 5, 254.0!)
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
        Me.lbTituloDocumento.Text = "TRASLADO PRESUPUESTAL"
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
        Me.titleFecha.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 348.6458!)
        Me.titleFecha.Multiline = True
        Me.titleFecha.Name = "titleFecha"
        Me.titleFecha.Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 10, 0, 0, 254.0!)
        Me.titleFecha.SizeF = New System.Drawing.SizeF(320.0!, 42.0!)
        Me.titleFecha.StylePriority.UseFont = False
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
        Me.lbFecha.Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 10, 0, 0, 254.0!)
        Me.lbFecha.SizeF = New System.Drawing.SizeF(400.0!, 42.0!)
        Me.lbFecha.StylePriority.UseTextAlignment = False
        Me.lbFecha.Text = "lbFecha"
        Me.lbFecha.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'tablaDatos
        '
        Me.tablaDatos.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.tablaDatos.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.tablaDatos.Dpi = 254.0!
        Me.tablaDatos.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 400.6458!)
        Me.tablaDatos.Name = "tablaDatos"
        Me.tablaDatos.Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 10, 5, 5, 254.0!)
        Me.tablaDatos.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.filaVigencia, Me.filaUnidad})
        Me.tablaDatos.SizeF = New System.Drawing.SizeF(2111.0!, 90.0!)
        '
        'filaVigencia
        '
        Me.filaVigencia.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.titleVigencia, Me.lbVigencia, Me.titleSituacion, Me.lbSituacion})
        Me.filaVigencia.Dpi = 254.0!
        Me.filaVigencia.Name = "filaVigencia"
        Me.filaVigencia.Weight = 1.0R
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
        Me.titleVigencia.Weight = 220.625R
        '
        'lbVigencia
        '
        Me.lbVigencia.Dpi = 254.0!
        Me.lbVigencia.Multiline = True
        Me.lbVigencia.Name = "lbVigencia"
        Me.lbVigencia.Text = "lbVigencia"
        Me.lbVigencia.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lbVigencia.Weight = 859.375R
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
        Me.titleSituacion.Weight = 215.3333740234375R
        '
        'lbSituacion
        '
        Me.lbSituacion.Dpi = 254.0!
        Me.lbSituacion.Multiline = True
        Me.lbSituacion.Name = "lbSituacion"
        Me.lbSituacion.Text = "lbSituacion"
        Me.lbSituacion.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lbSituacion.Weight = 815.6666259765625R
        '
        'filaUnidad
        '
        Me.filaUnidad.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.titleUnidad, Me.lbUnidad})
        Me.filaUnidad.Dpi = 254.0!
        Me.filaUnidad.Name = "filaUnidad"
        Me.filaUnidad.Weight = 1.0R
        '
        'titleUnidad
        '
        Me.titleUnidad.BackColor = System.Drawing.Color.Gainsboro
        Me.titleUnidad.Dpi = 254.0!
        Me.titleUnidad.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.titleUnidad.Multiline = True
        Me.titleUnidad.Name = "titleUnidad"
        Me.titleUnidad.StylePriority.UseBackColor = False
        Me.titleUnidad.StylePriority.UseFont = False
        Me.titleUnidad.Text = "Unidad Ejecutora:"
        Me.titleUnidad.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.titleUnidad.Weight = 220.625R
        '
        'lbUnidad
        '
        Me.lbUnidad.Dpi = 254.0!
        Me.lbUnidad.Multiline = True
        Me.lbUnidad.Name = "lbUnidad"
        Me.lbUnidad.Text = "lbUnidad"
        Me.lbUnidad.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lbUnidad.Weight = 1890.375R
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.tablaTitulos})
        Me.PageHeader.Dpi = 254.0!
        Me.PageHeader.HeightF = 101.0!
        Me.PageHeader.Name = "PageHeader"
        '
        'tablaTitulos
        '
        Me.tablaTitulos.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.tablaTitulos.BackColor = System.Drawing.Color.Gainsboro
        Me.tablaTitulos.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.tablaTitulos.Dpi = 254.0!
        Me.tablaTitulos.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.tablaTitulos.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 5.0!)
        Me.tablaTitulos.Name = "tablaTitulos"
        Me.tablaTitulos.Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 10, 5, 5, 254.0!)
        Me.tablaTitulos.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.filaBloques, Me.filaTitulos})
        Me.tablaTitulos.SizeF = New System.Drawing.SizeF(2111.0!, 96.0!)
        '
        'filaBloques
        '
        Me.filaBloques.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.ctBloqueOrigen, Me.ctBloqueDestino, Me.ctBloqueValor})
        Me.filaBloques.Dpi = 254.0!
        Me.filaBloques.Name = "filaBloques"
        Me.filaBloques.Weight = 1.0R
        '
        'ctBloqueOrigen
        '
        Me.ctBloqueOrigen.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.ctBloqueOrigen.Dpi = 254.0!
        Me.ctBloqueOrigen.Multiline = True
        Me.ctBloqueOrigen.Name = "ctBloqueOrigen"
        Me.ctBloqueOrigen.StylePriority.UseBorders = False
        Me.ctBloqueOrigen.Text = "Origen del Traslado"
        Me.ctBloqueOrigen.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.ctBloqueOrigen.Weight = 750.0R
        '
        'ctBloqueDestino
        '
        Me.ctBloqueDestino.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.ctBloqueDestino.Dpi = 254.0!
        Me.ctBloqueDestino.Multiline = True
        Me.ctBloqueDestino.Name = "ctBloqueDestino"
        Me.ctBloqueDestino.StylePriority.UseBorders = False
        Me.ctBloqueDestino.Text = "Destino del Traslado"
        Me.ctBloqueDestino.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.ctBloqueDestino.Weight = 750.0R
        '
        'ctBloqueValor
        '
        Me.ctBloqueValor.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.ctBloqueValor.Dpi = 254.0!
        Me.ctBloqueValor.Multiline = True
        Me.ctBloqueValor.Name = "ctBloqueValor"
        Me.ctBloqueValor.StylePriority.UseBorders = False
        Me.ctBloqueValor.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.ctBloqueValor.Weight = 611.0R
        '
        'filaTitulos
        '
        Me.filaTitulos.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.ctRubroOrigen, Me.ctNombreOrigen, Me.ctAreaOrigen, Me.ctRubroDestino, Me.ctNombreDestino, Me.ctAreaDestino, Me.ctFuente, Me.ctValor})
        Me.filaTitulos.Dpi = 254.0!
        Me.filaTitulos.Name = "filaTitulos"
        Me.filaTitulos.Weight = 1.0R
        '
        'ctRubroOrigen
        '
        Me.ctRubroOrigen.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.ctRubroOrigen.Dpi = 254.0!
        Me.ctRubroOrigen.Multiline = True
        Me.ctRubroOrigen.Name = "ctRubroOrigen"
        Me.ctRubroOrigen.StylePriority.UseBorders = False
        Me.ctRubroOrigen.Text = "Rubro"
        Me.ctRubroOrigen.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.ctRubroOrigen.Weight = 240.0R
        '
        'ctNombreOrigen
        '
        Me.ctNombreOrigen.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.ctNombreOrigen.Dpi = 254.0!
        Me.ctNombreOrigen.Multiline = True
        Me.ctNombreOrigen.Name = "ctNombreOrigen"
        Me.ctNombreOrigen.StylePriority.UseBorders = False
        Me.ctNombreOrigen.Text = "Nombre del Rubro"
        Me.ctNombreOrigen.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.ctNombreOrigen.Weight = 285.0R
        '
        'ctAreaOrigen
        '
        Me.ctAreaOrigen.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.ctAreaOrigen.Dpi = 254.0!
        Me.ctAreaOrigen.Multiline = True
        Me.ctAreaOrigen.Name = "ctAreaOrigen"
        Me.ctAreaOrigen.StylePriority.UseBorders = False
        Me.ctAreaOrigen.Text = "Área"
        Me.ctAreaOrigen.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.ctAreaOrigen.Weight = 225.0R
        '
        'ctRubroDestino
        '
        Me.ctRubroDestino.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.ctRubroDestino.Dpi = 254.0!
        Me.ctRubroDestino.Multiline = True
        Me.ctRubroDestino.Name = "ctRubroDestino"
        Me.ctRubroDestino.StylePriority.UseBorders = False
        Me.ctRubroDestino.Text = "Rubro"
        Me.ctRubroDestino.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.ctRubroDestino.Weight = 240.0R
        '
        'ctNombreDestino
        '
        Me.ctNombreDestino.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.ctNombreDestino.Dpi = 254.0!
        Me.ctNombreDestino.Multiline = True
        Me.ctNombreDestino.Name = "ctNombreDestino"
        Me.ctNombreDestino.StylePriority.UseBorders = False
        Me.ctNombreDestino.Text = "Nombre del Rubro"
        Me.ctNombreDestino.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.ctNombreDestino.Weight = 285.0R
        '
        'ctAreaDestino
        '
        Me.ctAreaDestino.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.ctAreaDestino.Dpi = 254.0!
        Me.ctAreaDestino.Multiline = True
        Me.ctAreaDestino.Name = "ctAreaDestino"
        Me.ctAreaDestino.StylePriority.UseBorders = False
        Me.ctAreaDestino.Text = "Área"
        Me.ctAreaDestino.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.ctAreaDestino.Weight = 225.0R
        '
        'ctFuente
        '
        Me.ctFuente.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.ctFuente.Dpi = 254.0!
        Me.ctFuente.Multiline = True
        Me.ctFuente.Name = "ctFuente"
        Me.ctFuente.StylePriority.UseBorders = False
        Me.ctFuente.Text = "Fuente"
        Me.ctFuente.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.ctFuente.Weight = 290.0R
        '
        'ctValor
        '
        Me.ctValor.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.ctValor.Dpi = 254.0!
        Me.ctValor.Multiline = True
        Me.ctValor.Name = "ctValor"
        Me.ctValor.StylePriority.UseBorders = False
        Me.ctValor.Text = "Valor"
        Me.ctValor.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.ctValor.Weight = 321.0R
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
        Me.tablaTotal.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.tablaTotal.Dpi = 254.0!
        Me.tablaTotal.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.tablaTotal.LocationFloat = New DevExpress.Utils.PointFloat(1226.104!, 0.0!)
        Me.tablaTotal.Name = "tablaTotal"
        Me.tablaTotal.Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 10, 5, 5, 254.0!)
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
        Me.lbTotalTitulo.BorderWidth = 0.0!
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
        Me.lbTotalValor.BorderWidth = 0.0!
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
        Me.titleValorEnLetras.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 68.0!)
        Me.titleValorEnLetras.Multiline = True
        Me.titleValorEnLetras.Name = "titleValorEnLetras"
        Me.titleValorEnLetras.Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 10, 0, 0, 254.0!)
        Me.titleValorEnLetras.SizeF = New System.Drawing.SizeF(400.0!, 40.0!)
        Me.titleValorEnLetras.StylePriority.UseFont = False
        Me.titleValorEnLetras.StylePriority.UseTextAlignment = False
        Me.titleValorEnLetras.Text = "Valor en letras:"
        Me.titleValorEnLetras.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'lbValorEnLetras
        '
        Me.lbValorEnLetras.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.lbValorEnLetras.Dpi = 254.0!
        Me.lbValorEnLetras.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 108.0!)
        Me.lbValorEnLetras.Multiline = True
        Me.lbValorEnLetras.Name = "lbValorEnLetras"
        Me.lbValorEnLetras.Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 10, 0, 0, 254.0!)
        Me.lbValorEnLetras.SizeF = New System.Drawing.SizeF(2111.0!, 45.0!)
        Me.lbValorEnLetras.StylePriority.UseTextAlignment = False
        Me.lbValorEnLetras.Text = "lbValorEnLetras"
        Me.lbValorEnLetras.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'titleObjeto
        '
        Me.titleObjeto.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.titleObjeto.BackColor = System.Drawing.Color.Gainsboro
        Me.titleObjeto.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.titleObjeto.Dpi = 254.0!
        Me.titleObjeto.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.titleObjeto.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 168.0!)
        Me.titleObjeto.Multiline = True
        Me.titleObjeto.Name = "titleObjeto"
        Me.titleObjeto.Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 10, 0, 0, 254.0!)
        Me.titleObjeto.SizeF = New System.Drawing.SizeF(2111.0!, 45.0!)
        Me.titleObjeto.StylePriority.UseBackColor = False
        Me.titleObjeto.StylePriority.UseBorders = False
        Me.titleObjeto.StylePriority.UseFont = False
        Me.titleObjeto.StylePriority.UseTextAlignment = False
        Me.titleObjeto.Text = "Detalle del Documento"
        Me.titleObjeto.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'lbObjeto
        '
        Me.lbObjeto.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.lbObjeto.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.lbObjeto.Dpi = 254.0!
        Me.lbObjeto.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 213.0!)
        Me.lbObjeto.Multiline = True
        Me.lbObjeto.Name = "lbObjeto"
        Me.lbObjeto.Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 10, 5, 5, 254.0!)
        Me.lbObjeto.SizeF = New System.Drawing.SizeF(2111.0!, 140.0!)
        Me.lbObjeto.StylePriority.UseBorders = False
        Me.lbObjeto.StylePriority.UseTextAlignment = False
        Me.lbObjeto.Text = "lbObjeto"
        Me.lbObjeto.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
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
        Me.lbNombreFirma.LocationFloat = New DevExpress.Utils.PointFloat(648.3463!, 519.7604!)
        Me.lbNombreFirma.Multiline = True
        Me.lbNombreFirma.Name = "lbNombreFirma"
        Me.lbNombreFirma.Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 10, 0, 0, 254.0!)
        Me.lbNombreFirma.SizeF = New System.Drawing.SizeF(800.0!, 40.0!)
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
        Me.lbCargoFirma.Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 10, 0, 0, 254.0!)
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
        Me.subFooter.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.subFooter.Name = "subFooter"
        Me.subFooter.SizeF = New System.Drawing.SizeF(2111.0!, 152.2372!)
        '
        'rptTrasladoPresupuestal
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
        Watermark1.Id = "Watermark1"
        Me.Watermarks.AddRange(New DevExpress.XtraPrinting.Drawing.Watermark() {Watermark1})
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
    Friend WithEvents lbRubroOrigen As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lbNombreOrigen As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lbAreaOrigen As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lbRubroDestino As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lbNombreDestino As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lbAreaDestino As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lbFuente As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lbValor As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents tablaTitulo As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents filaTitulo As DevExpress.XtraReports.UI.XRTableRow
    Public WithEvents lbTituloDocumento As DevExpress.XtraReports.UI.XRTableCell
    Public WithEvents lbNumeroDocumento As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents titleFecha As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lbFecha As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents tablaDatos As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents filaVigencia As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents titleVigencia As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lbVigencia As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents titleSituacion As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lbSituacion As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents filaUnidad As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents titleUnidad As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lbUnidad As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents tablaTitulos As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents filaBloques As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents ctBloqueOrigen As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents ctBloqueDestino As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents ctBloqueValor As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents filaTitulos As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents ctRubroOrigen As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents ctNombreOrigen As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents ctAreaOrigen As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents ctRubroDestino As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents ctNombreDestino As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents ctAreaDestino As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents ctFuente As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents ctValor As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents tablaTotal As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents filaTotal As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lbTotalTitulo As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lbTotalValor As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents titleValorEnLetras As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lbValorEnLetras As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents titleObjeto As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lbObjeto As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lineFirma As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents lbNombreFirma As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lbCargoFirma As DevExpress.XtraReports.UI.XRLabel
End Class
