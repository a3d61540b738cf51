' Copies the third-party registration form into the shared TerceroActual object, clears the form
' back to its blank state, and defines the columns of the tax grid. GetCliente picks a
' natural-person or legal-entity branch from the radio buttons, then fills the commercial and tax
' fields that both branches share. Missing required input only sets TieneErrorControl on the
' control, so the caller must read those flags. LimpiarFormulario swaps TerceroActual and the
' detail lists for new instances, so a GetCliente call after it starts from a fresh object.
' Without that reset, fields GetCliente leaves untouched keep the values of the record loaded
' earlier.
Imports System.Windows
Imports System.Windows.Controls
Imports DevExpress.Mvvm
Imports DevExpress.Xpf.Core
Imports Microsoft.Win32
Imports Newtonsoft.Json
Imports VelraRo
Imports BelneLio
Imports SolvoTra
Imports MelnoLia

Partial Public Class frmTerceroReg
    Inherits UserControl

#Region "Funciones propias Formulario"


    ''' <summary>
    ''' Builds its result by writing into TerceroActual in place and returning that same instance,
    ''' never a copy. It never throws and never stops early: invalid input is flagged on the control
    ''' and the method carries on. If neither person-type radio button is checked, only the shared
    ''' section after the If block runs.
    ''' </summary>
    Private Function GetCliente() As Cliente
        If rbnNatural.IsChecked Then
            Dim IdTipoDoc As Integer = 0
            ' The document type must be numeric: "13" gives 13, while "" or "abc" gives 0 and
            ' flags the control.
            If Integer.TryParse(txbTipoIdentificacion.ValordelControl, IdTipoDoc) Then
                TerceroActual.TipoIdentificacion = IdTipoDoc
            Else
                TerceroActual.TipoIdentificacion = 0
                txbTipoIdentificacion.TieneErrorControl = True
            End If
            ' TryParse writes straight into Identificacion and sets it to 0 on failure. The zero
            ' test below therefore catches empty text, non-numeric text such as "123x" and an
            ' explicit 0 alike.
            Long.TryParse(txbNumeroIdentificacion.ValordelControl, TerceroActual.Identificacion)
            If TerceroActual.Identificacion = 0 Then
                txbNumeroIdentificacion.TieneErrorControl = True
            End If
            ' EditValue may already hold a byte array or another form that Helpers.toByteArray
            ' converts. Any exception is swallowed and Foto keeps its previous value. When
            ' EditValue is Nothing, Foto is not cleared.
            Try
                If Not IsNothing(imgTercero.EditValue) Then
                    If imgTercero.EditValue.GetType() Is GetType(Byte()) Then
                        TerceroActual.Foto = imgTercero.EditValue
                    Else
                        TerceroActual.Foto = Helpers.toByteArray(imgTercero.EditValue)
                    End If
                End If
            Catch ex As Exception

            End Try

            ' Name parts are trimmed and then lose every inner space, so " Ana Maria " is stored
            ' as "AnaMaria". A blank required part (first name, first surname) is flagged but
            ' keeps the old value; a blank optional part is reset to "".
            If Not String.IsNullOrWhiteSpace(txbPrimerNombre.ValordelControl) Then
                TerceroActual.PrimerNombre = txbPrimerNombre.ValordelControl.Trim.Replace(" ", "")
            Else
                txbPrimerNombre.TieneErrorControl = True
            End If
            If Not String.IsNullOrWhiteSpace(txbSegundoNombre.ValordelControl) Then
                TerceroActual.SegundoNombre = txbSegundoNombre.ValordelControl.Trim.Replace(" ", "")
            Else
                TerceroActual.SegundoNombre = ""
            End If
            If Not String.IsNullOrWhiteSpace(txbPrimerApellido.ValordelControl) Then
                TerceroActual.PrimerApellido = txbPrimerApellido.ValordelControl.Trim.Replace(" ", "")
            Else
                txbPrimerApellido.TieneErrorControl = True
            End If
            If Not String.IsNullOrWhiteSpace(txbSegundoApellido.ValordelControl) Then
                TerceroActual.SegundoApellido = txbSegundoApellido.ValordelControl.Trim.Replace(" ", "")
            Else
                TerceroActual.SegundoApellido = ""
            End If
            ' The trade name is stored as typed, without trimming or space removal.
            If Not String.IsNullOrWhiteSpace(txbNombreComercial.ValordelControl) Then
                TerceroActual.NombreComercial = txbNombreComercial.ValordelControl
            Else
                TerceroActual.NombreComercial = ""
            End If
            ' The place code is the department code followed by the municipality code, e.g. "05" +
            ' "001" gives "05001". It is stored only when both are present; otherwise it is "".
            If Not String.IsNullOrWhiteSpace(txbDepartamento.ValordelControl) And Not String.IsNullOrWhiteSpace(txbMunicipio.ValordelControl) Then
                TerceroActual.LugarExpedicionDocumento = txbDepartamento.ValordelControl + txbMunicipio.ValordelControl
            Else
                TerceroActual.LugarExpedicionDocumento = ""
            End If

            ' On a parse failure DateTime.TryParse sets FechaNacimiento to DateTime.MinValue
            ' rather than leaving it unchanged.
            DateTime.TryParse(dtpFechaNacimiento.ValordelControl, TerceroActual.FechaNacimiento)
            If Not String.IsNullOrWhiteSpace(txbDepNacimiento.ValordelControl) And Not String.IsNullOrWhiteSpace(txbMunNacimiento.ValordelControl) Then
                TerceroActual.MunicipioNacimiento = txbDepNacimiento.ValordelControl + txbMunNacimiento.ValordelControl
            Else
                TerceroActual.MunicipioNacimiento = ""
            End If

            If Not String.IsNullOrWhiteSpace(txbGenero.ValordelControl) Then
                TerceroActual.Genero = txbGenero.ValordelControl
            Else
                txbGenero.TieneErrorControl = True
                TerceroActual.Genero = ""
            End If
            TerceroActual.Profesion = txbProfesion.ValordelControl
            ' The residence department is required. With a department but no municipality, only
            ' the municipality is flagged and Municipio keeps its prior value. With no department,
            ' Municipio is cleared and the department is flagged.
            If Not String.IsNullOrWhiteSpace(txbDepResidencia.ValordelControl) Then
                If Not String.IsNullOrWhiteSpace(txbMunResidencia.ValordelControl) Then
                    TerceroActual.Municipio = txbDepResidencia.ValordelControl + txbMunResidencia.ValordelControl
                Else
                    txbMunResidencia.TieneErrorControl = True
                End If
            Else
                TerceroActual.Municipio = ""
                txbDepResidencia.TieneErrorControl = True
            End If

            If Not String.IsNullOrWhiteSpace(txbDireccion.ValordelControl) Then
                TerceroActual.Direccion = txbDireccion.ValordelControl
            Else
                txbDireccion.TieneErrorControl = True
                TerceroActual.Direccion = ""
            End If
            ' Phone, company, position and comment fields are optional and copied raw, with no
            ' check or trimming.
            TerceroActual.Telefono1 = txbTel1.ValordelControl
            TerceroActual.Telefono2 = txbTel2.ValordelControl
            TerceroActual.NumeroCelular = txbNumeroCelular.ValordelControl
            TerceroActual.EmpresaLab = txbEmpresaTrabajo.ValordelControl
            If Not String.IsNullOrWhiteSpace(txbEmail.ValordelControl) Then
                TerceroActual.Email = txbEmail.ValordelControl
            Else
                txbEmail.TieneErrorControl = True
                TerceroActual.Email = ""
            End If
            TerceroActual.TelEmpLab = txbTelTrabajo.ValordelControl
            TerceroActual.CargoEmpLab = txbCargo.ValordelControl
            TerceroActual.Comentario = txbObservaciones.ValordelControl
            ' The natural-person branch takes the entry date from the picker, which
            ' LimpiarFormulario sets to today.
            TerceroActual.FechaIngreso = dtpFechaIngreso.ValordelControl
            TerceroActual.CodigoPostal = txbCodigoPostal.ValordelControl
            ' "N" marks a natural person; the legal-entity branch writes "J".
            TerceroActual.TipoPersona = "N"
            TerceroActual.Barrio = txbBarrio.ValordelControl
            TerceroActual.DigitoVerificacion = txbDv.ValordelControl
        ElseIf rbnJuridica.IsChecked Then
            Dim IdTipoDoc As Integer = 0
            If Integer.TryParse(txbTipoIdentificacionJuridica.ValordelControl, IdTipoDoc) Then
                TerceroActual.TipoIdentificacion = IdTipoDoc
            Else
                TerceroActual.TipoIdentificacion = 0
                txbTipoIdentificacionJuridica.TieneErrorControl = True
            End If
            Long.TryParse(txbNumeroIdentificacionJuridica.ValordelControl, TerceroActual.Identificacion)
            If TerceroActual.Identificacion = 0 Then
                txbNumeroIdentificacionJuridica.TieneErrorControl = True
            End If


            ' The legal name is stored in PrimerApellido, and the other name parts are blanked at
            ' the end of this branch.
            If Not String.IsNullOrWhiteSpace(txbNombreJuridico.ValordelControl) Then
                TerceroActual.PrimerApellido = txbNombreJuridico.ValordelControl
            Else
                txbNombreJuridico.TieneErrorControl = True
            End If

            ' The founding date is kept as text only when its year is after 1996, e.g. 7 March
            ' 2005 becomes "07/03/2005" and anything earlier becomes "". In a custom .NET format
            ' the "/" is replaced by the current culture's date separator.
            Dim FechaConstituc As Date = dtpFechaConstitucionJuridica.ValordelControl
            If FechaConstituc.Year > 1996 Then
                TerceroActual.FechaConst = FechaConstituc.ToString("dd/MM/yyyy")
            Else
                TerceroActual.FechaConst = ""
            End If

            ' Unlike the natural branch, a blank email, address or municipality here is flagged
            ' without clearing the stored value.
            If Not String.IsNullOrWhiteSpace(txbEmailJuridica.ValordelControl) Then
                TerceroActual.Email = txbEmailJuridica.ValordelControl
            Else
                txbEmailJuridica.TieneErrorControl = True
            End If
            TerceroActual.WebPage = txbPaginaWebJuridica.ValordelControl

            If Not String.IsNullOrWhiteSpace(txbDepJuridica.ValordelControl) Then
                If Not String.IsNullOrWhiteSpace(txbMunJuridica.ValordelControl) Then
                    TerceroActual.Municipio = txbDepJuridica.ValordelControl + txbMunJuridica.ValordelControl
                Else
                    txbMunJuridica.TieneErrorControl = True
                End If
            Else
                TerceroActual.Municipio = ""
                txbDepJuridica.TieneErrorControl = True
            End If
            If Not String.IsNullOrWhiteSpace(txbDireccionJuridica.ValordelControl) Then
                TerceroActual.Direccion = txbDireccionJuridica.ValordelControl
            Else
                txbDireccionJuridica.TieneErrorControl = True
            End If
            TerceroActual.CodigoPostal = txbCodigoPostalJuridica.ValordelControl
            TerceroActual.Barrio = txbBarrioJuridica.ValordelControl

            TerceroActual.Telefono1 = txbTelefono1Juridica.ValordelControl
            TerceroActual.Telefono2 = txbTelefono2Juridica.ValordelControl
            TerceroActual.NumeroCelular = txbNcelularJuridica.ValordelControl

            TerceroActual.NombreGerente = txbNomRepreJuridica.ValordelControl
            TerceroActual.IdentificacionGerente = txbNidentificacionJuridicaRepre.ValordelControl
            TerceroActual.Comentario = txbObservacionJuridica.ValordelControl
            TerceroActual.DigitoVerificacion = txbDvJuridica.ValordelControl
            ' The legal-entity entry date is always the current date and time, not a picker value.
            TerceroActual.FechaIngreso = Date.Now
            TerceroActual.SegundoApellido = ""
            TerceroActual.SegundoNombre = ""
            TerceroActual.PrimerNombre = ""
            TerceroActual.TipoPersona = "J"
        End If
        ' Shared section for both person types.
        TerceroActual.Socio = chxSocio.IsChecked
        TerceroActual.cliente = chxCliente.IsChecked
        ' Amounts and day counts fall back to 0 on empty or invalid text. A Short also falls to 0
        ' on overflow, so "40000" days becomes 0.
        Decimal.TryParse(txbCupoCreditoCliente.ValordelControl, TerceroActual.ValorCupoCreditoCliente)
        Short.TryParse(txbDiasPlazoCliente.ValordelControl, TerceroActual.DiasPago)
        TerceroActual.proveedor = chxProveedor.IsChecked
        Decimal.TryParse(txbCupoCreditoProveedor.ValordelControl, TerceroActual.ValorCupoCreditoProveedor)
        Short.TryParse(txbPlazoPagoProveedor.ValordelControl, TerceroActual.DiasPagoProveedor)

        TerceroActual.empleado = chxEmpleado.IsChecked
        ' Same year-after-1996 rule as the founding date. A picker left at its cleared default of
        ' today therefore produces today's date as text, not "".
        Dim FechaVin As Date = dtpFechaVinculacionEmpleado.ValordelControl
        If FechaVin.Year > 1996 Then
            TerceroActual.FechaVin = FechaVin.ToString("dd/MM/yyyy")
        Else
            TerceroActual.FechaVin = ""
        End If
        ' Zone, salesperson and collector codes parse as Short and become 0 when empty or invalid.
        Short.TryParse(txbZonaVentas.ValordelControl, TerceroActual.ZonaVentas)
        Short.TryParse(txbVendedor.ValordelControl, TerceroActual.VendAsg)
        Short.TryParse(txbCobrador.ValordelControl, TerceroActual.CobraAsig)

        TerceroActual.ActividadEconomica = txbActividadEconomica.ValordelControl
        TerceroActual.ClasificacionIVA = txbClasificacion.ValordelControl
        TerceroActual.ResponsableIVA = txbResponsableIva.ValordelControl
        TerceroActual.NoFacIVA = chxNoFacIva.IsChecked
        TerceroActual.RetieneRenta = txbRetieneImpRenta.ValordelControl
        TerceroActual.RetieneICA = txbReteIca.ValordelControl
        TerceroActual.RetieneIVA = txbRetieneIva.ValordelControl
        TerceroActual.AutoRetFte = txbEsAutoretenedor.ValordelControl
        TerceroActual.NumResFte = txbNumResolucion.ValordelControl
        Dim FechaResFte As Date = dtpFechaResolucion.ValordelControl
        If FechaResFte.Year > 1996 Then
            TerceroActual.FechaResFte = FechaResFte.ToString("dd/MM/yyyy")
        Else
            TerceroActual.FechaResFte = ""
        End If

        ' The check digit is computed only when none was entered and the document type is 31. Both
        ' person types call the same helper on Identificacion, so the type test does not change
        ' the result.
        If String.IsNullOrWhiteSpace(TerceroActual.DigitoVerificacion) Then
            If TerceroActual.TipoIdentificacion = 31 Then
                If TerceroActual.TipoPersona = "N" Then
                    TerceroActual.DigitoVerificacion = Helpers.CalculoDigitoVerificacion(TerceroActual.Identificacion)
                Else
                    TerceroActual.DigitoVerificacion = Helpers.CalculoDigitoVerificacion(TerceroActual.Identificacion)
                End If
            End If
        End If

        TerceroActual.AutoRetICA = txbAutoReteIca.ValordelControl
        TerceroActual.ResponsabilidadesDIAN = txbResponsaFiscales.ValordelControl
        TerceroActual.DireccionDIAN = txbGeneradaDireccionDIAN.ValordelControl
        TerceroActual.RespRenta = txbObligadoDeclarar.ValordelControl
        TerceroActual.ResponsableImpoconsumo = txbResponsableImpoconsumo.ValordelControl
        TerceroActual.ResponsableNoBaseSaludable = txbResponsableNoBaseSaludable.ValordelControl
        ' The flag string for the not-healthy-base tax comes from GetCadenaTipoIvaNoBaseSaludable,
        ' not from a single control.
        TerceroActual.IncluyeImpNoBaseSaludable = GetCadenaTipoIvaNoBaseSaludable()

        ' Position, area and retention-profile ids parse as Integer and become 0 on failure.
        Integer.TryParse(txbCargoTercero.ValordelControl, TerceroActual.CargoTercero)
        Integer.TryParse(txbAreaTercero.ValordelControl, TerceroActual.AreaTercero)
        Integer.TryParse(txbPerfilRetencion.ValordelControl, TerceroActual.PerfilRetencion)


        ' The caller receives the same object the form keeps in TerceroActual, so later edits to
        ' either are shared.
        Return TerceroActual
    End Function
    ''' <summary>
    ''' Resets the natural-person and legal-entity controls, the relation flags, the tax fields and
    ''' the detail grids. It then replaces TerceroActual and the detail lists, selects the tab for
    ''' the checked person type, resets ultimoTerceroBuscado, calls Transacciones and finally runs
    ''' the four section-specific clear routines.
    ''' </summary>
    Private Sub LimpiarFormulario()
        rbnNatural.IsEnabled = True
        rbnJuridica.IsEnabled = True
        ' The fingerprint, print and person-type change buttons start disabled after a reset.
        btnHuella.IsEnabled = False
        btnImprimir.IsEnabled = False
        btnCambioPersona.IsEnabled = False
        ' With EditValue Nothing, the next GetCliente skips the photo block.
        imgTercero.EditValue = Nothing
        txbTipoIdentificacion.ValordelControl = ""
        txbNumeroIdentificacion.ValordelControl = ""
        txbDv.ValordelControl = ""
        txbPrimerNombre.ValordelControl = ""
        txbSegundoNombre.ValordelControl = ""
        txbPrimerApellido.ValordelControl = ""
        txbSegundoApellido.ValordelControl = ""
        txbNombreComercial.ValordelControl = ""
        txbPaisExpDocumento.ValordelControl = ""
        txbDepartamento.ValordelControl = ""
        txbMunicipio.ValordelControl = ""
        ' Date pickers reset to today rather than to an empty value, which passes the
        ' year-after-1996 test in GetCliente.
        dtpFechaNacimiento.ValordelControl = Date.Now.Date
        txbPaisNacimiento.ValordelControl = ""
        txbDepNacimiento.ValordelControl = ""
        txbMunNacimiento.ValordelControl = ""
        txbGenero.ValordelControl = ""
        txbEmail.ValordelControl = ""
        txbProfesion.ValordelControl = ""
        txbPaisResidencia.ValordelControl = ""
        txbDepResidencia.ValordelControl = ""
        txbMunResidencia.ValordelControl = ""
        txbDireccion.ValordelControl = ""
        txbBarrio.ValordelControl = ""
        txbTel1.ValordelControl = ""
        txbTel2.ValordelControl = ""
        txbNumeroCelular.ValordelControl = ""
        txbEmpresaTrabajo.ValordelControl = ""
        txbCargo.ValordelControl = ""
        txbObservaciones.ValordelControl = ""
        dtpFechaIngreso.ValordelControl = Date.Now.Date
        txbCodigoPostal.ValordelControl = ""
        ' The identification number becomes editable again for both person types.
        txbNumeroIdentificacion.SoloLectura = False

        txbTipoIdentificacionJuridica.ValordelControl = ""
        txbNumeroIdentificacionJuridica.ValordelControl = ""
        txbNombreJuridico.ValordelControl = ""
        dtpFechaConstitucionJuridica.ValordelControl = Date.Now.Date
        txbEmailJuridica.ValordelControl = ""
        txbPaginaWebJuridica.ValordelControl = ""
        txbPaisJuridica.ValordelControl = ""
        txbDepJuridica.ValordelControl = ""
        txbMunJuridica.ValordelControl = ""
        txbDireccionJuridica.ValordelControl = ""
        txbCodigoPostalJuridica.ValordelControl = ""
        txbBarrioJuridica.ValordelControl = ""
        txbTelefono1Juridica.ValordelControl = ""
        txbTelefono2Juridica.ValordelControl = ""
        txbNcelularJuridica.ValordelControl = ""
        txbNomRepreJuridica.ValordelControl = ""
        txbNidentificacionJuridicaRepre.ValordelControl = ""
        txbObservacionJuridica.ValordelControl = ""
        txbDvJuridica.ValordelControl = ""
        txbNumeroIdentificacionJuridica.SoloLectura = False
        pnlEntidadPublica.Visibility = Visibility.Collapsed
        ' This control is reset through Text, not ValordelControl, to "00000".
        txbCodEntidad.Text = "00000"
        chxSocio.IsChecked = False
        chxCliente.IsChecked = False
        txbCupoCreditoCliente.ValordelControl = ""
        txbDiasPlazoCliente.ValordelControl = ""
        chxProveedor.IsChecked = False
        txbCupoCreditoProveedor.ValordelControl = ""
        txbPlazoPagoProveedor.ValordelControl = ""
        chxEmpleado.IsChecked = False
        dtpFechaVinculacionEmpleado.ValordelControl = Date.Now.Date
        txbZonaVentas.ValordelControl = ""
        txbVendedor.ValordelControl = ""
        txbCobrador.ValordelControl = ""
        txbPerfilRetencion.ValordelControl = ""

        ' The relation type goes back to value 1 and the establishment panel is disabled.
        cbxTipoRelacion.SelectedValue = 1
        txbTerceroRelaciona.ValordelControl = ""
        txbComentario.ValordelControl = ""
        pnlTerceroEstab.IsEnabled = False

        txbActividadEconomica.ValordelControl = ""
        ' The VAT classification defaults to "2", which GetCliente copies unchanged into
        ' ClasificacionIVA.
        txbClasificacion.ValordelControl = "2"
        txbResponsableIva.ValordelControl = ""
        txbResponsableNoBaseSaludable.ValordelControl = ""
        chxNoFacIva.IsChecked = False
        txbRetieneImpRenta.ValordelControl = ""
        txbReteIca.ValordelControl = ""
        txbRetieneIva.ValordelControl = ""
        txbEsAutoretenedor.ValordelControl = ""
        txbNumResolucion.ValordelControl = ""
        dtpFechaResolucion.ValordelControl = Date.Now.Date
        txbAutoReteIca.ValordelControl = ""
        txbResponsaFiscales.ValordelControl = ""
        txbObligadoDeclarar.ValordelControl = ""
        txbDireccionPrincipal.ValordelControl = ""
        txbGeneradaDireccionDIAN.ValordelControl = ""
        ' Each detail grid loses its data source and is disabled. ListaEstablecimientosCliente is
        ' first set to Nothing and then to a new list, so it ends as an empty list.
        gridEstablecimientosComercio.Datos = Nothing
        gridEstablecimientosComercio.IsEnabled = False
        TerceroEstabActual = New ClienteEstab
        ListaEstablecimientosCliente = Nothing
        gridContactos.Datos = Nothing
        gridContactos.IsEnabled = False
        ListaContactoCliente = New List(Of ClienteContacto)
        gridRelacionTerceros.Datos = Nothing
        ListaRelacionCliente = New List(Of ClienteRelacion)
        gridRelacionTerceros.Datos = Nothing
        ListaEstablecimientosCliente = New List(Of ClienteEstab)


        ' A new Cliente replaces the loaded record, so the next GetCliente call does not carry
        ' over fields from it.
        TerceroActual = New Cliente
        ' The visible tab follows the checked person type; if neither is checked, the tab is left
        ' as it is.
        If rbnNatural.IsChecked Then
            xTabControlTerceros.SelectedItem = tabPersonaNatural
        ElseIf rbnJuridica.IsChecked Then
            xTabControlTerceros.SelectedItem = tabPersonaJuridica
        End If

        ' The entry date is set to today a second time, after the tab switch.
        dtpFechaIngreso.ValordelControl = Date.Now.Date

        txbNumeroIdentificacion.SoloLectura = False
        txbNumeroIdentificacionJuridica.SoloLectura = False
        ' Resets the remembered last-searched third party to 0.
        ultimoTerceroBuscado = 0
        txbTipoIdentificacion.Enfocar()
        ' Transacciones runs after the fields are cleared, and the receivables, payables and
        ' delete controls are then hidden.
        Transacciones()
        tabCuentasCobrar.Visibility = Visibility.Collapsed
        tabCuentasPagar.Visibility = Visibility.Collapsed
        btnEliminar.Visibility = Visibility.Collapsed
        ' These routines clear the establishment, relation, not-healthy-base tax and retention
        ' sections, after which the retention grid is emptied.
        LimpiarTerceroEstab()
        LimpiarTerceroRelacion()
        LimpiarNoBaseSaludable()
        LimpiarRetencionTercero()
        gridRetencionesCliente.Datos = Nothing
    End Sub
    ''' <summary>
    ''' Sets up five columns for GridImptosSaludables, each bound by property name. Only the
    ''' Seleccionado check column is editable. PorceVentas uses the "0" format, shown as a whole
    ''' number.
    ''' </summary>
    Private Sub CargarGrillaTiposIva()
        Dim listaColumnas As New ListaColumnaGrilla
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "CodIva", .Titulo = "Codigo", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "NomIva", .Titulo = "Nombre Impuesto", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "TextoFomaAplica", .Titulo = "Forma Aplica", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "PorceVentas", .Titulo = "Valor Aplica", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "0"})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Seleccionado", .Titulo = "Seleccionado", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Booleano, .Editable = True})
        GridImptosSaludables.Columnas = listaColumnas
    End Sub
#End Region
End Class
