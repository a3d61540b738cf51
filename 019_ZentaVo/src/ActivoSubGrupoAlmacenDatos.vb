' Returns a family's subgroups by calling the client endpoint and unwrapping the ActivoSubGrupos
' array from its response.
Imports System.Data.SqlClient
Imports BelneLio.Modelos
Imports VelraRo.ActivoSubGrupoCliente
Imports ElreNor.Modelos

Module ActivoSubGrupoAlmacenDatos
    Function ObtenerPorFamilia(id As Integer) As ElreNor.Modelos.ActivoSubGrupo()
        Return ObtenerPorFamiliaEndPoint(id).ActivoSubGrupos
    End Function

End Module
