' Shows RetencionCertificados records for a range of NITs, dates and tax settings in a three-level
' master-detail grid (third party, then TipoDeRetencion, then RetencionConceptos). From there the
' user can preview a report or open auxiliary ledger movements. The Loaded handler must run first:
' it builds the grid columns and nesting, sets default dates, fills both NIT lookups, wires the
' innermost grid's double-click and registers with Observable. BtnConsultar_Click stores its
' result in ListaRetencionCertificados, which BtnInforme_Click later reads. Button enabling
' depends on the result count and on PuedeEnviarEmail. Observable notifications reload the NIT
' lookups.
Imports System.Windows
Imports System.Windows.Controls
Imports VelraRo
Imports ElreNor
Imports ElreNor.ApiContabilidad
Imports BelneLio.ApiGeneral
Imports AlbeNor
Imports AlbeNor.PeldenixCargando
Imports MelnoLia.ReportControllerContabilidad

Public Class frmRetencionCertificados
    Implements IObserver
    ''' <summary>
    ''' Evaluated once, when the control is constructed. A work date in May gives 1 January of that
    ''' same year, and later changes to Parametros.FechaTrabajo are not picked up.
    ''' </summary>
    Private ReadOnly FechaDesde As New Date(Parametros.FechaTrabajo.Year, 1, 1)
    ''' <summary>
    ''' Last day of the work month, found by taking the first of the month, adding one month and
    ''' subtracting one day. The 17th of May gives 31 May, and a February work date gives the 28th
    ''' or 29th as the leap year dictates.
    ''' </summary>
    Private ReadOnly FechaHasta As Date = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1).AddMonths(1).AddDays(-1)
    ''' <summary>
    ''' Starts empty, so BtnInforme_Click does nothing before the first successful query. Each
    ''' successful query replaces the whole list.
    ''' </summary>
    Private ListaRetencionCertificados As New List(Of RetencionCertificados)

    <PermisoSistema(Permiso.RetencionEnviarEmail)>
    Private PuedeEnviarEmail As Boolean = True
    ''' <summary>
    ''' Stops UserControl_Loaded from repeating setup, since WPF raises Loaded again whenever the
    ''' control re-enters the visual tree.
    ''' </summary>
    Private cargoForm As Boolean

    Private Sub Transacciones()
        ' Called only after a non-empty result; an empty result disables the button directly
        ' instead.
        btnEmail.IsEnabled = PuedeEnviarEmail
    End Sub

    ''' <summary>
    ''' Pack URIs are relative and resolve to resources compiled into the AlbeNor assembly.
    ''' </summary>
    Private Sub CargarImagenesFormulario()

        'Imagenes botones
        ImgBtnEmail.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/email_32x32.png", UriKind.Relative))
        ImgBtnInforme.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnConsultar.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))

    End Sub

    Private Sub CrearGrillaTerceros()

        Dim listacolumnas As New ListaColumnaGrilla
        listacolumnas.Add(New ColumnaGrilla With {.Dato = NameOf(RetencionCertificados.Identificacion), .Titulo = "Identificación", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "N0", .AlineacionHeader = HorizontalAlignment.Center})
        listacolumnas.Add(New ColumnaGrilla With {.Dato = NameOf(RetencionCertificados.NombreTercero), .Titulo = "Nombre Tercero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        listacolumnas.Add(New ColumnaGrilla With {.Dato = NameOf(RetencionCertificados.ValRetenido), .Titulo = "Valor Total", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        listacolumnas.Add(New ColumnaGrilla With {.Dato = NameOf(RetencionCertificados.Email), .Titulo = "Email", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ' Enviar is the only editable column here, so the user can tick it row by row.
        listacolumnas.Add(New ColumnaGrilla With {.Dato = NameOf(RetencionCertificados.Enviar), .Titulo = "Enviar", .Editable = True, .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})

        grillaTerceros.Columnas = listacolumnas
        ' GrillaDetalleCampo names the row property that holds the child rows. Each certificate's
        ' TipoRET collection feeds the tax-type grid, which in turn nests the concept grid, giving
        ' three levels.
        grillaTerceros.GrillaDetalleCampo = NameOf(RetencionCertificados.TipoRET)
        grillaTerceros.GrillaDetalle = CrearGrillaTipoImpuesto()

    End Sub

    Private Function CrearGrillaTipoImpuesto() As PeldenixGrilla
        Dim grilla As New PeldenixGrilla
        Dim listacolumnas As New ListaColumnaGrilla
        listacolumnas.Add(New ColumnaGrilla With {.Dato = NameOf(TipoDeRetencion.TipoR), .Titulo = "Tipo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 60, .Alineacion = HorizontalAlignment.Center})
        listacolumnas.Add(New ColumnaGrilla With {.Dato = NameOf(TipoDeRetencion.NomTR), .Titulo = "Tipo Impuesto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        listacolumnas.Add(New ColumnaGrilla With {.Dato = NameOf(TipoDeRetencion.ValorBase), .Titulo = "Base", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Ancho = 150})
        listacolumnas.Add(New ColumnaGrilla With {.Dato = NameOf(TipoDeRetencion.ValorRetenido), .Titulo = "Retenido", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Ancho = 150})
        listacolumnas.Add(New ColumnaGrilla With {.Dato = NameOf(TipoDeRetencion.Cant), .Titulo = "Cant.", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 60, .Alineacion = HorizontalAlignment.Center})

        grilla.Columnas = listacolumnas
        ' Each TipoDeRetencion row's ConcepRet collection becomes the third level.
        grilla.GrillaDetalleCampo = NameOf(TipoDeRetencion.ConcepRet)
        grilla.GrillaDetalle = CrearGrillaConceptoRetencion()

        Return grilla

    End Function

    ''' <summary>
    ''' Leaf grid; it sets no GrillaDetalle, so nesting stops here. Its rows are the
    ''' RetencionConceptos items that TableView_RowDoubleClick acts on.
    ''' </summary>
    Private Function CrearGrillaConceptoRetencion() As PeldenixGrilla
        Dim grilla As New PeldenixGrilla
        Dim listacolumnas As New ListaColumnaGrilla
        listacolumnas.Add(New ColumnaGrilla With {.Dato = NameOf(RetencionConceptos.TipoR), .Titulo = "Tipo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Ancho = 60})
        listacolumnas.Add(New ColumnaGrilla With {.Dato = NameOf(RetencionConceptos.CodConcepto), .Titulo = "Concepto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 60, .Alineacion = HorizontalAlignment.Center})
        listacolumnas.Add(New ColumnaGrilla With {.Dato = NameOf(RetencionConceptos.NombreConcepto), .Titulo = "Nombre del Concepto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .AutoAncho = True})
        listacolumnas.Add(New ColumnaGrilla With {.Dato = NameOf(RetencionConceptos.Porcentaje), .Titulo = "Porc", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Ancho = 120})
        listacolumnas.Add(New ColumnaGrilla With {.Dato = NameOf(RetencionConceptos.ValorBase), .Titulo = "Base", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Ancho = 150})
        listacolumnas.Add(New ColumnaGrilla With {.Dato = NameOf(RetencionConceptos.ValorRetenido), .Titulo = "Retenido", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Ancho = 150})
        listacolumnas.Add(New ColumnaGrilla With {.Dato = NameOf(RetencionConceptos.Cant), .Titulo = "Cant.", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Ancho = 60})

        grilla.Columnas = listacolumnas

        Return grilla

    End Function

    ''' <summary>
    ''' Attached in UserControl_Loaded to the innermost grid only. The type check lets only concept
    ''' rows open the auxiliary.
    ''' </summary>
    Private Sub TableView_RowDoubleClick(sender As Object, e As DevExpress.Xpf.Grid.RowDoubleClickEventArgs)

        Dim item As Object = e.Source.DataControl.SelectedItem
        If Not IsNothing(item) Then
            If item.GetType Is GetType(RetencionConceptos) Then
                Dim detalleretencion As RetencionConceptos = DirectCast(item, RetencionConceptos)
                ' The dates come from the date fields at click time, not from those used in the
                ' last query, so editing them after consulting changes the range opened.
                Dim fechaInicio As Date = txbFechaDesde.ValordelControl
                Dim fechaFin As Date = txbFechaHasta.ValordelControl
                ' Passes the concept's CuentaContable, Tercero and CodConcepto, together with the
                ' current date range.
                frmMovimientoAuxiliarOpciones.AbrirAuxiliaresCuenta(Me, detalleretencion.CuentaContable, fechaInicio, fechaFin, 0, detalleretencion.Tercero, Nothing, 0, 0, 0, Nothing, 0, True, detalleretencion.CodConcepto, True)
            End If
        End If

    End Sub

    Private Sub GrillaTerceros_SeleccionaItem(sender As Object, e As EventArgs)

        ' Unlike the concept handler, this passes 0 as the account, the row's Identificacion as
        ' the third party and -1 in place of a concept code.
        Dim item As Object = sender.SelectedItem
        If Not IsNothing(item) Then
            If item.GetType Is GetType(RetencionCertificados) Then
                Dim detalleretencion As RetencionCertificados = DirectCast(item, RetencionCertificados)
                Dim fechaInicio As Date = txbFechaDesde.ValordelControl
                Dim fechaFin As Date = txbFechaHasta.ValordelControl
                frmMovimientoAuxiliarOpciones.AbrirAuxiliaresCuenta(Me, 0, fechaInicio, fechaFin, 0, detalleretencion.Identificacion, Nothing, 0, 0, 0, Nothing, 0, True, -1, True)
            End If
        End If
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Public Async Function CargarTerceros() As Task(Of Boolean)
        ' GetTercero runs on the thread pool so the loading overlay stays responsive. Both NIT
        ' lookups then share the same returned list.
        Dim resp = Await Task.Run(Function() GetTercero(0, Nothing, Nothing))
        If resp.Item1.Resultado = ApiEstado.OK Then
            txbNitDesde.ListaDatos = resp.Item2
            txbNitHasta.ListaDatos = resp.Item2
        Else
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error consultando Terceros", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If

        ' Returns True in both branches, so callers learn of a failure only through the message
        ' shown.
        Return True
    End Function

    Private Async Sub BtnConsultar_Click(sender As Object, e As RoutedEventArgs)

        ' Disabled for the whole round trip so a second click cannot start an overlapping query.
        btnConsultar.IsEnabled = False

        ' All control values are read here on the UI thread, because the lambda passed to Task.Run
        ' runs on a pool thread and must not touch WPF controls.
        Dim ImpuestoPar = cbxImpuesto.SelectedValue
        Dim TipoAplicaPar = cbxTipoAplica.SelectedValue
        Dim FechaInicialPar As String = txbFechaDesde.ValordelControl
        Dim FechaFinalPar As String = txbFechaHasta.ValordelControl
        Dim NitIniPar = txbNitDesde.ValordelControl
        Dim NitFinalPar = txbNitHasta.ValordelControl
        Dim SinEmailPar = rbnSinEmail.IsChecked
        Dim ConEmailPar = rbnConEmail.IsChecked

        SetCargando(Me, "Consultando Certificado de Retención...")

        ' A tipo-aplica value of "0" maps to True and anything else to False. The default of 0 set
        ' in UserControl_Loaded therefore sends True.
        Dim resp = Await Task.Run(Function() GetRetencionesCertificados(ImpuestoPar, FechaInicialPar, FechaFinalPar, NitIniPar, NitFinalPar, SinEmailPar, ConEmailPar, IIf(TipoAplicaPar.ToString() = "0", True, False)))

        ' Removed before the result is checked, so the overlay clears on both success and error.
        RemoveCargando(Me)

        If resp.Item1.Resultado = ApiEstado.OK Then
            ListaRetencionCertificados = resp.Item2
            grillaTerceros.Datos = ListaRetencionCertificados
            ' An empty result disables report and email. A non-empty one enables the report and
            ' leaves email to Transacciones. After an error, the previous list and button states
            ' are kept.
            If ListaRetencionCertificados.Count > 0 Then
                btnInforme.IsEnabled = True
                Transacciones()
            Else
                btnInforme.IsEnabled = False
                btnEmail.IsEnabled = False
            End If
        Else
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error Generando el Certificado", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If

        ' Re-enabled after both outcomes, and focus returns here for the next query.
        btnConsultar.IsEnabled = True
        btnConsultar.Focus()

    End Sub

    Private Async Sub BtnInforme_Click(sender As Object, e As RoutedEventArgs)

        ' Uses whatever the last successful query stored, even if the filters changed since then.
        If ListaRetencionCertificados.Count > 0 Then
            SetCargando(Me, "Cargando Reporte...")

            ' The report is built off the UI thread with the current report session. The overlay
            ' stays up until preview has been called.
            Dim rpt = Await Task.Run(Function() GetRptRetencionCertificados(ListaRetencionCertificados, Parametros.GetReportSesion()))

            PeldenixRptVisualizar.PrevisualizarReporte(rpt, Nothing, True)

            RemoveCargando(Me)
        End If
    End Sub

    ''' <summary>
    ''' Order matters here. CrearGrillaTerceros must run before the descriptor walk below, because
    ''' MasterDetail only exists once GrillaDetalle has been assigned.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then Exit Sub

        CargarImagenesFormulario()
        CrearGrillaTerceros()

        txbFechaDesde.ValordelControl = FechaDesde
        txbFechaHasta.ValordelControl = FechaHasta
        txbFechaExpedicion.ValordelControl = Parametros.FechaTrabajo

        SetCargando(Me, "Cargando Terceros...")
        ' Awaited so the NIT lookups are filled before Observable can trigger another
        ' CargarTerceros.
        Await CargarTerceros()
        RemoveCargando(Me)

        ' Walks from the master grid's detail descriptor to the second-level GridControl, then
        ' through its detail descriptor to the third-level GridControl, so the handler lands on
        ' the concept rows' TableView.
        Dim item = DirectCast(grillaTerceros.MasterDetail, DevExpress.Xpf.Grid.DataControlDetailDescriptor)
        Dim Grilla2 = (DirectCast(item.DataControl, DevExpress.Xpf.Grid.GridControl))
        Dim item2 = DirectCast(Grilla2.DetailDescriptor, DevExpress.Xpf.Grid.DataControlDetailDescriptor)
        Dim Grilla3 = (DirectCast(item2.DataControl, DevExpress.Xpf.Grid.GridControl))

        Dim view = DirectCast(Grilla3.View, DevExpress.Xpf.Grid.TableView)
        AddHandler view.RowDoubleClick, AddressOf TableView_RowDoubleClick

        ' From here on, UpdateFromObservable can reload the NIT lookups.
        Observable.Attach(Me)

        cbxImpuesto.SelectedValue = "R"
        cbxImpuesto.Enfocar()
        ' Tipo-aplica 0 is the value BtnConsultar_Click turns into True.
        cbxTipoAplica.SelectedValue = 0
        txbFechaExpedicion.ControlDestinoFoco = btnConsultar
        ' Set last, so the setup steps above run once per control instance.
        cargoForm = True

    End Sub

    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        ' Only ActualizarTerceros does any work. ActualizarTodos and the other listed events fall
        ' through without action.
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarTodos
            Case TiposEventosObservables.ActualizarTerceros
                Await CargarTerceros()
            Case TiposEventosObservables.ActualizarCondicionFisicaActivo
            Case TiposEventosObservables.ActualizarCuentas
            Case TiposEventosObservables.ActualizarProductos
        End Select
    End Sub
End Class
