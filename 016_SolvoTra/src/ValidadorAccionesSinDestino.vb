Public Class ValidadorAccionesSinDestino
    Implements IValidadorFlujoStrategy

    Public Sub Validar(pasos As List(Of PasosFlujos), resultado As ResultadoValidacionFlujo) Implements IValidadorFlujoStrategy.Validar
        If pasos Is Nothing OrElse pasos.Count = 0 Then Return

        For Each paso In pasos
            ' Steps with no collection are reported by the orphan-action validator.
            If paso.Acciones Is Nothing Then Continue For

            For Each accion In paso.Acciones
                ' An action that does not require a destination passes if its target is blank (the
                ' flow's end) or its own step, compared ignoring case. Any other value is reported.
                If Not accion.RequierePasoHacia AndAlso Not String.IsNullOrWhiteSpace(accion.IdPasoHacia) AndAlso Not String.Equals(accion.IdPasoHacia, paso.Id, StringComparison.OrdinalIgnoreCase) Then
                    resultado.Errores.Add(New ErrorValidacionFlujo With {
                        .NombrePaso = paso.NombrePaso,
                        .IdPaso = paso.Id,
                        .Mensaje = $"La acción '{accion.Nombre}' del paso '{paso.NombrePaso}' no requiere paso destino y tiene uno configurado."
                    })
                End If
            Next
        Next
    End Sub

End Class
