' Fills the tercero registration form from a Cliente record and then loads the lists that hang off
' it. SetClienteDatos stores the record in TerceroActual first, because every Cargar* helper reads
' that field and does nothing when it is Nothing. It then fills either the natural-person tab or
' the juridical tab and the shared commercial and tax fields. After that it awaits the contacts,
' establishments, relations and retentions loads one after another. Each loader runs its
' ApiGeneral call on a pool thread through Task.Run, then resumes on the calling context to assign
' the grid.
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports ZalvaBex
Imports BelneLio
Imports SolvoTra
Imports MelnoLia.Facturacion


Partial Public Class frmTerceroReg
    Inherits System.Windows.Controls.UserControl
    Implements IObserver, IFormularioDinamico


    ''' <summary>
    ''' Branches only on TipoPersona "N" or "J". Any other value skips both tab blocks, but the
    ''' shared section, the grids and the flags below are still filled and loaded.
    ''' </summary>
    Private Async Function SetClienteDatos(Cliente As Cliente) As Task


        TerceroActual = Cliente

        ' The person-type radios stay disabled for a loaded record; btnCambioPersona is enabled
        ' near the end of this method.
        rbnNatural.IsEnabled = False
        rbnJuridica.IsEnabled = False

        If TerceroActual.TipoPersona = "N" Then
            rbnNatural.IsChecked = True
            xTabControlTerceros.SelectedItem = tabPersonaNatural
            txbTipoIdentificacion.ValordelControl = TerceroActual.TipoIdentificacion
            txbNumeroIdentificacion.ValordelControl = TerceroActual.Identificacion

            txbPrimerNombre.ValordelControl = TerceroActual.PrimerNombre
            txbSegundoNombre.ValordelControl = TerceroActual.SegundoNombre
            txbPrimerApellido.ValordelControl = TerceroActual.PrimerApellido
            txbSegundoApellido.ValordelControl = TerceroActual.SegundoApellido
            txbNombreComercial.ValordelControl = TerceroActual.NombreComercial

            ' BitmapImage takes UriSource only between BeginInit and EndInit. The API token
            ' travels in the query string.
            Dim bmpLogo As New BitmapImage
            bmpLogo.BeginInit()
            ' The rn value is a random number from 10 to 9998, since Next's upper bound is
            ' exclusive. It makes the URL differ from load to load, so a copy cached under an
            ' earlier URL is not reused.
            bmpLogo.UriSource = New Uri(Api.HttpUrlServidor & "/Media/GetImage.ashx" & "?tipo=" & "tercero" & "&id=" & TerceroActual.Identificacion & "&token=" & Parametros.TokenApi & "&rn=" & New Random().Next(10, 9999))
            bmpLogo.EndInit()
            imgTercero.EditValue = bmpLogo


            Dim DepatPaisExpDOc As String = ""
            Dim MunPaisexpDocuemnto As String = ""

            ' SepararCodigoDane returns the department and municipality parts through its ByRef
            ' arguments. The country comes from the department part through GetCodigoPaises. When
            ' the split fails, these three controls keep whatever they held before.
            If SepararCodigoDane(TerceroActual.LugarExpedicionDocumento, DepatPaisExpDOc, MunPaisexpDocuemnto) Then
                txbPaisExpDocumento.ValordelControl = GetCodigoPaises(DepatPaisExpDOc)
                txbDepartamento.ValordelControl = DepatPaisExpDOc
                txbMunicipio.ValordelControl = MunPaisexpDocuemnto
            End If


            ' Natural-person dates are written as dd/MM/yyyy strings. The juridical branch assigns
            ' FechaConst as it stands.
            dtpFechaNacimiento.ValordelControl = TerceroActual.FechaNacimiento.ToString("dd/MM/yyyy")
            Dim PaisNacimineto As String = ""
            Dim DepareamnetoNaci As String = ""
            Dim MunicipioNacimiento As String = ""
            If SepararCodigoDane(TerceroActual.MunicipioNacimiento, DepareamnetoNaci, MunicipioNacimiento) Then
                txbPaisNacimiento.ValordelControl = GetCodigoPaises(DepareamnetoNaci)
                txbDepNacimiento.ValordelControl = DepareamnetoNaci
                txbMunNacimiento.ValordelControl = MunicipioNacimiento
            End If
            txbGenero.ValordelControl = TerceroActual.Genero
            txbProfesion.ValordelControl = TerceroActual.Profesion

            Dim DepartamentoRes As String = ""
            Dim MunicipioRes As String = ""

            ' Residence uses the same split as the expedition place, but it reads Municipio, the
            ' field the juridical branch also uses.
            If SepararCodigoDane(TerceroActual.Municipio, DepartamentoRes, MunicipioRes) Then
                txbPaisResidencia.ValordelControl = GetCodigoPaises(DepartamentoRes)
                txbDepResidencia.ValordelControl = DepartamentoRes
                txbMunResidencia.ValordelControl = MunicipioRes
            End If


            txbDireccion.ValordelControl = TerceroActual.Direccion
            txbBarrio.ValordelControl = TerceroActual.Barrio
            txbTel1.ValordelControl = TerceroActual.Telefono1
            txbTel2.ValordelControl = TerceroActual.Telefono2
            txbNumeroCelular.ValordelControl = TerceroActual.NumeroCelular
            txbEmpresaTrabajo.ValordelControl = TerceroActual.EmpresaLab
            txbTelTrabajo.ValordelControl = TerceroActual.TelEmpLab
            txbCargo.ValordelControl = TerceroActual.CargoEmpLab
            txbObservaciones.ValordelControl = TerceroActual.Comentario
            dtpFechaIngreso.ValordelControl = TerceroActual.FechaIngreso.ToString("dd/MM/yyyy")
            txbCodigoPostal.ValordelControl = TerceroActual.CodigoPostal
            txbDv.ValordelControl = TerceroActual.DigitoVerificacion
            txbEmail.ValordelControl = TerceroActual.Email

        ElseIf TerceroActual.TipoPersona = "J" Then
            rbnJuridica.IsChecked = True
            xTabControlTerceros.SelectedItem = tabPersonaJuridica
            txbTipoIdentificacionJuridica.ValordelControl = TerceroActual.TipoIdentificacion
            txbNumeroIdentificacionJuridica.ValordelControl = TerceroActual.Identificacion

            ' The juridical name is read from PrimerApellido, not from a separate company-name
            ' field.
            txbNombreJuridico.ValordelControl = TerceroActual.PrimerApellido
            dtpFechaConstitucionJuridica.ValordelControl = TerceroActual.FechaConst


            txbEmailJuridica.ValordelControl = TerceroActual.Email
            txbPaginaWebJuridica.ValordelControl = TerceroActual.WebPage

            Dim DepartamentoJuridico As String = ""
            Dim MunicipioJuridico As String = ""

            If SepararCodigoDane(TerceroActual.Municipio, DepartamentoJuridico, MunicipioJuridico) Then
                txbPaisJuridica.ValordelControl = GetCodigoPaises(DepartamentoJuridico)
                txbDepJuridica.ValordelControl = DepartamentoJuridico
                txbMunJuridica.ValordelControl = MunicipioJuridico
            End If


            txbDireccionJuridica.ValordelControl = TerceroActual.Direccion
            txbCodigoPostalJuridica.ValordelControl = TerceroActual.CodigoPostal
            txbBarrioJuridica.ValordelControl = TerceroActual.Barrio
            txbTelefono1Juridica.ValordelControl = TerceroActual.Telefono1
            txbTelefono2Juridica.ValordelControl = TerceroActual.Telefono2
            txbNcelularJuridica.ValordelControl = TerceroActual.NumeroCelular
            txbNomRepreJuridica.ValordelControl = TerceroActual.NombreGerente
            txbNidentificacionJuridicaRepre.ValordelControl = TerceroActual.IdentificacionGerente
            txbObservacionJuridica.ValordelControl = TerceroActual.Comentario
            txbDvJuridica.ValordelControl = TerceroActual.DigitoVerificacion
        End If

        ' From here on, every field is filled whichever person type was loaded.
        chxSocio.IsChecked = TerceroActual.Socio
        chxCliente.IsChecked = TerceroActual.cliente
        txbCupoCreditoCliente.ValordelControl = TerceroActual.ValorCupoCreditoCliente
        txbDiasPlazoCliente.ValordelControl = TerceroActual.DiasPago
        chxProveedor.IsChecked = TerceroActual.proveedor
        txbCupoCreditoProveedor.ValordelControl = TerceroActual.ValorCupoCreditoProveedor
        txbPlazoPagoProveedor.ValordelControl = TerceroActual.DiasPagoProveedor
        chxEmpleado.IsChecked = TerceroActual.empleado
        dtpFechaVinculacionEmpleado.ValordelControl = TerceroActual.FechaVin
        txbZonaVentas.ValordelControl = TerceroActual.ZonaVentas
        txbVendedor.ValordelControl = TerceroActual.VendAsg
        txbCobrador.ValordelControl = TerceroActual.CobraAsig

        pnlTerceroEstab.IsEnabled = True

        txbActividadEconomica.ValordelControl = TerceroActual.ActividadEconomica
        txbClasificacion.ValordelControl = TerceroActual.ClasificacionIVA
        txbResponsableIva.ValordelControl = TerceroActual.ResponsableIVA
        chxNoFacIva.IsChecked = TerceroActual.NoFacIVA
        txbRetieneImpRenta.ValordelControl = TerceroActual.RetieneRenta
        txbReteIca.ValordelControl = TerceroActual.RetieneICA
        txbRetieneIva.ValordelControl = TerceroActual.RetieneIVA
        txbEsAutoretenedor.ValordelControl = TerceroActual.AutoRetFte
        txbNumResolucion.ValordelControl = TerceroActual.NumResFte
        dtpFechaResolucion.ValordelControl = TerceroActual.FechaResFte
        txbAutoReteIca.ValordelControl = TerceroActual.AutoRetICA
        txbObligadoDeclarar.ValordelControl = TerceroActual.RespRenta
        txbResponsaFiscales.ValordelControl = TerceroActual.ResponsabilidadesDIAN
        txbGeneradaDireccionDIAN.ValordelControl = TerceroActual.DireccionDIAN
        txbResponsableImpoconsumo.ValordelControl = TerceroActual.ResponsableImpoconsumo
        txbResponsableNoBaseSaludable.ValordelControl = TerceroActual.ResponsableNoBaseSaludable
        txbCargoTercero.ValordelControl = TerceroActual.CargoTercero
        txbAreaTercero.ValordelControl = TerceroActual.AreaTercero
        txbPerfilRetencion.ValordelControl = TerceroActual.PerfilRetencion
        ' Joins the address and neighbourhood with a literal " Barrio ". For example, "Calle 10"
        ' and "Centro" become "Calle 10 Barrio Centro".
        txbDireccionPrincipal.ValordelControl = TerceroActual.Direccion & " Barrio " & TerceroActual.Barrio


        btnCambioPersona.IsEnabled = True

        ' Runs synchronously before any of the awaited loads.
        CrearPestañasCartera(TerceroActual.Identificacion)

        ' Each await finishes before the next starts, so the loads run in sequence, not in
        ' parallel. Each continuation returns to the calling context, which lets the helpers
        ' assign grid data directly.
        Await CargarContactosTercero()

        Await CargarEstablecimientos()


        ' Relation state is cleared before the reload because CargarRelaciones replaces the list
        ' only on an Ok response.
        LimpiarTerceroRelacion()
        Await CargarRelaciones()

        Await CargarRetencionesTercero()

        CargarGridTipoIvaNoBaseSaludable(TerceroActual.IncluyeImpNoBaseSaludable)
        ' The establishment and contact grids are enabled only after all the loads above have
        ' completed.
        gridEstablecimientosComercio.IsEnabled = True
        gridContactos.IsEnabled = True

    End Function

    ''' <summary>
    ''' Returns True on every path: when there is no tercero, when the response is not Ok, and on
    ''' success. Callers cannot tell a failed load from a good one. The list and grid are replaced
    ''' only when the response is Ok and the list is not Nothing; otherwise the previous data stays.
    ''' </summary>
    Private Async Function CargarEstablecimientos() As Task(Of Boolean)
        If IsNothing(TerceroActual) Then Return True
        ' The lambda reads TerceroActual on the pool thread, so the values used are those present
        ' when the task runs.
        Dim response = Await Task.Run(Function() ClienteGetEstablecimientos(TerceroActual.TipoPersona, TerceroActual.Identificacion))
        If response.Item1.Resultado = ApiEstado.Ok Then
            If Not IsNothing(response.Item2) Then
                ListaEstablecimientosCliente = response.Item2
                ' ListaEstablecimientosCliente and the grid receive the same list reference.
                gridEstablecimientosComercio.Datos = response.Item2
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Follows the same contract as CargarEstablecimientos. It returns True on every path and
    ''' replaces the list and grid only for an Ok, non-Nothing result.
    ''' </summary>
    Private Async Function CargarContactosTercero() As Task(Of Boolean)
        If IsNothing(TerceroActual) Then Return True
        Dim response = Await Task.Run(Function() ClienteGetContactos(TerceroActual.TipoPersona, TerceroActual.Identificacion))
        If response.Item1.Resultado = ApiEstado.Ok Then
            If Not IsNothing(response.Item2) Then
                ListaContactoCliente = response.Item2
                gridContactos.Datos = response.Item2
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Unlike the establishment and contact loaders, it does not check Item2 for Nothing. An Ok
    ''' response with no list sets both ListaRelacionCliente and the grid to Nothing.
    ''' </summary>
    Private Async Function CargarRelaciones() As Task(Of Boolean)
        If IsNothing(TerceroActual) Then Return True
        Dim response = Await Task.Run(Function() ClienteGetRelaciones(TerceroActual.TipoPersona, TerceroActual.Identificacion))

        If response.Item1.Resultado = ApiEstado.Ok Then
            ' The grid is bound to the field rather than to response.Item2, so both refer to the
            ' same list.
            ListaRelacionCliente = response.Item2
            gridRelacionTerceros.Datos = ListaRelacionCliente
        End If

        Return True

    End Function

    ''' <summary>
    ''' The server finds the establishments, contacts and relations by identification alone; the
    ''' person type the callers pass is not sent.
    ''' </summary>
    Private Function ClienteGetEstablecimientos(tipoPersona As String, identificacion As Long) As (ApiResponse, List(Of ClienteEstab))
        Return ApiGeneral.GetEstablecimientosTercero(identificacion)
    End Function

    ''' <summary>
    ''' Identification is passed as a Long, so any leading zeros in a textual identification are not
    ''' part of the request.
    ''' </summary>
    Private Function ClienteGetContactos(tipoPersona As String, identificacion As Long) As (ApiResponse, List(Of ClienteContacto))
        Return ApiGeneral.GetContactosTercero(identificacion, 0)
    End Function

    Private Function ClienteGetRelaciones(tipoPersona As String, identificacion As Long) As (ApiResponse, List(Of ClienteRelacion))
        Return ApiGeneral.GetRelacionTercero(identificacion)
    End Function

End Class
