' Lets the user maintain electronic POS invoicing settings for each office: a document type, an
' amount from which the setting applies, an alert message and an active flag. On load it fetches
' vouchers with their DIAN resolutions, then offices, then the saved settings, each through a
' background API call, and afterwards listens to an observable to reload vouchers or offices.
' Choosing an office narrows the document list and loads any saved setting for it.
' PosFacturaElectronicaActual is the shared current setting: grid selection and office lookup fill
' it, Guardar writes the editors into it, Limpiar replaces it and Eliminar reads its office.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports ElreNor
Imports DradeNo
Imports AlbeNor
Public Class frmConfigFacturacionElectronicaPos
    Implements IObserver
    ''' <summary>
    ''' Set once the first Loaded run finishes, so a repeated Loaded event neither reloads the data
    ''' nor attaches the observer twice.
    ''' </summary>
    Dim cargoForm As Boolean
    Dim ListaComprobantes As New List(Of Comprobante)
    Dim ListaPosElectronicos As New List(Of PosFacturaElectronica)
    ''' <summary>
    ''' Often the same instance held in ListaPosElectronicos and the grid, so
    ''' GetPosConfigElectronica writes editor values straight into that listed object.
    ''' </summary>
    Dim PosFacturaElectronicaActual As New PosFacturaElectronica

#Region "Carga de datos Formulario"

    ''' <summary>
    ''' Pack URIs that point to icon resources inside the AlbeNor assembly.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        ImgBtnEliminar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
    End Sub
    ''' <summary>
    ''' Each Dato names a PosFacturaElectronica property the column binds to; only Mensaje sizes its
    ''' width automatically.
    ''' </summary>
    Private Sub CrearGrillPosElectronica()
        Dim listaColumnas As New ListaColumnaGrilla
        With listaColumnas
            .Add(New ColumnaGrilla With {.Dato = "Oficina", .Titulo = "Oficina", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
            .Add(New ColumnaGrilla With {.Dato = "MontoDesde", .Titulo = "Monto Aplica", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
            .Add(New ColumnaGrilla With {.Dato = "DocFacElect", .Titulo = "Doc Elect", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
            .Add(New ColumnaGrilla With {.Dato = "Mensaje", .Titulo = "Mensaje", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
            .Add(New ColumnaGrilla With {.Dato = "Vigente", .Titulo = "Vigente", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
            gridConfigFacElectronica.Columnas = listaColumnas
        End With
    End Sub
    Private Sub CargarComprobantesOficina()
        If Not String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then
            Dim oficinaFac = CInt(txbOficina.ValordelControl)
            ' Keeps vouchers of the chosen office that have at least one active resolution of type
            ' 4 or PosElectronica. For example, an office 3 voucher whose only resolution is type
            ' 4 but not Vigente is left out. Vouchers whose resolution load failed carry Nothing
            ' and are skipped by the null check.
            Dim ListaComprbantesOficina = ListaComprobantes.Where(Function(r) r.Oficina = oficinaFac AndAlso r.ListaComprobanteResDian IsNot Nothing AndAlso r.ListaComprobanteResDian.Where(Function(res) (res.TipoFactura = 4 Or res.TipoFactura = FactElect_TipoRes.PosElectronica) And res.Vigente).ToList.Count > 0).ToList
            txbTipo.ListaDatos = ListaComprbantesOficina
            ' If the office has no saved setting, the editors and the current setting are left as
            ' they are.
            BuscarPosElectronica(oficinaFac)
        Else
            txbTipo.ListaDatos = Nothing
        End If
    End Sub
    Private Sub BuscarPosElectronica(oficina As Integer)
        ' Only the first setting found for the office is used.
        Dim ConfigElectro = ListaPosElectronicos.Where(Function(p) p.Oficina = oficina).FirstOrDefault
        If Not IsNothing(ConfigElectro) Then
            SetPosConfigElectronica(ConfigElectro)
            PosFacturaElectronicaActual = ConfigElectro
        End If
    End Sub
    Private Function GetPosConfigElectronica() As PosFacturaElectronica
        ' TryParse writes into the properties, and a failed parse stores 0. Office text "abc"
        ' saves as office 0, and a blank amount saves MontoDesde as 0.
        Integer.TryParse(txbOficina.ValordelControl, PosFacturaElectronicaActual.Oficina)
        PosFacturaElectronicaActual.DocFacElect = txbTipo.ValordelControl
        Decimal.TryParse(CStr(txbMonto.ValordelControl), PosFacturaElectronicaActual.MontoDesde)
        PosFacturaElectronicaActual.Mensaje = CStr(txbMensajeAlerta.ValordelControl)
        ' CBool converts the combo value, so the numeric 1 or "1" set elsewhere becomes True and 0
        ' becomes False.
        PosFacturaElectronicaActual.Vigente = CBool(cbxEstado.ValordelControl)
        Return PosFacturaElectronicaActual
    End Function
    ''' <summary>
    ''' Shows a setting and locks the office field, so later edits stay on that office. Focus then
    ''' moves to the document type.
    ''' </summary>
    Private Sub SetPosConfigElectronica(PosFacturaElectronicaAct As PosFacturaElectronica)
        txbOficina.ValordelControl = CStr(PosFacturaElectronicaAct.Oficina)
        txbTipo.ValordelControl = PosFacturaElectronicaAct.DocFacElect
        txbMonto.ValordelControl = PosFacturaElectronicaAct.MontoDesde
        txbMensajeAlerta.ValordelControl = PosFacturaElectronicaAct.Mensaje
        ' Vigente is shown as 1 or 0, and GetPosConfigElectronica turns that back into a Boolean.
        cbxEstado.ValordelControl = IIf(PosFacturaElectronicaAct.Vigente, 1, 0)
        txbOficina.SoloLectura = True
        txbTipo.Enfocar()
    End Sub

#End Region
#Region "Botones Funciones"
    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarPosFacturaElectronica()
    End Sub
    ''' <summary>
    ''' Starts a fresh setting object so a later save no longer writes into the previously selected
    ''' one. The state defaults to active and the office field is unlocked.
    ''' </summary>
    Private Sub LimpiarPosFacturaElectronica()
        PosFacturaElectronicaActual = New PosFacturaElectronica
        txbOficina.ValordelControl = Nothing
        txbMonto.ValordelControl = Nothing
        txbMensajeAlerta.ValordelControl = Nothing
        txbTipo.ValordelControl = Nothing
        cbxEstado.ValordelControl = 1
        txbOficina.SoloLectura = False
        txbOficina.Enfocar()
    End Sub
    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
    Private Sub txbOficina_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        CargarComprobantesOficina()
    End Sub
    Private Sub gridConfigFacElectronica_SeleccionaItem(sender As Object, e As EventArgs)
        If Not IsNothing(gridConfigFacElectronica.Datos) Then
            Dim PosFactElec = gridConfigFacElectronica.ItemSeleccionado
            SetPosConfigElectronica(CType(PosFactElec, PosFacturaElectronica))
            PosFacturaElectronicaActual = CType(PosFactElec, PosFacturaElectronica)
        End If
    End Sub
    Private Sub txbMensajeAlerta_PresionaTecla(sender As Object, e As KeyEventArgs)
        ' Enter in the message field moves focus to Guardar, which ends the keyboard path through
        ' the editors.
        If e.Key = Key.Enter Then Helpers.EnfocarControlAsync(btnGuardar)
    End Sub
#End Region

    Async Function CargarComprobantes() As Task(Of Boolean)
        Dim dataComp = Await Task.Run(Function() ApiContabilidad.GetComprobante(Nothing, 0, 0, True, 6, False, False))
        If dataComp.Item1.Resultado = ApiEstado.OK Then
            ListaComprobantes = dataComp.Item2
            'Cargue demas informacion de la resolucion de facturacion
            For Each comp In ListaComprobantes
                ' Resolutions are requested one voucher at a time, in order. A failed request
                ' leaves Nothing in that voucher.
                comp.ListaComprobanteResDian = Await CargarComprobanteResDian(comp.Codigo)
            Next
            ' Reapplies the office filter, in case an office was typed before the vouchers
            ' arrived.
            CargarComprobantesOficina()
        Else
            PeldenixMensaje.Mostrar(dataComp.Item1.DetalleTexto, "Error consultando comprobantes", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        ' Returns True even on error; callers await it only to keep the loading steps in order.
        Return True
    End Function
    Private Async Function CargarComprobanteResDian(Codigo As Short) As Task(Of List(Of ComprobantesResDian))
        Dim dataComp = Await Task.Run(Function() ApiContabilidad.GetComprobanteResDian(Codigo, False, 0))
        If dataComp.Item1.Resultado = ApiEstado.OK Then
            Return dataComp.Item2
        Else
            Return Nothing
        End If
    End Function
    Async Function CargarOficinas() As Task(Of Boolean)
        Dim dataOfic = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0L, False))
        If dataOfic.Item1.Resultado = ApiEstado.OK Then
            txbOficina.ListaDatos = dataOfic.Item2
        Else
            PeldenixMensaje.Mostrar(dataOfic.Item1.DetalleTexto, "Error Consultando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    Private Async Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Dim conErrores As Boolean = False
        ' Office, message and state are required, and each missing one marks its own control.
        ' Document type and amount are not checked.
        If String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then conErrores = True : txbOficina.TieneErrorControl = True
        If String.IsNullOrWhiteSpace(CStr(txbMensajeAlerta.ValordelControl)) Then conErrores = True : txbMensajeAlerta.TieneErrorControl = True
        If IsNothing(cbxEstado.ValordelControl) Then conErrores = True : cbxEstado.TieneErrorControl = True
        If conErrores Then Exit Sub
        Dim configPosElectronica = GetPosConfigElectronica()
        PeldenixCargando.SetCargando(Me, "Guardando configuracion pos electronica...")
        Dim data = Await Task.Run(Function() ApiPos.GuardarPosFacturaElectronica(configPosElectronica))
        ' The loading overlay is removed before any message box appears.
        PeldenixCargando.RemoveCargando(Me)
        If data.Resultado = ApiEstado.OK Then
            PeldenixMensaje.Mostrar("Configuracion pos electronica guardada correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
            ' The list is reloaded after success and after failure, so the grid shows what the
            ' server holds.
            Await CargarPosElectronico()
        Else
            PeldenixMensaje.Mostrar(data.DetalleTexto, "No se pudo guardar la configuracion pos electronica", MessageBoxButton.OK, MessageBoxImage.Error)
            Await CargarPosElectronico()
        End If
        ' The form and current setting are cleared in both cases.
        LimpiarPosFacturaElectronica()
    End Sub

    Private Async Sub btnEliminar_Click(sender As Object, e As RoutedEventArgs)
        If IsNothing(PosFacturaElectronicaActual) Then Exit Sub
        ' An office of 0 or less means no saved setting is in focus, for instance after clearing
        ' without selecting one.
        If PosFacturaElectronicaActual.Oficina <= 0 Then PeldenixMensaje.Mostrar("Se debe seleccionar una configuracion", "Error", MessageBoxButton.OK, MessageBoxImage.Information) : Exit Sub
        If PeldenixMensaje.Mostrar("¿Está Seguro que desea eliminar la configuracion de pos electronica?", "", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
            PeldenixCargando.SetCargando(Me, "Eliminando...")
            ' The office is copied to a local before the background call, which only receives that
            ' value.
            Dim oficinaEliminar = PosFacturaElectronicaActual.Oficina
            Dim data = Await Task.Run(Function() ApiPos.EliminarPosFacturaElectronica(oficinaEliminar))
            PeldenixCargando.RemoveCargando(Me)
            If data.Resultado = ApiEstado.OK Then
                PeldenixMensaje.Mostrar(data.DetalleTexto, "Eliminado", MessageBoxButton.OK, MessageBoxImage.Information)
                LimpiarPosFacturaElectronica()
                Await CargarPosElectronico()
            Else
                PeldenixMensaje.Mostrar(data.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds the grid and icons, then loads vouchers, offices and settings in sequence under one
    ''' overlay whose text changes per step. Only then does it set the default state, focus the
    ''' office field and subscribe to the observable.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then Exit Sub
        CrearGrillPosElectronica()
        CargarImagenesFormulario()
        PeldenixCargando.SetCargando(Me, "Cargando Comprobantes...")
        Await CargarComprobantes()
        PeldenixCargando.SetText("Cargando Oficinas", Me)
        Await CargarOficinas()
        PeldenixCargando.SetText("Cargando Configuracion Pos Electrónicas", Me)
        Await CargarPosElectronico()
        PeldenixCargando.RemoveCargando(Me)
        cbxEstado.ValordelControl = "1"
        txbOficina.Enfocar()
        Observable.Attach(Me)
        cargoForm = True
    End Sub
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarComprobantes
                Await CargarComprobantes()
                ' Runs the filter again even if the reload failed. This also repeats the office
                ' lookup, which can refill the editors with the saved setting for the typed
                ' office.
                CargarComprobantesOficina()
            Case TiposEventosObservables.ActualizarOficinas
                Await CargarOficinas()
        End Select
    End Sub
    Async Function CargarPosElectronico() As Task(Of Boolean)
        ' ListaPosElectronicos and the grid receive the same list, so lookups by office and grid
        ' selections return the same objects.
        Dim dataPos = Await Task.Run(Function() ApiPos.GetPosFacturaElecontrica(0, False))
        If dataPos.Item1.Resultado = ApiEstado.OK Then
            ListaPosElectronicos = dataPos.Item2
            gridConfigFacElectronica.Datos = dataPos.Item2
        Else
            PeldenixMensaje.Mostrar(dataPos.Item1.DetalleTexto, "Error consultando comprobantes", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

End Class
