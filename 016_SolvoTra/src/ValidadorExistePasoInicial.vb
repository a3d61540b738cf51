''' <summary>
''' Counts the steps flagged EsInicio. Zero start steps, or two or more, each produce one flow-level
''' error with no step name or id attached, while exactly one start step adds nothing.
''' </summary>
Public Class ValidadorExistePasoInicial
    Implements IValidadorFlujoStrategy

    Public Sub Validar(pasos As List(Of PasosFlujos), resultado As ResultadoValidacionFlujo) Implements IValidadorFlujoStrategy.Validar
        Dim cantidadIniciales = pasos.Where(Function(p) p.EsInicio).Count()
        If cantidadIniciales = 0 Then
            resultado.Errores.Add(New ErrorValidacionFlujo With {
                .Mensaje = "El flujo no tiene paso inicial."
            })
        ElseIf cantidadIniciales > 1 Then
            resultado.Errores.Add(New ErrorValidacionFlujo With {
                .Mensaje = "El flujo debe tener exactamente un paso inicial."
            })
        End If
    End Sub


End Class
