' Creates and edits salesperson records in a WPF user control that pairs an entry form with a grid
' of existing salespeople. On first load it builds the grid, fills the salesperson, third-party,
' office and sales-zone lists through API calls run off the UI thread, and then subscribes to
' observable notifications. Selecting a grid row or typing an existing code copies that record
' into the form via SetVendedor, and GetVendedor copies the form back into the same VendedorActual
' object before saving. After a successful save the form is cleared, the list reloaded and other
' observers notified, while Limpiar resets state so the next entry starts as a new record.
Imports System.Windows
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports ZalvaBex
Imports BelneLio
Imports MelnoLia
Imports AlbeNor

''' <summary>
''' Implements IObserver so UpdateFromObservable receives notifications once UserControl_Loaded
''' calls Observable.Attach.
''' </summary>
Public Class frmVendedorCreacion
    Implements IObserver

#Region "Declaraciones"

    ''' <summary>
    ''' Record currently shown in the form; replaced by SetVendedor and Limpiar and mutated in place
    ''' by GetVendedor. When it came from the grid or the code lookup it is the same object held in
    ''' ListaVendedores.
    ''' </summary>
    Private VendedorActual As Vendedor = New Vendedor

    ''' <summary>
    ''' Drives the save button through ValidarTransaccion; initialized to True and tagged with
    ''' permission number 3042.
    ''' </summary>
    <PermisoSistema(3042)>
    Private ReadOnly PuedeGuardar As Boolean = True

    ''' <summary>
    ''' Checked only when saving a record whose code is already in ListaVendedores; a False value
    ''' blocks the save with an error citing 3043.
    ''' </summary>
    <PermisoSistema(3043)>
    Private ReadOnly PuedeModificar As Boolean = True

    ''' <summary>
    ''' Set at the end of UserControl_Loaded so initialization and loading run once, even though WPF
    ''' can raise Loaded again when the control is re-attached.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Latest list from CargarVendedores, used for duplicate-code detection, lookup and as the
    ''' grid's data source; starts empty so lookups before the first load find nothing.
    ''' </summary>
    Private ListaVendedores As List(Of Vendedor) = New List(Of Vendedor)

#End Region

#Region "Metodos"

    Private Sub ValidarTransaccion()
        btnGuardar.IsEnabled = PuedeGuardar
    End Sub

    ''' <summary>
    ''' Pack URIs point to icon resources compiled into the AlbeNor assembly.
    ''' </summary>
    Private Sub CargarImagenesFormulario()

        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))

    End Sub

    ''' <summary>
    ''' Each column's Dato names the Vendedor property it displays; only the Nombre column sizes its
    ''' own width.
    ''' </summary>
    Private Sub CrearGrillaVendedores()

        Dim Columnas As ListaColumnaGrilla = New ListaColumnaGrilla

        Columnas.Add(New ColumnaGrilla With {.Dato = "CodVendedor", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.TEXTO, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "Identificacion", .Titulo = "Identificación", .TipoDato = TipoDatoGrilla.TEXTO, .AlineacionHeader = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        Columnas.Add(New ColumnaGrilla With {.Dato = "Zona", .Titulo = "Zona", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "ZonaNombre", .Titulo = "Nombre de Zona", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "Estado", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})

        gridVendedores.Columnas = Columnas

    End Sub

    ''' <summary>
    ''' Nombre isn't written to any field here; GetVendedor rebuilds it from the identification
    ''' control's description.
    ''' </summary>
    Private Sub SetVendedor(ByVal vendedor As Vendedor)

        VendedorActual = vendedor

        txbCodigo.ValordelControl = VendedorActual.CodVendedor
        txbIdentificacion.ValordelControl = VendedorActual.Identificacion
        txbZonaVendedor.ValordelControl = VendedorActual.Zona
        txbComisionVenta.ValordelControl = VendedorActual.PorcVentas
        cbxEstado.ValordelControl = VendedorActual.Estado
        txbCodigoBarrasVendedor.ValordelControl = VendedorActual.CodBarras

        Dim bi As BitmapImage = New BitmapImage
        bi.BeginInit()
        ' The photo URL is built from the server base URL, the identification and the API token;
        ' WPF fetches the image itself after EndInit.
        bi.UriSource = New Uri(Api.HttpUrlServidor & "/Media/GetImage.ashx" & "?tipo=" & "tercero" & "&id=" & VendedorActual.Identificacion & "&token=" & Parametros.TokenApi)
        bi.EndInit()
        imgVendedor.Source = bi

        ' A loaded record keeps its code locked so the edit can't change its key; Limpiar unlocks
        ' it again.
        txbCodigo.SoloLectura = True
        btnGenerarCodigo.IsEnabled = True
        btnImprimir.IsEnabled = True

    End Sub

    Private Sub GridVendedores_SeleccionaItem(sender As Object, e As EventArgs)

        If IsNothing(gridVendedores.ItemSeleccionado) = False Then

            VendedorActual = gridVendedores.ItemSeleccionado

            SetVendedor(VendedorActual)

        End If

    End Sub

    ''' <summary>
    ''' The Count check is only a shortcut, since Exists on an empty list also returns False.
    ''' </summary>
    Private Function ExisteCodigoVendedor(ByVal codigo As Integer) As Boolean

        If ListaVendedores.Count > 0 Then
            Return ListaVendedores.Exists(Function(c) c.CodVendedor = codigo)
        End If

        Return False

    End Function

    Private Sub TxbCodigo_SaleControl(sender As Object, e As EventArgs)

        If IsNothing(txbCodigo.ValordelControl) = False Then

            Dim Codigo As Integer
            ' A non-numeric entry leaves Codigo at 0, so it falls into the clearing branch below.
            Integer.TryParse(txbCodigo.ValordelControl, Codigo)

            ' The upper bound matches the CShort conversion in GetVendedor: "32767" is accepted,
            ' while "40000" or "-5" is cleared.
            If Codigo > 0 AndAlso Codigo <= Short.MaxValue Then

                If ExisteCodigoVendedor(Codigo) = True Then

                    ' Yes loads the existing record for editing; No clears the code so a second
                    ' record with the same code can't be typed in.
                    If PeldenixMensaje.Mostrar("Ya existe un vendedor con el codigo digitado. Desea Modificarlo?", "Mensaje", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then

                        VendedorActual = ListaVendedores.Find(Function(c) c.CodVendedor = Codigo)

                        SetVendedor(VendedorActual)

                    Else

                        txbCodigo.ValordelControl = Nothing

                    End If

                End If

            Else

                txbCodigo.ValordelControl = Nothing

            End If

        End If

    End Sub

    ''' <summary>
    ''' Writes the form values onto VendedorActual and returns that same instance rather than a
    ''' copy; it relies on TxbCodigo_SaleControl having limited the code to 1..32767 so CShort
    ''' succeeds.
    ''' </summary>
    Private Function GetVendedor() As Vendedor

        VendedorActual.CodVendedor = CShort(txbCodigo.ValordelControl)
        VendedorActual.Identificacion = txbIdentificacion.ValordelControl

        ' The name comes only from a third party picked in the identification control; a typed
        ' identification with no selection saves an empty name.
        If IsNothing(txbIdentificacion.ItemSeleccionado) = False Then
            VendedorActual.Nombre = txbIdentificacion.DescripciondelControl
        Else
            VendedorActual.Nombre = ""
        End If

        VendedorActual.Zona = txbZonaVendedor.ValordelControl
        VendedorActual.PorcVentas = txbComisionVenta.ValordelControl
        VendedorActual.Estado = cbxEstado.ValordelControl
        VendedorActual.CodBarras = txbCodigoBarrasVendedor.ValordelControl

        Return VendedorActual

    End Function

    ''' <summary>
    ''' Builds a 13-character code by joining the salesperson code, the identification and a random
    ''' nine-digit number, then truncating.
    ''' </summary>
    Private Sub CrearCodigoBarras()

        Dim Codigo As String = txbCodigo.ValordelControl
        Dim Identificacion As String = txbIdentificacion.ValordelControl
        Dim codBarras As String

        Dim r As Random = New Random()
        ' Next excludes its upper bound, so the value falls in 100000000..999999999 and always has
        ' nine digits; it becomes text by implicit conversion.
        Dim numRandom As String = r.Next(100000000, 1000000000)

        codBarras = Codigo & Identificacion & numRandom

        ' Example: code "12", identification "900123" and random 456789012 join to
        ' "12900123456789012", and the first 13 characters "1290012345678" are kept.
        txbCodigoBarrasVendedor.ValordelControl = codBarras.Substring(0, 13)

    End Sub


    Private Sub BtnGenerarCodigo_Click(sender As Object, e As RoutedEventArgs)

        CrearCodigoBarras()

    End Sub

    ''' <summary>
    ''' Generating a code needs both code and identification; when only the code is empty the button
    ''' keeps its current state.
    ''' </summary>
    Private Sub TxbIdentificacion_SaleControl(sender As Object, e As EventArgs)

        If String.IsNullOrWhiteSpace(txbIdentificacion.ValordelControl) = False Then

            If String.IsNullOrWhiteSpace(txbCodigo.ValordelControl) = False Then

                btnGenerarCodigo.IsEnabled = True

            End If

        Else

            btnGenerarCodigo.IsEnabled = False

        End If

    End Sub

    ''' <summary>
    ''' A fresh Vendedor detaches the form from any record in ListaVendedores; Estado defaults to
    ''' "V" as on first load.
    ''' </summary>
    Private Sub Limpiar()

        VendedorActual = New Vendedor

        txbCodigo.ValordelControl = Nothing
        txbIdentificacion.ValordelControl = Nothing
        txbZonaVendedor.ValordelControl = Nothing
        txbComisionVenta.ValordelControl = Nothing
        cbxEstado.SelectedValue = "V"
        txbCodigoBarrasVendedor.ValordelControl = Nothing
        btnImprimir.IsEnabled = False
        btnGenerarCodigo.IsEnabled = False
        imgVendedor.Source = Nothing

        Me.txbCodigo.SoloLectura = False
        Me.txbCodigo.Enfocar()

    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)

        Limpiar()

    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)

        PeldenixVentana.Cerrar(Nothing, Me)

    End Sub

#Region "Mantener Actualizado"

    ''' <summary>
    ''' Each Cargar function runs its API call on a worker thread and assigns the result after
    ''' Await, back on the UI context. They return True whether or not the call succeeded; a failure
    ''' only shows a message and leaves the previous list in the control.
    ''' </summary>
    Private Async Function CargarOficinas() As Task(Of Boolean)

        Dim meResult As (meApiResponse As ApiResponse, Listaoficinas As List(Of Oficina)) = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, False))

        If meResult.meApiResponse.Resultado = ApiEstado.Ok Then

            txbOficina.ListaDatos = meResult.Listaoficinas

        Else
            PeldenixMensaje.Mostrar(meResult.meApiResponse.DetalleTexto, "Error Consultando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function

    Private Async Function CargarZonas() As Task(Of Boolean)

        Dim zoResult As (zoApiResponse As ApiResponse, ListaZonas As List(Of ZonaVentas)) = Await Task.Run(Function() ApiFacturacion.GetZonaVentas(0, Nothing))

        If zoResult.zoApiResponse.Resultado = ApiEstado.Ok Then

            txbZonaVendedor.ListaDatos = zoResult.ListaZonas

        Else
            PeldenixMensaje.Mostrar(zoResult.zoApiResponse.DetalleTexto, "Error Consultando Zonas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Replaces both the field and the grid source, so lookups and the grid work from the same
    ''' list.
    ''' </summary>
    Private Async Function CargarVendedores() As Task(Of Boolean)

        Dim veResult As (veApiResponse As ApiResponse, ListaVendedores As List(Of Vendedor)) = Await Task.Run(Function() ApiFacturacion.GetVendedores(0, Nothing, 0, 0, 0, False))

        If veResult.veApiResponse.Resultado = ApiEstado.Ok Then

            Me.ListaVendedores = veResult.ListaVendedores
            gridVendedores.Datos = Me.ListaVendedores

        Else
            PeldenixMensaje.Mostrar(veResult.veApiResponse.DetalleTexto, "Error Consultando Vendedores", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function

    Private Async Function CargarTerceros() As Task(Of Boolean)

        Dim teResult As (teApiResponse As ApiResponse, Listaterceros As List(Of Cliente)) = Await Task.Run(Function() ApiGeneral.GetTercero(0, Nothing, Nothing))

        If teResult.teApiResponse.Resultado = ApiEstado.Ok Then

            Dim ListaTerceros = teResult.Listaterceros
            txbIdentificacion.ListaDatos = ListaTerceros

        Else
            PeldenixMensaje.Mostrar(teResult.teApiResponse.DetalleTexto, "Error Consultando Terceros", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function

#End Region

#End Region

#Region "Eventos"

    ''' <summary>
    ''' Validates, saves through ApiFacturacion.GuardarVendedor and reloads the salesperson list on
    ''' success and on failure alike.
    ''' </summary>
    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)

        Dim RError As Boolean

        ' This checks VendedorActual's current code, before GetVendedor has copied the typed code
        ' into it, so it matches only a record loaded through SetVendedor.
        If ListaVendedores.Where(Function(V) V.CodVendedor = VendedorActual.CodVendedor).Count > 0 Then

            If PuedeModificar = False Then

                PeldenixMensaje.Mostrar("Transaccion no autorizada (3043) no se puede modificar el Vendedor.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                RError = True

            End If
        End If

        ' Every check runs before the exit so all empty required fields are flagged at once.
        If String.IsNullOrWhiteSpace(txbCodigo.ValordelControl) Then

            txbCodigo.TieneErrorControl = True
            RError = True

        End If

        If String.IsNullOrWhiteSpace(txbIdentificacion.ValordelControl) Then

            txbIdentificacion.TieneErrorControl = True
            RError = True

        End If

        If RError = True Then

            Exit Sub

        End If

        ' Runs only after validation, so the code box is non-empty when GetVendedor converts it.
        Dim VendedorGuardar = GetVendedor()

        PeldenixCargando.SetCargando(Me, "Guardando...")

        Dim viResult As (viApiResponse As ApiResponse, Vendedor As Vendedor) = Await Task.Run(Function() ApiFacturacion.GuardarVendedor(VendedorGuardar))

        PeldenixCargando.RemoveCargando(Me)

        If viResult.viApiResponse.Resultado = ApiEstado.Ok Then

            Dim Exito As String = "Datos guardados Correctamente"

            ' Clearing first means the form no longer holds an object from the list that is about
            ' to be replaced.
            Limpiar()

            ' The list held by ApiFacturacion is reset before each reload, in this branch and in
            ' the error branch.
            ApiFacturacion.ListaVendedores = New List(Of Vendedor)

            Await CargarVendedores()

            ' This screen's UpdateFromObservable does not handle ActualizarVendedores, so the
            ' notification does not reload the list a second time here.
            VelraRo.Observable.Notify(TiposEventosObservables.ActualizarVendedores)
            PeldenixMensaje.Mostrar(Exito, "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)

        Else
            PeldenixMensaje.Mostrar(viResult.viApiResponse.DetalleTexto, "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)

            ApiFacturacion.ListaVendedores = New List(Of Vendedor)

            Await CargarVendedores()

        End If

    End Sub

    ''' <summary>
    ''' Prints VendedorActual; the button is enabled by SetVendedor and disabled by Limpiar, so the
    ''' report covers a record that was loaded.
    ''' </summary>
    Private Async Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)

        PeldenixCargando.SetCargando(Me, "Preparando reporte...")

        Dim rptVendedor = Await Task.Run(Function() ReportControllerFacturacion.GetRptVendedores(VendedorActual, Parametros.GetReportSesion()))

        PeldenixCargando.RemoveCargando(Me)

        PeldenixRptVisualizar.PrevisualizarReporte(rptVendedor, Nothing, True)

    End Sub

    ''' <summary>
    ''' The four loads run one after another under a single overlay whose text changes per step;
    ''' ValidarTransaccion and Observable.Attach run only after all of them finish.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        If cargoForm = False Then

            Helpers.ConfigurarControlTercero(txbIdentificacion)
            CargarImagenesFormulario()
            CrearGrillaVendedores()

            ' The office is fixed to the login office and the control disabled; the DirectCast
            ' reaches the IsEnabled property defined on UIElement.
            txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
            DirectCast(txbOficina, UIElement).IsEnabled = False
            cbxEstado.SelectedValue = "V"

            PeldenixCargando.SetCargando(Me, "Cargando Vendedores...")

            Await CargarVendedores()

            PeldenixCargando.SetText("Cargando Terceros...", Me)

            Await CargarTerceros()

            PeldenixCargando.SetText("Cargando Oficinas...", Me)

            Await CargarOficinas()

            PeldenixCargando.SetText("Cargando Zonas de Ventas...", Me)

            Await CargarZonas()

            PeldenixCargando.RemoveCargando(Me)
            ValidarTransaccion()

            Observable.Attach(Me)

            txbCodigo.Enfocar()

            cargoForm = True

        End If

    End Sub

    ''' <summary>
    ''' As an Async Sub it returns to the caller before the reload finishes; event types other than
    ''' these three are ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable

        Select Case tipoEvento

            Case TiposEventosObservables.ActualizarTerceros

                Await CargarTerceros()

            Case TiposEventosObservables.ActualizarOficinas

                Await CargarOficinas()

            Case TiposEventosObservables.ActualizarZonasVenta

                Await CargarZonas()

        End Select

    End Sub

#End Region

End Class
