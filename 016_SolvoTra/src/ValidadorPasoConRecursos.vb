''' <summary>
''' Checks each flow step for a resource id and adds one error per step that lacks one to the
''' passed-in result, which it only appends to.
''' </summary>
Public Class ValidadorPasoConRecursos
    Implements IValidadorFlujoStrategy

    Public Sub Validar(pasos As List(Of PasosFlujos), resultado As ResultadoValidacionFlujo) Implements IValidadorFlujoStrategy.Validar
        ' A null step list adds no errors, the same as an empty list.
        If pasos Is Nothing Then Return

        For Each paso In pasos
            ' Empty and whitespace-only resource ids count as missing, the same as null.
            If String.IsNullOrWhiteSpace(paso.IdRecursoPeldenix) Then
                ' The error carries the step's name and id as well as the message.
                resultado.Errores.Add(New ErrorValidacionFlujo With {
                    .NombrePaso = paso.NombrePaso,
                    .IdPaso = paso.Id,
                    .Mensaje = $"El paso '{paso.NombrePaso}' debe tener un recurso asociado."
                })
            End If
        Next

    End Sub


End Class
