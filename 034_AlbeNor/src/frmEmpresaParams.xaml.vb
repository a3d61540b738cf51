' Code-behind for a company settings screen with tabs for general data, other parameters, offices,
' taxes, currency and mail. The Set methods copy an entity (company, office or currency) into the
' form's controls and remember it in a current-object field. The matching Get methods write the
' controls back into that same instance and return it. The Limpiar methods blank a tab, unlock its
' key field and replace the current object with a new empty one, so the next Get fills a fresh
' record. The two grids are built from column lists whose Dato names are the properties each row
' object must expose.
Imports DevExpress.Xpf.Printing
Imports DevExpress.XtraPrinting
Imports System.Drawing.Printing
Imports Microsoft.Win32
Imports VelraRo
Imports MelnoLia
Imports DevExpress.Xpf.Core
Imports MaterialDesignThemes.Wpf
Imports SolvoTra
Imports Newtonsoft.Json
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging
Imports System.Drawing.Imaging

Partial Public Class frmEmpresaParams
    Inherits UserControl

#Region "EmpresaDivisa"

    ''' <summary>
    ''' Configura la grilla que muestra información total de divisa
    ''' </summary>
    Private Sub CrearGrillaDivisa()

        ' Each column's Dato is the row property it binds to, so these names must match the
        ' currency objects placed in the grid.
        Dim col As New ListaColumnaGrilla

        col.Add(New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Left, .Alineacion = HorizontalAlignment.Left})
        ' AutoAncho lets the name column take the remaining width, since it is the only auto-sized
        ' column here.
        col.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre Divisa", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Left, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        col.Add(New ColumnaGrilla With {.Dato = "Simbolo", .Titulo = "Simbolo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Left, .Alineacion = HorizontalAlignment.Left})
        col.Add(New ColumnaGrilla With {.Dato = "Unidad", .Titulo = "Unidad", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Left, .Alineacion = HorizontalAlignment.Left})
        ' TipoDatoGrilla.Booleano renders Vigente as a check value rather than text.
        col.Add(New ColumnaGrilla With {.Dato = "Vigente", .Titulo = "Vigente", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Left, .Alineacion = HorizontalAlignment.Left})

        gridDivisa.Columnas = col

    End Sub
#End Region

#Region "CORREOS ELECTRONICOS"
    Private Sub CrearGrillaCorreos()

        ' Columns of fixed width, with the sender address column auto-sized to fill the rest.
        Dim col As New ListaColumnaGrilla

        col.Add(New ColumnaGrilla With {.Dato = "PropositoNombre", .Titulo = "Usar en", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 130, .AlineacionHeader = HorizontalAlignment.Left})
        col.Add(New ColumnaGrilla With {.Dato = "CorreoDesde", .Titulo = "Correo Desde", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True, .AlineacionHeader = HorizontalAlignment.Left})
        col.Add(New ColumnaGrilla With {.Dato = "SmtpUrl", .Titulo = "Smtp Url", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 160, .AlineacionHeader = HorizontalAlignment.Left})
        col.Add(New ColumnaGrilla With {.Dato = "SmtpPuerto", .Titulo = "Puerto", .TipoDato = TipoDatoGrilla.Numero, .Ancho = 70, .Alineacion = HorizontalAlignment.Center})
        col.Add(New ColumnaGrilla With {.Dato = "UsarSSL", .Titulo = "SSL", .TipoDato = TipoDatoGrilla.Booleano, .Ancho = 50, .Alineacion = HorizontalAlignment.Center})
        ' The button lambdas ignore sender and event args, so what gets edited or deleted depends
        ' entirely on what EditarCorreoSeleccionado and EliminarCorreoSeleccionado pick.
        col.Add(New ColumnaGrilla With {.TipoDato = TipoDatoGrilla.Boton, .Titulo = "Editar", .Ancho = 60, .Alineacion = HorizontalAlignment.Center,
                                .IconoBoton = PackIconKind.Edit,
                                .ClickEvento = New RoutedEventHandler(Sub() EditarCorreoSeleccionado())})
        col.Add(New ColumnaGrilla With {.TipoDato = TipoDatoGrilla.Boton, .Titulo = "Eliminar", .Ancho = 65, .Alineacion = HorizontalAlignment.Center,
                                .IconoBoton = PackIconKind.DeleteOutline,
                                .ClickEvento = New RoutedEventHandler(Sub() EliminarCorreoSeleccionado())})

        ' Assigning the whole list at once replaces any columns the grid had before.
        gridCorreosPropositos.Columnas = col

    End Sub

#End Region

    ''' <summary>
    ''' Mirrors the compression slider into its text box as a whole number.
    ''' </summary>
    Private Sub Slider_ValueChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Double))
        ' Convert.ToInt32 rounds halves to the nearest even integer, so 42.5 shows 42 and 43.5
        ' shows 44.
        txbPorcCompresion.ValordelControl = Convert.ToInt32(sliderPorcentaje.Value)
    End Sub


    ''' <summary>
    ''' On leaving the office code box, loads the office with that code if it is known. Blank input
    ''' leaves code 0 and does nothing.
    ''' </summary>
    Private Sub TxbCodOficina_SaleControl(sender As Object, e As EventArgs)
        Dim codigoOficina As Integer = 0
        If Not String.IsNullOrWhiteSpace(txbCodOficina.ValordelControl) Then codigoOficina = Convert.ToInt32(txbCodOficina.ValordelControl)
        If Not codigoOficina = 0 Then
            ' With offices loaded, a code that matches none leaves the form as it is. For example,
            ' typing 5 when office 5 is in the list loads it through SetOficina.
            If listaOficinasEmpresa.Count > 0 Then
                Dim result = listaOficinasEmpresa.Where(Function(f) f.Codigo = codigoOficina).ToList()
                If result.Count > 0 Then
                    OficinaActual = result(0)
                    SetOficina(OficinaActual)
                End If
            Else
                ' With no offices loaded, the tab is cleared for a new record. The typed code is
                ' put back afterwards because LimpiarTabOficinas blanks it.
                LimpiarTabOficinas()
                txbCodOficina.ValordelControl = codigoOficina
            End If
        End If

    End Sub

    ''' <summary>
    ''' Adjusts the Undo and Clear buttons and the focused field to the newly selected tab.
    ''' </summary>
    Private Sub XTabControlEmpresa_SelectionChanged(sender As Object, e As TabControlSelectionChangedEventArgs) Handles xTabControlEmpresa.SelectionChanged
        Dim Tab As DXTabItem
        Tab = xTabControlEmpresa.SelectedItem
        ' The handler does nothing until btnGuardar has been assigned, so selection changes before
        ' the controls exist are ignored.
        If Not IsNothing(btnGuardar) Then
            Select Case Tab.Name
                Case tabDatosGenerales.Name
                    btnDeshacer.Visibility = Visibility.Visible
                    btnLimpiar.Visibility = Visibility.Collapsed
                    txbNit.Enfocar()
                Case tabOtrosParametros.Name
                    btnDeshacer.Visibility = Visibility.Visible
                    btnLimpiar.Visibility = Visibility.Collapsed
                    txbCuentaUtilidad.Enfocar()
                Case tabOficinasSucursales.Name
                    ' Undo is hidden only on the offices tab. Clear is shown only on the offices
                    ' and currency tabs.
                    btnDeshacer.Visibility = Visibility.Collapsed
                    btnLimpiar.Visibility = Visibility.Visible
                    txbCodOficina.Enfocar()
                Case tabImpuestos.Name
                    btnDeshacer.Visibility = Visibility.Visible
                    btnLimpiar.Visibility = Visibility.Collapsed
                    txbActividadEconomica.Enfocar()
                Case tabConfiguracionMoneda.Name
                    btnDeshacer.Visibility = Visibility.Visible
                    btnLimpiar.Visibility = Visibility.Visible
                    txbNumeroMoneda.Enfocar()
                ' The mail tab sets the buttons but moves focus nowhere.
                Case tabOpcionesCorreo.Name
                    btnDeshacer.Visibility = Visibility.Visible
                    btnLimpiar.Visibility = Visibility.Collapsed
            End Select


        End If

    End Sub

    ''' <summary>
    ''' Resets the office tab for a new entry. This pairs with SetOficina, which locks the code
    ''' field.
    ''' </summary>
    Private Sub LimpiarTabOficinas()
        txbCodOficina.ValordelControl = Nothing
        txbNombreOficina.ValordelControl = ""
        txbCiudadOficina.ValordelControl = ""
        txbFechaOficina.ValordelControl = ""
        txbDireccionOficina.ValordelControl = ""
        txbTel1Oficina.ValordelControl = ""
        txbTel2Oficina.ValordelControl = ""
        txbFaxOficina.ValordelControl = ""
        txbResponsableOficina.ValordelControl = ""
        txbNombreComercialOficina.ValordelControl = ""
        txbDetalleComercialOficina.ValordelControl = ""
        chxUsaLogoOficina.IsChecked = False
        cbxEstadoOficina.SelectedItem = Nothing
        ' The code is editable again only here, so a new office can be given its key.
        txbCodOficina.SoloLectura = False
        imgOficina.Source = Nothing
        txbCodOficina.Enfocar()

        ' A fresh Oficina means the next GetOficina fills a new object instead of overwriting the
        ' one loaded last.
        OficinaActual = New Oficina
    End Sub

    ''' <summary>
    ''' Resets the currency tab and unlocks both the number and the code field for a new currency.
    ''' </summary>
    Private Sub LimpiarTabMoneda()
        txbNumeroMoneda.ValordelControl = Nothing
        txbCodigoMoneda.ValordelControl = ""
        txbCodigoMoneda.SoloLectura = False
        txbNumeroMoneda.SoloLectura = False
        txbNombreMoneda.ValordelControl = ""
        txbSimboloMoneda.ValordelControl = ""
        txbNombreCentavos.ValordelControl = ""
        txbCuentaIngresosMoneda.ValordelControl = ""
        txbCuentaEgresosMoneda.ValordelControl = ""
        cbxEstadoDivisa.SelectedItem = Nothing

        txbNombreLocal.ValordelControl = ""
        txbCentavosEnLetras.ValordelControl = ""
        txbComplemento.ValordelControl = ""
        txbFormatoMoneda.ValordelControl = ""

        ' As with offices, a new Divisa keeps later edits off the previously loaded instance.
        DivisaActual = New BelneLio.Divisa
    End Sub

    ''' <summary>
    ''' Writes the currency controls into the DivisaActual instance and returns that same object,
    ''' not a copy.
    ''' </summary>
    Private Function GetDivisa() As BelneLio.Divisa
        Dim numeroMoneda As String = txbNumeroMoneda.ValordelControl
        ' VB passes the property ByRef by copying in and back out, so text that does not parse
        ' sets Numero to 0.
        Int32.TryParse(numeroMoneda, DivisaActual.Numero)
        DivisaActual.Nombre = txbNombreMoneda.ValordelControl
        DivisaActual.Simbolo = txbSimboloMoneda.ValordelControl
        DivisaActual.Codigo = txbCodigoMoneda.ValordelControl
        DivisaActual.NombreCentavo = txbNombreCentavos.ValordelControl
        DivisaActual.CuentaIngresos = txbCuentaIngresosMoneda.ValordelControl
        DivisaActual.CuentaEgresos = txbCuentaEgresosMoneda.ValordelControl
        DivisaActual.Vigente = cbxEstadoDivisa.SelectedValue

        DivisaActual.NombreLocal = txbNombreLocal.ValordelControl
        DivisaActual.CentavosLetras = txbCentavosEnLetras.SelectedValue
        DivisaActual.Formato = txbFormatoMoneda.ValordelControl
        DivisaActual.ComplementoMoneda = txbComplemento.ValordelControl


        Return DivisaActual
    End Function

    ''' <summary>
    ''' Loads a currency into the controls and locks its number so the key cannot be changed while
    ''' editing. The code field is not locked here.
    ''' </summary>
    Private Sub SetDivisa(DivisaA As BelneLio.Divisa)
        DivisaActual = DivisaA

        txbNumeroMoneda.ValordelControl = DivisaActual.Numero
        txbNumeroMoneda.SoloLectura = True
        txbNombreMoneda.ValordelControl = DivisaActual.Nombre
        txbSimboloMoneda.ValordelControl = DivisaActual.Simbolo
        txbCodigoMoneda.ValordelControl = DivisaActual.Codigo
        txbNombreCentavos.ValordelControl = DivisaActual.NombreCentavo
        txbCuentaIngresosMoneda.ValordelControl = DivisaActual.CuentaIngresos
        txbCuentaEgresosMoneda.ValordelControl = DivisaActual.CuentaEgresos
        cbxEstadoDivisa.SelectedValue = DivisaActual.Vigente

        txbNombreLocal.ValordelControl = DivisaActual.NombreLocal
        txbCentavosEnLetras.SelectedValue = DivisaActual.CentavosLetras
        txbFormatoMoneda.ValordelControl = DivisaActual.Formato
        txbComplemento.ValordelControl = DivisaActual.ComplementoMoneda

    End Sub

    ''' <summary>
    ''' Builds the office record from the controls into OficinaActual. Each field has its own Try,
    ''' so a failed conversion leaves only that property at its previous value and the rest are
    ''' still copied.
    ''' </summary>
    Private Function GetOficina() As Oficina
        Try

            ' EditValue holds a Byte() when an image was loaded as raw bytes, or the BitmapImage
            ' that SetOficina assigns; both are stored as bytes. With no image, LogoOficina is
            ' stored as Nothing.
            If imgOficina.EditValue Is Nothing OrElse imgOficina.EditValue.GetType Is GetType(Byte()) Then
                OficinaActual.LogoOficina = CType(imgOficina.EditValue, Byte())
            Else
                OficinaActual.LogoOficina = Helpers.toByteArray(CType(imgOficina.EditValue, BitmapImage))
            End If

        Catch ex As Exception

        End Try

        Try
            ' The company code comes from the logged-in company in Parametros, not from a control.
            OficinaActual.Empresa = Parametros.EmpresaIngreso.Codigo
        Catch ex As Exception

        End Try

        Try
            OficinaActual.Codigo = txbCodOficina.ValordelControl
        Catch ex As Exception

        End Try

        Try
            OficinaActual.Nombre = txbNombreOficina.ValordelControl
        Catch ex As Exception

        End Try

        Try
            OficinaActual.Ciudad = txbCiudadOficina.ValordelControl
        Catch ex As Exception

        End Try
        Try
            OficinaActual.FechaApertura = txbFechaOficina.ValordelControl
        Catch ex As Exception

        End Try
        Try
            OficinaActual.Direccion = txbDireccionOficina.ValordelControl
        Catch ex As Exception

        End Try
        Try
            OficinaActual.Telefono1 = txbTel1Oficina.ValordelControl
        Catch ex As Exception

        End Try
        Try
            OficinaActual.Telefono2 = txbTel2Oficina.ValordelControl
        Catch ex As Exception

        End Try
        Try
            OficinaActual.NumeroFax = txbFaxOficina.ValordelControl
        Catch ex As Exception

        End Try
        Try
            OficinaActual.Responsable = txbResponsableOficina.ValordelControl
        Catch ex As Exception

        End Try
        Try
            OficinaActual.NombreComercial = txbNombreComercialOficina.ValordelControl
        Catch ex As Exception

        End Try
        Try
            OficinaActual.DetalleComercial = txbDetalleComercialOficina.ValordelControl
        Catch ex As Exception

        End Try
        ' IsChecked is a nullable Boolean, so an indeterminate (Nothing) state falls into the Else
        ' branch and stores False.
        If chxUsaLogoOficina.IsChecked Then
            OficinaActual.UsaLogoEmpresa = True
        Else
            OficinaActual.UsaLogoEmpresa = False
        End If

        OficinaActual.Estado = cbxEstadoOficina.SelectedValue

        ' Reads EmpresaActual, so SetEmpresa must have run before an office is gathered.
        OficinaActual.GuidEmpresa = EmpresaActual.Guid

        ' Returns through the function name, handing back the same OficinaActual instance.
        GetOficina = OficinaActual
    End Function

    ''' <summary>
    ''' Loads an office into the controls and locks its code, so an existing office cannot be
    ''' re-keyed.
    ''' </summary>
    Private Sub SetOficina(OficinaN As Oficina)
        OficinaActual = OficinaN
        txbCodOficina.ValordelControl = OficinaActual.Codigo
        txbNombreOficina.ValordelControl = OficinaActual.Nombre
        txbCiudadOficina.ValordelControl = OficinaActual.Ciudad
        txbFechaOficina.ValordelControl = OficinaActual.FechaApertura
        txbDireccionOficina.ValordelControl = OficinaActual.Direccion
        txbTel1Oficina.ValordelControl = OficinaActual.Telefono1
        txbTel2Oficina.ValordelControl = OficinaActual.Telefono2
        txbFaxOficina.ValordelControl = OficinaActual.NumeroFax
        txbResponsableOficina.ValordelControl = CStr(OficinaActual.Responsable)
        txbNombreComercialOficina.ValordelControl = OficinaActual.NombreComercial
        txbDetalleComercialOficina.ValordelControl = OficinaActual.DetalleComercial
        If OficinaActual.UsaLogoEmpresa = True Then
            chxUsaLogoOficina.IsChecked = True
        Else
            chxUsaLogoOficina.IsChecked = False
        End If

        ' The logo is fetched from the server by office code, not taken from OficinaN.LogoOficina.
        ' GetOficina later turns this BitmapImage into bytes.
        Dim logo As New BitmapImage
        logo.BeginInit()
        ' The rn query value is a random number from 10 to 9998 (Next excludes its upper bound).
        ' It gives each load a distinct URL, so an image cached from an earlier load is not
        ' reused.
        logo.UriSource = New Uri(Api.HttpUrlServidor & "/Media/GetImage.ashx" & "?tipo=" & "oficina" & "&id=" & OficinaN.Codigo & "&token=" & Parametros.TokenApi & "&rn=" & New Random().Next(10, 9999))
        logo.EndInit()
        imgOficina.EditValue = logo
        cbxEstadoOficina.SelectedValue = OficinaActual.Estado
        txbCodOficina.SoloLectura = True

    End Sub
    ''' <summary>
    ''' Shows a company. Only the code and name are always written; the rest is filled only for a
    ''' saved company (code above 0), so a code of 0 leaves the other fields as they were.
    ''' </summary>
    Private Sub SetEmpresa(empresa As Empresa)
        EmpresaActual = empresa

        txbEmpresa.ValordelControl = EmpresaActual.Codigo
        txbNombreEmpresa.ValordelControl = EmpresaActual.Nombre
        If EmpresaActual.Codigo > 0 Then
            ' Any TipoPersona other than N or J leaves both check boxes unchanged.
            Select Case EmpresaActual.TipoPersona
                Case "N"
                    chxPersonaNatural.IsChecked = True
                Case "J"
                    chxPersonaJuridica.IsChecked = True
            End Select

            Dim foto As New BitmapImage

            foto.BeginInit()
            ' The image id is the logged-in company's code from Parametros, not
            ' EmpresaActual.Codigo.
            foto.UriSource = New Uri(Api.HttpUrlServidor & "/Media/GetImage.ashx" & "?tipo=" & "empresa" & "&id=" & Parametros.EmpresaIngreso.Codigo & "&token=" & Parametros.TokenApi & "&rn=" & New Random().Next(10, 9999))
            foto.EndInit()
            imgEmpresa.EditValue = foto

            txbNit.ValordelControl = EmpresaActual.Nit
            txbDv.ValordelControl = EmpresaActual.DigitoVerificacion
            txbSigla.ValordelControl = EmpresaActual.Sigla
            txbEslogan.ValordelControl = EmpresaActual.Eslogan
            txbPaginaWeb.ValordelControl = EmpresaActual.PaginaWeb
            txbEmail.ValordelControl = EmpresaActual.Email
            txbDireccion.ValordelControl = EmpresaActual.Direccion
            txbCiudad.ValordelControl = EmpresaActual.Ciudad
            txbTelefono1.ValordelControl = EmpresaActual.Telefono1
            txbTelefono2.ValordelControl = EmpresaActual.Telefono2
            txbTelefono3.ValordelControl = EmpresaActual.Telefono3
            txbFax.ValordelControl = EmpresaActual.NumeroFax

            txbNombreGerente.ValordelControl = EmpresaActual.NombreGerente
            txbIdGerente.ValordelControl = EmpresaActual.DocGerente
            txbExpedidaGerente.ValordelControl = EmpresaActual.LugarExpedicionGerente
            txbCargoGerente.ValordelControl = EmpresaActual.CargoGerente

            txbNombreContador.ValordelControl = EmpresaActual.NombreContador
            txbIdContador.ValordelControl = EmpresaActual.DocContador
            txbExpedidaContador.ValordelControl = EmpresaActual.LugarExpedicionContador
            txbTpContador.ValordelControl = EmpresaActual.TpContador

            txbNombreRevisorFiscal.ValordelControl = EmpresaActual.NomRf
            txbIdRevisorFiscal.ValordelControl = EmpresaActual.IdRf
            txbExpedidaFiscal.ValordelControl = EmpresaActual.LugarExpRf
            txbTPRevisorFiscal.ValordelControl = EmpresaActual.TpRf
            txbCargoRevisorFiscal.ValordelControl = EmpresaActual.CargoRevisor

            txbEscritura.ValordelControl = EmpresaActual.NummeroEscritura
            txbFechaEscritura.ValordelControl = EmpresaActual.FechaEscritura
            txbNumCamaraComercio.ValordelControl = EmpresaActual.NumeroRegistro

            txbPlanAsignado.ValordelControl = CStr(EmpresaActual.PlanAsignado)

            ' The license field is written only when cloud mode is active; otherwise it keeps its
            ' current value.
            If VelraRo.Helper.CloudModoActivo Then txbLicenciaPeldenix.ValordelControl = EmpresaActual.LicenciaPeldenix

            ' Setting the slider raises Slider_ValueChanged, which also updates the compression
            ' percentage text box.
            sliderPorcentaje.Value = EmpresaActual.Pcompresion
            cbxFuentes.SelectedItem = EmpresaActual.FuenteDefault

            txbCuentaUtilidad.ValordelControl = EmpresaActual.CuentaUtilidad
            txbCuentaPerdida.ValordelControl = EmpresaActual.CuentaPerdida
            txbCuentaCierre.ValordelControl = EmpresaActual.CuentaCierre
            txbCuentaOri.ValordelControl = EmpresaActual.CuentaORI

            txbActividadEconomica.ValordelControl = EmpresaActual.ActividadEco
            cbxClasificacion.SelectedValue = EmpresaActual.ClasificacionIVA
            txbResponsableIva.ValordelControl = EmpresaActual.ResponsableIVA
            txbRetieneImpRenta.ValordelControl = EmpresaActual.RetieneRenta
            txbReteIca.ValordelControl = EmpresaActual.RetieneICA
            txbRetieneIva.ValordelControl = EmpresaActual.RetieneIVA
            txbEsAutoretenedor.ValordelControl = EmpresaActual.AutoRetFte
            txbNumResolucion.ValordelControl = EmpresaActual.NumResFte
            txbResponsableImpoconsumo.ValordelControl = EmpresaActual.ResponsableImpoconsumo
            ' Only a date that parses to a year after 1991 is shown. A failed parse leaves year 1,
            ' and the picker keeps its current value.
            Dim fecha As Date = Nothing
            Date.TryParse(EmpresaActual.FechaResFte, fecha)
            If fecha.Year > 1991 Then dtpFechaResolucion.ValordelControl = fecha
            txbAutoReteIca.ValordelControl = EmpresaActual.AutoRetICA

            ' The principal address is filled from the same Direccion property as the general data
            ' tab.
            txbDireccionPrincipal.ValordelControl = EmpresaActual.Direccion
            txbGeneradaDireccionDIAN.ValordelControl = EmpresaActual.DireccionDIAN
            txbResponsabilidadDian.ValordelControl = EmpresaActual.RespDIAN

            txbFormatoEmail.ValordelControl = EmpresaActual.FormatoEmail
            txbCorreoDesde.ValordelControl = EmpresaActual.EmailCorreoDesde
            txbClaveCorreoDesde.ValordelControl = EmpresaActual.EmailClaveCorreoDesde
            txbNombreCorreoDesde.ValordelControl = EmpresaActual.EmailNombreCorreoDesde
            txbSmtpUrl.ValordelControl = EmpresaActual.EmailSmtpUrl
            txbSmtpPuerto.ValordelControl = EmpresaActual.EmailSmtpPuerto
            chbUsaSsl.IsChecked = EmpresaActual.EmailUsarSSL

            ' CARGA LISTA DE PROPÓSITOS DE CORREO GUARDADA
            listaCorreosPropositos = EmpresaCorreo.DeserializarLista(EmpresaActual.CorreosPropositos)
            ' The grid is redrawn after the saved list of mail purposes is deserialized.
            RefrescarGridCorreos()
        End If

    End Sub
End Class
