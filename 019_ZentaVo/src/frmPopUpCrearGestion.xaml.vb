' Records a new collection action against a client balance or, when an existing action is
' supplied, shows it read-only and only re-sends its email. On load the two type catalogs are
' fetched in sequence. Whether ClienteGestionActual is set then decides the mode: SetGestion locks
' the fields and sets SoloEnvioEmail, otherwise defaults are filled for an entry built from
' ClienteNuevaGestion. The save button validates and stores the record from GetGestion, or just
' emails the existing one, and then closes the window. A PDF statement attachment is built from
' ListaSaldos.
Imports System.Windows
Imports VelraRo
Imports ElreNor
Imports AlbeNor
Imports BelneLio
Imports MelnoLia

Public Class frmPopUpCrearGestion
    ''' <summary>
    ''' Existing action to display; when it is not Nothing at load, the form switches to email-only
    ''' mode.
    ''' </summary>
    Public Property ClienteGestionActual As GestionCartera
    ''' <summary>
    ''' Source balance row for a new action; read at load (Correo) and by GetGestion, so it must be
    ''' set whenever ClienteGestionActual is Nothing.
    ''' </summary>
    Public Property ClienteNuevaGestion As SaldosDetalles

    ''' <summary>
    ''' Rows passed to the statement report; must be non-null whenever the PDF attachment is
    ''' checked.
    ''' </summary>
    Public Property ListaSaldos As List(Of SaldosDetalles)

    ''' <summary>
    ''' Set only by SetGestion; it makes the save button send email only and ties the button's
    ''' enabled state to the email checkbox.
    ''' </summary>
    Private SoloEnvioEmail As Boolean

    ''' <summary>
    ''' The button is not enabled here; in this mode only OpcionEnvioEmail enables it, once the
    ''' email box is checked.
    ''' </summary>
    Private Sub SetGestion()
        cbxTipoGestion.ValordelControl = ClienteGestionActual.TipoGestion
        cbxTipoCompromiso.ValordelControl = ClienteGestionActual.TipoCompromiso
        txbDescripcion.ValordelControl = ClienteGestionActual.DescGestion
        txbObservacionCompromiso.ValordelControl = ClienteGestionActual.DescCompromiso
        TxbFechaCompromiso.ValordelControl = ClienteGestionActual.FechaCompromiso

        cbxTipoGestion.SoloLectura = True
        cbxTipoCompromiso.SoloLectura = True
        txbDescripcion.SoloLectura = True
        txbObservacionCompromiso.SoloLectura = True
        TxbFechaCompromiso.SoloLectura = True
        lbGuardar.Content = "_Enviar"
        SoloEnvioEmail = True
        ' The email option is available only when the stored action has an address.
        chbEnvioEmail.IsEnabled = IIf(String.IsNullOrWhiteSpace(ClienteGestionActual.Email), False, True)
    End Sub

    ''' <summary>
    ''' FechaGestion comes from the session working date while FechaSys is the machine date, so the
    ''' two can differ.
    ''' </summary>
    Private Function GetGestion() As GestionCartera
        Dim Gestion As New GestionCartera With {
            .Sucursal = ClienteNuevaGestion.Sucursal,
            .Cuenta = ClienteNuevaGestion.Cuenta,
            .Tercero = ClienteNuevaGestion.Tercero,
            .Numdoc = ClienteNuevaGestion.NumDoc,
            .Cuota = ClienteNuevaGestion.Cuota,
            .FechaGestion = Parametros.FechaTrabajo,
            .TipoGestion = cbxTipoGestion.ValordelControl,
            .DescGestion = txbDescripcion.ValordelControl,
            .TipoCompromiso = cbxTipoCompromiso.ValordelControl,
            .DescCompromiso = txbObservacionCompromiso.ValordelControl,
            .FechaCompromiso = TxbFechaCompromiso.ValordelControl,
            .EnvioEmail = chbEnvioEmail.IsChecked,
            .Email = ClienteNuevaGestion.Correo,
            .Usuario = Parametros.UsuarioIngreso.Login,
            .Terminal = Parametros.UsuarioIngreso.Terminal,
            .FechaSys = Date.Today
        }
        Return Gestion
    End Function

    ''' <summary>
    ''' The attachment option is usable only while email is checked, and in email-only mode the send
    ''' button follows the checkbox, so unchecking it leaves nothing to send.
    ''' </summary>
    Private Sub OpcionEnvioEmail(sender As Object, e As RoutedEventArgs)
        If chbEnvioEmail.IsChecked Then
            chbAdjuntoCartera.IsEnabled = True
            If SoloEnvioEmail Then btnGuardar.IsEnabled = True
        Else
            chbAdjuntoCartera.IsEnabled = False
            If SoloEnvioEmail Then btnGuardar.IsEnabled = False
        End If
    End Sub

    Private Sub btnCerrar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' The catalogs are awaited first so the combos have their items before values are assigned
    ''' below.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        PeldenixCargando.SetCargando(Me, "Cargando Tipos Gestión")
        Await CargarTiposGestion()
        PeldenixCargando.SetText("Cargando Tipos Compromiso...", Me)
        Await CargarTiposCompromiso()
        PeldenixCargando.RemoveCargando(Me)

        If Not IsNothing(ClienteGestionActual) Then
            SetGestion()
        Else
            ' New-action defaults: the commitment date starts at the working date and both types
            ' preselect code "1".
            TxbFechaCompromiso.ValordelControl = Parametros.FechaTrabajo
            cbxTipoGestion.ValordelControl = "1"
            cbxTipoCompromiso.ValordelControl = "1"
            btnGuardar.IsEnabled = True
            ' Saving still works without an address; only the email option is disabled.
            If String.IsNullOrWhiteSpace(ClienteNuevaGestion.Correo) Then
                PeldenixMensaje.Mostrar("Cliente no tiene Correo registrado, No podrá enviar correos de gestión a este cliente.", "", MessageBoxButton.OK, MessageBoxImage.Information)
                chbEnvioEmail.IsEnabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Queries off the UI thread. An empty result clears the items, and a failed call shows the
    ''' error but leaves the items unchanged. It returns True in every case, so loading continues.
    ''' </summary>
    Private Async Function CargarTiposGestion() As Task(Of Boolean)
        Dim ResGestion As (ApiResponse, List(Of Catalogo)) = Await Task.Run(Function() ApiGeneral.GetCatalogo("cl_tipos_de_gestion", Nothing, Nothing, 0))
        If ResGestion.Item1.Resultado = ApiEstado.OK Then
            If ResGestion.Item2.Count > 0 Then
                cbxTipoGestion.ItemsSource = ResGestion.Item2
            Else
                cbxTipoGestion.ItemsSource = Nothing
            End If
        Else
            PeldenixMensaje.Mostrar(ResGestion.Item1.DetalleTexto, "Error cargando Tipos de Gestión", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Same pattern as CargarTiposGestion, for commitment types.
    ''' </summary>
    Private Async Function CargarTiposCompromiso() As Task(Of Boolean)
        Dim ResCompromiso As (ApiResponse, List(Of Catalogo)) = Await Task.Run(Function() ApiGeneral.GetCatalogo("cl_tipos_compromiso", Nothing, Nothing, 0))
        If ResCompromiso.Item1.Resultado = ApiEstado.OK Then
            If ResCompromiso.Item2.Count > 0 Then
                cbxTipoCompromiso.ItemsSource = ResCompromiso.Item2
            Else
                cbxTipoCompromiso.ItemsSource = Nothing
            End If
        Else
            PeldenixMensaje.Mostrar(ResCompromiso.Item1.DetalleTexto, "Error cargando Tipos de Compromiso", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)
        If SoloEnvioEmail Then
            EnviarEmail(ClienteGestionActual)
        Else
            Dim Gestion As GestionCartera = GetGestion()
            ' Every mandatory field is checked before exiting, so all missing fields are flagged
            ' at once.
            Dim ErrorCamposObligatorios As Boolean = False
            If String.IsNullOrWhiteSpace(Gestion.TipoGestion) Then
                cbxTipoGestion.TieneErrorControl = True
                ErrorCamposObligatorios = True
            End If
            If String.IsNullOrWhiteSpace(Gestion.TipoCompromiso) Then
                cbxTipoCompromiso.TieneErrorControl = True
                ErrorCamposObligatorios = True
            End If
            If IsNothing(Gestion.FechaCompromiso) Then
                TxbFechaCompromiso.TieneErrorControl = True
                ErrorCamposObligatorios = True
            End If
            ' Returning here leaves the popup open for correction; all other paths reach the
            ' Cerrar call.
            If ErrorCamposObligatorios Then Exit Sub
            PeldenixCargando.SetCargando(Me, "Guardando Gestión")
            Dim ResGestion As (ApiResponse, GestionCartera) = Await Task.Run(Function() ApiContabilidad.GuardarGestionCartera(Gestion))
            PeldenixCargando.RemoveCargando(Me)
            If ResGestion.Item1.Resultado = ApiEstado.OK Then
                PeldenixMensaje.Mostrar("Gestión Guardada Correctamente", "", MessageBoxButton.OK, MessageBoxImage.Information)
                ' Emails the record returned by the server, because the body uses NombreGestion
                ' and NombreCompromiso, which GetGestion does not fill.
                If chbEnvioEmail.IsChecked Then EnviarEmail(ResGestion.Item2)
            Else
                PeldenixMensaje.Mostrar(ResGestion.Item1.DetalleTexto, "Error guardando la Gestión", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Builds an HTML body from the action, optionally attaches the PDF statement and sends it.
    ''' Only report generation runs in the background.
    ''' </summary>
    Public Async Sub EnviarEmail(ClienteGestion As GestionCartera)
        Dim CorreoDestino As String = ClienteGestion.Email
        Dim Asunto As String = "Gestión de cartera Samit Sql"
        Dim Contenido As String = "Querido cliente, se acaba de crear una nueva Gestión con la siguiente información: " & "<br> <br>"
        Contenido +=
            $"Tipo Gestión: {ClienteGestion.NombreGestion} <br>        
                                 Descripcion del tipo de gestión: {ClienteGestion.DescGestion} <br> <br>
                                 Tipo Compromiso: {ClienteGestion.NombreCompromiso} <br>
                                 Descripcion del tipo de Compromiso: {ClienteGestion.DescCompromiso} <br> <br>
                                 Fecha del Compromiso: {ClienteGestion.FechaCompromiso.ToShortDateString} <br>
                               "
        ' The attachment sentence is added only when the attachment box is checked, matching the
        ' block below.
        Contenido += IIf(chbAdjuntoCartera.IsChecked, "Adjunto a este correo se encuentra el estado de cartera del cliente a la fecha de la gestión en formato PDF. " & vbNewLine, "")

        Dim CorreoEnvio As New EmailCorreo With {
            .CorreoDestino = CorreoDestino,
            .Asunto = Asunto,
            .Contenido = Contenido
        }
        If chbAdjuntoCartera.IsChecked Then
            Dim Cliente = ClienteGestion.Tercero
            ' The statement is limited to this client, which is used as both the lower and the
            ' upper bound. It is built from ListaSaldos, which the caller must supply; its rows give the CxC or CxP kind.
            Dim Reporte As DevExpress.XtraReports.UI.XtraReport =
                Await Task.Run(Function() ReportControllerContabilidad.GetRptCuentaCPEstadoCartera(Parametros.GetReportSesion, True, True, False, False, "", "", Cliente, Cliente, ListaSaldos, ListaSaldos.FirstOrDefault()?.Detalla))
            ' For client 123 the file is named "CarteraCliente - 123 .pdf".
            Dim nombreArchivo = $"CarteraCliente - {Cliente} .pdf"
            Dim memoryStream As New System.IO.MemoryStream()
            ' The report is rendered into memory and its bytes are copied into the attachment, so
            ' no file is written to disk.
            Reporte.ExportToPdf(memoryStream, Nothing)
            Dim fileBytes = memoryStream.ToArray()
            CorreoEnvio.Adjuntos.Add(New EmailAdjunto With {.Nombre = nombreArchivo, .Archivo = fileBytes})
        End If
        PeldenixCargando.SetCargando(Me, "Enviando Correo Electronico")
        ' This call is synchronous on the UI thread, so the window waits until the mail service
        ' answers.
        Dim ResCorreo As ApiResponse = ApiGeneral.EnviarCorreo(CorreoEnvio)
        PeldenixCargando.RemoveCargando(Me)
        If ResCorreo.Resultado = ApiEstado.OK Then
            PeldenixMensaje.Mostrar("Correo Electronico enviado correctamente", "OK", MessageBoxButton.OK)
        Else
            PeldenixMensaje.Mostrar(ResCorreo.DetalleTexto, "Error al enviar el correo", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

End Class
