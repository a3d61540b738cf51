''' <summary>
''' Event kinds passed to IObserver.UpdateFromObservable. ActualizarTodos is 0 and every later
''' member counts up by one from its position, ending with ActualizarUnidadEjecutora at 69.
''' The kinds after it were added at the end, DocumentoCreado at 70 to ActualizarDatos at 98.
''' Inserting a member in the middle shifts the number of every member after it, so existing numbers
''' hold only when new kinds go at the end.
''' </summary>
Public Enum TiposEventosObservables
    ActualizarTodos = 0
    ActualizarTerceros
    ActualizarTercerosConEstab
    ActualizarCuentas
    ActualizarProductos
    ActualizarTablasCatalogo
    ActualizarDatosCatalogo
    ActualizarCentrosCosto
    ActualizarVendedores
    ActualizarBodegas
    ActualizarDivisas
    ActualizarCategorias
    ActualizarMarcas
    ActualizarUnidadesMedida
    ActualizarPerfilImpuesto
    ActualizarOficinas
    ActualizarComprobantes
    ActualizarRoles
    ActualizarEmpresas
    ActualizarUsuarios
    ActualizarPlanes
    ActualizarZonasVenta
    ActualizarDepartamentos
    ActualizarMunicipios
    ActualizarTransportadoras
    ActualizarPromociones
    ActualizarConteos
    ActualizarCargosDeducciones
    ActualizarConversiones
    ActualizarListasPrecios
    ActualizarTiposIva
    ActualizarRetencionConcepto
    ActualizarRetencionTipo
    ActualizarPerfilRetencion
    ActualizarPerfilRetencionProducto
    ActualizarImpuestoMunicipio
    ActualizarImpuestoOtros
    ActualizarProductosIndividualConfig
    ActualizarProductosIndividualCampos
    ActualizarTrasladoTipo
    ActualizarRangoComision
    ActualizarGruposCentroCosto
    ActualizarProductoParametrizados
    ActualizarPedidos
    ActualizarTiposComprobante
    ActualizarCajas
    ActualizarCajeros
    ActualizarConsultaProcesosCaja
    ActualizarDocumentosOffline
    ActualizarNominaConceptos
    ActualizarNominaConceptoBases
    ActualizarNominaNovedades
    ActualizarInformacionPlanEmpresa
    ActualizarCondicionFisicaActivo
    ActualizarFormaAdquisicion
    ActualizarListaDatosLocales
    ActualizarParametrosNomina
    ActualizarFormasPago
    ActualizarCantidadAdjuntosComprobante
    ActualizarBanco
    ActualizarCuentaBancaria
    ActualizarChequera
    ActualizarCargosTercero
    ActualizarAreaTercero
    ActualizarMesas
    ActualizarMeseros
    ActualizarFuentesPresupuestales
    ActualizarCuentasPresupuestales
    ActualizarSolicitudesContratacion
    ActualizarUnidadEjecutora
    DocumentoCreado
    CantidadTotalMovimientos
    ActualizaConfigFacturacion
    NuevoPeriodo
    CargarProductosRelacionados
    ActualizaTotales
    CAMBIO_DE_TEMA
    CambioHost
    CambioParametro
    Temporada
    Parametros
    BD
    FechaCierreMensualModificada
    RefrescarListaCondominios
    ContabilidadSolicitaGuardar
    RemisionActualizado
    DocumentoInventario
    FrmTrasladosEspera
    ActualizarListaEventRadian
    RefrescaDocumentosRadian
    FacturacionElectronicaCambio
    ActualizarIconoSincronizacion
    CargarReportesRelacionados
    VerOpcionesHomeDesdeFrmPrincipal
    NuevoEmpleado
    CerrarCentroCostoCreado
    PermisosSistemaActualizado
    Ninguno
    ActualizarDatos
End Enum
