''' <summary>
''' Walks every step and reports gaps in its action list. A step whose Acciones is null gets one
''' error, and its actions are skipped. Otherwise each null entry in the list adds its own error, so
''' a step with three null actions yields three identical messages. Null or empty step lists produce
''' nothing.
''' </summary>
Public Class ValidadorAccionesHuerfanas
    Implements IValidadorFlujoStrategy

    Public Sub Validar(pasos As List(Of PasosFlujos), resultado As ResultadoValidacionFlujo) Implements IValidadorFlujoStrategy.Validar
        If pasos Is Nothing OrElse pasos.Count = 0 Then
            Return
        End If

        For Each paso In pasos
            If paso.Acciones Is Nothing Then
                resultado.Errores.Add(New ErrorValidacionFlujo With {
                    .NombrePaso = paso.NombrePaso,
                    .IdPaso = paso.Id,
                    .Mensaje = $"El paso '{paso.NombrePaso}' no tiene colección de acciones inicializada."
                })
                Continue For
            End If

            For Each accion In paso.Acciones
                If accion Is Nothing Then
                    resultado.Errores.Add(New ErrorValidacionFlujo With {
                        .NombrePaso = paso.NombrePaso,
                        .IdPaso = paso.Id,
                        .Mensaje = $"El paso '{paso.NombrePaso}' contiene una acción inválida o no inicializada."
                    })
                End If
            Next
        Next
    End Sub

End Class
