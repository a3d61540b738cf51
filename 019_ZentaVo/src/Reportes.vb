' Supplies company header values to four DevExpress report classes when they render. Every handler
' reads the shared Parametros.Configuracion.Empresa.DatosEmpresa object. GetValue handlers put
' NombreEmpresa or Rut into e.Value, and BeforePrint handlers copy GiroLargo into a label's Text.
' Nothing is cached, so a report prints whatever that configuration holds at render time, and a
' change to the company data shows on the next print without rebuilding the report. reporteIVA,
' ReporteVentas and ReporteCompras use the same control names and the same three handlers.
Imports DevExpress.DataAccess.Sql
Imports DevExpress.DataAccess.ObjectBinding
Imports DevExpress.XtraReports.UI
Imports AlbeNor
Imports ElreNor
Imports System.Windows.Media
Imports System.Windows

Partial Public Class reporteExcel
    Inherits DevExpress.XtraReports.UI.XtraReport

    ''' <summary>
    ''' The Handles clauses below refer to controls in the layout that InitializeComponent builds.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub reporteExcel_AfterPrint(sender As Object, e As EventArgs)

    End Sub

#Region "Datos Empresa Plan de Cuentas"
    ''' <summary>
    ''' Whatever is assigned to e.Value is what the control prints; xrtNombreEmpresa below receives
    ''' the same name.
    ''' </summary>
    Private Sub xrtEmpresa_GetValue(sender As Object, e As GetValueEventArgs) Handles xrtEmpresa.GetValue
        e.Value = Parametros.Configuracion.Empresa.DatosEmpresa.NombreEmpresa
    End Sub
#End Region


#Region "Saldos de Cuentas"

    Private Sub xrtNombreEmpresa_GetValue(sender As Object, e As GetValueEventArgs) Handles xrtNombreEmpresa.GetValue
        e.Value = Parametros.Configuracion.Empresa.DatosEmpresa.NombreEmpresa
    End Sub

    ''' <summary>
    ''' Rut is passed through as stored, with no formatting applied here.
    ''' </summary>
    Private Sub xrtRut_GetValue(sender As Object, e As GetValueEventArgs) Handles xrtRut.GetValue
        e.Value = Parametros.Configuracion.Empresa.DatosEmpresa.Rut
    End Sub


#End Region

End Class



Partial Public Class reporteIVA
    Inherits DevExpress.XtraReports.UI.XtraReport

    Public Sub New()
        InitializeComponent()
    End Sub


#Region "Detalle RVD"

    Private Sub xrt_NombreEmpresa_GetValue(sender As Object, e As GetValueEventArgs) Handles xrt_NombreEmpresa.GetValue
        e.Value = Parametros.Configuracion.Empresa.DatosEmpresa.NombreEmpresa
    End Sub

    ''' <summary>
    ''' BeforePrint runs just before the label is rendered, so this assignment replaces the label's
    ''' design-time text on every print.
    ''' </summary>
    Private Sub xtlGiroEmpresa_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles xtlGiroEmpresa.BeforePrint
        xtlGiroEmpresa.Text = Parametros.Configuracion.Empresa.DatosEmpresa.GiroLargo
    End Sub

    Private Sub xrtRut_GetValue(sender As Object, e As GetValueEventArgs) Handles xrtRut.GetValue
        e.Value = Parametros.Configuracion.Empresa.DatosEmpresa.Rut
    End Sub


#End Region



End Class


Partial Public Class ReporteVentas
    Inherits DevExpress.XtraReports.UI.XtraReport

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Detalle RVD"

    Private Sub xrt_NombreEmpresa_GetValue(sender As Object, e As GetValueEventArgs) Handles xrt_NombreEmpresa.GetValue
        e.Value = Parametros.Configuracion.Empresa.DatosEmpresa.NombreEmpresa
    End Sub

    Private Sub xtlGiroEmpresa_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles xtlGiroEmpresa.BeforePrint
        xtlGiroEmpresa.Text = Parametros.Configuracion.Empresa.DatosEmpresa.GiroLargo
    End Sub

    Private Sub xrtRut_GetValue(sender As Object, e As GetValueEventArgs) Handles xrtRut.GetValue
        e.Value = Parametros.Configuracion.Empresa.DatosEmpresa.Rut
    End Sub

#End Region


End Class

Partial Public Class ReporteCompras
    Inherits DevExpress.XtraReports.UI.XtraReport

    Public Sub New()
        InitializeComponent()
    End Sub


#Region "Detalle RVD"

    Private Sub xrt_NombreEmpresa_GetValue(sender As Object, e As GetValueEventArgs) Handles xrt_NombreEmpresa.GetValue
        e.Value = Parametros.Configuracion.Empresa.DatosEmpresa.NombreEmpresa
    End Sub

    Private Sub xtlGiroEmpresa_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles xtlGiroEmpresa.BeforePrint
        xtlGiroEmpresa.Text = Parametros.Configuracion.Empresa.DatosEmpresa.GiroLargo
    End Sub


    Private Sub xrtRut_GetValue(sender As Object, e As GetValueEventArgs) Handles xrtRut.GetValue
        e.Value = Parametros.Configuracion.Empresa.DatosEmpresa.Rut
    End Sub


#End Region

End Class
