''' <summary>
''' Counts the steps flagged EsFinal and adds one flow-level error, with no step name or id, when
''' there are none or more than one. Exactly one final step passes silently.
''' </summary>
Public Class ValidadorExistePasoFinal
    Implements IValidadorFlujoStrategy

    Public Sub Validar(pasos As List(Of PasosFlujos), resultado As ResultadoValidacionFlujo) Implements IValidadorFlujoStrategy.Validar
        Dim cantidadFinales = pasos.Where(Function(p) p.EsFinal).Count()
        If cantidadFinales = 0 Then
            resultado.Errores.Add(New ErrorValidacionFlujo With {
                .Mensaje = "El flujo no tiene paso final."
            })
        ElseIf cantidadFinales > 1 Then
            resultado.Errores.Add(New ErrorValidacionFlujo With {
                .Mensaje = "El flujo debe tener exactamente un paso final."
            })
        End If
    End Sub


End Class
