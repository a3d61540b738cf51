''' <summary>
''' Applies its rules only to steps flagged EsFinal. A final step with null or empty Acciones gets
''' one error asking for FINALIZAR and is not checked further. Otherwise it gets that error when no
''' action is named FINALIZAR, compared ignoring case. It then gets one more error for each action
''' whose nonblank IdPasoHacia differs from the step's own Id, so self-references and blank targets
''' pass. For example, a FINALIZAR action pointing to itself plus a VOLVER action targeting '7'
''' yield a single error naming '7'. Null or empty step lists are skipped.
''' </summary>
Public Class ValidadorPasoFinalSinTransiciones
    Implements IValidadorFlujoStrategy

    Public Sub Validar(pasos As List(Of PasosFlujos), resultado As ResultadoValidacionFlujo) Implements IValidadorFlujoStrategy.Validar
        If pasos Is Nothing OrElse pasos.Count = 0 Then Return

        For Each paso In pasos
            If Not paso.EsFinal Then Continue For

            If paso.Acciones Is Nothing OrElse paso.Acciones.Count = 0 Then
                resultado.Errores.Add(New ErrorValidacionFlujo With {
                    .NombrePaso = paso.NombrePaso,
                    .IdPaso = paso.Id,
                    .Mensaje = $"El paso final '{paso.NombrePaso}' debe tener la acción 'FINALIZAR'."
                })
                Continue For
            End If

            ' Validar que tenga la acción FINALIZAR
            If Not paso.Acciones.Any(Function(a) String.Equals(a.Nombre, "FINALIZAR", StringComparison.OrdinalIgnoreCase)) Then
                resultado.Errores.Add(New ErrorValidacionFlujo With {
                    .NombrePaso = paso.NombrePaso,
                    .IdPaso = paso.Id,
                    .Mensaje = $"El paso final '{paso.NombrePaso}' debe tener la acción 'FINALIZAR'."
                })
            End If

            ' No debe tener acciones que lleven a otro paso distinto de sí mismo
            For Each accion In paso.Acciones
                If Not String.IsNullOrWhiteSpace(accion.IdPasoHacia) AndAlso accion.IdPasoHacia <> paso.Id Then
                    resultado.Errores.Add(New ErrorValidacionFlujo With {
                        .NombrePaso = paso.NombrePaso,
                        .IdPaso = paso.Id,
                        .Mensaje = $"El paso final '{paso.NombrePaso}' no puede transicionar al paso '{accion.IdPasoHacia}'. Solo puede apuntarse a sí mismo."
                    })
                End If
            Next
        Next
    End Sub

End Class
