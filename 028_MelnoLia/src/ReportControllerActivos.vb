' Builds DevExpress reports for fixed assets. Each shared function creates a specific report class
' and fills its header subreport from ReportController.GetReporteCabecera. It then writes the
' session user's name and terminal into labels, binds the given list as DataSource and returns the
' report. The functions share no state and need no particular call order. All but
' GetRptInformeActivosXCuentas call CreateDocument before returning, and that one also computes
' the total labels itself.
Imports DevExpress.XtraReports.UI
Imports DevExpress.DataAccess.ObjectBinding
Imports PrireNor
Public Class ReportControllerActivos

    Public Shared Function GetRptGruposActivos(reportSesion As ReportSesionInfo, ListaGruposA As List(Of ActivoGrupo)) As DevExpress.XtraReports.UI.XtraReport
        Dim rpt As New rptGrupoActivo

        ' The group list report has a fixed title and no subtitle, and both logo options are set
        ' to automatic.
        rpt.subHeader.ReportSource = ReportController.GetReporteCabecera("LISTA DE GRUPOS CONTABLES PARA EL MANEJO DE ACTIVOS FIJOS", reportSesion, True, Nothing, TipoLogoReporte.Automatico, TipoLogoReporte.Automatico, Nothing)
        rpt.lbUsuario.Text = reportSesion.Usuario.Nombre
        rpt.lbTerminal.Text = reportSesion.Usuario.Terminal
        rpt.DataSource = ListaGruposA
        rpt.CreateDocument()
        Return rpt

    End Function

    ''' <summary>
    ''' TipoMenu picks both the title and which rows and columns feed the totals. ConsActivo and
    ''' TipoMenu are also handed to the report instance. TerceroD and terceroH are accepted but not
    ''' read here.
    ''' </summary>
    Public Shared Function GetRptInformeActivosXCuentas(reportSesion As ReportSesionInfo, mesDesde As String, mesHasta As String, ctaDesde As String, ctaHasta As String, ListaActivosXCuentas As List(Of ConsultaActivoXCuenta), Optional TipoA As String = Nothing, Optional ClaseA As String = Nothing, Optional ConsActivo As Boolean = False, Optional TerceroD As String = Nothing, Optional terceroH As String = Nothing, Optional TipoMenu As String = Nothing) As DevExpress.XtraReports.UI.XtraReport
        Dim H1 As String = ""
        ' The filter summary lists the accounts first and then the months. In account-query mode a
        ' second line with asset type and class is added after a vbLf.
        Dim subHeader As String = String.Format("cuenta Desde: {0}     Cuenta Hasta: {1}    Mes Desde: {2}    Mes Hasta: {3} ", ctaDesde, ctaHasta, mesDesde, mesHasta)
        Dim rpt As New rptInformeActivosXCuenta With {
            .ConsultaXactivo = ConsActivo, ' BANDERA PARA LA CONSULTA POR CUENTA O ACTIVO 
             .TipoMenu = TipoMenu}
        Dim TotalSA As Decimal = 0, TotalDB As Decimal = 0, TotalCR As Decimal = 0, TotalSF As Decimal = 0

        If TipoA = "0" Then TipoA = "TODOS"
        If ClaseA = "0" Then ClaseA = "TODOS"

        ' In account-query mode the totals add up the SAA/DBA/CRA/SFA fields of rows with Nivel 4.
        ' Otherwise they add up SA/DB/CR/SF of rows with Nivel 1. For example, two Nivel 4 rows
        ' with SAA 100 and 250.5 give lbTotalSA "350.50". Rows at other levels are left out of the
        ' totals, which avoids adding parent and child levels together.
        If TipoMenu = "ConsultarCuenta" Then
            H1 = "INFORME DE ACTIVOS POR CUENTA CONTABLE "
            subHeader &= String.Format("{0} Tipo Activo : {1}     Clase Activo: {2}", vbLf, TipoA, ClaseA)
            For Each item As ConsultaActivoXCuenta In ListaActivosXCuentas
                If item.Nivel = 4 Then
                    TotalSA += item.SAA
                    TotalDB += item.DBA
                    TotalCR += item.CRA
                    TotalSF += item.SFA
                End If
            Next
        Else
            H1 = "BALANCE DE PRUEBA CON ACTIVOS FIJOS "
            For Each item As ConsultaActivoXCuenta In ListaActivosXCuentas
                If item.Nivel = 1 Then
                    TotalSA += item.SA
                    TotalDB += item.DB
                    TotalCR += item.CR
                    TotalSF += item.SF
                End If
            Next
        End If
        ' "n2" formats with the current culture: two decimals with group separators, and 0 when
        ' the list is empty.
        rpt.lbTotalSA.Text = TotalSA.ToString("n2")
        rpt.lbTotalDB.Text = TotalDB.ToString("n2")
        rpt.lbTotalCR.Text = TotalCR.ToString("n2")
        rpt.lbTotalSF.Text = TotalSF.ToString("n2")


        rpt.subHeader.ReportSource = ReportController.GetReporteCabecera(H1, reportSesion, True, subHeader, TipoLogoReporte.Automatico, TipoLogoReporte.Automatico, Nothing)
        rpt.lbUsuario.Text = reportSesion.Usuario.Nombre
        rpt.lbTerminal.Text = reportSesion.Usuario.Terminal

        ' This builder returns without calling CreateDocument, so page generation is left to
        ' whoever uses the returned report.
        rpt.DataSource = ListaActivosXCuentas


        Return rpt

    End Function


    Public Shared Function ImprimirActivoDepreciado(ReportSesion As ReportSesionInfo, ListaActivosDev As List(Of ActivoProcVal), mes As String, PorSucusal As Boolean) As DevExpress.XtraReports.UI.XtraReport
        Dim H1 As String = String.Format("Lista de Activos Devalúados del {0}", mes)
        Dim rpt As New rptActivosDepreciados
        ' Grouping by branch happens only when requested. The band is made visible and given a
        ' GroupField on "Sucursal", and that name must match a bindable field of the data items.
        ' When the flag is off, the band keeps its designed settings.
        If PorSucusal = True Then
            rpt.Agrupa.Visible = True
            Dim Agrupa As New GroupField()
            Agrupa.FieldName = "Sucursal"
            rpt.Agrupa.GroupFields.Add(Agrupa)
        End If
        rpt.subHeader.ReportSource = ReportController.GetReporteCabecera(H1, ReportSesion, True, Nothing, TipoLogoReporte.Automatico, TipoLogoReporte.Automatico, Nothing)
        rpt.lbUsuario.Text = ReportSesion.Usuario.Nombre
        rpt.lbTerminal.Text = ReportSesion.Usuario.Terminal
        rpt.DataSource = ListaActivosDev
        rpt.CreateDocument()
        Return rpt
    End Function
    Public Shared Function ImprimirInfoGeneralAct(ReportSesion As ReportSesionInfo, ACTIVO As PrireNor.ActivoCatalogo, Local As Integer, Niif As Integer) As DevExpress.XtraReports.UI.XtraReport
        Dim H1 As String = "REPORTE GENERAL DEL ACTIVO"
        Dim rpt As New rptGeneralActivo
        ' The useful lives are shown as month counts, so Local = 60 prints "60 Meses".
        rpt.VidaUtilLocal.Text = Local & " Meses"
        rpt.vidaUtilNIIF.Text = Niif & " Meses"
        ' The single asset is wrapped in a one-item list so it can be bound as DataSource, and the
        ' report prints it as one record.
        Dim LISTA As New List(Of ActivoCatalogo)
        LISTA.Add(ACTIVO)
        rpt.subHeader.ReportSource = ReportController.GetReporteCabecera(H1, ReportSesion, True, Nothing, TipoLogoReporte.Automatico, TipoLogoReporte.Automatico, Nothing)
        rpt.lbUsuario.Text = ReportSesion.Usuario.Nombre
        rpt.lbTerminal.Text = ReportSesion.Usuario.Terminal
        rpt.DataSource = LISTA
        rpt.CreateDocument()
        Return rpt
    End Function

    Public Shared Function ImprimirActivoFijo(ReportSesion As ReportSesionInfo, ListaActivosFijos As List(Of PrireNor.InformeActivosFijos)) As DevExpress.XtraReports.UI.XtraReport
        Dim H1 As String = "REPORTE LISTADO ACTIVO FIJO "
        Dim rpt As New rptListadoActivoFijo
        rpt.subHeader.ReportSource = ReportController.GetReporteCabecera(H1, ReportSesion, True, Nothing, TipoLogoReporte.Automatico, TipoLogoReporte.Automatico, Nothing)
        rpt.lbUsuario.Text = ReportSesion.Usuario.Nombre
        rpt.lbTerminal.Text = ReportSesion.Usuario.Terminal
        rpt.DataSource = ListaActivosFijos
        rpt.CreateDocument()
        Return rpt
    End Function
End Class
