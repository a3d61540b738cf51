' Lets the user search cash-register inventory documents by date range, cashier and third party,
' and open a selected one for printing. On first load the form sets its icons and grid columns,
' then fills the cashier and third-party pickers from the API one after the other behind a loading
' indicator. Only after that does it attach to Observable, so later refresh events reload those
' pickers. Each API call runs through Task.Run, and its result is applied once the Await resumes
' on the UI thread. A failed call shows the API's error detail and keeps whatever the control
' already held.
Imports System
Imports System.Collections.Generic
Imports System.Threading.Tasks
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports BelneLio
Imports DradeNo
Imports AlbeNor



Partial Public Class frmReimprimirFactPos
    Implements IObserver

#Region "ATRIBUTOS"

    ''' <summary>
    ''' Holds the latest successful search result. Limpiar and Buscar replace it with a new list
    ''' instead of clearing it in place.
    ''' </summary>
    Dim ListaDocumentos As New List(Of DocumentoInventarioCaja)
    ''' <summary>
    ''' WPF can raise Loaded more than once for the same control. This flag is set at the very end
    ''' of UserControl_Loaded so that later Loaded events skip the grid setup, the picker loads and
    ''' a second Observable.Attach.
    ''' </summary>
    Dim cargoForm As Boolean

#End Region

#Region "METODOS"

    ''' <summary>
    ''' The relative pack URIs point at icon resources inside the AlbeNor assembly.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        ImgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))

        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))

        ImgBtnBuscar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))

        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' The column list is built first and then assigned to the grid in one step. The four money
    ''' columns are right-aligned with a fixed width of 160, and the two date columns size
    ''' themselves.
    ''' </summary>
    Private Sub CrearGrillaDocumentosCaja()
        Dim listaColumnas As New ListaColumnaGrilla

        listaColumnas.Add(New ColumnaGrilla() With {.Dato = "Factura", .Titulo = "Factura", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center, .AlineacionHeader = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla() With {.Dato = "Tercero", .Titulo = "Tercero", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center, .AlineacionHeader = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla() With {.Dato = "FechaDoc", .Titulo = "Fecha Documento", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True, .Alineacion = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla() With {.Dato = "FechaSys", .Titulo = "Fecha Sistema", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True, .Alineacion = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla() With {.Dato = "Valor", .Titulo = "Valor Venta", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Ancho = 160})
        listaColumnas.Add(New ColumnaGrilla() With {.Dato = "VrEfectivo", .Titulo = "Valor Efectivo", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Ancho = 160})
        listaColumnas.Add(New ColumnaGrilla() With {.Dato = "VrNoEfectivo", .Titulo = "Otros Medios", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Ancho = 160})
        listaColumnas.Add(New ColumnaGrilla() With {.Dato = "VrCambio", .Titulo = "Valor Cambio", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Ancho = 160})

        gridDocumentos.Columnas = listaColumnas
    End Sub

    ''' <summary>
    ''' Keeps the range ordered by moving only Hasta. For example, if Desde is the 10th and Hasta is
    ''' the 5th, Hasta becomes the 10th. Desde is never changed here.
    ''' </summary>
    Private Sub TxbFechaDesde_SaleControl(sender As Object, e As EventArgs)
        Dim fechaDesde = txbFechaDesde.ValordelControl
        Dim fechaHasta = txbFechaHasta.ValordelControl

        If fechaHasta >= fechaDesde Then

        Else
            txbFechaHasta.ValordelControl = txbFechaDesde.ValordelControl
        End If
    End Sub

    ''' <summary>
    ''' Applies the same rule when focus leaves Hasta: an earlier Hasta is overwritten with Desde
    ''' instead of being rejected.
    ''' </summary>
    Private Sub TxbFechaHasta_SaleControl(sender As Object, e As EventArgs)
        Dim fechaDesde = txbFechaDesde.ValordelControl
        Dim fechaHasta = txbFechaHasta.ValordelControl

        If fechaHasta >= fechaDesde Then

        Else
            txbFechaHasta.ValordelControl = txbFechaDesde.ValordelControl
        End If
    End Sub

    ''' <summary>
    ''' Prints only the row selected in the grid and returns without any message when none is
    ''' selected. The print window receives only the document's Secuencial.
    ''' </summary>
    Private Sub btnImprimir_Click(sender As Object, e As RoutedEventArgs)
        Dim SelectDocumento As DocumentoInventarioCaja
        SelectDocumento = gridDocumentos.ItemSeleccionado
        If IsNothing(SelectDocumento) Then
            Exit Sub
        End If

        Dim vta As New frmDocumentoPrint
        vta.SecuencialDocumento = SelectDocumento.Secuencial
        PeldenixVentana.Mostrar(vta, "Imprimir Documento", Me, 0, 0, False, False, 0, SizeToContent.Manual)
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Enter on the last filter moves focus to the search button rather than running the search
    ''' directly.
    ''' </summary>
    Private Sub txbFechaHasta_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            Helpers.EnfocarControlAsync(btnBuscar)
        End If
    End Sub

    ''' <summary>
    ''' Resets the filters to the same state that first load leaves them in: no cashier or third
    ''' party, and both dates set to Parametros.FechaTrabajo.
    ''' </summary>
    Private Sub Limpiar()
        txbCajero.ValordelControl = Nothing
        txbTercero.ValordelControl = Nothing

        txbFechaDesde.ValordelControl = Parametros.FechaTrabajo
        txbFechaHasta.ValordelControl = Parametros.FechaTrabajo

        ListaDocumentos = New List(Of DocumentoInventarioCaja)
        gridDocumentos.Datos = Nothing
    End Sub

    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    Private Async Sub btnBuscar_Click(sender As Object, e As RoutedEventArgs)
        Await Buscar()
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)


        If cargoForm Then
            Exit Sub
        End If

        CargarImagenesFormulario()
        CrearGrillaDocumentosCaja()
        gridDocumentos.Visibility = Visibility.Visible

        ' The indicator text is changed between the two loads and removed only after both have
        ' finished. Neither loader throws on an API error, so RemoveCargando is reached in both
        ' the success and the error case.
        PeldenixCargando.SetCargando(Me, "Cargando Cajeros...")
        Await CargarListaCajeros()

        PeldenixCargando.SetText("Cargando Terceros", Me)
        Await CargarTerceros()

        PeldenixCargando.RemoveCargando(Me)

        ' Attached after the initial loads, so refresh notifications are handled only once the
        ' pickers already hold their first data.
        Observable.Attach(Me)

        txbFechaDesde.ValordelControl = Parametros.FechaTrabajo
        txbFechaHasta.ValordelControl = Parametros.FechaTrabajo

        txbTercero.Enfocar()
        cargoForm = True
    End Sub

    ''' <summary>
    ''' Reacts only to the cashier and third-party refresh events and ignores every other event
    ''' type.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarCajeros
                Await CargarListaCajeros()
            Case TiposEventosObservables.ActualizarTerceros
                Await CargarTerceros()
        End Select
    End Sub

#End Region

#Region "METODOS ASINCRONOS"

    ''' <summary>
    ''' Always returns True. An API failure shows a message and leaves the picker's previous
    ''' ListaDatos untouched, so callers can await this method without checking its result.
    ''' </summary>
    Private Async Function CargarListaCajeros() As Task(Of Boolean)
        Dim ResultadoTransaccion = Await Task.Run(Function() ApiPos.GetCajero(0))

        If ResultadoTransaccion.Item1.Resultado = ApiEstado.OK Then
            txbCajero.ListaDatos = ResultadoTransaccion.Item2
        Else
            PeldenixMensaje.Mostrar(ResultadoTransaccion.Item1.DetalleTexto(), "Error consultando los cajeros", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Follows the same pattern as CargarListaCajeros. Item1 carries the status, and Item2 is used
    ''' only when the status is OK.
    ''' </summary>
    Private Async Function CargarTerceros() As Task(Of Boolean)
        Dim ResultadoTransaccion = Await Task.Run(Function() ApiGeneral.GetTercero(0, Nothing, Nothing))

        If ResultadoTransaccion.Item1.Resultado = ApiEstado.OK Then
            Dim listaDatos = ResultadoTransaccion.Item2
            txbTercero.ListaDatos = listaDatos
        Else
            PeldenixMensaje.Mostrar(ResultadoTransaccion.Item1.DetalleTexto(), "Error consultando los terceros", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    Private Async Function Buscar() As Task(Of Boolean)
        ' Date.TryParse and Long.TryParse overwrite their output even when parsing fails. An
        ' unparseable date therefore reaches the API as Date.MinValue rather than Now, and an
        ' empty cashier or third party reaches it as 0.
        Dim fechaDesde As Date = Now
        Dim FechaHasta As Date = Now
        Dim tercero As Long = 0
        Dim caja As Integer = 0

        Date.TryParse(CStr(txbFechaDesde.ValordelControl), fechaDesde)
        Date.TryParse(CStr(txbFechaHasta.ValordelControl), FechaHasta)
        Long.TryParse(txbTercero.ValordelControl, tercero)
        Integer.TryParse(txbCajero.ValordelControl, caja)

        ' The locals are captured by the lambda, so the API receives the values parsed above and
        ' not the live control contents.
        Dim ResultadoTransaccion = Await Task.Run(Function() ApiPos.GetDocumentoInventarioCajas(fechaDesde, FechaHasta, caja, tercero))

        If ResultadoTransaccion.Item1.Resultado = ApiEstado.OK Then
            ListaDocumentos = ResultadoTransaccion.Item2
            gridDocumentos.Datos = Nothing
            gridDocumentos.Datos = ListaDocumentos
        Else
            ' On failure, ListaDocumentos and the grid keep the results of the previous search.
            PeldenixMensaje.Mostrar(ResultadoTransaccion.Item1.DetalleTexto(), "Error Cargando Documentos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

#End Region

End Class
