Imports DevExpress.XtraReports.UI
Public Class rptInformeActivosXCuenta
    ''' <summary>
    ''' Read only by the BeforePrint handler, so it has to be set before the report is previewed or
    ''' printed.
    ''' </summary>
    Private _ConsultaXactivo As Boolean
    ''' <summary>
    ''' Chooses the layout. Only the exact value "ConsultarCuenta" takes the consultation branch. In
    ''' VB an unset value compares like an empty string, so it falls to the other branch.
    ''' </summary>
    Private _TipoMenu As String

    Public Property ConsultaXactivo() As Boolean
        Get
            Return _ConsultaXactivo
        End Get
        Set(ByVal value As Boolean)
            _ConsultaXactivo = value
        End Set
    End Property

    Public Property TipoMenu() As String
        Get
            Return _TipoMenu
        End Get
        Set(ByVal value As String)
            _TipoMenu = value
        End Set
    End Property

    ''' <summary>
    ''' Sets label bindings, band visibility and grouping at print time from the two properties. The
    ''' data source must expose every column name used here.
    ''' </summary>
    Private Sub rptInformeActivosXCuenta_BeforePrint(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.BeforePrint

        If TipoMenu = "ConsultarCuenta" Then
            ' Per-asset consultation: one set of labels shows asset columns and another shows
            ' account columns.
            If ConsultaXactivo Then
                Me.lbcodigo.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "[CodACT]"))
                Me.lbNombre.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "[Nombre]"))
                Me.lbSalAnterior.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "[SAA]"))
                Me.lbDebitos.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "[DBA]"))
                Me.lbCreditos.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "[CRA]"))
                Me.lbsalFinal.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "[SFA]"))

                ' This second set of labels carries the account-level totals next to each asset's
                ' own totals.
                Me.lbActCod.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "[Cuenta]"))
                Me.lbActname.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "[NomCuenta]"))
                Me.lbActsaldoAnterior.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "[SA]"))
                Me.lbActDebitos.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "[DB]"))
                Me.lbActCreditos.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "[CR]"))
                Me.lbActSalFinal.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "[SF]"))

                ' Grouping by CodACT keeps each asset's rows together. With ConsultaXactivo off,
                ' only the grouping is set, and it uses Cuenta.
                Me.GrupoConsulta.GroupFields.Add(New DevExpress.XtraReports.UI.GroupField With {.FieldName = "CodACT"})
            Else
                Me.GrupoConsulta.GroupFields.Add(New DevExpress.XtraReports.UI.GroupField With {.FieldName = "Cuenta"})
            End If

        Else
            ' Any other menu value shows the per-account asset detail band and hides both the
            ' standard detail band and the account line.
            Me.DetailActivoXcuenta.Visible = True
            Me.LineCta.Visible = False
            Me.Detail.Visible = False

            Me.GrupoConsulta.GroupFields.Add(New DevExpress.XtraReports.UI.GroupField With {.FieldName = "Cuenta"})

        End If
    End Sub
End Class
