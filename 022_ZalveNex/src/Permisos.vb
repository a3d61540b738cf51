''' <summary>
''' Permission names the screens of this module put in their PermisoSistema attributes. Only the
''' members the screens use are listed. Where a screen shows the licence number of the same
''' permission it is used: in its "Transaccion no autorizada (n)" message (3008, 3011, 3540, 3545
''' in frmFacturacionVentas, 3002 in frmProductoCrear, 3504 in frmNotaProduccion, 3304 in
''' frmZonasVentas) or in a sibling screen (3009, 3012 and 3019 in frmMantenimientoDocumentos,
''' 3590 in frmRemisionCrear, 3544 in ctrlMovimientoItem). Each other member has its own
''' placeholder number from the 9000 range of Permisos.json (none shared with a menu permission);
''' the server must grant these numbers.
''' </summary>
Public Enum PermisosFacturacion
    PuedeGuardarCompras = 9298
    PuedeModificarCompras = 3008
    PuedeAnularFactCompras = 3009
    PuedeGuardarVentas = 9299
    PuedeModificarVentas = 3011
    PuedeAnularFactVentas = 3012
    PuedeImprimirVentas = 3019
    PuedeGuardarDevCompras = 9300
    PuedeGuardarDevVentas = 9301
    PuedeFacturarAunConFacVencidas = 3540
    PuedeCambiarClienteEnModifica = 3545
    PuedeGuardarDocumentoSoporte = 9302
    ObligaElegirCaja = 9303
    PuedeFacturarFueraDeRangoPermitido = 3544
    PuedeFacturarSinValidarVendedor = 3590
End Enum

Public Enum PermisosSistemaPos
    CrearProductos = 9304
    ModificarProductos = 3002
    EliminarProductos = 9305
    QuitarHabilitarOpcionControlaSerial = 9306
End Enum

Public Enum Permiso
    Buscar_NotaProduccion = 9307
    Guardar_Nota_produccion = 9308
    Modificar_NotaProduccion = 3504
    Imprimir_NotaProduccion = 9309
End Enum

Public Enum PermisosVentana
    ZonasVentas_Consultar = 9310
    ZonasVentas_Crear = 9311
    ZonasVentas_Modificar = 3304
    ZonasVentas_Imprimir = 9312
End Enum

Public Enum PermisosAforo
    AforoConsultar = 9313
    AforoAnular = 9314
End Enum

Public Enum OpcionesPermisos
    TrasladoCreate = 9315
    TrasladoUpdate = 9316
End Enum

Public Enum PermisosEnum
    AsignacionPrecioFijoXListaPrecio = 9317
End Enum

Public Enum PermisosSistema
    Ventas_ComprasyVentas_Consultar = 9318
End Enum
