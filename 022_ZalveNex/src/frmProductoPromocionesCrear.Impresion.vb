' Prints either a conditioned-tax listing or a promotions-with-products listing, depending on the
' form's menu mode. The click handler fetches data in a background task, builds the report off the
' UI thread behind a loading overlay, then opens a preview.
Imports System.Windows
Imports System.Windows.Controls
Imports VelraRo
Imports ZalvaBex
Imports BelneLio
Imports AlbeNor
Imports System.Windows.Controls.Primitives
Imports DradeNo
Imports DevExpress.Xpf.LayoutControl
Imports DevExpress.Xpf.Grid
Imports System.Linq.Expressions
Imports DevExpress.XtraReports.UI
Imports MelnoLia

Partial Public Class frmProductoPromocionesCrear
    Inherits UserControl
    Implements IObserver

    Private Async Sub btnImprimir_Click(sender As Object, e As RoutedEventArgs)
        ' Only the exact string "impuesto" selects the tax report; any other value prints
        ' promotions.
        If Me.TipoMenu = "impuesto" Then
            Dim resLista = Await Task.Run(Function() ZalvaBex.ApiFacturacion.GetTipoIvaCondicionado(0, Nothing, True))
            If resLista.Item1.Resultado = ApiEstado.OK Then
                Dim listaImpuestos = resLista.Item2

                ' A failed call or an empty list ends the handler silently, with no overlay,
                ' preview or message.
                If listaImpuestos.Count > 0 Then
                    AlbeNor.PeldenixCargando.SetCargando(Me, "Preparando Impresion...")
                    Dim repo = Await Task.Run(Function() ReportControllerFacturacion.GetRptImpuestoCondicionado(AlbeNor.Parametros.GetReportSesion(), listaImpuestos))
                    ' The overlay covers only report building and is cleared before the preview
                    ' opens.
                    AlbeNor.PeldenixCargando.RemoveCargando(Me)
                    AlbeNor.PeldenixRptVisualizar.PrevisualizarReporte(repo, Nothing, True)
                End If

            Else

            End If
        Else
            Dim resLista = Await Task.Run(Function() ZalvaBex.ApiFacturacion.GetListaPromociones(0, True))
            If resLista.Item1.Resultado = ApiEstado.OK Then
                Dim listaPromociones = resLista.Item2

                ' Same guard as the tax branch: nothing is printed unless an OK result carries at
                ' least one promotion.
                If listaPromociones.Count > 0 Then
                    AlbeNor.PeldenixCargando.SetCargando(Me, "Preparando Impresion...")
                    Dim repo = Await Task.Run(Function() ReportControllerFacturacion.GetRptPromocionesConProducto(listaPromociones, AlbeNor.Parametros.GetReportSesion()))
                    AlbeNor.PeldenixCargando.RemoveCargando(Me)
                    AlbeNor.PeldenixRptVisualizar.PrevisualizarReporte(repo, Nothing, True)
                End If

            Else

            End If


        End If

    End Sub

End Class

''' <summary>
''' Both properties are declared without a type, so they are Object and accept any value.
''' </summary>
Public Class TerceroIncluye
    Public Property Incluye
    Public Property Excluye

End Class
