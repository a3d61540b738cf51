' Maintains the point-of-sale cash registers (Caja): it lists them in a grid, fills an edit form
' from a selected row, and saves or deletes them through the ApiPos service. On first load it
' fills the lookup lists for offices, vouchers, customers and warehouses and the register list,
' one after another behind a loading indicator. It then subscribes to the observable so later
' changes to those lookups reload them. CajaActual is the shared record: grid selection sets it
' and fills the controls, GetCaja writes the controls back into it, and delete reads it. Clearing
' the form replaces it with a new Caja, reloads the registers and proposes the next free code.
Imports ElreNor
Imports DradeNo
Imports VelraRo
Imports System.ComponentModel
Imports System.Windows.Threading
Imports BelneLio
Imports ZalvaBex
Imports DradeNo.ApiPos
Imports AlbeNor
Imports System.Windows
Imports System.Windows.Media.Imaging
Public Class frmCajasCreacion
    Implements IObserver
    ''' <summary>
    ''' Set at the end of the first Loaded run, so the loading sequence and the observer attachment
    ''' happen only once, even if WPF raises Loaded again when the control re-enters the visual
    ''' tree.
    ''' </summary>
    Dim CargoForm As Boolean
    ''' <summary>
    ''' Last register list received from GetCajas. It backs the grid and is the source for the next
    ''' code in GenerarCodCaja, and it is replaced only when a load succeeds.
    ''' </summary>
    Dim ListaCajas As List(Of Caja) = New List(Of Caja)
    ''' <summary>
    ''' Record being edited. GetCaja writes into this same object, so a record picked in the grid
    ''' keeps its SecCaja and any other fields not bound to controls when it is saved.
    ''' </summary>
    Dim CajaActual As Caja = New Caja

    Private Sub CargarImagenesFormulario()

        ImgBtnEliminar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))

    End Sub
    ''' <summary>
    ''' Proposes a register code as the highest existing CodCaja plus one, then moves focus to the
    ''' name box. For example, codes 1, 2 and 5 give 6, and an empty list gives 1. When
    ''' CalcularCodigo is False and the code box already holds a value, nothing changes and focus
    ''' stays where it is.
    ''' </summary>
    Private Sub GenerarCodCaja(ByVal CalcularCodigo As Boolean)
        If String.IsNullOrWhiteSpace(txbCodCaja.ValordelControl) = True Or CalcularCodigo Then
            If ListaCajas.Count > 0 Then
                Dim NumCod As Integer = ListaCajas.Select(Function(x) x.CodCaja).Max + 1
                txbCodCaja.ValordelControl = NumCod
                txbNombre.Enfocar()
            Else
                txbCodCaja.ValordelControl = 1
                txbNombre.Enfocar()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Copies every control into CajaActual and returns it. Numeric fields go through TryParse, so
    ''' an empty or unparsable entry stores 0. The office is parsed as a Byte, so a value above 255
    ''' also becomes 0.
    ''' </summary>
    Private Function GetCaja() As Caja

        Short.TryParse(txbCodCaja.ValordelControl, CajaActual.CodCaja)
        CajaActual.EsFueradeLinea = chbFueraLinea.IsChecked
        Byte.TryParse(txbOficina.ValordelControl, CajaActual.OficinaCaja)
        CajaActual.NomCaja = txbNombre.ValordelControl
        CajaActual.CajonMonedero = chbCajonMonedero.IsChecked
        CajaActual.ImpresoraPos = chbImpresoraPos.IsChecked
        CajaActual.Balanza = chbBalanza.IsChecked
        CajaActual.PuertoCajon = txbPuertoCajon.ValordelControl
        CajaActual.ComandoApertura = txbComandoApertura.ValordelControl
        CajaActual.PuertoPos = txbImpresoraPos.ValordelControl
        CajaActual.ComandoCorte = txbComandoCorte.ValordelControl
        Short.TryParse(txbBalanza.ValordelControl, CajaActual.CodBalanza)
        CajaActual.PuertoBalanza = cbxPuerto.ValordelControl
        Decimal.TryParse(txbValoBase.ValordelControl, CajaActual.BasePred)
        ' When no voucher is selected, TipoComp and IdComp keep whatever CajaActual already held,
        ' such as the values of a register picked from the grid.
        Dim Comp As Comprobante = txbComprobantePredeterminado.ItemSeleccionado

        If IsNothing(Comp) = False Then
            CajaActual.TipoComp = Comp.TipoComprobante
            CajaActual.IdComp = Comp.IdComprobante
        End If
        Short.TryParse(txbBodegaPredeterminada.ValordelControl, CajaActual.Bodega)
        Long.TryParse(txbClientePredeterminado.ValordelControl, CajaActual.ClientePred)
        Decimal.TryParse(txbMontoMaximo.ValordelControl, CajaActual.MontoMax)
        CajaActual.Activa = cbxEstado.ValordelControl
        CajaActual.MsgAlerta = txbMensajeAlerta.ValordelControl
        CajaActual.ContabilizaCaja = chbContabiliza.IsChecked
        Return CajaActual
    End Function
    ''' <summary>
    ''' Fills the controls from a register. The voucher box gets the type and id joined by a hyphen,
    ''' so type 4 with id 12 shows as 4-12.
    ''' </summary>
    Private Sub SetCaja(ByVal CajaAct As Caja)
        txbCodCaja.ValordelControl = CajaAct.CodCaja
        chbFueraLinea.IsChecked = CajaAct.EsFueradeLinea
        txbOficina.ValordelControl = CajaAct.OficinaCaja
        txbNombre.ValordelControl = CajaAct.NomCaja
        chbCajonMonedero.IsChecked = CajaAct.CajonMonedero
        chbImpresoraPos.IsChecked = CajaAct.ImpresoraPos
        chbBalanza.IsChecked = CajaAct.Balanza
        txbPuertoCajon.ValordelControl = CajaAct.PuertoCajon
        txbComandoApertura.ValordelControl = CajaAct.ComandoApertura
        txbImpresoraPos.ValordelControl = CajaAct.PuertoPos
        txbComandoCorte.ValordelControl = CajaAct.ComandoCorte
        txbBalanza.ValordelControl = CajaAct.CodBalanza
        cbxPuerto.ValordelControl = CajaAct.PuertoBalanza
        txbValoBase.ValordelControl = CajaAct.BasePred
        txbComprobantePredeterminado.ValordelControl = CajaAct.TipoComp & "-" & CajaAct.IdComp
        txbBodegaPredeterminada.ValordelControl = CajaAct.Bodega
        txbClientePredeterminado.ValordelControl = CajaAct.ClientePred
        txbMontoMaximo.ValordelControl = CajaAct.MontoMax
        cbxEstado.ValordelControl = CajaAct.Activa
        txbMensajeAlerta.ValordelControl = CajaAct.MsgAlerta
        chbContabiliza.IsChecked = CajaActual.ContabilizaCaja

    End Sub

    ''' <summary>
    ''' Defines the grid columns. Each Dato must match a Caja property name for its cells to show a
    ''' value, and only the name column sizes itself to its content.
    ''' </summary>
    Private Sub CrearGrillCajas()
        Dim ListaColumnas As New ListaColumnaGrilla

        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "OficinaCaja", .Titulo = "Oficina", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "CodCaja", .Titulo = "Numero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "NomCaja", .Titulo = "Nombre Caja", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "PuertoPos", .Titulo = "Puerto Impresora", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "PuertoBalanza", .Titulo = "Puerto Balanza", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        gridCajas.Columnas = ListaColumnas
    End Sub
    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarCaja()
    End Sub


    ''' <summary>
    ''' Deletes the selected register after confirmation. A SecCaja of 0 or less means no stored
    ''' register is loaded, as after clearing, so the user is asked to pick one first. The API is
    ''' called with CodCaja, and a successful delete clears the form, which also reloads the grid.
    ''' </summary>
    Private Sub btnEliminar_Click(sender As Object, e As RoutedEventArgs)
        If CajaActual.SecCaja <= 0 Then
            PeldenixMensaje.Mostrar("Se debe Seleccionar una caja a Eliminar", "Error", MessageBoxButton.OK, MessageBoxImage.Information)
            Return
        End If

        If IsNothing(CajaActual) = False Then
            If PeldenixMensaje.Mostrar("¿Está Seguro que desea eliminar la Caja?", "", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
                PeldenixCargando.SetCargando(Me, "Eliminando...")
                Dim codigoCaja As Int32 = CajaActual.CodCaja
                Dim Resp As ApiResponse = ApiPos.EliminarCaja(codigoCaja)
                PeldenixCargando.RemoveCargando(Me)
                If Resp.Resultado = ApiEstado.Ok Then
                    PeldenixMensaje.Mostrar("Datos Eliminados Correctamente", "Eliminado", MessageBoxButton.OK, MessageBoxImage.Information)
                    LimpiarCaja()
                Else
                    PeldenixMensaje.Mostrar(Resp.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The selected grid object itself becomes CajaActual, so a later save edits that same instance
    ''' and delete can see its SecCaja.
    ''' </summary>
    Private Sub gridCajas_SeleccionaItem(sender As Object, e As EventArgs)
        Dim item As Object
        item = gridCajas.ItemSeleccionado
        CajaActual = item
        SetCaja(item)
    End Sub


    ''' <summary>
    ''' Queries the offices on a worker thread and, once the await resumes on the UI thread, hands
    ''' them to the office box. It returns True whether or not the query worked; a failure only
    ''' shows the error.
    ''' </summary>
    Public Async Function CargarOficinas() As Task(Of Boolean)
        Dim Res As Boolean
        Dim Resp As (Resp As ApiResponse, Lista As List(Of Oficina)) = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, False))

        If Resp.Resp.Resultado = ApiEstado.Ok Then
            txbOficina.ListaDatos = Resp.Lista
        Else
            PeldenixMensaje.Mostrar(Resp.Resp.DetalleTexto, "Error Consultando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Res = True
        Return Res
    End Function

    ''' <summary>
    ''' Reloads all registers on a worker thread and rebinds the grid. The list also feeds the code
    ''' proposal in GenerarCodCaja.
    ''' </summary>
    Public Async Function CargarCajas() As Task(Of Boolean)
        Dim Respt As (Resp As ApiResponse, lista As List(Of Caja)) = Await Task.Run(Function() GetCajas(0, 0, Nothing, 0))
        ' On failure the previous list and grid are kept, and an error message is shown.
        If Respt.Resp.Resultado = ApiEstado.Ok Then
            ListaCajas = Respt.lista
            ' The grid source is cleared before the new list is assigned, so the grid takes the
            ' fresh list as a new source.
            gridCajas.Datos = Nothing
            gridCajas.Datos = ListaCajas
        Else
            PeldenixMensaje.Mostrar(Respt.Resp.DetalleTexto, "Error consultando cajas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function


    ''' <summary>
    ''' Checks the required fields, marks each empty one as an error, and only then saves. All
    ''' checks run before returning, so every missing field is flagged at once. DatosValidos ends
    ''' True when at least one field is missing.
    ''' </summary>
    Private Async Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)

        Dim DatosValidos As Boolean = False
        If String.IsNullOrWhiteSpace(txbNombre.ValordelControl) Then
            DatosValidos = True
            txbNombre.TieneErrorControl = True
        End If
        If String.IsNullOrWhiteSpace(txbValoBase.ValordelControl) Then
            DatosValidos = True
            txbValoBase.TieneErrorControl = True
        End If
        If String.IsNullOrWhiteSpace(txbComprobantePredeterminado.ValordelControl) Then
            DatosValidos = True
            txbComprobantePredeterminado.TieneErrorControl = True
        End If
        ' Warehouse and customer are checked only for Nothing, not for blank text like the fields
        ' above.
        If IsNothing(txbBodegaPredeterminada.ValordelControl) Then
            DatosValidos = True
            txbBodegaPredeterminada.TieneErrorControl = True
        End If

        If IsNothing(txbClientePredeterminado.ValordelControl) Then
            DatosValidos = True
            txbClientePredeterminado.TieneErrorControl = True
        End If
        If String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then
            DatosValidos = True
            txbOficina.TieneErrorControl = True
        End If

        If DatosValidos Then Return
            ' GetCaja runs on the UI thread because it reads controls; only the API call moves to
            ' a worker thread.
            Dim CajaGuardar As Caja = GetCaja()
            PeldenixCargando.SetCargando(Me, "Guardando Cajero...")

            Dim Resp As ApiResponse = Await Task.Run(Function() ApiPos.GuardarCaja(CajaGuardar))
            PeldenixCargando.RemoveCargando(Me)
            ' On success the form is cleared and reloaded, and ActualizarCajas is broadcast to
            ' other observers. This form's own UpdateFromObservable has no case for that event.
            If Resp.Resultado = ApiEstado.Ok Then
                PeldenixMensaje.Mostrar("Caja guardada Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
                LimpiarCaja()
                Observable.Notify(TiposEventosObservables.ActualizarCajas)
            Else
                PeldenixMensaje.Mostrar(Resp.DetalleTexto, "No se Pudo Guardar la Caja", MessageBoxButton.OK, MessageBoxImage.Error)
            End If

    End Sub


    ''' <summary>
    ''' Resets the form for a new register: a fresh CajaActual, default check boxes (cash drawer and
    ''' receipt printer on, scale off, accounting on), port COM1 and active state. It then reloads
    ''' the registers and forces a new code, so the code is computed from the refreshed list.
    ''' </summary>
    Private Async Sub LimpiarCaja()

        CajaActual = New Caja
        chbFueraLinea.IsEnabled = False
        txbOficina.ValordelControl = Nothing
        txbNombre.ValordelControl = Nothing
        chbCajonMonedero.IsChecked = True
        chbImpresoraPos.IsChecked = True
        chbBalanza.IsChecked = False
        txbPuertoCajon.ValordelControl = Nothing
        txbComandoApertura.ValordelControl = Nothing
        txbImpresoraPos.ValordelControl = Nothing
        txbComandoCorte.ValordelControl = Nothing
        txbBalanza.ValordelControl = Nothing
        cbxPuerto.ValordelControl = "COM1"
        txbValoBase.ValordelControl = Nothing
        txbComprobantePredeterminado.ValordelControl = Nothing
        txbBodegaPredeterminada.ValordelControl = Nothing
        txbClientePredeterminado.ValordelControl = Nothing
        txbMontoMaximo.ValordelControl = Nothing
        cbxEstado.ValordelControl = True
        txbMensajeAlerta.ValordelControl = Nothing
        chbFueraLinea.IsEnabled = True
        chbFueraLinea.IsChecked = False
        chbContabiliza.IsChecked = True
        PeldenixCargando.SetCargando(Me, "Cargando Cajas...")
        Await CargarCajas()
        PeldenixCargando.RemoveCargando(Me)
        ' Forced so that the proposed code replaces the previous one, since the code box is not
        ' cleared above.
        GenerarCodCaja(True)

    End Sub

    ''' <summary>
    ''' Runs the one-time setup: images and grid columns first, then each lookup and the register
    ''' list awaited in turn. Between steps, SetText relabels the single loading indicator.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If CargoForm = True Then Return
            CargarImagenesFormulario()
            CrearGrillCajas()
            PeldenixCargando.SetCargando(Me, "Cargando Lista de Oficinas...")
            Await CargarOficinas()
            PeldenixCargando.SetText("Cargando Cajas...", Me)
            Await CargarCajas()
            PeldenixCargando.SetText("Cargando Comprobantes...", Me)
            Await CargarComprobantes()
            PeldenixCargando.SetText("Cargando Terceros...", Me)
            Await CargarListaTerceros()
            PeldenixCargando.SetText("Cargando Bodegas...", Me)
            Await CargarBodegas()
            PeldenixCargando.RemoveCargando(Me)
            ' Attached only after every list is loaded, so this form receives refresh events only
            ' once its initial data is in place.
            Observable.Attach(Me)
            ' Default command text for a new register. LimpiarCaja clears both boxes and does not
            ' restore these values.
            txbComandoApertura.ValordelControl = "Chr(27) + p + Chr(0) + Chr(100) + Chr(250)"
            txbComandoCorte.ValordelControl = "CHR(27)+CHR(105)"
            cbxEstado.ValordelControl = 1
            ' Not forced: a code is proposed only if the code box is still empty.
            GenerarCodCaja(False)
            CargoForm = True
    End Sub

    ''' <summary>
    ''' Reloads only the lookup list named by the event. Any other event, including ActualizarCajas,
    ''' falls into Case Else and is ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
            Select Case tipoEvento
                Case TiposEventosObservables.ActualizarOficinas
                    Await CargarOficinas()
                Case TiposEventosObservables.ActualizarComprobantes
                    Await CargarComprobantes()
                Case TiposEventosObservables.ActualizarTerceros
                    Await CargarListaTerceros()
                Case TiposEventosObservables.ActualizarBodegas
                    Await CargarBodegas()
                Case Else
            End Select
    End Sub

    ''' <summary>
    ''' Loads the vouchers offered as the default voucher. Like the other loaders, it always returns
    ''' True and only shows failures.
    ''' </summary>
    Public Async Function CargarComprobantes() As Task(Of Boolean)
        Dim Respt As (Resp As ApiResponse, lista As List(Of Comprobante)) = Await Task.Run(Function() ApiContabilidad.GetComprobante(Nothing, 0, 0, True, 6, False, False))
        If Respt.Resp.Resultado = ApiEstado.Ok Then
            txbComprobantePredeterminado.ListaDatos = Respt.lista
        Else
            PeldenixMensaje.Mostrar(Respt.Resp.DetalleTexto, "Error consultando comprobantes", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Loads the third parties into the default-customer box, on a worker thread like the other
    ''' lookups.
    ''' </summary>
    Public Async Function CargarListaTerceros() As Task(Of Boolean)
        Dim Respt As (Resp As ApiResponse, lista As List(Of Cliente)) = Await Task.Run(Function() BelneLio.ApiGeneral.GetTercero(0, Nothing, Nothing))
        If Respt.Resp.Resultado = ApiEstado.Ok Then
            txbClientePredeterminado.ListaDatos = Respt.lista
        Else
            PeldenixMensaje.Mostrar(Respt.Resp.DetalleTexto, "Error consultando clientes", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    Public Async Function CargarBodegas() As Task(Of Boolean)
        ' Warehouses are limited to the code of Parametros.OficinaIngreso, not to the office
        ' chosen in this form.
        Dim Respt As (Resp As ApiResponse, lista As List(Of Bodegas)) = Await Task.Run(Function() ZalvaBex.ApiFacturacion.GetBodegas(Nothing, Parametros.OficinaIngreso.Codigo, Nothing, Nothing))
        If Respt.Resp.Resultado = ApiEstado.Ok Then
            txbBodegaPredeterminada.ListaDatos = Respt.lista
        Else
            PeldenixMensaje.Mostrar(Respt.Resp.DetalleTexto, "Error consultando bodegas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

End Class
