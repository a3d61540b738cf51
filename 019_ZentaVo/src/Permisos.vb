''' <summary>
''' Permission names the screens of this module put in their PermisoSistema attributes. Only the
''' members the screens use are listed. No source names the licence numbers behind these names,
''' so each member has its own placeholder number from the 9000 range of Permisos.json (none
''' shared with a menu permission); the server must grant these numbers.
''' </summary>
Public Enum PERM
    Comprob_Consultar = 9287
    Comprob_Imprimir = 9288
    Comprob_Anular = 9289
    Comprob_Guardar = 9290
    Comprob_Modificar = 9291
    Comprob_CambiarFecha = 9292
End Enum

Public Enum PermisosSistema
    CuentasImportarExcel = 9293
    RevalidarCampos = 9294
End Enum

Public Enum RecibosPago
    GuardarDoc = 9295
    ModificarDoc = 9296
End Enum

Public Enum Permiso
    RetencionEnviarEmail = 9297
End Enum
