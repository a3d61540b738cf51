' Builds a DevExpress report that prints the columns and rows of a PeldenixGrilla.
' GetColumnasReporte decides which columns appear, and GetReporteFromGrilla places each one as a
' header label plus a bound detail label, left to right. It splits whatever page width the fixed
' columns leave over among the auto-width columns. The shared style properties are process-wide
' switches read during every build, so they must be set before the call. Rows come from the caller
' or from the grid, and the document is generated off the calling thread before the report is
' returned.
Imports System
Imports System.Collections.Generic
Imports System.Windows
Imports System.Drawing

Imports MelnoLia
Imports DevExpress
Imports DevExpress.XtraReports
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports System.Threading.Tasks

Public Class ReportHelper

    ''' <summary>
    ''' These shared settings apply to every report built afterwards in the process, not to a single
    ''' call.
    ''' </summary>
    Public Shared Property MuestraCambiosColorFilasPares As Boolean = False
    Public Shared Property MuestraLineasSeparacionEntreColumnas As Boolean = False
    Public Shared Property ColorFondoTitulosColumna As Color = System.Drawing.Color.White
    Public Shared Property ColorTextoTitulosColumna As Color = System.Drawing.Color.Black
    Public Shared Property MuestraLineaBajoTitulosColumna As Boolean = True

    Public Shared Function GetColumnasReporte(grilla As PeldenixGrilla) As List(Of ColumnaGrilla)
        Dim colsRpt As New List(Of ColumnaGrilla)

        ' If any column sets VisibleEnReporte, that flag alone decides inclusion and the grid's
        ' Visible flag is ignored for every column. For example, A=True, B=unset and visible,
        ' C=False yields only A.
        Dim expresoCampoVisible As Boolean = False
        For Each col As ColumnaGrilla In grilla.Columnas
            If col.VisibleEnReporte IsNot Nothing Then
                expresoCampoVisible = True
            End If
        Next

        For Each col As ColumnaGrilla In grilla.Columnas
            If col.VisibleEnReporte IsNot Nothing Then
                If col.VisibleEnReporte Then
                    colsRpt.Add(col)
                End If
            Else
                ' Columns reach this point only when no column in the grid set VisibleEnReporte,
                ' so the grid's own visibility decides.
                If (Not expresoCampoVisible) AndAlso col.Visible Then
                    colsRpt.Add(col)
                End If
            End If

        Next

        Return colsRpt
    End Function

    Public Shared Async Function GetReporteFromGrilla(grilla As PeldenixGrilla, tituloInforme As String, Optional datos As Object = Nothing, Optional muestraDireccion As Boolean = False, Optional parametrosInforme As String = "", Optional logoIzquierda As TipoLogoReporte = TipoLogoReporte.Ninguno, Optional logoDerecha As TipoLogoReporte = TipoLogoReporte.Ninguno) As Task(Of XtraReport)
        Dim rptPeldenix As New rptBase

        rptPeldenix.subHeader.ReportSource = ReportController.GetReporteCabecera(tituloInforme, Parametros.GetReportSesion(), muestraDireccion, parametrosInforme, TipoLogoReporte.Ninguno, TipoLogoReporte.Ninguno, Nothing)
        rptPeldenix.subFooter.ReportSource = ReportController.GetReportePiePagina(Nothing, Nothing, Nothing)

        ' This runs before AnchoOptimo is read in the width arithmetic below.
        grilla.CalcularAnchosOptimos()

        If ReportHelper.MuestraCambiosColorFilasPares = False Then
            ' Clearing EvenStyle drops the alternating row colouring defined in the base report.
            rptPeldenix.Detail.Styles.EvenStyle = Nothing
        End If

        If ReportHelper.MuestraLineaBajoTitulosColumna = False Then
            rptPeldenix.lineHeaders.Visible = False
        End If

        Dim cols As List(Of ColumnaGrilla) = ReportHelper.GetColumnasReporte(grilla)
        Dim colsSinAutoAncho = From c In cols Where c.AutoAncho = False

        Dim diferenciaAncho As Integer = 4
        ' Every column later gets diferenciaAncho added to its width, so that extra is reserved
        ' here for all columns, auto-width ones included.
        Dim controlesRequierenMasEspacio As Integer = diferenciaAncho * cols.Count

        ' Usable width is the page minus both margins, divided by Dpi/100. At Dpi 100 a page of
        ' 850 with margins of 100 gives 650.
        Dim anchoDisponible As Single = (rptPeldenix.PageSize.Width - rptPeldenix.Margins.Left - rptPeldenix.Margins.Right) / (rptPeldenix.Dpi / 100.0F)
        Dim sumaAnchosSinAutoAncho As Decimal = colsSinAutoAncho.Sum(Function(c As ColumnaGrilla) As Decimal
                                                                         Return c.AnchoOptimo
                                                                     End Function) + controlesRequierenMasEspacio
        Dim sobranteParaAutoAncho As Single = anchoDisponible - sumaAnchosSinAutoAncho

        Dim cantAutoAncho = cols.Count - colsSinAutoAncho.Count
        ' Example: 650 available, one fixed column of 200 and two auto columns. Then
        ' 650-(200+12)=438, so each auto column gets 219. Final widths are 204, 223 and 223, which
        ' total 650. With no auto columns this quotient is never read.
        Dim anchoAutoAncho = sobranteParaAutoAncho / cantAutoAncho

        ' posicionIzquierda is an Integer, so each addition rounds the running left offset to a whole unit.
        Dim posicionIzquierda As Integer = 0
        For Each col As ColumnaGrilla In cols
            Dim xrtbTitulo As New XRLabel
            Dim anchoControl As Decimal = col.AnchoOptimo
            If col.AutoAncho Then
                anchoControl = anchoAutoAncho
            End If
            anchoControl += diferenciaAncho

            xrtbTitulo.Text = col.Titulo
            xrtbTitulo.LeftF = posicionIzquierda
            xrtbTitulo.WidthF = anchoControl
            xrtbTitulo.Font = New Font("Arial", 9, System.Drawing.FontStyle.Bold, GraphicsUnit.Point)
            xrtbTitulo.CanShrink = True
            xrtbTitulo.BackColor = ReportHelper.ColorFondoTitulosColumna
            xrtbTitulo.ForeColor = ReportHelper.ColorTextoTitulosColumna


            Dim xrTextDato As New XRLabel
            xrTextDato.LeftF = posicionIzquierda
            xrTextDato.WidthF = anchoControl
            ' Binds the label's Text to the data member named by col.Dato, so each detail row
            ' shows that field.
            xrTextDato.DataBindings.Add("Text", rptPeldenix.DataSource, col.Dato)
            xrTextDato.Font = New Font("Arial", 9.5)

            ' Only columns before the last get a right border, so no line is drawn at the report's
            ' right edge.
            If ReportHelper.MuestraLineasSeparacionEntreColumnas AndAlso cols.IndexOf(col) < cols.Count - 1 Then
                xrTextDato.Borders = DevExpress.XtraPrinting.BorderSide.Right
                xrTextDato.BorderDashStyle = DevExpress.XtraPrinting.BorderDashStyle.Solid
            End If
            xrTextDato.CanShrink = True

            ' Titles align to the top and data to the bottom. Left and Stretch also get 2 units of
            ' left padding at 96 dpi, while Center and Right get none.
            Select Case col.Alineacion
                Case HorizontalAlignment.Center
                    xrtbTitulo.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
                    xrTextDato.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
                Case HorizontalAlignment.Left
                    xrtbTitulo.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
                    xrTextDato.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomLeft
                    xrtbTitulo.Padding = New PaddingInfo(2.0F, 0F, 0F, 0F, 96.0F)
                    xrTextDato.Padding = New PaddingInfo(2.0F, 0F, 0F, 0F, 96.0F)
                Case HorizontalAlignment.Right
                    xrtbTitulo.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
                    xrTextDato.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomRight
                Case HorizontalAlignment.Stretch
                    xrtbTitulo.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopJustify
                    xrTextDato.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomJustify
                    xrtbTitulo.Padding = New PaddingInfo(2.0F, 0F, 0F, 0F, 96.0F)
                    xrTextDato.Padding = New PaddingInfo(2.0F, 0F, 0F, 0F, 96.0F)
            End Select

            ' Dates use a format only when FormatoDato is non-blank; otherwise the default text
            ' conversion applies. Currency shows two decimals, and both Numero and Entero show
            ' none.
            If col.TipoDato = TipoDatoGrilla.Fecha Then
                If Not String.IsNullOrWhiteSpace(col.FormatoDato) Then
                    xrTextDato.TextFormatString = "{0:" & col.FormatoDato & "}"
                End If
            ElseIf col.TipoDato = TipoDatoGrilla.Moneda Then
                xrTextDato.TextFormatString = "{0:c2}"
            ElseIf col.TipoDato = TipoDatoGrilla.Numero Then
                xrTextDato.TextFormatString = "{0:n0}"
            ElseIf col.TipoDato = TipoDatoGrilla.Entero Then
                xrTextDato.TextFormatString = "{0:n0}"
            End If

            rptPeldenix.PageHeader.Controls.Add(xrtbTitulo)
            rptPeldenix.Detail.Controls.Add(xrTextDato)
            posicionIzquierda += anchoControl
        Next

        ' Rows fall back from the argument to the grid's filtered and sorted rows, then to its raw
        ' Datos, so the report follows the grid's current view when one exists.
        If IsNothing(datos) Then
            datos = grilla.GetDatosFiltradosOrdenados
            If IsNothing(datos) Then
                datos = grilla.Datos
            End If
        End If
        rptPeldenix.DataSource = datos

        ' The document is generated on a thread-pool thread and awaited, so the returned report
        ' already has its pages built.
        Await Task.Run(Sub() rptPeldenix.CreateDocument())

        Return rptPeldenix
    End Function


End Class
