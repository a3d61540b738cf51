''' <summary>
''' Requires every step not flagged EsFinal to have at least one action, and adds one error when
''' Acciones is null or empty. Final steps are skipped through EsPasoFinal, which only reads
''' EsFinal. Null or empty step lists produce nothing.
''' </summary>
Public Class ValidadorPasoSinAcciones
    Implements IValidadorFlujoStrategy

    Public Sub Validar(pasos As List(Of PasosFlujos), resultado As ResultadoValidacionFlujo) Implements IValidadorFlujoStrategy.Validar
        If pasos Is Nothing OrElse Not pasos.Any() Then Return

        For Each paso In pasos
            If EsPasoFinal(paso) Then Continue For

            If paso.Acciones Is Nothing OrElse Not paso.Acciones.Any() Then
                resultado.Errores.Add(New ErrorValidacionFlujo With {
                    .NombrePaso = paso.NombrePaso,
                    .IdPaso = paso.Id,
                    .Mensaje = $"El paso '{paso.NombrePaso}' no tiene acciones configuradas."
                })
            End If
        Next
    End Sub

    Private Function EsPasoFinal(paso As PasosFlujos) As Boolean
        Return paso.EsFinal
    End Function

End Class
