' Returns a group's families by calling the client endpoint and unwrapping the ActivoFamilias
' array from its response.
Imports System.Data.SqlClient
Imports BelneLio.Modelos
Imports VelraRo.ActivoFamiliaCliente
Imports ElreNor.Modelos

Module ActivoFamiliaAlmacenDatos
    Function ObtenerPorGrupo(id As Integer) As ElreNor.Modelos.ActivoFamilia()
        Return ActivoFamiliaCliente.ObtenerPorGrupoEndPoint(id).ActivoFamilias
    End Function

End Module
