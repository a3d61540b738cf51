' Renders a single order with the order layout, hiding the observations caption when the order has
' no notes.
Imports System.Drawing.Printing
Imports DevExpress.XtraPrinting
Imports VelraRo
Imports RenraVik
Imports DevExpress.XtraReports

Public Class ReportControllerPedidos
    Public Shared Function GetRptPedido(ByVal reportSesion As ReportSesionInfo, ByVal pedido As Pedido) As DevExpress.XtraReports.UI.XtraReport
        Dim rpt As rptPedido = New rptPedido()

        ' The order is wrapped in a one-item list to serve as the report's data source.
        Dim listaPedidos As New List(Of Pedido)
        listaPedidos.Add(pedido)


        If String.IsNullOrWhiteSpace(pedido.Observaciones) Then
            rpt.lbTitleObservaciones.Visible = False
        End If


        rpt.DataSource = listaPedidos
        rpt.CreateDocument()
        Return rpt
    End Function
End Class
