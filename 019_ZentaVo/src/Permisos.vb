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

''' <summary>
''' A class rather than an enum, because the screens name the receipt permissions under it
''' (PermisosSistema.RecibosPago.GuardarDoc).
''' </summary>
Public Class PermisosSistema
    Public Const CuentasImportarExcel As Integer = 9293

    Public Enum RecibosPago
        GuardarDoc = 9295
        ModificarDoc = 9296
    End Enum
End Class

Public Enum PermisosVistas
    frmBalancePruebaTercero_txbOficina = 9319
End Enum

Public Enum Permiso
    RetencionEnviarEmail = 9297
End Enum
