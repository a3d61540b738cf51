Imports System
Imports System.Collections.Generic
Imports System.Linq
Public Class ConciliacionCombinada

    ''' <summary>
    ''' Matches one accounting entry. A positive ValorEntra matches incoming movements; anything
    ''' else matches outgoing ones using ValorSale. The search runs with tolerance 0, so the amounts
    ''' must add up exactly. A ValorSale of 0 can never be reached, because every candidate is
    ''' positive.
    ''' </summary>
    Function EncontrarCombinaciones(ByRef movimientosBancarios As List(Of PeldenixApiConciliacionBancaria.ListaConciliacionBancaria), ByRef movimientoContable As PeldenixApiConciliacionBancaria.ListaConciliacionBancaria,
                                    Optional toleranciaMonto As Decimal = 0.01D,
                                    Optional diasToleranciaFecha As Integer = 5) As List(Of List(Of PeldenixApiConciliacionBancaria.ListaConciliacionBancaria))

        ' An empty result means no combination was found and nothing was marked.
        Dim combinacionesValidas As New List(Of List(Of PeldenixApiConciliacionBancaria.ListaConciliacionBancaria))

        ' Filtrar movimientos por fecha primero
        Dim movimientosFiltrados = FiltrarMovimientosPorFecha(movimientosBancarios,
                                                             movimientoContable.Fecha,
                                                             diasToleranciaFecha)

        ' Buscar combinaciones que sumen el monto contable
        If movimientoContable.ValorEntra > 0 Then
            ' Buscar combinaciones de movimientos con ValorEntra que sumen el monto
            BuscarCombinacionesIterativoCorregido(
                movimientosFiltrados.Where(Function(x) x.ValorEntra > 0 AndAlso Not x.Seleccionado).ToList(),
                movimientoContable.ValorEntra,
                0,
                combinacionesValidas,
                1 ' maxCombinaciones = 1 significa que se detiene al encontrar la PRIMERA combinación
            )

            ' Si encontramos una combinación válida, marcarla como seleccionada
            For Each combinacion In combinacionesValidas
                ' Marks by SecuencialIngreso in the caller's list so later calls skip these
                ' movements. First throws if no movement has that number, and marks only the first
                ' if several do.
                For Each movimiento In combinacion
                    ' Marcar el movimiento en la lista original como seleccionado
                    movimientosBancarios.First(Function(x) x.SecuencialIngreso = movimiento.SecuencialIngreso).Seleccionado = True
                Next
            Next
        Else

            ' Buscar combinaciones de movimientos con ValorSale que sumen el monto
            BuscarCombinacionesIterativoCorregido(
                movimientosFiltrados.Where(Function(x) x.ValorSale > 0 AndAlso Not x.Seleccionado).ToList(),
                movimientoContable.ValorSale,
                0,
                combinacionesValidas,
                1 ' maxCombinaciones = 1 significa que se detiene al encontrar la PRIMERA combinación
            )

            ' Si encontramos una combinación válida, marcarla como seleccionada
            For Each combinacion In combinacionesValidas
                For Each movimiento In combinacion
                    ' Marcar el movimiento en la lista original como seleccionado
                    movimientosBancarios.First(Function(x) x.SecuencialIngreso = movimiento.SecuencialIngreso).Seleccionado = True
                Next
            Next

        End If

        Return combinacionesValidas

    End Function

    ''' <summary>
    ''' Busca combinaciones de movimientos bancarios que sumen un monto determinado
    ''' </summary>
    ''' <param name="movimientos">Lista de movimientos bancarios disponibles</param>
    ''' <param name="montoObjetivo">Monto que se desea obtener de la suma</param>
    ''' <param name="tolerancia">Tolerancia permitida para el monto</param>
    ''' <param name="resultados">Lista donde se guardan las combinaciones válidas encontradas</param>
    ''' <param name="maxCombinaciones">Número máximo de combinaciones a encontrar (por defecto 1)</param>
    Private Sub BuscarCombinacionesIterativoCorregido(movimientos As List(Of PeldenixApiConciliacionBancaria.ListaConciliacionBancaria),
                                                      montoObjetivo As Decimal,
                                                      tolerancia As Decimal,
                                                      ByRef resultados As List(Of List(Of PeldenixApiConciliacionBancaria.ListaConciliacionBancaria)),
                                                      maxCombinaciones As Integer)
        ' Limpiar resultados
        resultados.Clear()

        ' Validar que existan movimientos
        If movimientos Is Nothing OrElse movimientos.Count = 0 Then Return

        ' Filtrar movimientos no seleccionados
        Dim movimientosDisponibles As New List(Of PeldenixApiConciliacionBancaria.ListaConciliacionBancaria)
        ' Movements already marked are skipped, so a combination never reuses a matched movement.
        For Each movimiento In movimientos
            If Not movimiento.Seleccionado Then
                movimientosDisponibles.Add(movimiento)
            End If
        Next

        If movimientosDisponibles.Count = 0 Then Return

        ' Usar cola para búsqueda en anchura (BFS)
        Dim cola As New Queue(Of CombinacionParcial)
        ' The root state is the empty combination at index 0. It never counts as a match because a
        ' match needs at least one movement.
        cola.Enqueue(New CombinacionParcial With {
            .Movimientos = New List(Of PeldenixApiConciliacionBancaria.ListaConciliacionBancaria)(),
            .IndiceActual = 0,
            .SumaActual = 0
        })

        ' Para evitar búsqueda infinita
        Dim iteraciones As Integer = 0
        Const maxIteraciones As Integer = 10000

        ' The loop ends at the first match (maxCombinaciones is 1), when the queue empties, or
        ' after 10000 dequeues. If the cap is hit first, resultados stays empty and the caller
        ' marks nothing, even when a matching subset exists further down the list.
        While cola.Count > 0 AndAlso resultados.Count < maxCombinaciones AndAlso iteraciones < maxIteraciones
            iteraciones += 1

            ' States are taken in queue order. The match returned is the one whose last included
            ' movement comes earliest in movimientosDisponibles.
            Dim combinacionActual = cola.Dequeue()

            ' Verificar si la combinación actual es válida (suma correcta y al menos un movimiento)
            If combinacionActual.Movimientos.Count > 0 AndAlso
           Math.Abs(combinacionActual.SumaActual - montoObjetivo) <= tolerancia Then
                ' Crear copia de la combinación válida
                Dim combinacionCopia As New List(Of PeldenixApiConciliacionBancaria.ListaConciliacionBancaria)()
                For Each mov In combinacionActual.Movimientos
                    combinacionCopia.Add(mov)
                Next
                resultados.Add(combinacionCopia)

                ' Si solo se necesita una combinación, terminar
                If maxCombinaciones = 1 Then
                    Return ' Salir inmediatamente si solo necesitamos 1 combinación válida
                End If

            ElseIf combinacionActual.SumaActual <= montoObjetivo + tolerancia AndAlso
           combinacionActual.IndiceActual < movimientosDisponibles.Count Then
                ' Si aún no superamos el monto objetivo (con tolerancia), podemos expandir combinaciones

                ' Tomar el siguiente movimiento disponible
                Dim movimientoActual = movimientosDisponibles(combinacionActual.IndiceActual)
                ' A movement counts with ValorEntra when that is positive, otherwise with
                ' ValorSale.
                Dim valorMovimiento = If(movimientoActual.ValorEntra > 0, movimientoActual.ValorEntra,
                                      movimientoActual.ValorSale)

                ' Opción 1: NO incluir este movimiento, pasar al siguiente
                cola.Enqueue(New CombinacionParcial With {
                .Movimientos = CrearCopiaProfunda(combinacionActual.Movimientos),
                .IndiceActual = combinacionActual.IndiceActual + 1,
                .SumaActual = combinacionActual.SumaActual
            })

                ' Opción 2: SÍ incluir este movimiento (solo si no se pasará del monto objetivo + tolerancia)
                If combinacionActual.SumaActual + valorMovimiento <= montoObjetivo + tolerancia Then
                    ' Each branch needs its own list so sibling states never share one. The
                    ' include branch is only queued while the sum stays within target plus
                    ' tolerance. For example, with target 100, sum 70 and a movement of 40, only
                    ' the skip branch is queued.
                    Dim nuevaCombinacion = CrearCopiaProfunda(combinacionActual.Movimientos)
                    nuevaCombinacion.Add(movimientoActual)
                    cola.Enqueue(New CombinacionParcial With {
                    .Movimientos = nuevaCombinacion,
                    .IndiceActual = combinacionActual.IndiceActual + 1,
                    .SumaActual = combinacionActual.SumaActual + valorMovimiento
                })
                End If
            End If
        End While
    End Sub

    ''' <summary>
    ''' Crea una copia de una lista de movimientos
    ''' </summary>
    Private Function CrearCopiaProfunda(listaOriginal As List(Of PeldenixApiConciliacionBancaria.ListaConciliacionBancaria)) As List(Of PeldenixApiConciliacionBancaria.ListaConciliacionBancaria)
        Dim copia As New List(Of PeldenixApiConciliacionBancaria.ListaConciliacionBancaria)
        If listaOriginal IsNot Nothing Then
            For Each item In listaOriginal
                copia.Add(item)
            Next
        End If
        Return copia
    End Function


    ''' <summary>
    ''' Depth-first search that sums only ValorEntra. A branch stops once it matches or goes above
    ''' target plus tolerance.
    ''' </summary>
    Private Sub BuscarCombinacionesRecursivo(movimientos As List(Of PeldenixApiConciliacionBancaria.ListaConciliacionBancaria),
                                             montoObjetivo As Decimal,
                                             tolerancia As Decimal,
                                             combinacionActual As List(Of PeldenixApiConciliacionBancaria.ListaConciliacionBancaria),
                                             indiceInicio As Integer,
                                             ByRef resultados As List(Of List(Of PeldenixApiConciliacionBancaria.ListaConciliacionBancaria)))

        ' Calcular la suma actual de la combinación
        Dim sumaActual As Decimal = combinacionActual.Sum(Function(m) m.ValorEntra)

        ' Si la suma está dentro de la tolerancia, agregar a resultados
        If Math.Abs(sumaActual - montoObjetivo) <= tolerancia Then
            resultados.Add(combinacionActual)
            Return
        End If

        ' Si la suma está por encima del límite superior, no tiene sentido seguir
        If sumaActual > montoObjetivo + tolerancia Then Return

        ' Continuar buscando combinaciones
        For i As Integer = indiceInicio To movimientos.Count - 1
            ' Solo agregar movimientos que no estén seleccionados
            If Not movimientos(i).Seleccionado Then
                combinacionActual.Add(movimientos(i))
                BuscarCombinacionesRecursivo(movimientos, montoObjetivo, tolerancia,
                                             combinacionActual, i + 1, resultados)
                ' Removing the last item restores the combination before the next candidate is
                ' tried.
                combinacionActual.RemoveAt(combinacionActual.Count - 1)
            End If
        Next
    End Sub


    Private Function FiltrarMovimientosPorFecha(movimientos As List(Of PeldenixApiConciliacionBancaria.ListaConciliacionBancaria),
                                               fechaObjetivo As Date,
                                               diasTolerancia As Integer) As List(Of PeldenixApiConciliacionBancaria.ListaConciliacionBancaria)

        ' The window is inclusive and TotalDays includes the time of day. With a target on day 10
        ' and 5 days of tolerance, a movement on day 15 is kept only if its time is not later than
        ' the target's.
        Return movimientos.Where(Function(m) Math.Abs((m.Fecha - fechaObjetivo).TotalDays) <= diasTolerancia).ToList()

    End Function


    ''' <summary>
    ''' Checks every subset of size 2 up to Count, so a single movement is never returned on its
    ''' own. The sum must equal valorObjetivo exactly. All matches are returned and none are marked.
    ''' The work grows as 2^Count: 20 movements give about a million subsets.
    ''' </summary>
    Function EncontrarCombinacionesQueSuman(ByVal lista As List(Of PeldenixApiConciliacionBancaria.ListaConciliacionBancaria),
                                    ByVal valorObjetivo As Decimal, Optional ByVal EsEntrada As Boolean = True) As List(Of List(Of PeldenixApiConciliacionBancaria.ListaConciliacionBancaria))

        Dim combinacionesValidas As New List(Of List(Of PeldenixApiConciliacionBancaria.ListaConciliacionBancaria))()

        ' Recorremos todos los tamaños posibles de subgrupos
        For i As Integer = 2 To lista.Count
            ' Generamos las combinaciones para el tamaño i
            Dim combinaciones As List(Of List(Of PeldenixApiConciliacionBancaria.ListaConciliacionBancaria)) = GenerarCombinaciones(lista, i)

            ' Revisamos cada combinación para ver si suma el valorObjetivo
            For Each combinacion In combinaciones
                If EsEntrada Then
                    If combinacion.Sum(Function(x) x.ValorEntra) = valorObjetivo Then
                        combinacionesValidas.Add(combinacion)
                    End If
                Else
                    If combinacion.Sum(Function(x) x.ValorSale) = valorObjetivo Then
                        combinacionesValidas.Add(combinacion)
                    End If
                End If

            Next
        Next

        Return combinacionesValidas
    End Function

    ' Función auxiliar que genera combinaciones de un tamaño dado
    Private Function GenerarCombinaciones(ByVal lista As List(Of PeldenixApiConciliacionBancaria.ListaConciliacionBancaria), ByVal tamano As Integer) As List(Of List(Of PeldenixApiConciliacionBancaria.ListaConciliacionBancaria))
        Dim resultados As New List(Of List(Of PeldenixApiConciliacionBancaria.ListaConciliacionBancaria))()
        ' indices holds ascending positions into lista, starting at 0 to tamano-1.
        Dim indices(tamano - 1) As Integer

        ' Inicializamos los índices de la combinación
        For j As Integer = 0 To tamano - 1
            indices(j) = j
        Next

        ' Generamos combinaciones
        Do
            Dim combinacionActual As New List(Of PeldenixApiConciliacionBancaria.ListaConciliacionBancaria)()

            ' Formamos la combinación basada en los índices actuales
            For j As Integer = 0 To tamano - 1
                combinacionActual.Add(lista(indices(j)))
            Next

            resultados.Add(combinacionActual)

        Loop While SiguienteCombinacion(indices, lista.Count, tamano)

        Return resultados
    End Function

    ' Función para obtener el siguiente conjunto de índices para las combinaciones
    Private Function SiguienteCombinacion(ByVal indices() As Integer, ByVal n As Integer, ByVal k As Integer) As Boolean
        Dim i As Integer = k - 1

        ' Busca el primer índice que no haya alcanzado su valor máximo
        Do While i >= 0 AndAlso indices(i) = n - k + i
            i -= 1
        Loop

        ' Si todos los índices han alcanzado su valor máximo, no hay más combinaciones
        If i < 0 Then Return False

        ' Incrementamos el índice encontrado
        indices(i) += 1

        ' Ajustamos los índices siguientes
        For j As Integer = i + 1 To k - 1
            ' Positions after i restart just above it, which keeps them ascending and unique.
            indices(j) = indices(j - 1) + 1
        Next

        Return True
    End Function

End Class

''' <summary>
''' Clase auxiliar para manejar combinaciones parciales sin recursividad
''' </summary>
Public Class CombinacionParcial
    ''' <summary>
    ''' IndiceActual is the next position in the list still to be decided. SumaActual holds the sum
    ''' of Movimientos so it never has to be recomputed.
    ''' </summary>
    Public Property Movimientos As List(Of PeldenixApiConciliacionBancaria.ListaConciliacionBancaria)
    Public Property IndiceActual As Integer
    Public Property SumaActual As Decimal
End Class

''' <summary>
''' One combined match: a ledger movement and the bank movements whose amounts add up to it.
''' </summary>
Public Class ConciliacionCombinadaResult
    Public Property MovimientoContable As PeldenixApiConciliacionBancaria.ListaConciliacionBancaria
    Public Property MovimientosBancarios As List(Of PeldenixApiConciliacionBancaria.ListaConciliacionBancaria)
    Public Property DiferenciaMonto As Decimal
End Class
