''' <summary>
''' Checks the destination step of every action in every step and appends problems to the shared
''' result instead of throwing. An action flagged RequierePasoHacia with a blank IdPasoHacia is
''' reported as missing a destination. Any action whose IdPasoHacia is set must match the Id of a
''' step in the same list.
''' </summary>
Public Class ValidadorAccionesConDestino
    Implements IValidadorFlujoStrategy

    Public Sub Validar(pasos As List(Of PasosFlujos), resultado As ResultadoValidacionFlujo) Implements IValidadorFlujoStrategy.Validar

        ' A null or empty step list adds no errors, and steps whose Acciones is Nothing are
        ' skipped.
        If pasos IsNot Nothing AndAlso pasos.Count > 0 Then
            For Each paso In pasos
                If paso.Acciones IsNot Nothing Then
                    For Each accion In paso.Acciones
                        ' Si requiere destino y no tiene configurado el IdPasoHacia, es error
                        If accion.RequierePasoHacia AndAlso String.IsNullOrWhiteSpace(accion.IdPasoHacia) Then
                            resultado.Errores.Add(New ErrorValidacionFlujo() With {
                                .NombrePaso = paso.NombrePaso,
                                .IdPaso = paso.Id,
                                .Mensaje = $"La acción '{accion.Nombre}' requiere un paso destino configurado."
                            })
                            ' Si ya tiene IdPasoHacia, valida que ese paso realmente exista en la lista de pasos
                        ElseIf Not String.IsNullOrWhiteSpace(accion.IdPasoHacia) Then
                            ' Each action scans the whole step list with the = operator, so a
                            ' destination that points to its own step counts as existing.
                            Dim pasoDestinoExiste = pasos.Any(Function(p) p.Id = accion.IdPasoHacia)
                            If Not pasoDestinoExiste Then
                                ' Unlike the missing-destination error, this one sets only
                                ' Mensaje, so NombrePaso and IdPaso keep their default values.
                                resultado.Errores.Add(New ErrorValidacionFlujo() With {
                                    .Mensaje = $"La acción '{accion.Nombre}' del paso '{paso.NombrePaso}' apunta a un paso inexistente dentro del flujo."
                                })
                            End If
                        End If
                    Next
                End If
            Next
        End If

    End Sub
End Class
