''' <summary>
''' Requires each step to carry at least one usable permission. A step gets an error when Permisos
''' is null or empty, and the same message when every permission has IdUsuario, IdCargo and IdArea
''' all zero. One nonzero field in any permission is enough, so a permission with only IdArea 5
''' passes. Empty or null step lists are skipped.
''' </summary>
Public Class ValidadorPasoDebeTenerPermisos
    Implements IValidadorFlujoStrategy

    Public Sub Validar(pasos As List(Of PasosFlujos), resultado As ResultadoValidacionFlujo) Implements IValidadorFlujoStrategy.Validar

        If pasos Is Nothing OrElse Not pasos.Any() Then Return

        For Each paso In pasos
            If paso.Permisos Is Nothing OrElse Not paso.Permisos.Any() Then
                resultado.Errores.Add(New ErrorValidacionFlujo With {
                    .NombrePaso = paso.NombrePaso,
                    .IdPaso = paso.Id,
                    .Mensaje = $"El paso '{paso.NombrePaso}' no tiene permisos asignados."
                })
            Else
                Dim tieneAlMenosUnPermisoValido = paso.Permisos.Any(
                Function(p) p.IdUsuario <> 0 OrElse p.IdCargo <> 0 OrElse p.IdArea <> 0)

                If Not tieneAlMenosUnPermisoValido Then
                    resultado.Errores.Add(New ErrorValidacionFlujo With {
                        .NombrePaso = paso.NombrePaso,
                        .IdPaso = paso.Id,
                        .Mensaje = $"El paso '{paso.NombrePaso}' no tiene permisos asignados."
                    })
                End If
            End If
        Next
    End Sub


End Class
