' Before the report prints, the company name from the assigned session info is copied into a
' label, so callers must set ReporteSesion before printing.
Imports DevExpress.XtraReports.UI

Public Class rptPrediseñado
    Private _ReporteSesion As ReportSesionInfo

    Public Property ReporteSesion As ReportSesionInfo
        Get
            Return _ReporteSesion
        End Get
        Set(value As ReportSesionInfo)
            _ReporteSesion = value
        End Set
    End Property

    Private Sub rptPrediseñado_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles Me.BeforePrint

        ' When no session has been assigned, the label keeps its existing text.
        If Not IsNothing(ReporteSesion) Then
            lbDatosEmpresa.Text = ReporteSesion.Empresa.Nombre
        End If

    End Sub
End Class
