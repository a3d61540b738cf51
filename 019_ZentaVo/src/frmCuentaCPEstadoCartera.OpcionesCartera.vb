' Refreshes the portfolio-status view when its option controls change. Each handler reruns the
' shared Consultar query, and the two detail options first show or hide the matching grid columns.
' Most handlers query only while the shared OpcionesConsulta field is Nothing, but the address
' option queries whatever that field holds.
#Region "IMPORTACIONES"
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Markup
Imports DevExpress.Office.Utils
Imports DevExpress.Utils.Extensions
Imports DevExpress.XtraRichEdit.Layout
Imports VelraRo
Imports ElreNor
Imports BelneLio
Imports ZalvaBex
Imports MelnoLia
Imports AlbeNor
Imports ZentaVo.GridLimpiarFiltrar

#End Region


Partial Public Class frmCuentaCPEstadoCartera
    Inherits UserControl

#Region "CONTROLES ESTADO DE CARTERA"

    Private Async Sub rbtVendedorFactura_Checked(sender As Object, e As RoutedEventArgs)
        ' Requery only while OpcionesConsulta is Nothing; otherwise the handler does nothing.
        If IsNothing(OpcionesConsulta) Then Await Consultar()
    End Sub

    Private Async Sub chbRangosEdades_Checked(sender As Object, e As RoutedEventArgs)
        If IsNothing(OpcionesConsulta) Then Await Consultar()
    End Sub

    Private Async Sub chbSoloCarteraVencida_Checked(sender As Object, e As RoutedEventArgs)
        If IsNothing(OpcionesConsulta) Then Await Consultar()
    End Sub

    Private Async Sub chbMostrarCuotaYEstab_Checked(sender As Object, e As RoutedEventArgs)
        ' IsChecked is a nullable Boolean, so a Nothing state takes the Else branch and hides both
        ' columns.
        If chbMostrarCuotaYEstab.IsChecked Then
            gridEstadoCartera.grid.Columns("Estab").Visible = True
            gridEstadoCartera.grid.Columns("Cuota").Visible = True
        Else
            gridEstadoCartera.grid.Columns("Estab").Visible = False
            gridEstadoCartera.grid.Columns("Cuota").Visible = False
        End If
        ' The column change happens first and is kept even when the OpcionesConsulta check skips
        ' the query.
        If IsNothing(OpcionesConsulta) Then Await Consultar()
    End Sub

    Private Async Sub chbIncluirDireccion_Checked(sender As Object, e As RoutedEventArgs)
        If chbIncluirDireccion.IsChecked Then
            gridEstadoCartera.grid.Columns("Correo").Visible = True
            gridEstadoCartera.grid.Columns("dir").Visible = True
            gridEstadoCartera.grid.Columns("T1").Visible = True
            gridEstadoCartera.grid.Columns("T2").Visible = True
            gridEstadoCartera.grid.Columns("cel").Visible = True
        Else
            gridEstadoCartera.grid.Columns("Correo").Visible = False
            gridEstadoCartera.grid.Columns("dir").Visible = False
            gridEstadoCartera.grid.Columns("T1").Visible = False
            gridEstadoCartera.grid.Columns("T2").Visible = False
            gridEstadoCartera.grid.Columns("cel").Visible = False

        End If

        ' Unlike the other handlers, this query runs without checking OpcionesConsulta.
        Await Consultar()

    End Sub

#End Region

End Class
