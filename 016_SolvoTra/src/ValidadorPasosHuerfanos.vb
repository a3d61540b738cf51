''' <summary>
''' For each step, looks for incoming and outgoing links through action targets. A step has an entry
''' when any action of any step, itself included, targets its Id. It has an exit when one of its own
''' actions has a nonblank IdPasoHacia. Missing entries are reported except on start steps, and
''' missing exits except on final steps, so one isolated middle step can get two errors.
''' </summary>
Public Class ValidadorPasosHuerfanos
    Implements IValidadorFlujoStrategy

    Public Sub Validar(pasos As List(Of PasosFlujos), resultado As ResultadoValidacionFlujo) Implements IValidadorFlujoStrategy.Validar
        For Each paso In pasos
            Dim tieneEntrada As Boolean
            Dim tieneSalida As Boolean

            tieneEntrada = pasos.
                Where(Function(p) p.Acciones IsNot Nothing).
                SelectMany(Function(p) p.Acciones).
                Any(Function(a) a.IdPasoHacia = paso.Id)

            tieneSalida = paso.Acciones IsNot Nothing AndAlso paso.Acciones.Any(Function(a) Not String.IsNullOrWhiteSpace(a.IdPasoHacia))


            If Not tieneEntrada AndAlso Not paso.EsInicio Then
                resultado.Errores.Add(New ErrorValidacionFlujo With {
                    .NombrePaso = paso.NombrePaso,
                    .IdPaso = paso.Id,
                    .Mensaje = $"El paso '{paso.NombrePaso}' no tiene entradas."
                })
            End If

            If Not tieneSalida AndAlso Not paso.EsFinal Then
                resultado.Errores.Add(New ErrorValidacionFlujo With {
                    .NombrePaso = paso.NombrePaso,
                    .IdPaso = paso.Id,
                    .Mensaje = $"El paso '{paso.NombrePaso}' no tiene salidas."
                })
            End If
        Next
    End Sub


End Class
