' Prints price stickers for a list of products as a report whose footer is built in code just
' before printing. The designer part sets up a letter-size page measured in tenths of a millimetre
' (2159 by 2794 is 215.9 by 279.4 mm), an empty detail band and a footer band. The BeforePrint
' handler then clears the footer and fills it with a table of three stickers per row, one sticker
' for each unit of each product's quantity. Callers set ListaProductos, and optionally Diseno,
' before the report is printed or previewed. Diseno decides whether each sticker carries a barcode
' and where its price sits.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports DevExpress.XtraPrinting.BarCode
Imports DevExpress.XtraReports.UI
Imports ZalvaBex

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Public Class rptImprimirStickers
    Inherits DevExpress.XtraReports.UI.XtraReport

    'XtraReport overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container that owns the data source and the MDI manager is disposed only on an
        ' explicit Dispose call, not from a finalizer.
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.ObjectDataSource1 = New DevExpress.DataAccess.ObjectBinding.ObjectDataSource(Me.components)
        Me.XtraTabbedMdiManager1 = New DevExpress.XtraTabbedMdi.XtraTabbedMdiManager(Me.components)
        Me.ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
        CType(Me.ObjectDataSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XtraTabbedMdiManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'TopMargin
        '
        Me.TopMargin.Dpi = 254.0!
        Me.TopMargin.HeightF = 0.0!
        Me.TopMargin.Name = "TopMargin"
        '
        'BottomMargin
        '
        Me.BottomMargin.Dpi = 254.0!
        Me.BottomMargin.HeightF = 2.645833!
        Me.BottomMargin.Name = "BottomMargin"
        '
        'Detail
        '
        Me.Detail.Dpi = 254.0!
        Me.Detail.Expanded = False
        Me.Detail.HeightF = 0.0!
        Me.Detail.HierarchyPrintOptions.Indent = 50.8!
        Me.Detail.MultiColumn.Mode = DevExpress.XtraReports.UI.MultiColumnMode.UseColumnCount
        Me.Detail.Name = "Detail"
        '
        'ObjectDataSource1
        '
        Me.ObjectDataSource1.DataSource = GetType(ZalvaBex.InformeProductosCambianPrecio)
        Me.ObjectDataSource1.Name = "ObjectDataSource1"
        '
        'XtraTabbedMdiManager1
        '
        Me.XtraTabbedMdiManager1.MdiParent = Nothing
        '
        'ReportFooter
        '
        Me.ReportFooter.Dpi = 254.0!
        Me.ReportFooter.HeightF = 142.875!
        Me.ReportFooter.Name = "ReportFooter"
        '
        'rptImprimirStickers
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.TopMargin, Me.BottomMargin, Me.Detail, Me.ReportFooter})
        Me.ComponentStorage.AddRange(New System.ComponentModel.IComponent() {Me.ObjectDataSource1})
        Me.DataSource = Me.ObjectDataSource1
        Me.Dpi = 254.0!
        Me.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!)
        Me.Margins = New DevExpress.Drawing.DXMargins(0.0!, 0.0!, 0.0!, 3.0!)
        Me.PageHeight = 2794
        Me.PageWidth = 2159
        Me.ReportUnit = DevExpress.XtraReports.UI.ReportUnit.TenthsOfAMillimeter
        Me.SnapGridSize = 25.0!
        Me.Version = "21.1"
        CType(Me.ObjectDataSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XtraTabbedMdiManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents ObjectDataSource1 As DevExpress.DataAccess.ObjectBinding.ObjectDataSource
    Friend WithEvents XtraTabbedMdiManager1 As DevExpress.XtraTabbedMdi.XtraTabbedMdiManager
    Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand

    ''' <summary>
    ''' Source of the stickers; it must be set before printing, because the BeforePrint handler
    ''' loops over it directly rather than reading the bound object data source.
    ''' </summary>
    Public Property ListaProductos As List(Of InformeProductosCambianPrecio)
    ''' <summary>
    ''' Chooses the sticker layout; it defaults to the barcode layout, so callers set it only when
    ''' they want stickers without barcodes.
    ''' </summary>
    Public Property Diseno As DisenoSticker = DisenoSticker.ConCodigoBarras


    ''' <summary>
    ''' Runs each time the report is about to be printed or previewed; clearing the footer first
    ''' keeps a repeated preview from stacking a second table on top of the first.
    ''' </summary>
    Private Sub rptImprimirStickers_BeforePrint(sender As Object, e As ComponentModel.CancelEventArgs) Handles Me.BeforePrint
        Dim contador As Integer = 0

        Dim tbl As New XRTable With {
           .LocationF = New PointF(0, 0),
           .WidthF = 800
        }

        ReportFooter.Controls.Clear()
        ReportFooter.Controls.Add(tbl)
        Dim titultocabecera As XRTableRow = New XRTableRow()
        tbl.Rows.Add(titultocabecera)
        ' Batches the table changes until EndInit at the end of the handler, while rows and cells
        ' are being added.
        tbl.BeginInit()

        Dim anchoCelda As Single = CSng(tbl.WidthF) / 3 ' Dividir el ancho total entre 3 columnas

        Dim esDisenoCodigoBarras As Boolean = (Diseno = DisenoSticker.ConCodigoBarras)
        For Each item In ListaProductos
            ' One sticker per unit: a quantity of 4 yields four identical cells, and a quantity of
            ' zero or less yields none.
            For i = 1 To item.Cantidad
                Dim cellNombre As New XRTableCell() With {
                    .WidthF = 220
                }

                Dim etiquetaNombre As New XRLabel With {
                    .Font = New Font("Arial", 9, FontStyle.Bold),
                    .LocationF = New PointF(20, 0),
                    .HeightF = 70,
                    .WidthF = 200,
                    .AutoWidth = True,
                    .Multiline = True,
                    .WordWrap = True,
                    .TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
                }
                ' Weighed products get an upper-case name, description and weight, e.g. name
                ' "Cafe", description "molido" and Peso 500 give "CAFE MOLIDO X 500 GRMS"; other
                ' products show the name unchanged.
                If item.Peso > 0 Then
                    etiquetaNombre.Text = item.Nombre.ToUpper() + " " + item.Descripcion.ToUpper + " X " & item.Peso & " GRMS"
                Else
                    etiquetaNombre.Text = item.Nombre
                End If

                Dim etiquetaValor = New XRLabel()
                ' The price is rounded to whole currency units using the current culture's
                ' currency format.
                etiquetaValor.Text = FormatCurrency(item.ValorUnidadCalculado, 0)
                etiquetaValor.Font = New Font("Arial", 25.25, FontStyle.Bold)
                etiquetaValor.LocationF = New PointF(20, 35.17)
                etiquetaValor.WidthF = 220
                etiquetaValor.HeightF = 50
                etiquetaValor.Multiline = True
                etiquetaValor.WordWrap = True
                etiquetaValor.AutoWidth = True
                etiquetaValor.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft

                ' The changes below move and re-align the price label, which is added to the cell
                ' only once.
                ' Without a barcode the price is centred across the full cell width instead of
                ' left-aligned.
                If Not esDisenoCodigoBarras Then
                    ' Turning off AutoWidth keeps the label at its fixed width of 220, so the
                    ' centring is measured across the whole sticker.
                    etiquetaValor.AutoWidth = False
                    etiquetaValor.LocationF = New PointF(15, 30)
                    etiquetaValor.WidthF = 220
                    etiquetaValor.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
                End If

                Dim etiquetaObservacion2 = New XRLabel()
                ' The PLU line shows the product code as text, since the barcode below is drawn
                ' without its human-readable text.
                etiquetaObservacion2.Text = "PLU " & item.Producto
                etiquetaObservacion2.Font = New Font("Arial", 7.25)
                etiquetaObservacion2.LocationF = New PointF(19.69, 90)
                etiquetaObservacion2.WidthF = 80
                etiquetaObservacion2.HeightF = 20
                etiquetaObservacion2.Multiline = True
                etiquetaObservacion2.WordWrap = True
                etiquetaObservacion2.AutoWidth = True
                etiquetaObservacion2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft


                If esDisenoCodigoBarras Then
                    ' A blank or missing code skips the barcode, and the sticker still prints with
                    ' all its other labels.
                    If String.IsNullOrWhiteSpace(item.CodigoBarras) = False Then
                        Dim codigoBarra As XRBarCode = New XRBarCode() With {
                            .Text = item.CodigoBarras,
                            .LocationF = New Point(80, 80),
                            .Symbology = New Code128Generator(),
                            .HeightF = 30,
                            .WidthF = 150,
                            .AutoModule = True,
                            .Alignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter,
                            .BarCodeOrientation = BarCodeOrientation.Normal,
                            .AnchorHorizontal = HorizontalAnchorStyles.None,
                            .ShowText = False
                        }
                        cellNombre.Controls.Add(codigoBarra)
                    End If
                End If

                ' The date sits at 110, below the barcode area, in the barcode layout, and moves
                ' up to 88, just under the PLU line, otherwise.
                Dim contadorletra = If(esDisenoCodigoBarras, New PointF(100, 110), New PointF(100, 88))
                Dim Fecha = New XRLabel()
                ' Date.Now is turned into text with the current culture, so every sticker shows
                ' the moment the footer was built.
                Fecha.Text = Date.Now
                Fecha.Font = New Font("Arial", 8.25)
                Fecha.LocationF = contadorletra
                Fecha.WidthF = 673.3
                Fecha.HeightF = 15
                Fecha.Multiline = True
                Fecha.WordWrap = True
                Fecha.AutoWidth = True
                Fecha.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft

                ' Vertical text, rotated 90 degrees, along the right-hand side of the sticker.
                Dim firmaPeldenix = New XRLabel()
                firmaPeldenix.Text = "  Software Peldenix SQL"
                firmaPeldenix.Font = New Font("Arial", 8.25)
                firmaPeldenix.LocationF = New PointF(235, 0)
                firmaPeldenix.WidthF = 15
                firmaPeldenix.HeightF = 130
                firmaPeldenix.Multiline = True
                firmaPeldenix.WordWrap = True
                firmaPeldenix.AutoWidth = True
                firmaPeldenix.Angle = 90
                firmaPeldenix.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter

                Dim descMedida = New XRLabel With {
                    .Font = New Font("Arial", 8),
                    .LocationF = New PointF(0, 20),
                    .WidthF = 15,
                    .HeightF = 110,
                    .Multiline = True,
                    .WordWrap = True,
                    .AutoWidth = True,
                    .Angle = 90,
                    .TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
                }
                ' Unit price is per gram for weighed products, e.g. ValorMedio 5000 and Peso 250
                ' give 20 per gram; otherwise ValorMedio is divided by Presenta to give a price
                ' per unit.
                If item.Peso > 0 Then
                    descMedida.Text = "PUM " & FormatCurrency((item.ValorMedio / item.Peso), 0) & "/ Gr"
                Else
                    descMedida.Text = "PUM " & FormatCurrency(item.ValorMedio / item.Presenta, 0) & "/Un"
                End If


                cellNombre.Controls.Add(etiquetaNombre)
                cellNombre.Controls.Add(etiquetaValor)
                etiquetaValor.TextFormatString = "{0:c2}"
                cellNombre.Controls.Add(etiquetaObservacion2)
                cellNombre.Controls.Add(Fecha)
                cellNombre.Controls.Add(firmaPeldenix)
                cellNombre.Controls.Add(descMedida)
                ' All of the labels go into a single cell, which becomes one sticker in the
                ' current row.
                titultocabecera.Cells.Add(cellNombre)
                contador = contador + 1
                ' After the third cell a fresh row is started, so 7 stickers lay out as rows of 3,
                ' 3 and 1.
                If contador >= 3 Then
                    titultocabecera = New XRTableRow()
                    tbl.Rows.Add(titultocabecera)
                    contador = 0
                End If

            Next
        Next

        ' Ends the batch that was started after the first row was added.
        tbl.EndInit()

    End Sub
End Class
