' Thin wrappers over the group client endpoints: deleting a group by id, and loading one group by
' id from the endpoint's response.
Imports System.Data.SqlClient
Imports BelneLio.Modelos
Imports VelraRo.ActivoGrupoCliente
Imports ElreNor.Modelos

Module ActivoGrupoAlmacenDatos

    Public Sub Borrar(id As Integer)
        BorrarEndPoint(id)
    End Sub

    Public Function buscarPorId(id As Integer) As ElreNor.Modelos.ActivoGrupo
        Return ObtenerEndPoint(id).ActivoGrupo
    End Function

End Module
