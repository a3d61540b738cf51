Imports System.Collections.Generic
Imports System.Linq

''' <summary>
''' Una pareja de un traslado presupuestal. "Par" es 1, 2, ... segun la
''' posicion de la pareja en el traslado. Cada pareja tiene una cuenta de
''' origen y una de destino, con su area y una fuente comun.
''' </summary>
Public Class ParTraslado
    Public Property Par As Integer
    Public Property CtaPtoOrigen As String
    Public Property NombreCuentaOrigen As String
    Public Property AreaOrigen As Integer
    Public Property NombreAreaOrigen As String
    Public Property CtaPtoDestino As String
    Public Property NombreCuentaDestino As String
    Public Property AreaDestino As Integer
    Public Property NombreAreaDestino As String
    Public Property FuentePto As String
    Public Property NombreFuente As String
    Public Property EsIngreso As Boolean
    Public Property Valor As Decimal

    ' =====================================================================
    ' Textos de presentacion ("codigo - nombre"): no forman parte de la
    ' identidad de la pareja.
    ' =====================================================================

    Public ReadOnly Property AreaOrigenTexto As String
        Get
            Return TextoCodigoNombre(AreaOrigen.ToString(), NombreAreaOrigen)
        End Get
    End Property

    Public ReadOnly Property AreaDestinoTexto As String
        Get
            Return TextoCodigoNombre(AreaDestino.ToString(), NombreAreaDestino)
        End Get
    End Property

    Public ReadOnly Property FuenteTexto As String
        Get
            Return TextoCodigoNombre(FuentePto, NombreFuente)
        End Get
    End Property

    Private Shared Function TextoCodigoNombre(codigo As String, nombre As String) As String
        ' With no usable name, only the code is shown, without the " - " separator.
        If String.IsNullOrWhiteSpace(nombre) Then
            Return codigo
        End If

        Return $"{codigo} - {nombre}"
    End Function

    ''' <summary>
    ''' Indica si dos pares son la misma pareja. La comparacion de las
    ''' cuentas y la fuente es insensible a mayusculas/minusculas; las
    ''' areas se comparan por valor. No se usan los nombres ni el valor.
    ''' </summary>
    Public Function MismaPareja(otro As ParTraslado) As Boolean
        ' EsIngreso is not compared either. Two pairs that differ only in direction count as
        ' the same.
        If otro Is Nothing Then Return False

        ' String.Equals treats two Nothing codes as equal.
        Return String.Equals(Me.CtaPtoOrigen, otro.CtaPtoOrigen, StringComparison.OrdinalIgnoreCase) _
            AndAlso String.Equals(Me.CtaPtoDestino, otro.CtaPtoDestino, StringComparison.OrdinalIgnoreCase) _
            AndAlso String.Equals(Me.FuentePto, otro.FuentePto, StringComparison.OrdinalIgnoreCase) _
            AndAlso Me.AreaOrigen = otro.AreaOrigen _
            AndAlso Me.AreaDestino = otro.AreaDestino
    End Function

End Class

''' <summary>
''' Fila desnormalizada para el informe de traslados: reune un Par con
''' los datos de su documento padre (solo presentacion).
''' </summary>
Public Class TrasladoInformeFila
    Inherits ParTraslado

    Public Property IdDocumento As Long
    Public Property NumeroDocumentoVigencia As String
    Public Property FechaDoc As Date
    Public Property UnidadID As Short
    Public Property SituacionFondos As String
    Public Property DetalleDocumento As String

End Class

''' <summary>
''' Utilidades de traslado presupuestal: numeracion de items (2 por
''' pareja: origen impar y destino par), conversion a/desde la lista de
''' <see cref="ParTraslado"/>, suma del valor trasladado y armado del
''' informe de traslados.
''' </summary>
Public Module TrasladoPresupuestalHelper

    ''' <summary>
    ''' Item (1-based) de la fila de origen de la pareja <paramref name="par"/>:
    ''' par*2-1.
    ''' </summary>
    Public Function ItemOrigenDe(par As Integer) As Short
        ' Valid for par 1 to 16383; larger values overflow Short and CShort throws
        ' OverflowException. Par 3 gives item 5.
        Return CShort(par * 2 - 1)
    End Function

    ''' <summary>
    ''' Item (1-based) de la fila de destino de la pareja <paramref name="par"/>:
    ''' par*2.
    ''' </summary>
    Public Function ItemDestinoDe(par As Integer) As Short
        ' Same range as ItemOrigenDe: par 16384 gives 32768, which overflows Short. Par 3
        ' gives item 6.
        Return CShort(par * 2)
    End Function

    ''' <summary>
    ''' Convierte la lista de pares (N parejas) a la lista plana de
    ''' movimientos (2 renglones por pareja). Para ingresos el origen va
    ''' al Credito y el destino al Debito; para gastos, al reves. El valor
    ''' de cada pareja queda igual en origen y destino.
    ''' </summary>
    Public Function AMovimientos(pares As List(Of ParTraslado)) As List(Of MovimientoPresupuesto)
        Dim movimientos As New List(Of MovimientoPresupuesto)()

        If pares Is Nothing Then Return movimientos

        ' The pair number comes from the position in the list; any incoming p.Par value is
        ' ignored, so items are always 1..2N.
        Dim par As Integer = 0

        For Each p In pares
            par += 1
            Dim origen As New MovimientoPresupuesto() With {
                .Item = ItemOrigenDe(par),
                .CtaPto = p.CtaPtoOrigen, .NombreCuenta = p.NombreCuentaOrigen,
                .FuentePto = p.FuentePto, .NombreFuente = p.NombreFuente,
                .Area = p.AreaOrigen, .NombreArea = p.NombreAreaOrigen
            }
            Dim destino As New MovimientoPresupuesto() With {
                .Item = ItemDestinoDe(par),
                .CtaPto = p.CtaPtoDestino, .NombreCuenta = p.NombreCuentaDestino,
                .FuentePto = p.FuentePto, .NombreFuente = p.NombreFuente,
                .Area = p.AreaDestino, .NombreArea = p.NombreAreaDestino
            }

            If p.EsIngreso Then
                origen.ValorC = p.Valor
                destino.ValorD = p.Valor
            Else
                origen.ValorD = p.Valor
                destino.ValorC = p.Valor
            End If

            movimientos.Add(origen)
            movimientos.Add(destino)
        Next

        Return movimientos
    End Function

    ''' <summary>
    ''' Convierte la lista plana de movimientos, ordenada por Item, a
    ''' pares (Item impar = origen, el siguiente = destino). Devuelve la
    ''' lista de pares y un Boolean que indica si la conversion fue
    ''' exitosa; una lista vacia con <c>True</c> significa que no hay
    ''' movimientos. Si la cantidad es impar, los items no corresponden a
    ''' origen/destino o una pareja no es coherente, se devuelve una lista
    ''' vacia con <c>False</c>.
    ''' </summary>
    Public Function DesdeMovimientos(movimientos As List(Of MovimientoPresupuesto)) As (Pares As List(Of ParTraslado), Exito As Boolean)
        Dim pares As New List(Of ParTraslado)()

        ' Null or empty input counts as success with no pairs, unlike an odd count.
        If movimientos Is Nothing OrElse movimientos.Count = 0 Then
            Return (pares, True)
        End If

        ' Checked before sorting, so an odd count fails without looking at items.
        If movimientos.Count Mod 2 <> 0 Then
            Return (pares, False)
        End If

        Dim movimientosOrdenados = movimientos.OrderBy(Function(m) m.Item).ToList()

        For i As Integer = 0 To movimientosOrdenados.Count - 1 Step 2
            Dim parActual As Integer = (i \ 2) + 1
            Dim origen = movimientosOrdenados(i)
            Dim destino = movimientosOrdenados(i + 1)

            ' Items must run 1,2,3,4... with no gaps or repeats. For example, items 1,2,4,5
            ' fail at pair 2, which expects 3 and 4.
            If origen.Item <> ItemOrigenDe(parActual) OrElse destino.Item <> ItemDestinoDe(parActual) Then
                Return (New List(Of ParTraslado)(), False)
            End If

            Dim esIngreso As Boolean
            ' The direction is read from the destination only: debit-only means income,
            ' credit-only means expense. Both or neither nonzero rejects the document.
            If destino.ValorD <> 0 AndAlso destino.ValorC = 0 Then
                esIngreso = True
            ElseIf destino.ValorC <> 0 AndAlso destino.ValorD = 0 Then
                esIngreso = False
            Else
                ' Any failure returns a fresh empty list, so pairs already built are
                ' discarded.
                Return (New List(Of ParTraslado)(), False)
            End If

            ' For an expense, origin D=500, C=0 with destination C=500 passes. Origin D=500
            ' with destination C=400 fails.
            Dim valorOrigen As Decimal = If(esIngreso, origen.ValorC, origen.ValorD)
            Dim valorDestino As Decimal = If(esIngreso, origen.ValorD, origen.ValorC)
            Dim valorDestinoReal As Decimal = If(esIngreso, destino.ValorD, destino.ValorC)

            ' valorDestino holds the origin's other column, which must be zero. The amount
            ' must be positive and equal on both rows.
            If valorOrigen <= 0 OrElse valorDestino <> 0 OrElse valorOrigen <> valorDestinoReal Then
                Return (New List(Of ParTraslado)(), False)
            End If

            ' Source and name are taken from the origin row; the destination row's FuentePto
            ' is not compared.
            pares.Add(New ParTraslado() With {
                .Par = parActual,
                .CtaPtoOrigen = origen.CtaPto, .NombreCuentaOrigen = origen.NombreCuenta,
                .AreaOrigen = origen.Area, .NombreAreaOrigen = origen.NombreArea,
                .CtaPtoDestino = destino.CtaPto, .NombreCuentaDestino = destino.NombreCuenta,
                .AreaDestino = destino.Area, .NombreAreaDestino = destino.NombreArea,
                .FuentePto = origen.FuentePto, .NombreFuente = origen.NombreFuente,
                .EsIngreso = esIngreso, .Valor = valorOrigen
            })
        Next

        Return (pares, True)
    End Function

    ''' <summary>
    ''' Total trasladado del documento = suma de los valores de las
    ''' parejas.
    ''' </summary>
    Public Function ValorTrasladado(pares As List(Of ParTraslado)) As Decimal
        If pares Is Nothing Then Return 0D

        ' Plain sum of Valor, regardless of EsIngreso. Pairs from DesdeMovimientos are always
        ' positive.
        Return pares.Sum(Function(p) p.Valor)
    End Function

    ''' <summary>
    ''' Arma las filas del informe de traslados: 1 fila por Par con los
    ''' datos del documento padre. Ordena por FechaDoc,
    ''' NumeroDocumentoVigencia (comparacion ordinal) y Par.
    ''' <c>DocumentosOmitidos</c> cuenta los documentos cuyos movimientos
    ''' no pudieron convertirse a pares.
    ''' </summary>
    Public Function ArmarInformeTraslados(documentos As List(Of DocumentoPresupuesto)) As (Filas As List(Of TrasladoInformeFila), DocumentosOmitidos As Integer)
        Dim filas As New List(Of TrasladoInformeFila)()
        Dim omitidos As Integer = 0

        If documentos Is Nothing Then Return (filas, omitidos)

        For Each doc In documentos
            Dim conversion = DesdeMovimientos(doc.Movimientos)
            ' A failed document adds no rows; it only raises the omitted count.
            If Not conversion.Exito Then
                omitidos += 1
                Continue For
            End If

            filas.AddRange(AFilasInforme(doc, conversion.Pares))
        Next

        ' Ordinal comparison is case-sensitive and compares character by character, so "10"
        ' sorts before "9". OrderBy is stable, so equal keys keep their input order.
        Dim ordenado = filas.OrderBy(Function(f) f.FechaDoc) _
                             .ThenBy(Function(f) f.NumeroDocumentoVigencia, StringComparer.Ordinal) _
                             .ThenBy(Function(f) f.Par) _
                             .ToList()

        Return (ordenado, omitidos)
    End Function

    ''' <summary>
    ''' Arma las filas del informe a partir de un DocumentoPresupuesto y
    ''' sus pares, copiando los datos del documento padre.
    ''' </summary>
    Public Function AFilasInforme(documento As DocumentoPresupuesto, pares As List(Of ParTraslado)) As List(Of TrasladoInformeFila)
        Dim filas As New List(Of TrasladoInformeFila)()

        ' A null document or null pair list yields no rows rather than an exception.
        If documento Is Nothing OrElse pares Is Nothing Then Return filas

        For Each p In pares
            filas.Add(New TrasladoInformeFila() With {
                .IdDocumento = documento.IdDocumento, .NumeroDocumentoVigencia = documento.NumeroDocumentoVigencia,
                .FechaDoc = documento.FechaDoc, .UnidadID = documento.UnidadID, .SituacionFondos = documento.SituacionFondos, .DetalleDocumento = documento.Detalle,
                .Par = p.Par, .CtaPtoOrigen = p.CtaPtoOrigen, .NombreCuentaOrigen = p.NombreCuentaOrigen,
                .AreaOrigen = p.AreaOrigen, .NombreAreaOrigen = p.NombreAreaOrigen, .CtaPtoDestino = p.CtaPtoDestino,
                .NombreCuentaDestino = p.NombreCuentaDestino, .AreaDestino = p.AreaDestino,
                .NombreAreaDestino = p.NombreAreaDestino, .FuentePto = p.FuentePto, .NombreFuente = p.NombreFuente,
                .EsIngreso = p.EsIngreso, .Valor = p.Valor
            })
        Next

        Return filas
    End Function

End Module
