''' <summary>
''' Reports each action whose nonblank IdPasoHacia matches no step Id in the list, one error per
''' such action. Blank targets and steps with null Acciones are skipped. The lookup scans the whole
''' list for each action, so the cost grows with steps times actions.
''' </summary>
Public Class ValidadorTransicionesValidas
    Implements IValidadorFlujoStrategy

    Public Sub Validar(pasos As List(Of PasosFlujos), resultado As ResultadoValidacionFlujo) Implements IValidadorFlujoStrategy.Validar
        For Each paso In pasos
            If paso.Acciones Is Nothing Then Continue For

            For Each accion In paso.Acciones
                If Not String.IsNullOrWhiteSpace(accion.IdPasoHacia) Then
                    Dim pasoDestino = pasos.Any(Function(p) p.Id = accion.IdPasoHacia)

                    If Not pasoDestino Then
                        resultado.Errores.Add(New ErrorValidacionFlujo With {
                            .NombrePaso = paso.NombrePaso,
                            .IdPaso = paso.Id,
                            .Mensaje = $"La acción '{accion.Nombre}' del paso '{paso.NombrePaso}' apunta a un paso inexistente."
                        })
                    End If
                End If
            Next
        Next
    End Sub

End Class
