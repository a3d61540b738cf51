''' <summary>
''' Permission names the screens of this module put in their PermisoSistema attributes. Only the
''' members the screens use are listed. The licence numbers behind these names are not known
''' here, so the members keep their implicit values; a number the licence does not list reads as
''' not granted.
''' </summary>
Public Enum PERM
    Comprob_Consultar
    Comprob_Imprimir
    Comprob_Anular
    Comprob_Guardar
    Comprob_Modificar
    Comprob_CambiarFecha
End Enum

Public Enum PermisosSistema
    CuentasImportarExcel
    RevalidarCampos
End Enum

Public Enum RecibosPago
    GuardarDoc
    ModificarDoc
End Enum

Public Enum Permiso
    RetencionEnviarEmail
End Enum
