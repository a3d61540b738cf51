Imports System.Windows.Controls
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports BelneLio
Imports SolvoTra

Partial Public Class frmTerceroReg
    Inherits UserControl
    Implements IObserver, IFormularioDinamico

    ''' <summary>
    ''' This starts at 0 until assigned. Long keeps the full 64-bit range.
    ''' </summary>
    Private _DocumentoTercero As Long
    ''' <summary>
    ''' Public Const values are copied into every assembly that reads them when it is compiled, so a
    ''' new width reaches other assemblies only after they are rebuilt.
    ''' </summary>
    Public Const modalWidth As Integer = 870
    ''' <summary>
    ''' The same rule as modalWidth applies: assemblies that reference this constant keep the old
    ''' height until they are recompiled.
    ''' </summary>
    Public Const modalHeight As Integer = 600
    ''' <summary>
    ''' formCuentaCobrar and formCuentaPagar are separate instances of the same type, so each keeps
    ''' its own state. Both start as Nothing.
    ''' </summary>
    Private formCuentaCobrar As frmCarteraLiviana
    Private formCuentaPagar As frmCarteraLiviana

    ''' <summary>
    ''' The attribute carries PermisoEnum.btnGuardarTerceros, so renaming the field leaves that
    ''' permission key unchanged. Like any Boolean field, it holds False until something assigns it.
    ''' </summary>
    <PermisoSistema(PermisoEnum.btnGuardarTerceros)>
    Private PuedeGuardar As Boolean
    ''' <summary>
    ''' This follows the same pattern as PuedeGuardar. It is keyed by PermisoEnum.btnEliminarTercero
    ''' and holds False until assigned.
    ''' </summary>
    <PermisoSistema(PermisoEnum.btnEliminarTercero)>
    Private PuedeEliminar As Boolean

    ''' <summary>
    ''' This is keyed by PermisoEnum.AsignarVendedorTercero. Until assigned, the flag is False.
    ''' </summary>
    <PermisoSistema(PermisoEnum.AsignarVendedorTercero)>
    Private PermiteAsignarVendedor As Boolean

    ''' <summary>
    ''' This is keyed by PermisoEnum.EditarNoFacturarIvaTercero. Until assigned, the flag is False.
    ''' </summary>
    <PermisoSistema(PermisoEnum.EditarNoFacturarIvaTercero)>
    Private PermiteMarcarNoFacturarIva As Boolean

    '''<summary>
    '''Control Titulo.
    '''</summary>
    Friend WithEvents Titulo As TextBlock

    '''<summary>
    '''Control rbnNatural.
    '''</summary>
    Friend WithEvents rbnNatural As RadioButton

    '''<summary>
    '''Control rbnJuridica.
    '''</summary>
    Friend WithEvents rbnJuridica As RadioButton

    '''<summary>
    '''Control btnCambioPersona.
    '''</summary>
    Friend WithEvents btnCambioPersona As Button

    '''<summary>
    '''Control pnlEntidadPublica.
    '''</summary>
    Friend WithEvents pnlEntidadPublica As GroupBox

    '''<summary>
    '''Control txbCodEntidad.
    '''</summary>
    Friend WithEvents txbCodEntidad As TextBlock

    '''<summary>
    '''Control xTabControlTerceros.
    '''</summary>
    Friend WithEvents xTabControlTerceros As DevExpress.Xpf.Core.DXTabControl

    '''<summary>
    '''Control tabPersonaNatural.
    '''</summary>
    Friend WithEvents tabPersonaNatural As DevExpress.Xpf.Core.DXTabItem

    '''<summary>
    '''Control txbTipoIdentificacion.
    '''</summary>
    Friend WithEvents txbTipoIdentificacion As PeldenixBusq

    '''<summary>
    '''Control txbNumeroIdentificacion.
    '''</summary>
    Friend WithEvents txbNumeroIdentificacion As PeldenixTexto

    '''<summary>
    '''Control txbDv.
    '''</summary>
    Friend WithEvents txbDv As PeldenixTexto

    '''<summary>
    '''Control txbPrimerNombre.
    '''</summary>
    Friend WithEvents txbPrimerNombre As PeldenixTexto

    '''<summary>
    '''Control txbSegundoNombre.
    '''</summary>
    Friend WithEvents txbSegundoNombre As PeldenixTexto

    '''<summary>
    '''Control txbPrimerApellido.
    '''</summary>
    Friend WithEvents txbPrimerApellido As PeldenixTexto

    '''<summary>
    '''Control txbSegundoApellido.
    '''</summary>
    Friend WithEvents txbSegundoApellido As PeldenixTexto

    '''<summary>
    '''Control txbNombreComercial.
    '''</summary>
    Friend WithEvents txbNombreComercial As PeldenixTexto

    '''<summary>
    '''Control imgTercero.
    '''</summary>
    Friend WithEvents imgTercero As DevExpress.Xpf.Editors.ImageEdit

    '''<summary>
    '''Control txbPaisExpDocumento.
    '''</summary>
    Friend WithEvents txbPaisExpDocumento As PeldenixBusq

    '''<summary>
    '''Control txbDepartamento.
    '''</summary>
    Friend WithEvents txbDepartamento As PeldenixBusq

    '''<summary>
    '''Control txbMunicipio.
    '''</summary>
    Friend WithEvents txbMunicipio As PeldenixBusq

    '''<summary>
    '''Control txbPaisNacimiento.
    '''</summary>
    Friend WithEvents txbPaisNacimiento As PeldenixBusq

    '''<summary>
    '''Control txbDepNacimiento.
    '''</summary>
    Friend WithEvents txbDepNacimiento As PeldenixBusq

    '''<summary>
    '''Control txbMunNacimiento.
    '''</summary>
    Friend WithEvents txbMunNacimiento As PeldenixBusq

    '''<summary>
    '''Control txbGenero.
    '''</summary>
    Friend WithEvents txbGenero As PeldenixBusq

    '''<summary>
    '''Control txbEmail.
    '''</summary>
    Friend WithEvents txbEmail As PeldenixTexto

    '''<summary>
    '''Control txbProfesion.
    '''</summary>
    Friend WithEvents txbProfesion As PeldenixTexto

    '''<summary>
    '''Control txbPaisResidencia.
    '''</summary>
    Friend WithEvents txbPaisResidencia As PeldenixBusq

    '''<summary>
    '''Control txbDepResidencia.
    '''</summary>
    Friend WithEvents txbDepResidencia As PeldenixBusq

    '''<summary>
    '''Control txbMunResidencia.
    '''</summary>
    Friend WithEvents txbMunResidencia As PeldenixBusq

    '''<summary>
    '''Control txbDireccion.
    '''</summary>
    Friend WithEvents txbDireccion As PeldenixTexto

    '''<summary>
    '''Control txbBarrio.
    '''</summary>
    Friend WithEvents txbBarrio As PeldenixTexto

    '''<summary>
    '''Control txbTel1.
    '''</summary>
    Friend WithEvents txbTel1 As PeldenixTexto

    '''<summary>
    '''Control txbTel2.
    '''</summary>
    Friend WithEvents txbTel2 As PeldenixTexto

    '''<summary>
    '''Control txbNumeroCelular.
    '''</summary>
    Friend WithEvents txbNumeroCelular As PeldenixTexto

    '''<summary>
    '''Control txbEmpresaTrabajo.
    '''</summary>
    Friend WithEvents txbEmpresaTrabajo As PeldenixTexto

    '''<summary>
    '''Control txbTelTrabajo.
    '''</summary>
    Friend WithEvents txbTelTrabajo As PeldenixTexto

    '''<summary>
    '''Control txbCargo.
    '''</summary>
    Friend WithEvents txbCargo As PeldenixTexto

    '''<summary>
    '''Control dtpFechaNacimiento.
    '''</summary>
    Friend WithEvents dtpFechaNacimiento As PeldenixTexto

    '''<summary>
    '''Control txbObservaciones.
    '''</summary>
    Friend WithEvents txbObservaciones As PeldenixTexto

    '''<summary>
    '''Control dtpFechaIngreso.
    '''</summary>
    Friend WithEvents dtpFechaIngreso As PeldenixTexto

    '''<summary>
    '''Control txbCodigoPostal.
    '''</summary>
    Friend WithEvents txbCodigoPostal As PeldenixTexto

    '''<summary>
    '''Control tabPersonaJuridica.
    '''</summary>
    Friend WithEvents tabPersonaJuridica As DevExpress.Xpf.Core.DXTabItem

    '''<summary>
    '''Control txbTipoIdentificacionJuridica.
    '''</summary>
    Friend WithEvents txbTipoIdentificacionJuridica As PeldenixBusq

    '''<summary>
    '''Control txbNumeroIdentificacionJuridica.
    '''</summary>
    Friend WithEvents txbNumeroIdentificacionJuridica As PeldenixTexto

    '''<summary>
    '''Control txbDvJuridica.
    '''</summary>
    Friend WithEvents txbDvJuridica As PeldenixTexto

    '''<summary>
    '''Control txbNombreJuridico.
    '''</summary>
    Friend WithEvents txbNombreJuridico As PeldenixTexto

    '''<summary>
    '''Control dtpFechaConstitucionJuridica.
    '''</summary>
    Friend WithEvents dtpFechaConstitucionJuridica As PeldenixTexto

    '''<summary>
    '''Control txbEmailJuridica.
    '''</summary>
    Friend WithEvents txbEmailJuridica As PeldenixTexto

    '''<summary>
    '''Control txbPaginaWebJuridica.
    '''</summary>
    Friend WithEvents txbPaginaWebJuridica As PeldenixTexto

    '''<summary>
    '''Control txbPaisJuridica.
    '''</summary>
    Friend WithEvents txbPaisJuridica As PeldenixBusq

    '''<summary>
    '''Control txbDepJuridica.
    '''</summary>
    Friend WithEvents txbDepJuridica As PeldenixBusq

    '''<summary>
    '''Control txbMunJuridica.
    '''</summary>
    Friend WithEvents txbMunJuridica As PeldenixBusq

    '''<summary>
    '''Control txbDireccionJuridica.
    '''</summary>
    Friend WithEvents txbDireccionJuridica As PeldenixTexto

    '''<summary>
    '''Control txbCodigoPostalJuridica.
    '''</summary>
    Friend WithEvents txbCodigoPostalJuridica As PeldenixTexto

    '''<summary>
    '''Control txbBarrioJuridica.
    '''</summary>
    Friend WithEvents txbBarrioJuridica As PeldenixTexto

    '''<summary>
    '''Control txbTelefono1Juridica.
    '''</summary>
    Friend WithEvents txbTelefono1Juridica As PeldenixTexto

    '''<summary>
    '''Control txbTelefono2Juridica.
    '''</summary>
    Friend WithEvents txbTelefono2Juridica As PeldenixTexto

    '''<summary>
    '''Control txbNcelularJuridica.
    '''</summary>
    Friend WithEvents txbNcelularJuridica As PeldenixTexto

    '''<summary>
    '''Control txbNomRepreJuridica.
    '''</summary>
    Friend WithEvents txbNomRepreJuridica As PeldenixTexto

    '''<summary>
    '''Control txbNidentificacionJuridicaRepre.
    '''</summary>
    Friend WithEvents txbNidentificacionJuridicaRepre As PeldenixTexto

    '''<summary>
    '''Control txbObservacionJuridica.
    '''</summary>
    Friend WithEvents txbObservacionJuridica As PeldenixTexto

    '''<summary>
    '''Control InformacionComercial.
    '''</summary>
    Friend WithEvents InformacionComercial As DevExpress.Xpf.Core.DXTabItem

    '''<summary>
    '''Control chxSocio.
    '''</summary>
    Friend WithEvents chxSocio As CheckBox

    '''<summary>
    '''Control chxCliente.
    '''</summary>
    Friend WithEvents chxCliente As CheckBox

    '''<summary>
    '''Control txbCupoCreditoCliente.
    '''</summary>
    Friend WithEvents txbCupoCreditoCliente As PeldenixTexto

    '''<summary>
    '''Control txbDiasPlazoCliente.
    '''</summary>
    Friend WithEvents txbDiasPlazoCliente As PeldenixTexto

    '''<summary>
    '''Control chxProveedor.
    '''</summary>
    Friend WithEvents chxProveedor As CheckBox

    '''<summary>
    '''Control txbCupoCreditoProveedor.
    '''</summary>
    Friend WithEvents txbCupoCreditoProveedor As PeldenixTexto

    '''<summary>
    '''Control txbPlazoPagoProveedor.
    '''</summary>
    Friend WithEvents txbPlazoPagoProveedor As PeldenixTexto

    '''<summary>
    '''Control chxEmpleado.
    '''</summary>
    Friend WithEvents chxEmpleado As CheckBox

    '''<summary>
    '''Control dtpFechaVinculacionEmpleado.
    '''</summary>
    Friend WithEvents dtpFechaVinculacionEmpleado As PeldenixTexto

    '''<summary>
    '''Control txbZonaVentas.
    '''</summary>
    Friend WithEvents txbZonaVentas As PeldenixBusq

    '''<summary>
    '''Control txbCargoTercero.
    '''</summary>
    Friend WithEvents txbCargoTercero As PeldenixBusq

    '''<summary>
    '''Control txbAreaTercero.
    '''</summary>
    Friend WithEvents txbAreaTercero As PeldenixBusq

    '''<summary>
    '''Control txbVendedor.
    '''</summary>
    Friend WithEvents txbVendedor As PeldenixBusq

    '''<summary>
    '''Control txbCobrador.
    '''</summary>
    Friend WithEvents txbCobrador As PeldenixBusq

    '''<summary>
    '''Control tabEstablecimientoTercero.
    '''</summary>
    Friend WithEvents tabEstablecimientoTercero As DevExpress.Xpf.Core.DXTabItem

    '''<summary>
    '''Control pnlTerceroEstab.
    '''</summary>
    Friend WithEvents pnlTerceroEstab As StackPanel

    '''<summary>
    '''Control txbCodigoEstab.
    '''</summary>
    Friend WithEvents txbCodigoEstab As PeldenixTexto

    '''<summary>
    '''Control txbNomEstab.
    '''</summary>
    Friend WithEvents txbNomEstab As PeldenixTexto

    '''<summary>
    '''Control txbCiudadEstab.
    '''</summary>
    Friend WithEvents txbCiudadEstab As PeldenixTexto

    '''<summary>
    '''Control txbDireccionEstab.
    '''</summary>
    Friend WithEvents txbDireccionEstab As PeldenixTexto

    '''<summary>
    '''Control txbBarrioEstab.
    '''</summary>
    Friend WithEvents txbBarrioEstab As PeldenixTexto

    '''<summary>
    '''Control txbTelefonoEstab.
    '''</summary>
    Friend WithEvents txbTelefonoEstab As PeldenixTexto

    '''<summary>
    '''Control txbCelularEstab.
    '''</summary>
    Friend WithEvents txbCelularEstab As PeldenixTexto

    '''<summary>
    '''Control btnAgregarEstab.
    '''</summary>
    Friend WithEvents btnAgregarEstab As Button

    '''<summary>
    '''Control gridEstablecimientosComercio.
    '''</summary>
    Friend WithEvents gridEstablecimientosComercio As PeldenixGrilla

    '''<summary>
    '''Control tabContactosTercero.
    '''</summary>
    Friend WithEvents tabContactosTercero As DevExpress.Xpf.Core.DXTabItem

    '''<summary>
    '''Control gridContactos.
    '''</summary>
    Friend WithEvents gridContactos As PeldenixGrilla

    '''<summary>
    '''Control tabRelacionOtrosTerceros.
    '''</summary>
    Friend WithEvents tabRelacionOtrosTerceros As DevExpress.Xpf.Core.DXTabItem

    '''<summary>
    '''Control cbxTipoRelacion.
    '''</summary>
    Friend WithEvents cbxTipoRelacion As PeldenixTexto

    '''<summary>
    '''Control txbTerceroRelaciona.
    '''</summary>
    Friend WithEvents txbTerceroRelaciona As PeldenixBusq

    '''<summary>
    '''Control txbComentario.
    '''</summary>
    Friend WithEvents txbComentario As PeldenixTexto

    '''<summary>
    '''Control btnAgregarRelacionTer.
    '''</summary>
    Friend WithEvents btnAgregarRelacionTer As Button

    '''<summary>
    '''Control btnLimpiarRelacionTercero.
    '''</summary>
    Friend WithEvents btnLimpiarRelacionTercero As Button

    '''<summary>
    '''Control gridRelacionTerceros.
    '''</summary>
    Friend WithEvents gridRelacionTerceros As PeldenixGrilla

    '''<summary>
    '''Control txbActividadEconomica.
    '''</summary>
    Friend WithEvents txbActividadEconomica As PeldenixTexto

    '''<summary>
    '''Control txbClasificacion.
    '''</summary>
    Friend WithEvents txbClasificacion As PeldenixTexto

    '''<summary>
    '''Control txbPerfilRetencion.
    '''</summary>
    Friend WithEvents txbPerfilRetencion As PeldenixBusq

    '''<summary>
    '''Control txbResponsableIva.
    '''</summary>
    Friend WithEvents txbResponsableIva As PeldenixTexto

    '''<summary>
    '''Control chxNoFacIva.
    '''</summary>
    Friend WithEvents chxNoFacIva As CheckBox

    '''<summary>
    '''Control txbResponsableImpoconsumo.
    '''</summary>
    Friend WithEvents txbResponsableImpoconsumo As PeldenixTexto

    '''<summary>
    '''Control txbRetieneImpRenta.
    '''</summary>
    Friend WithEvents txbRetieneImpRenta As PeldenixTexto

    '''<summary>
    '''Control txbReteIca.
    '''</summary>
    Friend WithEvents txbReteIca As PeldenixTexto

    '''<summary>
    '''Control txbRetieneIva.
    '''</summary>
    Friend WithEvents txbRetieneIva As PeldenixTexto

    '''<summary>
    '''Control txbEsAutoretenedor.
    '''</summary>
    Friend WithEvents txbEsAutoretenedor As PeldenixTexto

    '''<summary>
    '''Control txbNumResolucion.
    '''</summary>
    Friend WithEvents txbNumResolucion As PeldenixTexto

    '''<summary>
    '''Control dtpFechaResolucion.
    '''</summary>
    Friend WithEvents dtpFechaResolucion As PeldenixTexto

    '''<summary>
    '''Control txbAutoReteIca.
    '''</summary>
    Friend WithEvents txbAutoReteIca As PeldenixTexto

    '''<summary>
    '''Control txbResponsaFiscales.
    '''</summary>
    Friend WithEvents txbResponsaFiscales As PeldenixTexto

    '''<summary>
    '''Control txbObligadoDeclarar.
    '''</summary>
    Friend WithEvents txbObligadoDeclarar As PeldenixTexto

    '''<summary>
    '''Control txbDireccionPrincipal.
    '''</summary>
    Friend WithEvents txbDireccionPrincipal As PeldenixTexto

    '''<summary>
    '''Control txbGeneradaDireccionDIAN.
    '''</summary>
    Friend WithEvents txbGeneradaDireccionDIAN As PeldenixTexto

    '''<summary>
    '''Control btnGenerarDireccionDIAN.
    '''</summary>
    Friend WithEvents btnGenerarDireccionDIAN As Button

    '''<summary>
    '''Control txbResponsableNoBaseSaludable.
    '''</summary>
    Friend WithEvents txbResponsableNoBaseSaludable As PeldenixTexto

    '''<summary>
    '''Control GridImptosSaludables.
    '''</summary>
    Friend WithEvents GridImptosSaludables As PeldenixGrilla

    '''<summary>
    '''Control pnlRetencionesTercero.
    '''</summary>
    Friend WithEvents pnlRetencionesTercero As Grid

    '''<summary>
    '''Control txbTipoImpuestoTercero.
    '''</summary>
    Friend WithEvents txbTipoImpuestoTercero As PeldenixBusq

    '''<summary>
    '''Control lbConceptoReteProducto.
    '''</summary>
    Friend WithEvents lbConceptoReteProducto As TextBlock

    '''<summary>
    '''Control txbConceptoRetencion.
    '''</summary>
    Friend WithEvents txbConceptoRetencion As PeldenixBusq

    '''<summary>
    '''Control lbConceptoReteServicio.
    '''</summary>
    Friend WithEvents lbConceptoReteServicio As TextBlock

    '''<summary>
    '''Control txbConceptoRetencionS.
    '''</summary>
    Friend WithEvents txbConceptoRetencionS As PeldenixBusq

    '''<summary>
    '''Control chbRetieneAplica.
    '''</summary>
    Friend WithEvents chbRetieneAplica As CheckBox

    '''<summary>
    '''Control btnAgregarRetencion.
    '''</summary>
    Friend WithEvents btnAgregarRetencion As Button

    '''<summary>
    '''Control btnLimpiarRetencion.
    '''</summary>
    Friend WithEvents btnLimpiarRetencion As Button

    '''<summary>
    '''Control gridRetencionesCliente.
    '''</summary>
    Friend WithEvents gridRetencionesCliente As PeldenixGrilla

    '''<summary>
    '''Control tabCuentasCobrar.
    '''</summary>
    Friend WithEvents tabCuentasCobrar As DevExpress.Xpf.Core.DXTabItem

    '''<summary>
    '''Control pnlCarteraCobrar.
    '''</summary>
    Friend WithEvents pnlCarteraCobrar As ContentControl

    '''<summary>
    '''Control tabCuentasPagar.
    '''</summary>
    Friend WithEvents tabCuentasPagar As DevExpress.Xpf.Core.DXTabItem

    '''<summary>
    '''Control pnlCarteraPagar.
    '''</summary>
    Friend WithEvents pnlCarteraPagar As ContentControl

    '''<summary>
    '''Control StackPanelAccionesFormularioTop.
    '''</summary>
    Friend WithEvents StackPanelAccionesFormularioTop As StackPanel

    '''<summary>
    '''Control btnBuscarEntidad.
    '''</summary>
    Friend WithEvents btnBuscarEntidad As PeldenixBoton

    '''<summary>
    '''Control StackPanelAccionesFormulario.
    '''</summary>
    Friend WithEvents StackPanelAccionesFormulario As StackPanel

    '''<summary>
    '''Control btnRecargarTerceros.
    '''</summary>
    Friend WithEvents btnRecargarTerceros As PeldenixBoton

    '''<summary>
    '''Control btnHuella.
    '''</summary>
    Friend WithEvents btnHuella As PeldenixBoton

    '''<summary>
    '''Control btnImprimir.
    '''</summary>
    Friend WithEvents btnImprimir As PeldenixBoton

    '''<summary>
    '''Control btnLimpiar.
    '''</summary>
    Friend WithEvents btnLimpiar As PeldenixBoton

    '''<summary>
    '''Control btnBuscar.
    '''</summary>
    Friend WithEvents btnBuscar As PeldenixBoton

    '''<summary>
    '''Control btnGuardar.
    '''</summary>
    Friend WithEvents btnGuardar As PeldenixBoton

    '''<summary>
    '''Control btnEliminar.
    '''</summary>
    Friend WithEvents btnEliminar As PeldenixBoton

    '''<summary>
    '''Control btnSalir.
    '''</summary>
    Friend WithEvents btnSalir As PeldenixBoton

End Class
