''' <summary>
''' Permission names the screens of this module put in their PermisoSistema attributes. Only the
''' members the screens use are listed. Where a sibling screen shows the licence number of the
''' same permission (3590 in frmRemisionCrear, 3544 in ctrlMovimientoItem) it is used; the other
''' numbers are not known here, so those members keep small implicit values, which the licence
''' does not list and which therefore read as not granted.
''' </summary>
Public Enum PermisosFacturacion
    PuedeGuardarCompras
    PuedeModificarCompras
    PuedeAnularFactCompras
    PuedeGuardarVentas
    PuedeModificarVentas
    PuedeAnularFactVentas
    PuedeImprimirVentas
    PuedeGuardarDevCompras
    PuedeGuardarDevVentas
    PuedeFacturarAunConFacVencidas
    PuedeCambiarClienteEnModifica
    PuedeGuardarDocumentoSoporte
    ObligaElegirCaja
    PuedeFacturarFueraDeRangoPermitido = 3544
    PuedeFacturarSinValidarVendedor = 3590
End Enum

Public Enum PermisosSistemaPos
    CrearProductos
    ModificarProductos
    EliminarProductos
    QuitarHabilitarOpcionControlaSerial
End Enum

Public Enum Permiso
    Buscar_NotaProduccion
    Guardar_Nota_produccion
    Modificar_NotaProduccion
    Imprimir_NotaProduccion
End Enum

Public Enum PermisosVentana
    ZonasVentas_Consultar
    ZonasVentas_Crear
    ZonasVentas_Modificar
    ZonasVentas_Imprimir
End Enum

Public Enum PermisosAforo
    AforoConsultar
    AforoAnular
End Enum

Public Enum OpcionesPermisos
    TrasladoCreate
    TrasladoUpdate
End Enum

Public Enum PermisosEnum
    AsignacionPrecioFijoXListaPrecio
End Enum

Public Enum PermisosSistema
    Ventas_ComprasyVentas_Consultar
End Enum
