' Builds the three dispatch reports: a single dispatch document, a list of dispatches in a date
' range, and a list of items pending dispatch. Each function follows the same sequence. It creates
' the report, fills the header subreport through ReportController.GetReporteCabecera, and stamps
' the session user's name and terminal. It then binds the given list as DataSource and calls
' CreateDocument, so the caller receives an already generated document.
Imports BrariNor

Public Class ReportControllerDespacho

    Public Shared Function GetRptDocumentoDespacho(ByVal reportSesion As ReportSesionInfo, ByVal ListaDespachoGuardado As List(Of ConsultaGeneraDocumento), _
                                              Optional despacho As Despacho = Nothing, Optional Comentario As String = Nothing, _
                                              Optional descCompro As String = Nothing, Optional anulado As Boolean = False) As DevExpress.XtraReports.UI.XtraReport
        Dim rpt As New RptDocumentoDespacho


        ' A supplied despacho takes priority over descCompro and Comentario, and in that branch
        ' the watermark is never set, so anulado has no effect. For example, type description
        ' "FAC", id 1 and sequence 25 give "FAC- 1- 25".
        If Not IsNothing(despacho) Then
            rpt.IDFACT.Text = despacho.DescTipoComprobante & "- " & despacho.IdTipoComprobante & "- " & despacho.SecCom
            rpt.TxbComentario.Text = despacho.Comentario
        Else
            rpt.IDFACT.Text = descCompro
            rpt.TxbComentario.Text = Comentario
            ' Both cases assign the watermark, so the report never keeps whatever text its
            ' designer default holds.
            If anulado Then
                rpt.Watermark.Text = "A N U L A D O"

            Else
                rpt.Watermark.Text = ""

            End If
        End If
        rpt.subHeader.ReportSource = ReportController.GetReporteCabecera("REPORTE DESPACHO", reportSesion, True)


        rpt.lbUsuario.Text = reportSesion.Usuario.Nombre
        rpt.lbTerminal.Text = reportSesion.Usuario.Terminal

        rpt.DataSource = ListaDespachoGuardado
        ' This runs after DataSource is assigned so that the pages are generated from the bound
        ' list and not from an empty source.
        rpt.CreateDocument()
        Return rpt
    End Function



    Public Shared Function GetRptListaDespachos(ByVal reportSesion As ReportSesionInfo, ByVal ListaDespacho As List(Of ConsultarDespacho),
                                                ByVal Fechai As DateTime, ByVal fechaFin As DateTime) As DevExpress.XtraReports.UI.XtraReport
        Dim rpt As New RptDespachoTodos
        Dim fechas As String
        ' ToShortDateString follows the current culture, so the date format in the header changes
        ' with the machine's regional settings.
        fechas = String.Format("Fecha Desde: {0}    Fecha Hasta: {1} ", Fechai.ToShortDateString, fechaFin.ToShortDateString)
        rpt.subHeader.ReportSource = ReportController.GetReporteCabecera("REPORTE DESPACHOS REALIZADOS", reportSesion, True, fechas)


        rpt.lbUsuario.Text = reportSesion.Usuario.Nombre
        rpt.lbTerminal.Text = reportSesion.Usuario.Terminal

        rpt.DataSource = ListaDespacho
        rpt.CreateDocument()
        Return rpt
    End Function


    Public Shared Function GetRptListaPendientes(ByVal reportSesion As ReportSesionInfo, ByVal ListaPendientes As List(Of DespachoConsultaPendientes), ByVal opcion As Integer) As DevExpress.XtraReports.UI.XtraReport
        Dim rpt As New RptDespachosPendiente
        Dim textHeader As String = ""
        ' Option 1 hides both bodega labels and both panels, option 2 shows only the bodega
        ' labels, and option 3 shows everything. Any other value leaves the designer's visibility
        ' unchanged and the header text empty.
        Select Case opcion
            Case 1
                rpt.PnelTodos.Visible = False
                rpt.lbBodega.Visible = False
                rpt.pnelcontent.Visible = False
                rpt.lbcontentBog.Visible = False
                textHeader = "INFORME DE PRODUCTOS PENDIENTES POR DESPACHAR AGRUPADO POR PRODUCTO"
            Case 2
                rpt.PnelTodos.Visible = False
                rpt.lbBodega.Visible = True
                rpt.pnelcontent.Visible = False
                rpt.lbcontentBog.Visible = True
                textHeader = "INFORME DE PRODUCTOS PENDIENTES POR DESPACHAR AGRUPADO POR PRODUCTO Y BODEGA"
            Case 3
                rpt.PnelTodos.Visible = True
                rpt.lbBodega.Visible = True
                rpt.pnelcontent.Visible = True
                rpt.lbcontentBog.Visible = True
                textHeader = "INFORME DE PRODUCTOS PENDIENTES POR DESPACHAR"
        End Select
        rpt.subHeader.ReportSource = ReportController.GetReporteCabecera(textHeader, reportSesion, True)


        rpt.lbUsuario.Text = reportSesion.Usuario.Nombre
        rpt.lbTerminal.Text = reportSesion.Usuario.Terminal

        rpt.DataSource = ListaPendientes
        rpt.CreateDocument()
        Return rpt
    End Function


End Class
