''' <summary>
''' Checks the first step flagged EsInicio, if there is one, and records up to two errors against
''' it. One error is added when none of its actions is named INICIAR, compared ignoring case.
''' Another is added when none of its actions has RequierePasoHacia set. A null Acciones fails both
''' checks, so such a step gets two errors. An empty or null step list, or a list with no start
''' step, adds nothing, and any later start steps are ignored.
''' </summary>
Public Class ValidadorAccionIniciar
    Implements IValidadorFlujoStrategy

    Public Sub Validar(pasos As List(Of PasosFlujos), resultado As ResultadoValidacionFlujo) Implements IValidadorFlujoStrategy.Validar
        If pasos Is Nothing OrElse Not pasos.Any() Then Return

        Dim pasoInicio = pasos.FirstOrDefault(Function(p) p.EsInicio)
        If pasoInicio Is Nothing Then Return

        Dim tieneAccionIniciar = pasoInicio.Acciones IsNot Nothing AndAlso
                             pasoInicio.Acciones.Any(Function(a) String.Equals(a.Nombre, "INICIAR", StringComparison.OrdinalIgnoreCase))

        Dim tieneAccionConDestino = pasoInicio.Acciones IsNot Nothing AndAlso
                             pasoInicio.Acciones.Any(Function(a) a.RequierePasoHacia)

        If Not tieneAccionIniciar Then
            resultado.Errores.Add(New ErrorValidacionFlujo With {
            .NombrePaso = pasoInicio.NombrePaso,
            .IdPaso = pasoInicio.Id,
            .Mensaje = $"El paso inicial '{pasoInicio.NombrePaso}' debe tener configurada la acción INICIAR."
        })
        End If

        If Not tieneAccionConDestino Then
            resultado.Errores.Add(New ErrorValidacionFlujo With {
            .NombrePaso = pasoInicio.NombrePaso,
            .IdPaso = pasoInicio.Id,
            .Mensaje = $"El paso inicial '{pasoInicio.NombrePaso}' debe tener configurada al menos una acción que lleve a un siguiente paso."
        })
        End If
    End Sub
End Class
