' Retrieves every transfer resource class by calling ObtenerTodoEndPoint and returning just the
' FeClaseRecursoTraslados array from its response.
Imports System.Data.SqlClient
Imports BelneLio.Modelos
Imports VelraRo.ActivoFeClaseRecursoTrasladoCliente
Imports ElreNor.Modelos

Module ActivoFeClaseRecursoTrasladoAlmacenDatos
    Function ObtenerTodo() As ElreNor.Modelos.ActivoFeClaseRecursoTraslado()
        Return ActivoFeClaseRecursoTrasladoCliente.ObtenerTodoEndPoint().FeClaseRecursoTraslados
    End Function

End Module
