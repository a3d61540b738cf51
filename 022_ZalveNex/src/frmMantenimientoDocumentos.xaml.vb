' Lets a user search inventory documents (purchases, sales, returns, adjustments, transfers,
' consumption and production) by date range, third party and product, and then run one bulk action
' on the selected row or on every filtered row. The action radio buttons set Accion and the
' Contabilizado, Anulado and Actualizado filters, and then call Buscar. Buscar reads the search
' boxes, sets TipoDoc, FechaDesde and FechaHasta, and fills the grid through CargarDocumentos.
' Execution goes from BtnEjecutar_Click to btnEjecutarClic, which asks for confirmation, checks
' permissions in VerificaTransacciones and then runs Ejecutar, which loops over the documents and
' calls the matching ApiFacturacion operation. Buscar does nothing until UserControl_Loaded has
' loaded the reference lists and set cargoForm, so the order of these calls matters.
Imports DevExpress.Xpf
Imports DevExpress.XtraPrinting
Imports VelraRo
Imports ZalvaBex
Imports BelneLio
Imports AlbeNor
Imports System.Data.Common
Imports System.Runtime.Remoting.Messaging
Imports System.Security.Cryptography
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports System.Windows.Threading

''' <summary>
''' Registers itself with Observable once loading has finished, so UpdateFromObservable can reload
''' the third-party and product lists while the form is open. The form's state lives in the Accion
''' and filter properties plus TipoDoc, and every handler below reads that shared state.
''' </summary>
Public Class frmMantenimientoDocumentos
    Implements IObserver

#Region "Variables"
    ''' <summary>
    ''' Starts at the first day of the working month; FechaHasta goes one month forward and one day
    ''' back to land on that month's last day. For example, month 2 of a leap year gives the 1st to
    ''' the 29th. Buscar overwrites both from the date boxes, and Ejecutar later checks these stored
    ''' values.
    ''' </summary>
    Public Property FechaDesde As Date = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1)
    Public Property FechaHasta As Date = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1).AddMonths(1).AddDays(-1)
    ''' <summary>
    ''' Holds the action selected by the radio buttons. Its string values must match the Case labels
    ''' in Ejecutar, the branches in VerificaTransacciones and the "RecuperarDocumento" test in
    ''' MenuCambiosDatosDocVentas exactly.
    ''' </summary>
    Public Property Accion As String = ""
    ''' <summary>
    ''' These three nullable flags go to the document search as filters. Each action handler sets
    ''' True or False for the states it needs and Nothing for the ones it leaves open.
    ''' </summary>
    Public Property Contabilizado As Boolean? = Nothing
    Public Property Actualizado As Boolean? = Nothing
    Public Property Anulado As Boolean? = Nothing

    ''' <summary>
    ''' Set to True only at the end of the first UserControl_Loaded. Until then Buscar returns at
    ''' once, so radio buttons checked during loading do not start searches.
    ''' </summary>
    Private cargoForm As Boolean

    ''' <summary>
    ''' Each permission flag starts as True and is only read here. Its attribute number is the same
    ''' code that VerificaTransacciones puts in its exception when the flag is False.
    ''' </summary>
    <PermisoSistema(3009)>
    Private PuedeAnularDocumentoCompra As Boolean = True
    <PermisoSistema(3012)>
    Private PuedeAnularfactVenta As Boolean = True
    <PermisoSistema(3019)>
    Private PuedeImprimirComprasVentas As Boolean = True
    <PermisoSistema(3048)>
    Private PuedeImprimirOtrosDocumentos As Boolean = True
    <PermisoSistema(3061)>
    Private PuedeActualizarDocumento As Boolean = True
    <PermisoSistema(3062)>
    Private PuedeRecuperarDocumentoAnulado As Boolean = True
    <PermisoSistema(3063)>
    Private PuedeCambiarFechaDocumento As Boolean = True
    <PermisoSistema(3064)>
    Private PuedeCambiarTerceroDocumento As Boolean = True

    ''' <summary>
    ''' Holds the last successful search result that was bound to the grid. A failed search leaves
    ''' it as it was.
    ''' </summary>
    Private ListaDocumentos As New List(Of DocumentoInventarioConsulta)

    ''' <summary>
    ''' Two-letter document type code set by Buscar from the type radio buttons. It is empty before
    ''' the first search, which sends Transacciones to its "other documents" branch.
    ''' </summary>
    Private TipoDoc As String
#End Region

    ''' <summary>
    ''' Enables printing using the permission for purchases and sales ("CO", "VE") or the separate
    ''' permission for every other type. Call it after TipoDoc changes or after a search that
    ''' returned rows.
    ''' </summary>
    Private Sub Transacciones()
        If TipoDoc = "CO" Or TipoDoc = "VE" Then
            btnImprimir.IsEnabled = PuedeImprimirComprasVentas
        Else
            btnImprimir.IsEnabled = PuedeImprimirOtrosDocumentos
        End If

    End Sub

    ''' <summary>
    ''' Keeps an extra "Cambio Datos Documento" grid menu action only while sales is the type and
    ''' the action is not RecuperarDocumento. The action handlers call it each time the mode
    ''' changes.
    ''' </summary>
    Private Sub MenuCambiosDatosDocVentas()
        Dim botonesMenu As Bars.BarManagerActionCollection = gridDocumentosSeleccionados.AccionesMenu
        If rbtVentas.IsChecked And (Accion <> "RecuperarDocumento") Then
            ' The added button sits at index 1. A count under two means it is not there yet, so
            ' repeated calls do not add duplicates.
            If botonesMenu.Count < 2 Then
                Dim btnMenu As New Bars.BarButtonItem()
                btnMenu.Content = "Cambio Datos Documento"
                btnMenu.Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/EditarDatos_32x32.png", UriKind.Relative))
                AddHandler btnMenu.ItemClick, AddressOf MenuCambioDocumentoVenta_ItemClick
                gridDocumentosSeleccionados.AccionesMenu.Add(btnMenu)
            End If
        Else
            ' Removes the entry at index 1, where the added button was placed.
            If botonesMenu.Count > 1 Then
                gridDocumentosSeleccionados.AccionesMenu.Remove(botonesMenu.Item(1))
            End If
        End If
    End Sub

    Private Sub CargarImagenesFormulario()
        imgBtnDian.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Menus/DianLogo_32x32.png", UriKind.Relative))
        imgBtnAjustarPagoVentas.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Precios_32x32.png", UriKind.Relative))
        imgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        imgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        imgBtnAuditar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/VerDocumento_32x32.png", UriKind.Relative))
        imgBtnEjecutar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        imgBtnBuscar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Defines the grid columns. Each one binds through NameOf to a DocumentoInventarioConsulta
    ''' property, so renaming a property breaks the build rather than silently emptying a column.
    ''' </summary>
    Private Sub CrearGrillaDocumentos()
        Dim Columnas As ListaColumnaGrilla
        Dim ListaColumnas As New ListaColumnaGrilla
        ' Only the document column filters with Contains, so partial codes match there; the other
        ' columns keep the grid's default filter criterion.
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = NameOf(DocumentoInventarioConsulta.Doc), .Titulo = "Documento", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .CriterioFiltro = DevExpress.Data.Filtering.Helpers.ClauseType.Contains})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = NameOf(DocumentoInventarioConsulta.Prefijo), .Titulo = "Prefijo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = NameOf(DocumentoInventarioConsulta.NumeroSecuencial), .Titulo = "Comprobante", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = NameOf(DocumentoInventarioConsulta.Oficina), .Titulo = "Oficina", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = NameOf(DocumentoInventarioConsulta.FechaDocumento), .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = NameOf(DocumentoInventarioConsulta.Tercero), .Titulo = "Cedula", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = NameOf(DocumentoInventarioConsulta.Nombre), .Titulo = "Nombre del Tercero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = NameOf(DocumentoInventarioConsulta.Valor), .Titulo = "Valor Documento", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = NameOf(DocumentoInventarioConsulta.ValorIva), .Titulo = "Valor Iva", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = NameOf(DocumentoInventarioConsulta.Anulado), .Titulo = "Anulado", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = NameOf(DocumentoInventarioConsulta.Actualizado), .Titulo = "Actualizado", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = NameOf(DocumentoInventarioConsulta.Contabilizado), .Titulo = "Contabilizado", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Columnas = ListaColumnas
        gridDocumentosSeleccionados.Columnas = Columnas
    End Sub

#Region "Propiedades del Formulario"

    Private Sub RbtCompras_Checked(sender As Object, e As RoutedEventArgs)
        Buscar()
    End Sub
    ''' <summary>
    ''' Reprint is offered only for sales. Leaving sales hides that option and, if it was selected,
    ''' moves to CambiarFecha so that no hidden action stays active.
    ''' </summary>
    Private Sub RbtVentas_Checked(sender As Object, e As RoutedEventArgs)

        If rbtVentas.IsChecked Then
            rbtReimprimirDocumento.Visibility = Visibility.Visible
            Buscar()
        Else
            rbtReimprimirDocumento.Visibility = Visibility.Collapsed
            If rbtReimprimirDocumento.IsChecked Then rbtCambiarFecha.IsChecked = True
        End If

        MenuCambiosDatosDocVentas()

    End Sub
    ''' <summary>
    ''' Every action handler follows the same pattern: set Accion and the three filters, show the
    ''' inputs the action needs, refresh the sales menu and search again. The else branches hide
    ''' those inputs when the option is deselected.
    ''' </summary>
    Private Sub RbtCambiarFecha_Checked(sender As Object, e As RoutedEventArgs)

        If rbtCambiarFecha.IsChecked Then
            Accion = "CambiarFecha"
            Contabilizado = True
            Anulado = False
            Actualizado = True
            txbFechaNueva.Visibility = Visibility.Visible
            MenuCambiosDatosDocVentas()
            Buscar()
        Else
            txbFechaNueva.Visibility = Visibility.Collapsed
        End If

    End Sub
    ''' <summary>
    ''' The DIAN button is enabled only while Actualizar or RecuperarDocumento is selected;
    ''' deselecting either one disables it again.
    ''' </summary>
    Private Sub RbtActualizarDocumento_Checked(sender As Object, e As RoutedEventArgs)

        If rbtActualizarDocumento.IsChecked Then
            Accion = "Actualizar"
            Contabilizado = Nothing
            Actualizado = False
            Anulado = False
            btnDian.IsEnabled = True
            MenuCambiosDatosDocVentas()
            Buscar()
        Else
            btnDian.IsEnabled = False
        End If

    End Sub
    Private Sub RbtAnularDocumento_Checked(sender As Object, e As RoutedEventArgs)

        If rbtAnularDocumento.IsChecked Then
            Accion = "Anular"
            Contabilizado = Nothing
            Anulado = False
            Actualizado = Nothing
            MenuCambiosDatosDocVentas()
            Buscar()
        End If

    End Sub
    Private Sub RbtRecuperaDocAnulado_Checked(sender As Object, e As RoutedEventArgs)

        If rbtRecuperaDocAnulado.IsChecked Then
            Accion = "RecuperarDocumento"
            Contabilizado = Nothing
            Anulado = True
            Actualizado = Nothing
            btnDian.IsEnabled = True
            MenuCambiosDatosDocVentas()
            Buscar()
        Else
            btnDian.IsEnabled = False
        End If

    End Sub
    Private Sub RbtContabilizaDocumento_Checked(sender As Object, e As RoutedEventArgs)

        If rbtContabilizaDocumento.IsChecked Then
            Accion = "Contabilizar"
            Contabilizado = False
            Anulado = False
            Actualizado = True
            MenuCambiosDatosDocVentas()
            Buscar()
        End If

    End Sub
    Private Sub RbtRecontabilizarDocumento_Checked(sender As Object, e As RoutedEventArgs)

        If rbtRecontabilizarDocumento.IsChecked Then
            Accion = "Recontabilizar"
            Contabilizado = True
            Anulado = False
            Actualizado = True
            MenuCambiosDatosDocVentas()
            Buscar()
        End If

    End Sub
    Private Sub RbtCambiarTercero_Checked(sender As Object, e As RoutedEventArgs)

        If rbtCambiarTercero.IsChecked Then
            Accion = "CambiarTercero"
            Contabilizado = True
            Anulado = False
            Actualizado = True
            txbTerceroNuevo.Visibility = Visibility.Visible
            MenuCambiosDatosDocVentas()
            Buscar()
        Else
            ' The new third party is cleared on deselect, so an old value cannot carry into a
            ' later CambiarTercero run.
            txbTerceroNuevo.ValordelControl = ""
            txbTerceroNuevo.Visibility = Visibility.Collapsed
        End If

    End Sub
    Private Sub RbtReimprimirDocumento_Checked(sender As Object, e As RoutedEventArgs)

        If rbtReimprimirDocumento.IsChecked Then
            Accion = "Reimprimir"
            Contabilizado = Nothing
            Anulado = Nothing
            Actualizado = Nothing
            MenuCambiosDatosDocVentas()
            Buscar()
        End If

    End Sub
    Private Sub RbtRecuperaMovimiento_Checked(sender As Object, e As RoutedEventArgs)

        If rbtRecuperaMovimiento.IsChecked Then
            ' This mode works by month rather than by row. The "all in list" checkbox is hidden
            ' and the month cutoff combo is shown in its place.
            Accion = "RecuperarMovimiento"
            Contabilizado = Nothing
            Anulado = Nothing
            Actualizado = Nothing
            chbTodosEnLista.Visibility = Visibility.Collapsed
            cbxMesCorte.Visibility = Visibility.Visible
            MenuCambiosDatosDocVentas()
            Buscar()
        Else
            chbTodosEnLista.Visibility = Visibility.Visible
            cbxMesCorte.Visibility = Visibility.Collapsed
        End If
    End Sub

#End Region

    Private Sub BtnBuscar_Click(sender As Object, e As RoutedEventArgs)
        Buscar()
    End Sub

    ''' <summary>
    ''' Restores the default filters and hides the maintenance buttons revealed through key
    ''' shortcuts. Setting rbtCompras fires its Checked handler, which searches again once the form
    ''' has loaded.
    ''' </summary>
    Private Sub Limpiar()

        txbTercero.ValordelControl = ""
        txbFechaDesde.ValordelControl = FechaDesde
        txbFechaHasta.ValordelControl = FechaHasta
        rbtCompras.IsChecked = True
        txbTerceroNuevo.ValordelControl = ""
        txbFechaNueva.ValordelControl = Parametros.FechaTrabajo
        chbTodosEnLista.IsChecked = False
        ' An empty grid leaves nothing selectable, which is why the execute and audit buttons are
        ' also disabled below.
        gridDocumentosSeleccionados.Datos = Nothing
        btnDian.IsEnabled = False
        btnEjecutar.IsEnabled = False
        btnAuditar.IsEnabled = False
        btnRecalculaIVA.Visibility = Visibility.Collapsed
        btnRecuperaOrdenes.Visibility = Visibility.Collapsed
        btnCorregirCostos.Visibility = Visibility.Collapsed
        btnAjustarPagoVentas.Visibility = Visibility.Collapsed
        btnRecalcularCostos.Visibility = Visibility.Collapsed

        Transacciones()

    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    Private Sub GridDocumentosSeleccionados_PresionaBotonExportar(sender As Object, e As ComponentModel.CancelEventArgs)
        gridDocumentosSeleccionados.ExportarExcel("", Nothing)
    End Sub

    ''' <summary>
    ''' Prints only a selected document with a positive sequence number. The print log call runs as
    ''' an Async Sub that is not awaited, so the print window opens without waiting for the log to
    ''' be written.
    ''' </summary>
    Private Sub Imprimir()
        Dim DocSelec As DocumentoInventarioConsulta = gridDocumentosSeleccionados.ItemSeleccionado

        If Not IsNothing(DocSelec) Then
            If DocSelec.Secuencial > 0 Then
                'el proceso de transacciones verifica aqui para que solo
                'guarde y no entre al bucle de imprimir
                GuardaCodTransaccion(DocSelec, DocumentoInventarioTran.CodTransaccion.ImprimeDocumento)
                Dim VentanaImprimir As New frmDocumentoPrint
                VentanaImprimir.SecuencialDocumento = DocSelec.Secuencial
                VentanaImprimir.BaseDatosDocumentos = DocSelec.BD
                PeldenixVentana.Mostrar(VentanaImprimir, "Imprimir Documento", Me, 0, 0, False, False, 0, SizeToContent.Manual)
            End If
        End If
    End Sub

    Private Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)
        Imprimir()
    End Sub

    ''' <summary>
    ''' Maps the current Accion, and for Anular also TipoDoc, to its permission flag. When the flag
    ''' is denied it throws with that permission code. btnEjecutarClic catches the exception and
    ''' shows "Transaccion no Autorizada". Actions with no branch here, such as Contabilizar or
    ''' Reimprimir, always pass.
    ''' </summary>
    Private Sub VerificaTransacciones()
        Dim codigoTran As String = ""

        '¿ tiene permiso para anular el docuemnto?
        If TipoDoc = "CO" And Accion = "Anular" Then
            If Not PuedeAnularDocumentoCompra Then codigoTran = "3009"
        ElseIf TipoDoc = "VE" And Accion = "Anular" Then
            If Not PuedeAnularfactVenta Then codigoTran = "3012"

        ElseIf Accion = "CambiarFecha" Then
            If Not PuedeCambiarFechaDocumento Then codigoTran = "3063"
        ElseIf Accion = "Actualizar" Then
            If Not PuedeActualizarDocumento Then codigoTran = "3061"

        ElseIf Accion = "CambiarTercero" Then
            If Not PuedeCambiarTerceroDocumento Then codigoTran = "3064"

        ElseIf Accion = "RecuperarDocumento" Then
            If Not PuedeRecuperarDocumentoAnulado Then codigoTran = "3062"
        End If

        ' An empty codigoTran means the permission was granted or the action needs no check.
        If Not String.IsNullOrWhiteSpace(codigoTran) Then
            Throw New Exception($"-Código de Transaccion: {codigoTran}")
        End If
    End Sub

    ''' <summary>
    ''' Contabilizar and Recontabilizar do not run directly. They open a context menu whose two
    ''' entries are relabelled for the chosen mode and lead to the new or the old accounting method.
    ''' Every other action goes straight to the confirmation step.
    ''' </summary>
    Private Sub BtnEjecutar_Click(sender As Object, e As RoutedEventArgs)

        If rbtRecontabilizarDocumento.IsChecked _
            Or rbtContabilizaDocumento.IsChecked Then

            If rbtContabilizaDocumento.IsChecked Then
                btnRecontabDocNuevos.Header = "Contabilizar Doc Nuevos"
                btnRecontabDocAntiguos.Header = "Contabilizar Doc Antiguos"
            Else
                btnRecontabDocNuevos.Header = "ReContabilizar Doc Nuevos"
                btnRecontabDocAntiguos.Header = "ReContabilizar Doc Antiguos"
            End If

            btnEjecutar.ContextMenu.IsOpen = True
        Else
            btnEjecutarClic()
        End If


    End Sub

    ''' <summary>
    ''' Shortcuts work only while the third-party box has focus and the left Ctrl key is held. Each
    ''' F key reveals one hidden maintenance button.
    ''' </summary>
    Private Sub txbTercero_PresionaTecla(sender As Object, e As Input.KeyEventArgs)

        If txbTercero.EstaEnfocado Then
            If e.KeyboardDevice.IsKeyDown(Key.LeftCtrl) Then
                If e.Key = Key.F6 Then
                    btnRecalculaIVA.Visibility = Visibility.Visible
                ElseIf e.Key = Key.F7 Then
                    btnRecuperaOrdenes.Visibility = Visibility.Visible
                ElseIf e.Key = Key.F8 Then
                    btnCorregirCostos.Visibility = Visibility.Visible
                ElseIf e.Key = Key.F9 Then
                    btnRecalcularCostos.Visibility = Visibility.Visible
                ElseIf e.Key = Key.F4 Then
                    btnArreglarDecimales.Visibility = Visibility.Visible
                End If
            End If
        End If

    End Sub

    Private Sub btnRecalculaIVA_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Mostrar(New frmPopUpRecalcularIvaVentas, "Descontar Iva En Ventas", Me, 550, 750, False, False, 0, SizeToContent.Manual)
    End Sub

    Private Sub btnCorregirCostos_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Mostrar(New frmPopUpCorregirCostos, "Corrección de Costos de Inventario ", Me, 550, 940, False, False, 0, SizeToContent.Manual)
    End Sub

    Private Sub btnRecuperaOrdenes_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Mostrar(New frmPopUpRecuperaOrdenes, "Recupera Ordenes", Me, 450, 600, False, False, 0, SizeToContent.Manual)
    End Sub

    Private Sub gridDocumentosSeleccionados_SeleccionaItem(sender As Object, e As EventArgs)
        ' Selecting a grid row opens the print window directly when printing is enabled.
        If btnImprimir.IsEnabled Then Imprimir()
    End Sub

    ''' <summary>
    ''' Opens the transaction history of the selected document. It passes the date boxes' current
    ''' values, not the FechaDesde and FechaHasta stored by the last search.
    ''' </summary>
    Private Sub BtnAuditar_Click(sender As Object, e As RoutedEventArgs)
        Dim DocSelec As DocumentoInventarioConsulta = gridDocumentosSeleccionados.ItemSeleccionado

        If Not IsNothing(DocSelec) Then
            Dim FechaDesde = txbFechaDesde.ValordelControl
            Dim FechaHasta = txbFechaHasta.ValordelControl
            Dim VentanaTran As New frmTransaccionesDocumentos

            VentanaTran.Documento = DocSelec.Doc
            VentanaTran.Secuencial = DocSelec.Secuencial
            VentanaTran.FechaDesde = FechaDesde
            VentanaTran.FechaHasta = FechaHasta

            PeldenixVentana.Mostrar(VentanaTran, "Transacciones del Documento", Me, 0, 0, False, False, 0, SizeToContent.Manual)

        End If

    End Sub

    ''' <summary>
    ''' The search runs again after the change-data popup call returns, so the grid reflects any
    ''' edits made in it.
    ''' </summary>
    Private Sub MenuCambioDocumentoVenta_ItemClick(sender As Object, e As Bars.ItemClickEventArgs)
        Dim DocSelec As DocumentoInventarioConsulta = gridDocumentosSeleccionados.ItemSeleccionado
        If Not IsNothing(DocSelec) Then
            PeldenixVentana.Mostrar(New frmPopUpCambioDatosDocumento With {.DocumentoSecuencial = DocSelec.Secuencial}, "Cambio Datos Documento", Me, 380, 700, False, False, 0, SizeToContent.Manual)
            Buscar()
        End If
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' The PresionaTecla handlers link Enter and Escape into a keyboard path: dates, then document
    ''' type, then action, then the extra input that is visible, then search.
    ''' </summary>
    Private Sub txbFechaHasta_PresionaTecla(sender As Object, e As Input.KeyEventArgs)
        If e.Key = Key.Enter Then
            rbtCompras.Focus()
        End If
    End Sub

    Private Sub txbTerceroNuevo_PresionaTecla(sender As Object, e As Input.KeyEventArgs)
        If e.Key = Key.Enter Then
            Helpers.EnfocarControlAsync(btnBuscar)
        ElseIf e.Key = Key.Escape Then
            rbtCambiarTercero.Focus()
        End If
    End Sub

    Private Sub txbFechaNueva_PresionaTecla(sender As Object, e As Input.KeyEventArgs)
        If e.Key = Key.Enter Then
            Helpers.EnfocarControlAsync(btnBuscar)
        End If
    End Sub

    Private Sub rbtTipoDocumento_PresionaTecla(sender As Object, e As Input.KeyEventArgs)
        If e.Key = Key.Enter Then
            rbtCambiarFecha.Focus()
        ElseIf e.Key = Key.Escape Then
            txbFechaHasta.Enfocar()
        End If
    End Sub

    ''' <summary>
    ''' Enter goes to whichever extra input the current action shows (new date or new third party),
    ''' or straight to search when neither is visible.
    ''' </summary>
    Private Sub rbtAccion_PresionaTecla(sender As Object, e As Input.KeyEventArgs)
        If e.Key = Key.Enter Then
            If (txbFechaNueva.Visibility = Visibility.Visible) Then
                txbFechaNueva.Enfocar()
            ElseIf (txbTerceroNuevo.Visibility = Visibility.Visible) Then
                txbTerceroNuevo.Enfocar()
            Else
                Helpers.EnfocarControlAsync(btnBuscar)
            End If
        ElseIf e.Key = Key.Escape Then
            rbtCompras.Focus()
        End If
    End Sub

    Private Sub btnRecalcularCostos_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Mostrar(New frmRecalcularCostos, "Recalcular Costos de Inventario Mes", Me, 550, 940, False, False, 0, SizeToContent.Manual)
    End Sub

    ''' <summary>
    ''' The new-method path uses the default ContabilizaDocTipo.SP_IN_ContabilizaDocCloud and needs no verification
    ''' code.
    ''' </summary>
    Private Sub btnRecontabDocNuevos_Click(sender As Object, e As RoutedEventArgs)
        btnEjecutarClic()
    End Sub

    ''' <summary>
    ''' Builds a six-digit number from four random bytes read as an unsigned integer. The value
    ''' modulo 899999 falls between 0 and 899998, so the result falls between 100000 and 999998.
    ''' </summary>
    Public Function GenerarCodigo() As Integer
        Dim bytesCodigo(3) As Byte
        Using rndCodigo As New RNGCryptoServiceProvider
            rndCodigo.GetBytes(bytesCodigo)
        End Using
        Return 100000 + CInt(BitConverter.ToUInt32(bytesCodigo, 0) Mod 899999UI)
    End Function

    ''' <summary>
    ''' Runs its setup only on the first load. It sets the images and grid columns, limits the date
    ''' boxes to the company's years and loads third parties and products. Only then does it set the
    ''' default radio buttons and mark cargoForm.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            CargarImagenesFormulario()
            CrearGrillaDocumentos()

            PeldenixCargando.SetCargando(Me, "Cargando Lista Años...")
            ' The year list comes from a background task while a loading overlay is shown; the
            ' overlay is removed before the result is checked.
            Dim respuestaAños = Await Task.Run(Function() ApiGeneral.GetAñosEmpresa(Parametros.EmpresaIngreso.Codigo))
            PeldenixCargando.RemoveCargando(Me)

            If respuestaAños.Item1.Resultado = ApiEstado.Ok Then
                Dim listaAños As List(Of EmpresaAñoDatabase) = respuestaAños.Item2
                ' The search range runs from January 1 of the first listed year to December 31 of
                ' the last listed year. The list is taken in the order the API returns it.
                Dim primerAño As EmpresaAñoDatabase = listaAños.First()
                Dim ultimoAño As EmpresaAñoDatabase = listaAños.Last()
                txbFechaDesde.ValorMinimo = New Date(primerAño.Año, 1, 1)
                txbFechaDesde.ValorMaximo = New Date(ultimoAño.Año, 12, 31)
                txbFechaHasta.ValorMinimo = New Date(primerAño.Año, 1, 1)
                txbFechaHasta.ValorMaximo = New Date(ultimoAño.Año, 12, 31)
            Else
                ' If the year list cannot be loaded, searches are limited to the working year.
                txbFechaDesde.ValorMinimo = New Date(Parametros.FechaTrabajo.Year, 1, 1)
                txbFechaDesde.ValorMaximo = New Date(Parametros.FechaTrabajo.Year, 12, 31)
                txbFechaHasta.ValorMinimo = New Date(Parametros.FechaTrabajo.Year, 1, 1)
                txbFechaHasta.ValorMaximo = New Date(Parametros.FechaTrabajo.Year, 12, 31)
            End If

            ' The new-date box is always limited to the working year, the same year that Ejecutar
            ' requires for any action.
            txbFechaNueva.ValorMinimo = New Date(Parametros.FechaTrabajo.Year, 1, 1)
            txbFechaNueva.ValorMaximo = New Date(Parametros.FechaTrabajo.Year, 12, 31)

            txbFechaDesde.ValordelControl = FechaDesde
            txbFechaHasta.ValordelControl = FechaHasta
            txbFechaNueva.ValordelControl = Parametros.FechaTrabajo

            cbxMesCorte.ItemsSource = Parametros.ListaMesesInventario

            PeldenixCargando.SetCargando(Me, "Cargando Terceros...")
            ' Products are loaded after third parties, one at a time, under the same overlay,
            ' whose text changes between the two steps.
            Await CargarTerceros()
            PeldenixCargando.SetText("Cargando Productos...", Me)
            Await CargarProductos()
            PeldenixCargando.RemoveCargando(Me)

            ' Attached only after both lists are loaded, so observer refreshes cannot overlap the
            ' initial load.
            Observable.Attach(Me)

            ' These checks fire their Checked handlers while cargoForm is still False. Buscar
            ' therefore returns without querying, and the grid stays empty until the user
            ' searches.
            rbtCompras.IsChecked = True
            rbtCambiarFecha.IsChecked = True
            rbtReimprimirDocumento.Visibility = Visibility.Collapsed
            txbTerceroNuevo.Visibility = Visibility.Collapsed
            cbxMesCorte.Visibility = Visibility.Collapsed
            txbTercero.Enfocar()

            cargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' Returns True whether or not the call succeeded. On failure it shows the API detail and
    ''' leaves the previous product list in place.
    ''' </summary>
    Private Async Function CargarProductos() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ApiFacturacion.GetProductos(Nothing, Nothing, Nothing, Nothing, 0, 0, 0, 0, Nothing, Nothing, Nothing))
        If respuesta.Item1.Resultado = ApiEstado.Ok Then
            txbProducto.ListaDatos = respuesta.Item2
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error consultando Productos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' An Async Sub, so the observable does not wait for the reload. Event types other than these
    ''' two are ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarTerceros
                Await CargarTerceros()
            Case TiposEventosObservables.ActualizarProductos
                Await CargarProductos()
        End Select
    End Sub

    ''' <summary>
    ''' The same third-party list feeds both the search filter box and the new-third-party box used
    ''' by CambiarTercero.
    ''' </summary>
    Private Async Function CargarTerceros() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ApiGeneral.GetTercero(0, Nothing, Nothing))
        If respuesta.Item1.Resultado = ApiEstado.Ok Then
            txbTercero.ListaDatos = respuesta.Item2
            txbTerceroNuevo.ListaDatos = respuesta.Item2
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error consultando terceros", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' The parameters named Contabilizado, Anulado and Actualizado hide the form properties with
    ''' the same names. Buscar passes the property values into them. An empty result disables
    ''' execute, audit and print; a failed call shows the error and leaves the grid and buttons as
    ''' they were.
    ''' </summary>
    Private Async Function CargarDocumentos(fechaInicio As Date, fechaFin As Date, tipoDocumento As String, Optional tercero As Long = 0, Optional Contabilizado As Boolean? = Nothing, Optional Anulado As Boolean? = Nothing, Optional Actualizado As Boolean? = Nothing, Optional Producto As String = Nothing) As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ApiFacturacion.GetDocumentosInventarioBusqueda(fechaInicio, fechaFin, tercero, tipoDocumento, Producto, Nothing, Contabilizado, Anulado, Actualizado))
        If respuesta.Item1.Resultado = ApiEstado.Ok Then
            ListaDocumentos = respuesta.Item2
            If ListaDocumentos.Count > 0 Then
                ' The grid is set to Nothing before the new list is assigned, so the binding is
                ' reset before the new data is applied.
                gridDocumentosSeleccionados.Datos = Nothing
                gridDocumentosSeleccionados.Datos = ListaDocumentos
                btnEjecutar.IsEnabled = True
                btnAuditar.IsEnabled = True
                ' Print permission is applied again only when there are rows, because the empty
                ' branch below disables printing outright.
                Transacciones()
            Else
                gridDocumentosSeleccionados.Datos = Nothing
                btnEjecutar.IsEnabled = False
                btnAuditar.IsEnabled = False
                btnImprimir.IsEnabled = False
            End If
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error consultando Documentos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Does nothing before loading has finished. A third party that is empty or not numeric becomes
    ''' 0, the same value CargarDocumentos uses as its default for no third-party filter.
    ''' </summary>
    Private Async Sub Buscar()
        If cargoForm Then
            Dim tercero As Long = 0
            Dim codigoProducto As String = txbProducto.ValordelControl
            Long.TryParse(txbTercero.ValordelControl, tercero)

            ' An empty date box gives Nothing, which CDate turns into 01/01/0001.
            FechaDesde = CDate(txbFechaDesde.ValordelControl)
            FechaHasta = CDate(txbFechaHasta.ValordelControl)

            ' If no type radio button is checked, TipoDoc keeps its previous value.
            If rbtCompras.IsChecked Then
                TipoDoc = "CO"
            ElseIf rbtVentas.IsChecked Then
                TipoDoc = "VE"
            ElseIf rbtDevCompras.IsChecked Then
                TipoDoc = "DC"
            ElseIf rbtDevVentas.IsChecked Then
                TipoDoc = "DV"
            ElseIf rbtAjustes.IsChecked Then
                TipoDoc = "NA"
            ElseIf rbtTraslados.IsChecked Then
                TipoDoc = "TR"
            ElseIf rbtConsumo.IsChecked Then
                TipoDoc = "NC"
            ElseIf rbtProduccion.IsChecked Then
                TipoDoc = "NP"
            End If

            PeldenixCargando.SetCargando(Me, "Cargando Documentos...")
            ' Waits for the search to finish before removing the overlay. Because Buscar is an
            ' Async Sub, callers do not wait for this point.
            Await CargarDocumentos(FechaDesde, FechaHasta, TipoDoc, tercero, Contabilizado, Anulado, Actualizado, codigoProducto)
            PeldenixCargando.RemoveCargando(Me)
        End If
    End Sub

    ''' <summary>
    ''' Writes a transaction log entry for a document. Callers cannot await it; an API Error result
    ''' shows an information message, while exceptions are swallowed so a failed log never
    ''' interrupts printing or processing.
    ''' </summary>
    Private Async Sub GuardaCodTransaccion(DocSelec As DocumentoInventarioConsulta, tipo As DocumentoInventarioTran.CodTransaccion)
        Try
            Dim respuesta = Await Task.Run(Function() ApiFacturacion.GuardarRegTransaccion(DocSelec, tipo))
            If respuesta.Resultado = ApiEstado.Error Then
                PeldenixMensaje.Mostrar("Error Insertando Registro de Transaccion del Documento", "Informacion", MessageBoxButton.OK, MessageBoxImage.Information)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds the list of documents to process, either every row that passes the grid filter or
    ''' only the selected row, and applies Accion to each document in turn. Errors are collected
    ''' instead of stopping the loop. A run in which every document succeeded reports success and
    ''' searches again; any error shows all messages joined by " - " and leaves the grid
    ''' unrefreshed.
    ''' </summary>
    Private Async Function Ejecutar(Optional recontabilizarOpcion As ContabilizaDocTipo = ContabilizaDocTipo.SP_IN_ContabilizaDocCloud) As Task(Of Boolean)
        Dim listaProcesar As New List(Of DocumentoInventarioConsulta)

        ' With the checkbox on, this uses the rows that pass the grid filter, not every row the
        ' search returned.
        If chbTodosEnLista.IsChecked Then
            listaProcesar = gridDocumentosSeleccionados.GetDatosFiltrados(Of DocumentoInventarioConsulta)()
        Else
            Dim docSeleccionado As DocumentoInventarioConsulta = gridDocumentosSeleccionados.ItemSeleccionado
            If docSeleccionado IsNot Nothing Then listaProcesar.Add(docSeleccionado)
        End If

        ' An empty list ends the method quietly, with no message.
        If listaProcesar.Count > 0 Then
            ' Checks the dates stored by the last Buscar, not the current date boxes. Both must
            ' fall in the working year; otherwise nothing runs.
            If FechaDesde.Year = Parametros.FechaTrabajo.Year And FechaHasta.Year = Parametros.FechaTrabajo.Year Then
                Dim listaErrores As New List(Of String)

                For Each documento As DocumentoInventarioConsulta In listaProcesar
                    ' The error count taken before each document lets the log step below tell
                    ' whether this document added an error.
                    Dim erroresPrevios As Integer = listaErrores.Count
                    Dim secuencial As Integer = documento.Secuencial
                    Dim codTransaccion As DocumentoInventarioTran.CodTransaccion

                    Select Case Accion
                        Case "CambiarFecha"
                            codTransaccion = DocumentoInventarioTran.CodTransaccion.CambiaFechaDocumento
                            Dim fechaNueva As Date = Nothing
                            ' The new date is read for each document, so every document in a bulk
                            ' run gets the same date.
                            fechaNueva = CDate(txbFechaNueva.ValordelControl)
                            PeldenixCargando.SetCargando(Me, "Cambiando Fecha...")
                            Dim respuesta = Await Task.Run(Function() ApiFacturacion.CambiarFechaDocumentoInventario(secuencial, fechaNueva))
                            PeldenixCargando.RemoveCargando(Me)
                            If respuesta.Resultado = ApiEstado.Error Then listaErrores.Add(respuesta.DetalleTexto())

                        Case "Actualizar"
                            codTransaccion = DocumentoInventarioTran.CodTransaccion.ModificaDocumento
                            PeldenixCargando.SetCargando(Me, "Actualizando...")
                            Dim respuesta = Await Task.Run(Function() ApiFacturacion.ActualizarDocumentoInventario(secuencial))
                            PeldenixCargando.RemoveCargando(Me)
                            If respuesta.Resultado = ApiEstado.Error Then listaErrores.Add(respuesta.DetalleTexto())

                        Case "Anular"
                            codTransaccion = DocumentoInventarioTran.CodTransaccion.AnularDocumento
                            PeldenixCargando.SetCargando(Me, "Anulando...")
                            Dim respuesta = Await Task.Run(Function() ApiFacturacion.AnularDocumentoInventario(secuencial))
                            PeldenixCargando.RemoveCargando(Me)
                            If respuesta.Resultado = ApiEstado.Error Then listaErrores.Add(respuesta.DetalleTexto())

                        Case "RecuperarDocumento"
                            codTransaccion = DocumentoInventarioTran.CodTransaccion.RecuperarDocumento
                            PeldenixCargando.SetCargando(Me, "Recuperando...")
                            Dim respuesta = Await Task.Run(Function() ApiFacturacion.RecuperarDocumentoInventario(secuencial))
                            PeldenixCargando.RemoveCargando(Me)
                            If respuesta.Resultado = ApiEstado.Error Then listaErrores.Add(respuesta.DetalleTexto())

                        Case "Contabilizar"
                            PeldenixCargando.SetCargando(Me, "Contabilizando...")
                            Dim respuesta = Await Task.Run(Function() ApiFacturacion.ContabilizarDocumentoInventario(secuencial, recontabilizarOpcion))
                            PeldenixCargando.RemoveCargando(Me)
                            If respuesta.Resultado = ApiEstado.Error Then listaErrores.Add(respuesta.DetalleTexto())

                        Case "Recontabilizar"
                            PeldenixCargando.SetCargando(Me, "Recontabilizando...")
                            Dim respuesta = Await Task.Run(Function() ApiFacturacion.ReContabilizarDocumentoInventario(secuencial, recontabilizarOpcion))
                            PeldenixCargando.RemoveCargando(Me)
                            If respuesta.Resultado = ApiEstado.Error Then listaErrores.Add(respuesta.DetalleTexto())

                        Case "CambiarTercero"
                            codTransaccion = DocumentoInventarioTran.CodTransaccion.CambiaTerceroDocumento
                            Dim terceroNuevo As Long = 0
                            ' A third party that cannot be parsed is sent as 0.
                            Long.TryParse(txbTerceroNuevo.ValordelControl, terceroNuevo)
                            PeldenixCargando.SetCargando(Me, "Cambiando Tercero...")
                            Dim respuesta = Await Task.Run(Function() ApiFacturacion.CambiarTerceroDocumentoInventario(secuencial, terceroNuevo))
                            PeldenixCargando.RemoveCargando(Me)
                            If respuesta.Resultado = ApiEstado.Error Then listaErrores.Add(respuesta.DetalleTexto())

                        Case "Reimprimir"
                            ' Each document in the loop is printed in its own window.
                            If documento.Secuencial > 0 Then
                                GuardaCodTransaccion(documento, DocumentoInventarioTran.CodTransaccion.ImprimeDocumento)
                                Dim VentanaImprimir As New frmDocumentoPrint
                                VentanaImprimir.SecuencialDocumento = documento.Secuencial
                                VentanaImprimir.BaseDatosDocumentos = documento.BD
                                PeldenixVentana.Mostrar(VentanaImprimir, "Imprimir Documento", Me, 0, 0, False, False, 0, SizeToContent.Manual)
                            End If

                        Case "RecuperarMovimiento"
                            ' The call takes only the selected month, so this branch runs once for
                            ' each document in the list. With no month selected, a message appears
                            ' for each document and no error is recorded.
                            Dim mesCorte As CodigoNombreTipo = cbxMesCorte.SelectedItem
                            If mesCorte IsNot Nothing Then
                                PeldenixCargando.SetCargando(Me, "Recuperando...")
                                Dim respuesta = Await Task.Run(Function() ApiFacturacion.ActualizaCostosMes(CInt(mesCorte.Codigo)))
                                PeldenixCargando.RemoveCargando(Me)
                                If respuesta.Item1.Resultado = ApiEstado.Error Then listaErrores.Add(respuesta.Item1.DetalleTexto())
                            Else
                                PeldenixMensaje.Mostrar("Debe seleccionar un Mes de corte o el Saldo Inicial", "Error al recuperar movimientos", MessageBoxButton.OK, MessageBoxImage.Error)
                            End If
                    End Select

                    ' codTransaccion is set only for actions that are logged. Contabilizar,
                    ' Recontabilizar, Reimprimir and RecuperarMovimiento leave it at the enum
                    ' default, so the > 0 test skips them. A document is logged only when it
                    ' added no error of its own.
                    If listaErrores.Count = erroresPrevios And codTransaccion > 0 Then GuardaCodTransaccion(documento, codTransaccion)
                Next

                ' Any collected error suppresses both the success message and the refresh, even
                ' when some documents succeeded.
                If listaErrores.Count > 0 Then
                    Dim mensajeErrores = String.Join(" - ", listaErrores)
                    PeldenixMensaje.Mostrar(mensajeErrores, "Error Modificando Documentos", MessageBoxButton.OK, MessageBoxImage.Error)
                Else
                    PeldenixMensaje.Mostrar("Documentos Procesados Correctamente", "Datos Actualizados")
                    Buscar()
                End If
            Else
                ' The whole batch is refused when the searched range leaves the working year.
                PeldenixMensaje.Mostrar("No se puede ejecutar ninguna acción con busquedas de años anteriores o años siguientes a la fecha de trabajo, las busquedas deben ser con el mismo año de la fecha de trabajo.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' recontabilizarOpcion is SP_DeterminaProcAlmacenado (old documents) only when called after a verified code.
    ''' </summary>
    Private Async Sub btnEjecutarClic(Optional recontabilizarOpcion As ContabilizaDocTipo = ContabilizaDocTipo.SP_IN_ContabilizaDocCloud, Optional mensaje As String = "¿Seguro que desea Ejecutar esta accion?", Optional MessageBoxImage As MessageBoxImage = MessageBoxImage.Question)
        ' The order is confirm, then check permissions, then execute. A denied permission throws
        ' from VerificaTransacciones, skips Ejecutar and ends in the catch below with the
        ' permission code in the message.
        Try
            Dim resultado As MessageBoxResult = PeldenixMensaje.Mostrar(mensaje, "Advertencia", MessageBoxButton.YesNo, MessageBoxImage)
            If resultado = MessageBoxResult.Yes Then
                VerificaTransacciones()
                Await Ejecutar(recontabilizarOpcion)
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar(String.Format("Transaccion no Autorizada.{0} {1}", vbCrLf, ex.Message), "Error de Transaccion", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the cost-decimal repair with no confirmation prompt and reports the API result. This
    ''' button appears only after the Ctrl+F4 shortcut.
    ''' </summary>
    Private Async Sub btnArreglarDecimales_Click(sender As Object, e As RoutedEventArgs)
        PeldenixCargando.SetCargando(Me, "Arreglando Decimales Costos...")
        Dim respuesta = Await Task.Run(Function() ApiFacturacion.ArreglarCostosDecimales())
        PeldenixCargando.RemoveCargando(Me)
        If respuesta.Resultado = ApiEstado.Ok Then
            PeldenixMensaje.Mostrar("Proceso terminado, verifique que los costos esten cuadrados", "Mensaje", MessageBoxButton.OK, MessageBoxImage.Information)
        Else
            PeldenixMensaje.Mostrar(respuesta.DetalleTexto(), "Error reparando costos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    ''' <summary>
    ''' The old-method path requires a one-time code. It generates the code, sends it by e-mail and
    ''' opens the code window only if sending succeeded. Then it compares the entered value with the
    ''' generated code before calling btnEjecutarClic with SP_DeterminaProcAlmacenado.
    ''' </summary>
    Private Async Sub btnRecontabDocAntiguos_Click(sender As Object, e As RoutedEventArgs)
        Dim resultado As MessageBoxResult = PeldenixMensaje.Mostrar("Se ha enviado un código de verificación a Norvalia Soluciones. Por favor contacte al departamento de soporte para obtener el código e ingréselo en la siguiente ventana. ¿Necesita ayuda? Contacte a soporte técnico.", "Validacion", MessageBoxButton.OKCancel, MessageBoxImage.Information)
        If resultado = MessageBoxResult.OK Then
            ' The code exists only in this local variable and in the window property below, so
            ' each attempt needs a new e-mail.
            Dim codigoVerificacion As Integer = GenerarCodigo()
            Dim respuesta = Await EnviarCorreoCodigo(codigoVerificacion)
            ' If the send fails, EnviarCorreoCodigo has already shown the error, so this path just
            ' ends.
            If respuesta.Resultado = ApiEstado.Ok Then
                Dim ventanaCodigo As New frmCodigoVerificacion
                ventanaCodigo.CodigoVerificacionValida = codigoVerificacion
                Dim codigoIngresado As Object = PeldenixVentana.Mostrar(ventanaCodigo, "Codigo Verficiacion", Me, 0, 0, False, False, 0, SizeToContent.Manual)
                If Not IsNothing(codigoIngresado) Then
                    Dim textoCodigo As String = codigoIngresado.ToString()
                    ' Only an exact numeric match starts the run with ContabilizaDocTipo.SP_DeterminaProcAlmacenado.
                    ' A different number ends here without running anything or showing a message.
                    If CDbl(textoCodigo) = codigoVerificacion Then btnEjecutarClic(ContabilizaDocTipo.SP_DeterminaProcAlmacenado)
                Else
                    ' Reached when the code window returns Nothing.
                    PeldenixMensaje.Mostrar("No fue posible validar el codigo")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Inserts the code into an HTML body through String.Format's {0} placeholder and sends it in
    ''' the background with the company code in the subject. It shows its own success or error
    ''' message and returns the response, so the caller can decide whether to ask for the code.
    ''' </summary>
    Private Async Function EnviarCorreoCodigo(codigoVerficia As Integer) As Task(Of ApiResponse)
        Dim contenidoCorreo As String = String.Format("
             <div style='max-width: 600px; margin: 20px auto; padding: 20px; background-color: #f8f9fa; border: 1px solid #dee2e6; border-radius: 8px; font-family: Arial, sans-serif;'>
                 <div style='color: #0d6efd; font-size: 18px; margin-bottom: 15px;'>
                     Código de Verificación
                 </div>
                 <div style='background-color: #e9ecef; padding: 10px 15px; border-radius: 4px; font-size: 24px; font-weight: bold; color: #212529; letter-spacing: 2px; text-align: center; margin: 10px 0;'>
                     {0}
                 </div>
                 <div style='color: #6c757d; font-size: 14px; margin-top: 15px;'>
                     Este código es necesario para ejecutar la acción solicitada.
                 </div>
             </div>", codigoVerficia)

        ' The recipient field holds two addresses in one comma-separated string.
        Dim correo As New EmailCorreo With {
            .CorreoDestino = "soporte@proveedor.example, contabilidad@proveedor.example",
            .Asunto = String.Format("Recontabilizar documentos metodo antiguo Empresa: {0}", Parametros.EmpresaIngreso.Codigo),
            .Contenido = contenidoCorreo
        }

        PeldenixCargando.SetCargando(Me, "Enviando codigo de verificacion...")
        ' The overlay stays up for the whole send and is removed before the result is reported.
        Dim respuesta As ApiResponse = Await Task.Run(Function() ApiGeneral.EnviarCorreo(correo))
        PeldenixCargando.RemoveCargando(Me)

        If respuesta.Resultado = ApiEstado.Ok Then
            PeldenixMensaje.Mostrar("Codigo enviado correctamente", "OK", MessageBoxButton.OK)
        Else
            PeldenixMensaje.Mostrar(respuesta.DetalleTexto(), "Error al enviar el codigo de verificacion", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return respuesta
    End Function
End Class
