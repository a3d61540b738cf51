' Gathers the company parameters typed into the form into the shared EmpresaActual object, sends
' them to the security service for saving, and on success reloads the form, the main menu and the
' company observers from the saved result. The same partial class picks the save or clear action
' from the selected tab. It keeps listaCorreosPropositos, a per-purpose list of mail accounts that
' is edited through a dialog and serialized into the company on save. It looks up currencies in
' listaDivisas by number or symbol and previews a number-in-words sample for the currency being
' edited. It also edits withholding matrix rules held in MatrizRetencionActual. EmpresaActual is
' changed in place while collecting, so after a failed save it is rebuilt from
' Parametros.EmpresaIngreso.
Imports VelraRo
Imports BelneLio
Imports PeldenixOffline
Imports DevExpress.Xpf.Grid
Imports DevExpress.Xpf.Core
Imports DevExpress.Xpf.Editors
Imports ElreNor
Imports System.Drawing.Text
Imports Newtonsoft.Json

Partial Public Class frmEmpresaParams
    Inherits System.Windows.Controls.UserControl

#Region "Empresa"
    ''' <summary>
    ''' Writes every control value into the existing EmpresaActual instance instead of a new object
    ''' and returns that same instance, so the form's working copy is already changed before the
    ''' save runs. GuardarEmpresa depends on this and rebuilds the copy when the save fails.
    ''' </summary>
    Private Function GetEmpresa() As Empresa
        EmpresaActual.Codigo = txbEmpresa.ValordelControl
        EmpresaActual.Nombre = txbNombreEmpresa.ValordelControl
        ' If neither box is checked, TipoPersona keeps its earlier value. If both are checked, "J"
        ' wins because it is assigned last.
        If chxPersonaNatural.IsChecked Then EmpresaActual.TipoPersona = "N"
        If chxPersonaJuridica.IsChecked Then EmpresaActual.TipoPersona = "J"
        Try
            ' A cleared image (EditValue Nothing) saves no logo. The empty Catch swallows
            ' conversion failures, and then Logo keeps its previous value.
            If imgEmpresa.EditValue Is Nothing OrElse imgEmpresa.EditValue.GetType = GetType(Byte()) Then
                EmpresaActual.Logo = imgEmpresa.EditValue
            Else
                EmpresaActual.Logo = Helpers.toByteArray(imgEmpresa.EditValue)
            End If
        Catch ex As Exception

        End Try
        EmpresaActual.Nit = txbNit.ValordelControl
        EmpresaActual.DigitoVerificacion = txbDv.ValordelControl
        EmpresaActual.Sigla = txbSigla.ValordelControl
        EmpresaActual.Eslogan = txbEslogan.ValordelControl
        EmpresaActual.PaginaWeb = txbPaginaWeb.ValordelControl
        EmpresaActual.Email = txbEmail.ValordelControl

        'Datos de Ubicacion
        EmpresaActual.Direccion = txbDireccion.ValordelControl
        EmpresaActual.Ciudad = txbCiudad.ValordelControl
        EmpresaActual.Telefono1 = txbTelefono1.ValordelControl
        EmpresaActual.Telefono2 = txbTelefono2.ValordelControl
        EmpresaActual.Telefono3 = txbTelefono3.ValordelControl
        EmpresaActual.NumeroFax = txbFax.ValordelControl

        'Datos  de Gerente
        EmpresaActual.NombreGerente = txbNombreGerente.ValordelControl
        EmpresaActual.DocGerente = txbIdGerente.ValordelControl
        EmpresaActual.LugarExpedicionGerente = txbExpedidaGerente.ValordelControl
        EmpresaActual.CargoGerente = txbCargoGerente.ValordelControl

        'Datos del Contador
        EmpresaActual.NombreContador = txbNombreContador.ValordelControl
        EmpresaActual.DocContador = txbIdContador.ValordelControl
        EmpresaActual.LugarExpedicionContador = txbExpedidaContador.ValordelControl
        EmpresaActual.TpContador = txbTpContador.ValordelControl
        EmpresaActual.CargoContador = txbCargoContador.ValordelControl

        'Datos del Revisor Fiscal
        EmpresaActual.NomRf = txbNombreRevisorFiscal.ValordelControl
        EmpresaActual.IdRf = txbIdRevisorFiscal.ValordelControl
        EmpresaActual.LugarExpRf = txbExpedidaFiscal.ValordelControl
        EmpresaActual.TpRf = txbTPRevisorFiscal.ValordelControl
        EmpresaActual.CargoRevisor = txbCargoRevisorFiscal.ValordelControl

        'Datos Escritura y Camara de Comerio
        EmpresaActual.NummeroEscritura = txbEscritura.ValordelControl
        EmpresaActual.FechaEscritura = txbFechaEscritura.ValordelControl
        'Plan Peldenix
        Integer.TryParse(txbPlanAsignado.ValordelControl, EmpresaActual.PlanAsignado)
        ' Outside cloud mode the license field is not read, so LicenciaPeldenix keeps whatever
        ' value it already had.
        If Helper.CloudModoActivo Then EmpresaActual.LicenciaPeldenix = txbLicenciaPeldenix.ValordelControl
        EmpresaActual.Pcompresion = txbPorcCompresion.ValordelControl
        ' The selected item comes from the installed-font list that CargarFuentesComno loads, and
        ' it is Nothing when no font is chosen.
        EmpresaActual.FuenteDefault = cbxFuentes.SelectedItem
        'Empresa
        EmpresaActual.CuentaUtilidad = txbCuentaUtilidad.ValordelControl
        EmpresaActual.CuentaPerdida = txbCuentaPerdida.ValordelControl
        EmpresaActual.CuentaCierre = txbCuentaCierre.ValordelControl
        EmpresaActual.CuentaORI = txbCuentaOri.ValordelControl
        ' UMA is forced to True on every collection, whatever was loaded before.
        EmpresaActual.UMA = True
        EmpresaActual.ActividadEco = txbActividadEconomica.ValordelControl
        EmpresaActual.ClasificacionIVA = cbxClasificacion.SelectedValue
        EmpresaActual.ResponsableIVA = txbResponsableIva.ValordelControl
        EmpresaActual.RetieneRenta = txbRetieneImpRenta.ValordelControl
        EmpresaActual.RetieneICA = txbReteIca.ValordelControl
        EmpresaActual.RetieneIVA = txbRetieneIva.ValordelControl
        EmpresaActual.AutoRetFte = txbEsAutoretenedor.ValordelControl
        EmpresaActual.NumResFte = txbNumResolucion.ValordelControl
        ' A year of 1991 or earlier, which includes the default Date of year 1 for an empty
        ' picker, counts as no resolution date and is stored as Nothing. Later dates are stored as
        ' day-first text in the dd/MM/yyyy pattern.
        Dim fechaResolucion As Date = dtpFechaResolucion.ValordelControl
        If fechaResolucion.Year > 1991 Then
            EmpresaActual.FechaResFte = fechaResolucion.ToString("dd/MM/yyyy")
        Else
            EmpresaActual.FechaResFte = Nothing
        End If
        EmpresaActual.AutoRetICA = txbAutoReteIca.ValordelControl
        EmpresaActual.DireccionDIAN = txbGeneradaDireccionDIAN.ValordelControl
        EmpresaActual.RespDIAN = txbResponsabilidadDian.ValordelControl
        EmpresaActual.ResponsableImpoconsumo = txbResponsableImpoconsumo.ValordelControl

        'Datos de Correo
        EmpresaActual.FormatoEmail = txbFormatoEmail.ValordelControl
        EmpresaActual.EmailCorreoDesde = txbCorreoDesde.ValordelControl
        EmpresaActual.EmailClaveCorreoDesde = txbClaveCorreoDesde.ValordelControl
        EmpresaActual.EmailNombreCorreoDesde = txbNombreCorreoDesde.ValordelControl
        EmpresaActual.EmailSmtpUrl = txbSmtpUrl.ValordelControl
        EmpresaActual.EmailSmtpPuerto = txbSmtpPuerto.ValordelControl
        EmpresaActual.EmailUsarSSL = chbUsaSsl.IsChecked

        ' Correos por propósito
        EmpresaActual.CorreosPropositos = EmpresaCorreo.SerializarLista(listaCorreosPropositos)

        Return EmpresaActual
    End Function

    ''' <summary>
    ''' Fills the font combo with the names of the font families installed on the machine, which is
    ''' where FuenteDefault gets its choice.
    ''' </summary>
    Private Sub CargarFuentesComno()
        Dim lista As New List(Of String)
        Dim fuentes As New InstalledFontCollection()
        For Each fuente As System.Drawing.FontFamily In fuentes.Families
            lista.Add(fuente.Name)
        Next
        cbxFuentes.ItemsSource = lista
    End Sub


    ''' <summary>
    ''' Any tab other than offices or currency saves the company itself, so each company data tab
    ''' shares one save path.
    ''' </summary>
    Private Sub BtnGuardar_Click(sender As Object, e As Windows.RoutedEventArgs)
        Dim tabSeleccionada As DXTabItem = xTabControlEmpresa.SelectedItem
        If tabSeleccionada.Name = tabOficinasSucursales.Name Then
            GuardarOficina()
        ElseIf tabSeleccionada.Name = tabConfiguracionMoneda.Name Then
            GuardarDivisa()
        Else
            GuardarEmpresa()
        End If
    End Sub
    Private Sub GuardarEmpresa()
        Dim empresaParams = GetEmpresa()
        If IsNothing(empresaParams) Then Return
        ' The loading overlay covers the service call, which runs on the UI thread, and is removed
        ' before the result is checked.
        PeldenixCargando.SetCargando(Me, "Guardando Datos...")
        Dim responseParams = Seguridad.Seguridad.GuardarEmpresa(empresaParams)
        PeldenixCargando.RemoveCargando(Me)
        ' Item1 carries the status and the message, and Item2 carries the company as the service
        ' returned it.
        If responseParams.Item1.Resultado = ApiEstado.OK Then
            PeldenixMensaje.Mostrar("Empresa guardada correctamente", "OK")
            If Not IsNothing(responseParams.Item2) Then
                Parametros.EmpresaIngreso = responseParams.Item2
                ' The serialize and deserialize round trip makes an independent copy, so later
                ' edits to EmpresaActual do not change Parametros.EmpresaIngreso.
                EmpresaActual = JsonConvert.DeserializeObject(Of Empresa)(JsonConvert.SerializeObject(Parametros.EmpresaIngreso))
                SetEmpresa(EmpresaActual)
                frmPrincipal.MenuPrincipalActual.MostrarDatosIngreso(True)
                Observable.Notify(TiposEventosObservables.ActualizarEmpresas)
            End If
        Else
            'Se devuelve el estado actual del objeto
            PeldenixMensaje.Mostrar(responseParams.Item1.DetalleTexto, "ERROR")
            ' Throws away the rejected edits held in EmpresaActual and restores the last accepted
            ' company. The controls still show what the user typed.
            EmpresaActual = JsonConvert.DeserializeObject(Of Empresa)(JsonConvert.SerializeObject(Parametros.EmpresaIngreso))
        End If
    End Sub

#Region "Cuentas de Correo por Proposito"

    ''' <summary>
    ''' Clearing the source first makes the grid pick up a change even though the same list instance
    ''' is assigned again.
    ''' </summary>
    Private Sub RefrescarGridCorreos()
        gridCorreosPropositos.Datos = Nothing
        gridCorreosPropositos.Datos = listaCorreosPropositos
    End Sub

    Private Sub BtnAgregarCorreo_Click(sender As Object, e As Windows.RoutedEventArgs)
        ' Each purpose may have only one account. When the count of accounts reaches the count of
        ' available purposes, nothing is added. For example, 3 purposes and 3 accounts show the
        ' message.
        Dim ocupados As List(Of String) = listaCorreosPropositos.Select(Function(c) c.Proposito).ToList()
        If ocupados.Count >= EmpresaCorreoProposito.Disponibles.Count Then
            PeldenixMensaje.Mostrar("Ya hay una cuenta para cada propósito disponible.", "Mensaje", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Asterisk)
            Return
        End If

        ' Hands the dialog the purposes already in use.
        Dim ventana As New frmEmpresaCorreoEdit With {
            .PropositosOcupados = ocupados
        }

        ' A Nothing result from the window is taken as a cancel, and the list is left unchanged.
        If IsNothing(PeldenixVentana.Mostrar(ventana, "Agregar Cuenta de Correo", Me, 0, 0, False, False, 0.0, Windows.SizeToContent.Manual, 0D, 0D, 0D)) Then Return

        If Not ventana.CorreoEditado Is Nothing Then
            listaCorreosPropositos.Add(ventana.CorreoEditado)
            RefrescarGridCorreos()
        End If
    End Sub

    Private Sub EditarCorreoSeleccionado()
        Dim seleccionado As EmpresaCorreo = TryCast(gridCorreosPropositos.ItemSeleccionado, EmpresaCorreo)
        If seleccionado Is Nothing Then Return

        ' The dialog edits a field-by-field copy, so cancelling leaves the selected account
        ' untouched. The list entry is replaced only after the dialog confirms.
        Dim correoOriginal As New EmpresaCorreo With {
            .Proposito = seleccionado.Proposito,
            .CorreoDesde = seleccionado.CorreoDesde,
            .ClaveCorreoDesde = seleccionado.ClaveCorreoDesde,
            .NombreCorreoDesde = seleccionado.NombreCorreoDesde,
            .SmtpUrl = seleccionado.SmtpUrl,
            .SmtpPuerto = seleccionado.SmtpPuerto,
            .UsarSSL = seleccionado.UsarSSL
        }

        Dim ventana As New frmEmpresaCorreoEdit With {
            .CorreoEditado = correoOriginal
        }

        If IsNothing(PeldenixVentana.Mostrar(ventana, "Editar Cuenta de Correo", Me, 0, 0, False, False, 0.0, Windows.SizeToContent.Manual, 0D, 0D, 0D)) Then Return

        If ventana.CorreoEditado IsNot Nothing Then
            ' If the selected item is no longer found, IndexOf returns -1 and the list is not
            ' changed, but the grid is still refreshed.
            Dim idx As Integer = listaCorreosPropositos.IndexOf(seleccionado)
            If idx >= 0 Then listaCorreosPropositos(idx) = ventana.CorreoEditado
            RefrescarGridCorreos()
        End If
    End Sub

    Private Sub EliminarCorreoSeleccionado()
        Dim seleccionado As EmpresaCorreo = TryCast(gridCorreosPropositos.ItemSeleccionado, EmpresaCorreo)
        If seleccionado Is Nothing Then Return

        ' The account is removed only when the user answers Yes, and the prompt names its purpose.
        If PeldenixMensaje.Mostrar(
           $"¿Eliminar la cuenta de correo de '{seleccionado.PropositoNombre}'?",
           "Confirmar",
           Windows.MessageBoxButton.YesNo,
           Windows.MessageBoxImage.Question) = Windows.MessageBoxResult.Yes Then

            listaCorreosPropositos.Remove(seleccionado)
            RefrescarGridCorreos()
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Only the currency and offices tabs have a clear action, and they are matched by literal
    ''' control names. On the company tabs this button does nothing.
    ''' </summary>
    Private Sub BtnLimpiar_Click(sender As Object, e As Windows.RoutedEventArgs)
        Dim tabSeleccionada As DXTabItem = xTabControlEmpresa.SelectedItem
        Select Case tabSeleccionada.Name
            Case "tabConfiguracionMoneda"
                LimpiarTabMoneda()
            Case "tabOficinasSucursales"
                LimpiarTabOficinas()
        End Select
    End Sub
    ''' <summary>
    ''' Reloads the controls from EmpresaActual. After a failed save this shows the last accepted
    ''' company, because GuardarEmpresa has already restored it.
    ''' </summary>
    Private Sub BtnDeshacer_Click(sender As Object, e As Windows.RoutedEventArgs)
        SetEmpresa(EmpresaActual)
    End Sub
    ''' <summary>
    ''' Converts the main address into the DIAN format. The result goes into the field that
    ''' GetEmpresa saves as DireccionDIAN.
    ''' </summary>
    Private Sub BtnGenerarDireccionDIAN_Click(sender As Object, e As Windows.RoutedEventArgs)
        Dim direccion = txbDireccionPrincipal.ValordelControl
        txbGeneradaDireccionDIAN.ValordelControl = Helpers.ConvertirDireccionMediosMagneticosDIAN(direccion)
    End Sub
    Private Sub GridOficinasEmpresa_SeleccionaItem(sender As Object, e As EventArgs)
        ' Once an existing office is loaded, its code field is locked so the office key cannot be
        ' changed while it is being edited.
        If Not IsNothing(gridOficinasEmpresa.ItemSeleccionado) Then SetOficina(gridOficinasEmpresa.ItemSeleccionado) : txbCodOficina.SoloLectura = True
    End Sub
    Private Sub GridDivisa_SeleccionaItem(sender As Object, e As EventArgs)
        Dim divisaSelecccionada As Divisa = gridDivisa.ItemSeleccionado
        If Not IsNothing(divisaSelecccionada) Then SetDivisa(divisaSelecccionada)
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As Windows.RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
    ''' <summary>
    ''' Enter only moves focus to the save button and does not click it. The three handlers below do
    ''' the same.
    ''' </summary>
    Private Sub TxbPlanAsignado_PresionaTecla(sender As Object, e As Windows.Input.KeyEventArgs)
        If e.Key = Windows.Input.Key.Enter Then Helpers.EnfocarControlAsync(btnGuardar)
    End Sub
    Private Sub TxbCuentaOri_PresionaTecla(sender As Object, e As Windows.Input.KeyEventArgs)
        If e.Key = Windows.Input.Key.Enter Then Helpers.EnfocarControlAsync(btnGuardar)
    End Sub
    Private Sub TxbDetalleComercialOficina_PresionaTecla(sender As Object, e As Windows.Input.KeyEventArgs)
        If e.Key = Windows.Input.Key.Enter Then Helpers.EnfocarControlAsync(btnGuardar)
    End Sub
    Private Sub txbComplemento_PresionaTecla(sender As Object, e As Windows.Input.KeyEventArgs)
        If e.Key = Windows.Input.Key.Enter Then Helpers.EnfocarControlAsync(btnGuardar)
    End Sub

    Private Sub BtnAdjuntos_Click(sender As Object, e As Windows.RoutedEventArgs)
        ' Attachments open only for a company with a positive code.
        If Not IsNothing(EmpresaActual) AndAlso EmpresaActual.Codigo > 0 Then
            PeldenixVentana.Mostrar(New frmEmpresaAdjuntos, "Adjuntos de la Empresa", Me, 700, 1100, False, False, 0.0, Windows.SizeToContent.Manual, 0D, 0D, 0D)
        End If
    End Sub

    Private Sub TxbNumeroMoneda_SaleControl(sender As Object, e As EventArgs)
        Dim numeroMoneda = txbNumeroMoneda.ValordelControl
        If Not String.IsNullOrWhiteSpace(numeroMoneda) Then
            ' Matches by the end of the number's text. For example, typing "70" matches both 170
            ' and 970, and the first match in listaDivisas order is loaded.
            Dim divisasFiltradas As List(Of Divisa) = listaDivisas.Where(Function(p) p.Numero.ToString.EndsWith(numeroMoneda)).ToList()
            If divisasFiltradas.Count > 0 Then DivisaActual = divisasFiltradas(0) : SetDivisa(DivisaActual)
        End If
    End Sub
    Private Sub TxbCodigoMoneda_SaleControl(sender As Object, e As EventArgs)
        Dim strMoneda As String = txbCodigoMoneda.ValordelControl
        If Not String.IsNullOrWhiteSpace(strMoneda) Then
            ' The symbol comparison ignores case and surrounding spaces, so " usd" matches "USD".
            ' The first match is loaded.
            Dim divisasFiltradas As List(Of Divisa) = listaDivisas.Where(Function(p) p.Simbolo.ToUpper.Trim = strMoneda.ToUpper.Trim).ToList()
            If divisasFiltradas.Count > 0 Then DivisaActual = divisasFiltradas(0) : SetDivisa(DivisaActual)
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the number-in-words preview from the currency fields currently on screen. Any
    ''' failure, such as non-numeric sample text, is swallowed, and the preview keeps its last text.
    ''' </summary>
    Private Sub TextoEjemplo()
        Try
            'Creamos una empresa de pruebas con la moneda para evitar actualizar la que está seteada actualmente
            Dim listaMonedas As New List(Of Moneda)
            Dim moneda As New Moneda With {
                .Numero = txbNumeroMoneda.ValordelControl,
                .NombreLocal = txbNombreLocal.ValordelControl,
                .NombreCentavo = txbNombreCentavos.ValordelControl,
                .CentavosLetras = txbCentavosEnLetras.ValordelControl,
                .ComplementoMoneda = txbComplemento.ValordelControl
            }
            listaMonedas.Add(moneda)
            Dim empresaPrueba As New Empresa With {
                .ObjetoMoneda = listaMonedas
            }
            ' These implicit conversions throw on non-numeric input, and the surrounding Catch
            ' absorbs that.
            Dim valor As Decimal = txbEjemploFormato.ValordelControl
            Dim numero As Integer = txbNumeroMoneda.ValordelControl
            ' The currency number tells NumEnLetras which entry of the test company's currency
            ' list to use when spelling out the value.
            txbTextoEjemploFormato.ValordelControl = NumeroALetras.NumEnLetras(valor, empresaPrueba, numero)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub txbNombreLocal_CambioTexto(sender As Object, e As EditValueChangedEventArgs)
        TextoEjemplo()
    End Sub

    Private Sub txbNombreCentavos_CambioTexto(sender As Object, e As EditValueChangedEventArgs)
        TextoEjemplo()
    End Sub

    Private Sub txbComplemento_CambioTexto(sender As Object, e As EditValueChangedEventArgs)
        TextoEjemplo()
    End Sub

    Private Sub txbCentavosEnLetras_ComboSelectionChanged(sender As Object, e As Windows.Controls.SelectionChangedEventArgs)
        TextoEjemplo()
    End Sub

    Private Sub txbEjemploFormato_CambioTexto(sender As Object, e As EditValueChangedEventArgs)
        ' The sample value refreshes the preview only after a currency has been loaded into
        ' DivisaActual.
        If Not IsNothing(DivisaActual) Then TextoEjemplo()
    End Sub

    Private Sub btnEstadisticas_Click(sender As Object, e As Windows.RoutedEventArgs)
        Dim frm As New frmPlanPeldenixDetalles()
        Dim menu As New PeldenixMenu()
        menu.CodInstanciaActual = New Random().NextDouble().ToString
        ' The relative pack URI points to an icon compiled as a resource into the AlbeNor
        ' assembly.
        Dim icono As Windows.Media.ImageSource = New Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Graficar_20x20.png", UriKind.Relative))
        frmPrincipal.AbrirFormularioEnTab(frm, "Detalles Plan Peldenix", icono, Nothing)
    End Sub

    Private Sub btnRegion_Click(sender As Object, e As Windows.RoutedEventArgs)
        Try
            ' The overlay is removed on both success and failure, but a failure shows no message
            ' to the user.
            PeldenixCargando.SetCargando(Me, "Cambiando Region del Sistema")
            Helper.SetSystemCulture()
            PeldenixCargando.RemoveCargando(Me)
            PeldenixMensaje.Mostrar("Revise que los cambios de region se aplicaran correctamente al sistema")
        Catch ex As Exception
            PeldenixCargando.RemoveCargando(Me)
        End Try
    End Sub

    ''' <summary>
    ''' Each column binds to the MatrizRetencion property named in Dato. The attribute combo is
    ''' filled from the same attribute list the rules use.
    ''' </summary>
    Private Sub CrearGrillaMatrizRetencion()
        Dim listaColumnas As New ListaColumnaGrilla
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Codigo", .AlineacionHeader = Windows.HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto, .Alineacion = Windows.HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "TipoRetencion", .Titulo = "Tipo", .AlineacionHeader = Windows.HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto, .Alineacion = Windows.HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "NombreTipo", .Titulo = "Tipo de Retención", .AlineacionHeader = Windows.HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "NombreAtributo", .Titulo = "Se excluye el tercero que", .AlineacionHeader = Windows.HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True})
        gridMatrizRetencion.Columnas = listaColumnas

        ' Cargar ComboBox de Atributos
        txbAtributoMatriz.ListaDatos = AtributoTerceroHelper.ListaAtributos()
    End Sub
    Private Sub SetMatrizRetencion(regla As MatrizRetencion)
        txbTipoRetencionMatriz.ValordelControl = regla.TipoRetencion
        txbAtributoMatriz.ValordelControl = regla.Atributo
    End Sub
    ''' <summary>
    ''' For each field, the selected combo item's Codigo is used first. Otherwise the typed text is
    ''' parsed, and text that is not numeric stores 0.
    ''' </summary>
    Private Function GetMatrizRetencion() As MatrizRetencion
        Dim tipoSeleccionado As RetencionTipos = txbTipoRetencionMatriz.ItemSeleccionado
        If Not tipoSeleccionado Is Nothing Then
            MatrizRetencionActual.TipoRetencion = tipoSeleccionado.Codigo
        Else
            Integer.TryParse(txbTipoRetencionMatriz.ValordelControl, MatrizRetencionActual.TipoRetencion)
        End If

        Dim atributoSeleccionado As AtributoTerceroItem = txbAtributoMatriz.ItemSeleccionado
        If Not atributoSeleccionado Is Nothing Then
            MatrizRetencionActual.Atributo = atributoSeleccionado.Codigo
        Else
            Integer.TryParse(txbAtributoMatriz.ValordelControl, MatrizRetencionActual.Atributo)
        End If

        Return MatrizRetencionActual
    End Function
    ''' <summary>
    ''' Replacing the object means the next GetMatrizRetencion fills a fresh rule instead of the one
    ''' last picked from the grid.
    ''' </summary>
    Private Sub LimpiarMatrizRetencion()
        txbTipoRetencionMatriz.ValordelControl = ""
        txbAtributoMatriz.ValordelControl = ""
        MatrizRetencionActual = New MatrizRetencion
    End Sub
    Private Sub BtnAgregarMatrizRetencion_Click(sender As Object, e As Windows.RoutedEventArgs)
        GuardarMatrizRetencion()
    End Sub
    Private Sub GridMatrizRetencion_SeleccionaItem(sender As Object, e As EventArgs)
        Dim matrizSeleccionada As MatrizRetencion = gridMatrizRetencion.ItemSeleccionado
        If Not IsNothing(matrizSeleccionada) Then
            ' The grid's own object becomes the current rule, so GetMatrizRetencion writes
            ' straight into the item the grid shows.
            MatrizRetencionActual = matrizSeleccionada
            SetMatrizRetencion(MatrizRetencionActual)
        End If
    End Sub

#End Region

End Class
