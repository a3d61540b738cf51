''' <summary>
''' Reports every step from which no chain of action targets reaches a step flagged EsFinal. Validar
''' collects the final step ids once, then runs a depth-first search from each step with a fresh
''' visited set. ExisteCaminoAFinal succeeds as soon as the current id is a final one. It stops on
''' an id already visited, which breaks cycles, and follows each action's IdPasoHacia to the first
''' step with that id, skipping targets that match no step. Final steps themselves always pass.
''' </summary>
Public Class ValidadorFlujoSinSalida
    Implements IValidadorFlujoStrategy

    Public Sub Validar(pasos As List(Of PasosFlujos), resultado As ResultadoValidacionFlujo) Implements IValidadorFlujoStrategy.Validar
        Dim pasosFinales = pasos.Where(Function(p) p.EsFinal).Select(Function(p) p.Id).ToList()

        For Each paso In pasos
            If Not ExisteCaminoAFinal(paso, pasos, pasosFinales, New HashSet(Of String)) Then
                resultado.Errores.Add(New ErrorValidacionFlujo With {
                    .NombrePaso = paso.NombrePaso,
                    .IdPaso = paso.Id,
                    .Mensaje = $"Desde el paso '{paso.NombrePaso}' no existe un camino a un paso final."
                })
            End If
        Next
    End Sub

    Private Function ExisteCaminoAFinal(pasoActual As PasosFlujos, pasos As List(Of PasosFlujos), finales As List(Of String), visitados As HashSet(Of String)) As Boolean
        If finales.Contains(pasoActual.Id) Then Return True
        If visitados.Contains(pasoActual.Id) Then Return False

        visitados.Add(pasoActual.Id)

        If pasoActual.Acciones Is Nothing Then Return False

        For Each accion In pasoActual.Acciones
            Dim siguiente = pasos.FirstOrDefault(Function(p) p.Id = accion.IdPasoHacia)
            If siguiente IsNot Nothing AndAlso ExisteCaminoAFinal(siguiente, pasos, finales, visitados) Then
                Return True
            End If
        Next

        Return False
    End Function

End Class
