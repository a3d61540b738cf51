Imports GarroRa

Public Class ReportControllerPresupuesto

    ''' <summary>
    ''' Each optional row that gets hidden takes 45 off both tablaDatos and ReportHeader. With
    ''' Beneficiario and Contrato both hidden, the header shrinks by 90.
    ''' </summary>
    Private Const AltoFilaDatos As Single = rptDocumentoPresupuesto.AltoFilaEstandar

#Region "Documentos Presupuestales"

    ''' <summary>
    ''' Movimientos can be Nothing, and the report then has no rows and no amount in words.
    ''' reportSesion.Usuario and Empresa are read without checks and must be set.
    ''' </summary>
    Shared Function GetRptDocumentoPresupuesto(documento As DocumentoPresupuesto, movimientos As List(Of MovimientoPresupuesto), reportSesion As ReportSesionInfo) As DevExpress.XtraReports.UI.XtraReport
        Dim report As New rptDocumentoPresupuesto
        Dim titulo As String = If(String.IsNullOrWhiteSpace(documento.NombreTipoDocumento), "DOCUMENTO PRESUPUESTAL", documento.NombreTipoDocumento.ToUpper)
        ' The header year comes from the session work date, while lbVigencia shows the year of the
        ' document date. The two can differ.
        Dim vigencia As Integer = reportSesion.FechaTrabajo.Year

        'Armar Cabecera
        'Cabecera 
        report.subHeader.ReportSource = ReportController.GetReporteCabecera($"PRESUPUESTO {vigencia}", reportSesion, True, "", TipoLogoReporte.LogoEmpresa, TipoLogoReporte.Automatico, Nothing)

        'Pie de pagina 
        report.subFooter.ReportSource = ReportController.GetReportePiePagina(reportSesion.Usuario.Login, reportSesion.Usuario.Terminal, Nothing)

        'Ajustar los anchos de las subreportes al ancho del reporte principal para evitar que se salgan del margen
        ReportController.AjustarSubreportesAlAncho(report, report.subHeader, report.subFooter)

        report.lbTituloDocumento.Text = titulo
        report.lbNumeroDocumento.Text = $"Nº: {documento.NumeroDocumentoVigencia}"
        report.lbFecha.Text = documento.FechaDoc.ToString("dd/MM/yyyy")
        ' A Tercero of 0 means there is no third party, and the field prints blank.
        report.lbTerceroNit.Text = If(documento.Tercero = 0, "", documento.Tercero.ToString)
        report.lbTercero.Text = (If(documento.NombreTercero, "")).Trim
        report.lbVence.Text = FechaVencimiento(documento)
        report.lbVigencia.Text = documento.FechaDoc.Year.ToString
        report.lbSituacion.Text = TextoSituacionFondos(documento.SituacionFondos)
        report.lbDocAfecta.Text = documento.DocumentoAfecta
        report.lbContrato.Text = documento.NumContrato
        report.lbProceso.Text = documento.ProcesoContractual
        ' Must run after lbVigencia is filled, since it copies that text into the Beneficiario
        ' cells. Moving it earlier would print an empty Vigencia.
        OcultarDatosTercero(report, documento)
        ' Reads lbContrato and lbProceso from the labels, so it has to stay after they are
        ' assigned.
        OcultarFilaContratoProceso(report)
        'Se relabela la sección "Detalle del Documento". A nivel de presupuesto se muestra el título genérico "Comentario del Documento".
        report.titleObjeto.Text = "Comentario del Documento"
        report.lbObjeto.Text = ArmarTextoObjeto(documento)

        'Valor del total del documento en letras
        Dim valorNumerico As Decimal = If(movimientos Is Nothing, 0D, movimientos.Sum(Function(m) m.Valor))
        ' Only a positive total is written in words. A missing, empty, zero or negative total
        ' leaves the text blank, which hides the field below.
        Dim valorEnLetras As String = If(valorNumerico > 0D, VelraRo.NumeroALetras.NumEnLetras(valorNumerico, reportSesion.Empresa, 0), "")
        report.lbValorEnLetras.Text = valorEnLetras

        'Ocultar el campo si no posee valor. Se dá visibilidad si posee un valor
        report.titleValorEnLetras.Visible = Not String.IsNullOrWhiteSpace(valorEnLetras)
        report.lbValorEnLetras.Visible = report.titleValorEnLetras.Visible

        'Armar Pie de página firmas
        ArmarFirma(report, reportSesion)

        'Marca de agua
        report.Watermark.Text = If(documento.Anulado = True, "A N U L A D O", "")

        'Armar Datos
        report.DataSource = movimientos
        Return report
    End Function

    Private Shared Function FechaVencimiento(documento As DocumentoPresupuesto) As String
        ' FechaVence is a Date, so an unset value equals the default date and prints blank instead
        ' of 01/01/0001.
        If documento.FechaVence <> Nothing Then
            Return documento.FechaVence.ToString("dd/MM/yyyy")
        Else
            Return ""
        End If
    End Function

    ' Traduce el código de Situación de Fondos a su texto representativo para impresión.
    'CSF => CON SITUACIÓN DE FONDOS
    'SSF => SIN SITUACIÓN DE FONDOS
    'En cualquier otro valor, se imprime el código tal cual.
    Private Shared Function TextoSituacionFondos(situacionFondos As String) As String
        ' Matching ignores case and surrounding spaces, so " csf" maps to the CSF text. Unknown
        ' codes are printed untrimmed, and Nothing prints blank.
        Dim cod As String = If(situacionFondos, "").Trim.ToUpper
        Select Case cod
            Case "CSF"
                Return "CON SITUACIÓN DE FONDOS"
            Case "SSF"
                Return "SIN SITUACIÓN DE FONDOS"
            Case Else
                Return If(situacionFondos, "")
        End Select
    End Function

    ' En el sub-módulo de presupuesto el reporte muestra un título genérico "Comentario del Documento".
    ' Si el usuario registró un comentario, se imprime ese valor. Si el comentario está vacío, se hace fallback al campo Detalle.
    Private Shared Function ArmarTextoObjeto(documento As DocumentoPresupuesto) As String
        ' A comment that holds only spaces counts as empty and falls back to Detalle.
        Dim comentario As String = (If(documento.Comentario, "")).Trim
        If comentario = "" Then
            Return (If(documento.Detalle, "")).Trim
        End If
        Return comentario
    End Function

    ' Oculta la fila Beneficiario y reduce la altura del bloque Beneficiario,
    ' de la tabla de datos y del ReportHeader cuando no existe un tercero asociado al documento
    Private Shared Sub OcultarDatosTercero(reporte As rptDocumentoPresupuesto, documento As DocumentoPresupuesto)
        ' The row is hidden only when the id is 0 and the name is blank. A name with id 0 still
        ' prints.
        If documento.Tercero = 0 AndAlso String.IsNullOrWhiteSpace(documento.NombreTercero) Then
            ' Acercar el encabezado Vigencia/valor a su posición natural
            reporte.titleTercero.Text = reporte.titleVigencia.Text
            reporte.lbTerceroNit.Text = reporte.lbVigencia.Text
            ' Ocultar la fila Beneficiario
            reporte.filaBeneficiario.Visible = False
            ' Reducir la altura de la tabla de Datos
            With reporte.tablaDatos
                ' The table and the band must shrink by the same row height, or the header keeps
                ' an empty strip where the row was.
                .HeightF -= AltoFilaDatos
            End With
            ' Reducir la altura del ReportHeader
            With reporte.ReportHeader
                .HeightF -= AltoFilaDatos
            End With
        End If
    End Sub

    ' Oculta la fila Contrato y Proceso, y reduce la altura del bloque de fila
    ' de la tabla de datos y del ReportHeader si ambos campos están vacíos y no hay nada que imprimir
    Private Shared Sub OcultarFilaContratoProceso(reporte As rptDocumentoPresupuesto)
        If String.IsNullOrWhiteSpace(reporte.lbContrato.Text) AndAlso String.IsNullOrWhiteSpace(reporte.lbProceso.Text) Then
            reporte.filaContrato.Visible = False
            ' Reducir la altura de la tabla de Datos
            With reporte.tablaDatos
                .HeightF -= AltoFilaDatos
            End With
            ' Reducir la altura del ReportHeader
            With reporte.ReportHeader
                .HeightF -= AltoFilaDatos
            End With
        End If
    End Sub

    'Armar Pie de página firma
    Private Shared Sub ArmarFirma(reporte As rptDocumentoPresupuesto, reportSesion As ReportSesionInfo)
        Dim nombre As String = (If(reportSesion.Usuario.Nombre, "")).Trim
        ' Falls back to the login when the user has no name.
        reporte.lbNombreFirma.Text = If(nombre = "", reportSesion.Usuario.Login, nombre)
        Dim cargo As String = (If(reportSesion.Empresa.CargoContador, "")).Trim
        reporte.lbCargoFirma.Text = cargo
        ' The cargo line is hidden when the company has no accountant title.
        reporte.lbCargoFirma.Visible = cargo <> ""
    End Sub

#End Region

#Region "Historial de Cambios"

    Shared Function GetRptHistoricoDocumento(tituloDocumento As String, versiones As List(Of HistorialVersionReporte), reportSesion As ReportSesionInfo, Optional incluirDocumento As Boolean = False) As DevExpress.XtraReports.UI.XtraReport
        Dim report As New rptHistoricoDocumento
        Dim nombre = $"Vigencia: {reportSesion.FechaTrabajo.Year}"
        ' The same flag that adds this header note also shows DetailReportMovimientos.
        If incluirDocumento = True Then
            nombre += "       Con el documento de cada versión"
        End If
        'Cabecera 
        report.subHeader.ReportSource = ReportController.GetReporteCabecera("Historial de Cambios", reportSesion, True, nombre, TipoLogoReporte.LogoEmpresa, TipoLogoReporte.Automatico, Nothing)

        'Pie de pagina 
        report.subFooter.ReportSource = ReportController.GetReportePiePagina(reportSesion.Usuario.Login, reportSesion.Usuario.Terminal, Nothing)

        'Ajustar los anchos de las subreportes al ancho del reporte principal para evitar que se salgan del margen
        ReportController.AjustarSubreportesAlAncho(report, report.subHeader, report.subFooter)

        report.lbTituloDocumento.Text = tituloDocumento

        'Controla la visibilidad de la columna de documento
        report.DetailReportMovimientos.Visible = incluirDocumento

        ' versiones and each Cambios list must not be Nothing. For example, 3 versions with 2, 0
        ' and 5 changes give "7 cambios en 3 versiones".
        Dim subTotal As Integer = versiones.Sum(Function(v) v.Cambios.Count)
        report.lbTotalCambios.Text = $"{subTotal} cambios en {versiones.Count} versiones"

        report.DataSource = versiones
        Return report
    End Function

#End Region

#Region "Presupuesto Inicial de Gastos"

    Shared Function GetRptPresupuestoInicial(datosReporte As List(Of PresupuestoInicialReporte), situacionFondos As String, unidadEjecutora As String, detallado As Boolean, reportSesion As ReportSesionInfo) As DevExpress.XtraReports.UI.XtraReport
        Dim report As New rptPresupuestoInicial

        'Cabecera
        report.subHeader.ReportSource = ReportController.GetReporteCabecera("Informe de Presupuesto Inicial", reportSesion, True, ArmarParametros(reportSesion, situacionFondos, unidadEjecutora, detallado), TipoLogoReporte.LogoEmpresa, TipoLogoReporte.Automatico, Nothing)

        'Pie de pagina
        report.subFooter.ReportSource = ReportController.GetReportePiePagina(reportSesion.Usuario.Login, reportSesion.Usuario.Terminal, Nothing)


        'Ajustar los anchos de las subreportes al ancho del reporte principal para evitar que se salgan del margen
        ReportController.AjustarSubreportesAlAncho(report, report.subHeader, report.subFooter)

        ' La sección Detail (fila por área) solo existe en la versión detallada del reporte.
        ' Ocultarla elimina también la línea de borde inferior definida en Band1, evitando un borde 
        ' huérfano en el reporte resumido. La altura de la sección TIPO se ajusta dinámicamente
        ' según contenido sumándole 5 px de holgura.
        If Not detallado Then
            report.Detail.Visible = False
            ' The band height follows the bottom edge of lbTituloTipo, so moving that label in the
            ' designer resizes this band.
            report.GroupHeader1.HeightF = report.lbTituloTipo.BottomF + 5.0F
        End If

        'Armar Datos
        report.DataSource = datosReporte
        Return report
    End Function

#End Region

#Region "Traslado Presupuestal"

    ''' <summary>
    ''' Header fields come only from the first row. Nothing or an empty list leaves them blank and
    ''' hides the amount in words.
    ''' </summary>
    Public Shared Function GetRptTrasladoPresupuestal(filas As List(Of TrasladoInformeFila), unidadEjecutora As String, reportSesion As ReportSesionInfo) As DevExpress.XtraReports.UI.XtraReport
        Dim report As New rptTrasladoPresupuestal

        'Armar Cabecera
        'Cabecera
        Dim vigencia As Integer = reportSesion.FechaTrabajo.Year
        report.subHeader.ReportSource = ReportController.GetReporteCabecera($"PRESUPUESTO {vigencia}", reportSesion, True, "", TipoLogoReporte.LogoEmpresa, TipoLogoReporte.Automatico, Nothing)

        'Pie de pagina
        report.subFooter.ReportSource = ReportController.GetReportePiePagina(reportSesion.Usuario.Login, reportSesion.Usuario.Terminal, Nothing)

        'Ajustar los anchos de las subreportes al ancho del reporte principal para evitar que se salgan del margen
        ReportController.AjustarSubreportesAlAncho(report, report.subHeader, report.subFooter)

        'Los bloques informativos se espejan del documento origen. Si por algún motivo no hay filas los campos quedan en blanco.
        Dim primera As TrasladoInformeFila = If(filas Is Nothing, Nothing, filas.FirstOrDefault)
        If primera IsNot Nothing Then
            report.lbNumeroDocumento.Text = $"Nº: {primera.NumeroDocumentoVigencia}"
            report.lbFecha.Text = primera.FechaDoc.ToString("dd/MM/yyyy")
            report.lbSituacion.Text = TextoSituacionFondos(primera.SituacionFondos)
            report.lbObjeto.Text = (If(primera.DetalleDocumento, "")).Trim
            report.lbVigencia.Text = primera.FechaDoc.Year.ToString
        End If

        'Unidad ejecutora (distinta por cada documento de la consulta)
        report.lbUnidad.Text = (If(unidadEjecutora, "")).Trim

        'Valor total del traslado en letras. El total se calcula sobre la suma de los pares de cada fila.
        Dim valorNumerico As Decimal = If(filas Is Nothing, 0D, filas.Sum(Function(f) f.Valor))
        Dim valorEnLetras As String = If(valorNumerico > 0D, VelraRo.NumeroALetras.NumEnLetras(valorNumerico, reportSesion.Empresa, 0), "")
        report.lbValorEnLetras.Text = valorEnLetras

        'Ocultar el campo si no posee valor. Se dá visibilidad si posee un valor
        report.titleValorEnLetras.Visible = Not String.IsNullOrWhiteSpace(valorEnLetras)
        report.lbValorEnLetras.Visible = report.titleValorEnLetras.Visible

        'Armar Pie de página firmas
        ArmarFirmaTraslado(report, reportSesion)

        'Armar Datos
        report.DataSource = filas
        Return report
    End Function

    'Armar Pie de página firma
    Private Shared Sub ArmarFirmaTraslado(reporte As rptTrasladoPresupuestal, reportSesion As ReportSesionInfo)
        Dim nombre As String = (If(reportSesion.Usuario.Nombre, "")).Trim
        reporte.lbNombreFirma.Text = If(nombre = "", reportSesion.Usuario.Login, nombre)
        Dim cargo As String = (If(reportSesion.Empresa.CargoContador, "")).Trim
        reporte.lbCargoFirma.Text = cargo
        reporte.lbCargoFirma.Visible = cargo <> ""
    End Sub

#End Region

#Region "Utilidades"

    ' Arma el texto de filtros aplicados al reporte que se imprimen en la cabecera.
    Private Shared Function ArmarParametros(reportSesion As ReportSesionInfo, situacionFondos As String, unidadEjecutora As String, detallado As Boolean) As String
        Dim parametros As String

        ' Parts are separated by seven spaces. Situación de Fondos is printed as the raw code, not
        ' through TextoSituacionFondos.
        parametros = $"Vigencia: {reportSesion.FechaTrabajo.Year}       Situación de Fondos: {situacionFondos}"
        ' A blank unit is left out entirely rather than printed with an empty value.
        If Not String.IsNullOrWhiteSpace(unidadEjecutora) Then
            parametros += $"       Unidad Ejecutora: {unidadEjecutora}"
        End If
        parametros += $"       {If(detallado, "Detallado por Área", "Resumido por Rubro")}"
        Return parametros
    End Function

#End Region

End Class
