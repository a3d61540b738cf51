' Searches accounting vouchers by office, date range and optional account, cost center,
' third-party and detail filters, and shows the results in a grid. On load the form fills the
' office list and limits both date pickers to the working year. The account, third-party and cost
' center lists load only when the movement filters are switched on. ModoAuditoria is read on load
' and decides the grid columns, the search call and what a selection does. In normal mode a
' selection or a copy fetches the full voucher and closes the window with it; in audit mode a
' selection opens the voucher's modification list in a new tab.
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports AlbeNor
Imports VelraRo
Imports ElreNor
Imports MelnoLia
Imports BelneLio

Public Class frmComprobanteBuscar

    ''' <summary>
    ''' Holds the last successful search result. A failed search leaves the previous list in place,
    ''' and the clear button does not empty it.
    ''' </summary>
    Public Property ListaDocumentos As List(Of Documento) = New List(Of Documento)()
    ''' <summary>
    ''' Defaults to True. A caller that wants the normal select-and-return behaviour must set it to
    ''' False before the control loads, because Loaded reads it to pick the buttons and grid
    ''' columns.
    ''' </summary>
    Public Property ModoAuditoria As Boolean = True
    ''' <summary>
    ''' These three values are read once, when the form is created, and are typed as Object. The
    ''' start date is 1 January of the working year and the end date is the working date itself, so
    ''' the default range covers the year up to the working date.
    ''' </summary>
    Private ReadOnly CodOficina = Parametros.OficinaIngreso.Codigo
    Private ReadOnly FechaHasta = Parametros.FechaTrabajo
    Private ReadOnly FechaDesde = New DateTime(Parametros.FechaTrabajo.Year, 1, 1)

    ''' <summary>
    ''' Starts True. Transacciones uses it only to turn the copy button on, never off, so disabling
    ''' is left to the clear and empty-result paths.
    ''' </summary>
    <PermisoSistema(2054)>
    Private PuedeCrearCopia As Boolean = True
    ''' <summary>
    ''' Called after a search that returned rows, to enable copying when the flag allows it.
    ''' </summary>
    Private Sub Transacciones()
        If Me.PuedeCrearCopia Then btnCrearCopia.IsEnabled = True
    End Sub

    ''' <summary>
    ''' The columns depend on ModoAuditoria: normal mode adds an image count and the system date,
    ''' while audit mode adds the modification count instead. The grid is built only here, so this
    ''' must run after ModoAuditoria has its final value.
    ''' </summary>
    Private Sub CrearGrillaBuscarComprobante()
        Dim Grillalistadocumentos As New ListaColumnaGrilla
        Grillalistadocumentos.Add(New ColumnaGrilla With {.Dato = "Oficina", .Titulo = "Oficina", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Grillalistadocumentos.Add(New ColumnaGrilla With {.Dato = "TipoComprobante", .Titulo = "Tipo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        Grillalistadocumentos.Add(New ColumnaGrilla With {.Dato = "IdComprobante", .Titulo = "Id", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        Grillalistadocumentos.Add(New ColumnaGrilla With {.Dato = "NumeroDocumento", .Titulo = "Numero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ' Tercero shows as a right-aligned number with thousand separators and no decimals; Valor
        ' below uses currency format with two decimals.
        Grillalistadocumentos.Add(New ColumnaGrilla With {.Dato = "Tercero", .Titulo = "Tercero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .FormatoDato = "N0", .Alineacion = HorizontalAlignment.Right})
        Grillalistadocumentos.Add(New ColumnaGrilla With {.Dato = "FechaDocumento", .Titulo = "Fecha Documento", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .FormatoDato = "dd/MM/yyyy"})
        Grillalistadocumentos.Add(New ColumnaGrilla With {.Dato = "TotalMovimientos", .Titulo = "Items", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Grillalistadocumentos.Add(New ColumnaGrilla With {.Dato = "Detalle", .Titulo = "Detalle", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        Grillalistadocumentos.Add(New ColumnaGrilla With {.Dato = "Valor", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .FormatoDato = "C2", .Alineacion = HorizontalAlignment.Right})
        Grillalistadocumentos.Add(New ColumnaGrilla With {.Dato = "Usuario", .Titulo = "Elaboró", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        Grillalistadocumentos.Add(New ColumnaGrilla With {.Dato = "Estado", .Titulo = "Est", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        If Not ModoAuditoria Then
            Grillalistadocumentos.Add(New ColumnaGrilla With {.Dato = "CantImg", .Titulo = "Img", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
            Grillalistadocumentos.Add(New ColumnaGrilla With {.Dato = "FechaSistema", .Titulo = "Fecha Sistema", .TipoDato = TipoDatoGrilla.Fecha, .FormatoDato = "dd/MM/yyyy", .AlineacionHeader = HorizontalAlignment.Center})
        Else
            Grillalistadocumentos.Add(New ColumnaGrilla With {.Dato = "CodModificacion", .Titulo = "Cant. Mod", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})

        End If
        grillaBuscarComprobante.Columnas = Grillalistadocumentos
    End Sub

    ''' <summary>
    ''' Restores the load-time defaults, but reads the office from Parametros again instead of using
    ''' the value captured at creation. Clearing the grid also disables select and copy, so they
    ''' stay off until the next search finds rows.
    ''' </summary>
    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
        dtpFechaFin.ValordelControl = Me.FechaHasta
        dtpFechaInicio.ValordelControl = Me.FechaDesde
        txbCuenta.ValordelControl = Nothing
        txbCentrodeCosto.ValordelControl = Nothing
        txbTercero.ValordelControl = Nothing
        txbDetalle.ValordelControl = Nothing
        CbxUsuariosAud.ValordelControl = 0
        CbxUsuariosAud.SelectedIndex = 0
        grillaBuscarComprobante.Datos = Nothing
        btnSeleccionar.IsEnabled = False
        btnCrearCopia.IsEnabled = False
    End Sub

    Private Sub BtnSeleccionar_Click(sender As Object, e As RoutedEventArgs)
        SeleccionarItem()
    End Sub

    ''' <summary>
    ''' Closes with Nothing as the result, so the caller receives no document. Salir below does the
    ''' same and is the button shown in audit mode.
    ''' </summary>
    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' When movement filters are on, focus moves into the account box so the user can keep tabbing
    ''' through them; otherwise it jumps to the search button.
    ''' </summary>
    Private Sub DtpFechaFin_SaleControl(sender As Object, e As EventArgs)
        If chbHabilitarFiltrosMov.IsChecked Then
            txbCuenta.Enfocar()
        Else
            Helpers.EnfocarControlAsync(btnBuscar)
        End If
    End Sub

    Private Sub GrillaBuscarComprobante_SeleccionaItem(sender As Object, e As EventArgs)
        SeleccionarItem()
    End Sub

    Private Sub TxbDetalle_SaleControl(sender As Object, e As EventArgs)
        Helpers.EnfocarControlAsync(btnBuscar)
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

#Region "Cargando"
    ''' <summary>
    ''' ModoAuditoriaCont is an Async Sub and is not awaited. It runs up to its first Await, and
    ''' Loaded then carries on building the grid and loading offices while the user list is still
    ''' being fetched.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If ModoAuditoria Then ModoAuditoriaCont()
        CrearGrillaBuscarComprobante()
        PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
        Await CargarOficinas()
        PeldenixCargando.RemoveCargando(Me)
        ' Both pickers are limited to 1 January through 31 December of the year of
        ' Parametros.FechaTrabajo, so a range outside the working year cannot be picked.
        dtpFechaInicio.ValorMinimo = New DateTime(Parametros.FechaTrabajo.Year, 1, 1)
        dtpFechaInicio.ValorMaximo = New DateTime(Parametros.FechaTrabajo.Year, 12, 31)
        dtpFechaFin.ValorMinimo = New DateTime(Parametros.FechaTrabajo.Year, 1, 1)
        dtpFechaFin.ValorMaximo = New DateTime(Parametros.FechaTrabajo.Year, 12, 31)
        dtpFechaInicio.ValordelControl = FechaDesde
        dtpFechaFin.ValordelControl = FechaHasta
        ' The movement filter panel starts hidden; its lists load only when the check box turns it
        ' on.
        pnlFiltrosMov.Visibility = Visibility.Collapsed
        txbOficina.ValordelControl = CodOficina
        txbOficina.Enfocar()
    End Sub
#End Region

    ''' <summary>
    ''' Swaps the select, copy and cancel buttons for an exit button and the user selector, then
    ''' fills the selector with the users returned by DocumentosUsuarioANT.
    ''' </summary>
    Private Async Sub ModoAuditoriaCont()
        btnCrearCopia.Visibility = Visibility.Collapsed
        btnSeleccionar.Visibility = Visibility.Collapsed
        btnCancelar.Visibility = Visibility.Collapsed
        btnSalir.Visibility = Visibility.Visible
        CbxUsuariosAud.Visibility = Visibility.Visible
        grillaBuscarComprobante.ToolTip = "Doble Clik para mostrar Movimientos."

        PeldenixCargando.SetText("Cargando Usuarios...", Me)
        Await UsuariosMod()
        CbxUsuariosAud.ValordelControl = 0
        ' The list's value is the user's UsuarioMod, so 0 selects nothing: the first user is selected.
        CbxUsuariosAud.SelectedIndex = 0
        PeldenixCargando.RemoveCargando(Me)
    End Sub
#Region "Llenar Busqueda"
    ''' <summary>
    ''' The API call runs on a worker thread through Task.Run. After the Await, execution is back on
    ''' the UI thread, where the list is assigned to the control. It returns True whether or not the
    ''' call succeeded, so a failure shows only as the message box. The loaders below follow the
    ''' same pattern.
    ''' </summary>
    Private Async Function CargarOficinas() As Task(Of Boolean)
        Dim oficinas = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0L, True))

        If oficinas.Item1.Resultado = ApiEstado.OK Then
            txbOficina.ListaDatos = oficinas.Item2
        Else
            PeldenixMensaje.Mostrar(oficinas.Item1.DetalleTexto(), "Error cargando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

#Region "Contabilidad"


    Public Async Function CargarListaTerceros() As Task(Of Boolean)
        Dim terceros = Await Task.Run(Function() ApiGeneral.GetTercero(0L, Nothing, Nothing))

        If terceros.Item1.Resultado = ApiEstado.OK Then
            txbTercero.ListaDatos = terceros.Item2
        Else
            PeldenixMensaje.Mostrar(terceros.Item1.DetalleTexto(), "Error consultando terceros", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    Public Async Function CargarCentrodeCosto() As Task(Of Boolean)
        Dim centrosdecosto = Await Task.Run(Function() ApiContabilidad.GetCentroCosto(0, True))

        If centrosdecosto.Item1.Resultado = ApiEstado.OK Then
            txbCentrodeCosto.ListaDatos = centrosdecosto.Item2
        Else
            PeldenixMensaje.Mostrar(centrosdecosto.Item1.DetalleTexto(), "Error consultando centros de costos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Public Async Function CargarCuentas() As Task(Of Boolean)
        Dim cuentas = Await Task.Run(Function() ApiContabilidad.GetPlanDeCuentas(Nothing, Nothing, Nothing, Nothing, True, True, 0, Nothing, Nothing, Nothing, Nothing, Nothing))

        If cuentas.Item1.Resultado = ApiEstado.OK Then
            txbCuenta.ListaDatos = cuentas.Item2
        Else
            PeldenixMensaje.Mostrar(cuentas.Item1.DetalleTexto(), "Error consultando plan de cuentas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Feeds the audit user selector; if the call fails, the selector keeps whatever ItemsSource it
    ''' already had.
    ''' </summary>
    Public Async Function UsuariosMod() As Task(Of Boolean)
        Dim UserMod = Await Task.Run(Function() ApiContabilidad.DocumentosUsuarioANT())

        If UserMod.Item1.Resultado = ApiEstado.OK Then
            CbxUsuariosAud.ItemsSource = UserMod.Item2
        Else
            PeldenixMensaje.Mostrar(UserMod.Item1.DetalleTexto(), "Error consultando usuarios que Modificaron Documentos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
#End Region
#End Region

    ''' <summary>
    ''' Reads every filter from the controls before the background call, because WPF controls can
    ''' only be read on the UI thread and the worker lambda therefore captures only locals. Blank or
    ''' non-numeric cost center and third-party entries become 0 through TryParse; for example, an
    ''' empty cost center box gives codigoCC = 0.
    ''' </summary>
    Private Async Function CargarComprobantes() As Task(Of Boolean)
        Dim mensajeError = ""
        Dim oficina = txbOficina.ValordelControl
        Dim fechaI = dtpFechaInicio.ValordelControl
        Dim fechaF = dtpFechaFin.ValordelControl
        Dim codPlanCta = txbCuenta.ValordelControl
        Dim codigoCC As Integer = 0
        Int32.TryParse(txbCentrodeCosto.ValordelControl, codigoCC)
        Dim codTercero As Long = 0L
        Int64.TryParse(txbTercero.ValordelControl, codTercero)
        Dim detalle As String = CStr(txbDetalle.ValordelControl)
        Dim ListaDocumentosResponse As (ApiResponse, List(Of Documento))


        PeldenixCargando.SetText("Cargando Documentos...", Me)
        ' Normal mode passes the filters to GetDocumentosBusqueda, with the remaining parameters
        ' fixed to Nothing, 0 and False.
        If Not ModoAuditoria Then
            ListaDocumentosResponse = Await Task.Run(Function() ApiContabilidad.GetDocumentosBusqueda(oficina, fechaI, fechaF, Nothing, Nothing, Nothing, 0, codPlanCta, codigoCC, codTercero, detalle, False))
            If ListaDocumentosResponse.Item1.Resultado = ApiEstado.OK Then
                ListaDocumentos = ListaDocumentosResponse.Item2
            Else
                mensajeError = ListaDocumentosResponse.Item1.DetalleTexto()
            End If
        Else
            ' Audit mode searches the vouchers changed by the user chosen in CbxUsuariosAud.
            ' Normal mode uses GetDocumentosBusqueda instead. With no user chosen (the list not
            ' loaded), no user is sent, as GetDocumentosANT's default.
            Dim usuarioAuditado As DocumentoContabilidadANT
            usuarioAuditado = CbxUsuariosAud.SelectedItem
            Dim lista = Await Task.Run(Function() ApiContabilidad.GetDocumentosANT(usuarioAuditado?.UsuarioMod, oficina, fechaI, fechaF, codPlanCta, codigoCC, codTercero, detalle))

            If lista.Item1.Resultado = ApiEstado.OK Then
                ListaDocumentos = lista.Item2
            Else
                mensajeError = lista.Item1.DetalleTexto()
            End If
        End If

        PeldenixCargando.RemoveCargando(Me)

        ' An empty mensajeError means the chosen call succeeded, and only then is the grid
        ' refreshed. On error the grid and buttons keep their previous state and only the message
        ' is shown.
        If String.IsNullOrWhiteSpace(mensajeError) Then
            grillaBuscarComprobante.Datos = ListaDocumentos
            If ListaDocumentos.Count > 0 Then
                btnSeleccionar.IsEnabled = True
                Transacciones()
            Else
                btnSeleccionar.IsEnabled = False
                btnCrearCopia.IsEnabled = False
            End If
        Else
            PeldenixMensaje.Mostrar(mensajeError, "Error cargando comprobantes", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Focus goes to the grid when ListaDocumentos has rows and back to the office box otherwise.
    ''' After a failed search, the count is that of the previous result.
    ''' </summary>
    Private Async Sub BtnBuscar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixCargando.SetCargando(Me, "Cargando Documentos...")
        Await CargarComprobantes()
        PeldenixCargando.RemoveCargando(Me)
        If ListaDocumentos.Count > 0 Then
            grillaBuscarComprobante.Focus()
        Else
            txbOficina.Enfocar()
        End If
    End Sub

    ''' <summary>
    ''' Shared by the select button and the grid's SeleccionaItem event.
    ''' </summary>
    Private Async Sub SeleccionarItem()
        Dim docSele As Documento
        Dim doc_selec As Documento = grillaBuscarComprobante.ItemSeleccionado


        ' Normal mode closes the window with the full voucher as its result. If
        ' GetDocumentoCompeto finds nothing, the window closes with Nothing.
        If Not ModoAuditoria Then

            PeldenixCargando.SetCargando(Me, "Cargando...")
            docSele = Await GetDocumentoCompeto(doc_selec)
            PeldenixCargando.RemoveCargando(Me)
            PeldenixVentana.Cerrar(docSele, Me)

        Else

            ' Audit mode keeps this window open and opens frmListaComprobantesANT in a new tab,
            ' passing the selected row and its ListaDocumentosANT.
            Dim listaDoc As List(Of DocumentoContabilidadANT) = doc_selec.ListaDocumentosANT
            Dim titlTab = "Comprobantes Modificados"
            Dim ckeckLista As New frmListaComprobantesANT() With {.ListaDocumentosAnt = listaDoc, .ComprobanteSelec = doc_selec}
            ' CodInstanciaActual gets the text of a random number, so each opened tab gets its own
            ' menu instance code.
            Dim menus As New PeldenixMenu() With {.CodInstanciaActual = New Random().NextDouble().ToString}
            Dim imagen As ImageSource = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ReportePrev_20x20.png", UriKind.Relative))

            frmPrincipal.AbrirFormularioEnTab(ckeckLista, titlTab, imagen, menus)
        End If

    End Sub


    ''' <summary>
    ''' Looks up the voucher by its Secuencial and returns the first match as a Documento. A failed
    ''' call and an empty list both yield Nothing without a message, so callers must handle Nothing.
    ''' </summary>
    Private Async Function GetDocumentoCompeto(doc As Documento) As Task(Of Documento)
        Dim docCompleto As ElreNor.DocumentoContabilidadConsulta
        Dim Documentos As (ApiResponse, List(Of DocumentoContabilidadConsulta)) = Await Task.Run(Function() ApiContabilidad.GetDocumento(doc.Secuencial, True, 0, Nothing, 0, Nothing))
        If Documentos.Item1.Resultado = ApiEstado.OK Then
            If Documentos.Item2.Count > 0 Then
                docCompleto = Documentos.Item2(0)
                Return docCompleto
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Vouchers flagged GeneradoEnInventario are refused with a message. For any other voucher, the
    ''' full record is fetched and frmCrearCopia is shown with it. A non-Nothing result from that
    ''' dialog closes this window and passes the same result on to its caller.
    ''' </summary>
    Private Async Sub BtnCrearCopia_Click(sender As Object, e As RoutedEventArgs)
        Dim docSele As ElreNor.Documento = grillaBuscarComprobante.ItemSeleccionado
        Dim docCarg As ElreNor.Documento


        If Not docSele.GeneradoEnInventario Then

            PeldenixCargando.SetCargando(Me, "Cargando...")
            docCarg = Await GetDocumentoCompeto(docSele)
            PeldenixCargando.RemoveCargando(Me)

            If Not IsNothing(docCarg) Then
                Dim abrircopia = New frmCrearCopia() With {.DocumentoActual = docCarg}
                Dim resultado = PeldenixVentana.Mostrar(abrircopia, "Realizar una copia del documento", Me, 0, 0, False, False, 0.0, SizeToContent.Manual)
                If Not IsNothing(resultado) Then PeldenixVentana.Cerrar(resultado, Me)
            End If
        Else
            PeldenixMensaje.Mostrar("El documento fue generado en inventario y no se puede copiar", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

#Region "Grilla"

    Private Async Sub GrillaBuscarComprobante_PresionaBotonImprimir(sender As Object, e As ComponentModel.CancelEventArgs)
        Dim reportExt As DevExpress.XtraReports.UI.XtraReport

        ' Cancelling the event stops the grid's own print handling; a report built from the grid's
        ' current contents is previewed instead.
        e.Cancel = True
        PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
        reportExt = Await ReportHelper.GetReporteFromGrilla(grillaBuscarComprobante, "Listado de Documentos", Nothing, False, "", TipoLogoReporte.Ninguno, TipoLogoReporte.Ninguno)
        PeldenixCargando.RemoveCargando(Me)
        PeldenixRptVisualizar.PrevisualizarReporte(reportExt, Nothing, True)
    End Sub
    ''' <summary>
    ''' Handles both checking and unchecking. Checking shows the panel and, while cargoFiltroMov is
    ''' False, loads accounts, third parties and cost centers one after another under a single
    ''' loading overlay. Unchecking only hides the panel.
    ''' </summary>
    Private Async Sub ChbHabilitarFiltrosMov_Checked(sender As Object, e As RoutedEventArgs)
        If chbHabilitarFiltrosMov.IsChecked Then
            pnlFiltrosMov.Visibility = Visibility.Visible
            If Not cargoFiltroMov Then
                PeldenixCargando.SetCargando(Me, "Cargando...")
                PeldenixCargando.SetText("Cargando Listado de Cuentas...", Me)
                Await CargarCuentas()
                PeldenixCargando.SetText("Cargando Listado de Terceros...", Me)
                Await CargarListaTerceros()
                PeldenixCargando.SetText("Cargando Centros de Costo...", Me)
                Await CargarCentrodeCosto()
                PeldenixCargando.RemoveCargando(Me)
                txbCuenta.Enfocar()
            End If
        Else
            pnlFiltrosMov.Visibility = Visibility.Collapsed
        End If
    End Sub
    ''' <summary>
    ''' Declared with Dim at class level, so it is a private Object field that starts as False; the
    ''' filter lists load only while it is False.
    ''' </summary>
    Dim cargoFiltroMov = False
#End Region

End Class
