Imports GarroRa
Imports VelraRo
Imports BelneLio

''' <summary>
''' Constantes y funciones compartidas de Presupuesto.
''' </summary>
Public Module Helper

    ''' <summary>Catálogo: Tipo presupuesto ingresos.</summary>
    Public Const TipoPresupuestoIngresos As Byte = 1

    ''' <summary>Catálogo: Tipo presupuesto gastos.</summary>
    Public Const TipoPresupuestoGastos As Byte = 2

    ''' <summary>Código de trámite presupuestal para traslados.</summary>
    Public Const CodigoTrasladoPresupuestal As String = "TR"

    ''' <summary>
    ''' Devuelve las cuentas del plan de presupuesto ordenadas por
    ''' tipo presupuestal y código de cuenta, eliminando duplicados por Id.
    ''' </summary>
    Public Function CuentasPresupuestoOrdenadas(
                                        cuentas As List(Of CuentaPto)) As List(Of CuentaPto)
        If cuentas Is Nothing Then Return New List(Of CuentaPto)()
        ' The first account for each Id is kept. Codes sort by character, so "10" comes before
        ' "2".
        Return cuentas _
            .GroupBy(Function(c) c.Id) _
            .Select(Function(g) g.First()) _
            .OrderBy(Function(c) c.CodTipoCatPT) _
            .ThenBy(Function(c) c.CodCtaPto, StringComparer.Ordinal) _
            .ToList()
    End Function

    ''' <summary>
    ''' Devuelve las cuentas de movimiento seleccionadas junto con sus
    ''' cuentas padre tomadas del plan original.
    ''' </summary>
    ''' <param name="planOriginal">Plan original cargado a memoria.</param>
    ''' <param name="cuentasMovimiento">Cuentas hoja seleccionadas.</param>
    Public Function AgregarCuentasPadre(
                        planOriginal As List(Of ResPtoCtas),
                        cuentasMovimiento As List(Of CuentaPto)) As List(Of CuentaPto)

        If planOriginal Is Nothing OrElse cuentasMovimiento Is Nothing Then
            Return New List(Of CuentaPto)()
        End If

        ' Grouping first keeps duplicate codes in the plan from throwing in ToDictionary; the
        ' first occurrence wins.
        Dim planIndexado As Dictionary(Of String, ResPtoCtas) = planOriginal _
            .GroupBy(Function(c) NormalizarCodigo(c.CodCtaPto)) _
            .ToDictionary(Function(g) g.Key, Function(g) g.First())

        Dim resultado As List(Of CuentaPto) = New List(Of CuentaPto)()
        Dim codigosIncluidos As HashSet(Of String) = New HashSet(Of String)()

        For Each cta As CuentaPto In cuentasMovimiento
            Dim actual As String = NormalizarCodigo(cta.CodCtaPto)
            Do Until actual = String.Empty
                ' If Add fails, this code and all its ancestors were already added by an earlier
                ' account, so the walk stops. For example, "1.2.3" adds 1.2.3, 1.2 and 1; then
                ' "1.2.4" adds only 1.2.4 and stops at 1.2.
                If Not codigosIncluidos.Add(actual) Then Exit Do

                Dim ctaOriginal As ResPtoCtas = Nothing
                If planIndexado.TryGetValue(actual, ctaOriginal) Then
                    resultado.Add(ctaOriginal.ToCuentaPto())
                End If

                ' A dot at index 0 ends the walk just like a code with no dot. "1.2.3" walks to
                ' "1.2", then "1", then empty. Codes missing from the plan are still walked but
                ' never added.
                Dim puntoFinal As Integer = actual.LastIndexOf("."c)
                actual = If(puntoFinal > 0, actual.Substring(0, puntoFinal), String.Empty)
            Loop
        Next

        ' Ordinal order puts a parent before its children because a prefix sorts first ("1" <
        ' "1.2" < "1.2.3"). It compares characters, not numbers, so "1.10" sorts before "1.2".
        Return resultado _
            .OrderBy(Function(c) c.CodCtaPto, StringComparer.Ordinal) _
            .ToList()
    End Function

    Private Function NormalizarCodigo(codCtaPto As String) As String
        ' Nothing becomes empty and outer spaces are removed. Case is not changed, so code lookups
        ' stay case-sensitive.
        Return If(codCtaPto, String.Empty).Trim()
    End Function

    ''' <summary>
    ''' Valida las filas importadas del archivo y las convierte en
    ''' movimientos presupuestales. La validación se hace fila por fila
    ''' para reportar todos los errores del archivo.
    ''' </summary>
    ''' <returns>
    ''' Tupla con la lista de errores de validación (vacía si todo es
    ''' correcto) y los movimientos presupuestales listos para grabar.
    ''' </returns>
    Public Function ProcesarMovimientosImportados(
                            filas As List(Of MovimientoPtoImportacion),
                            cuentas As List(Of CuentaPto),
                            fuentes As List(Of FuentePresupuestalEmpresa),
                            areas As List(Of Area)) As (Errores As List(Of String),
                                                       Movimientos As List(Of MovimientoPresupuesto))

        Dim errores As List(Of String) = New List(Of String)()
        Dim movimientos As List(Of MovimientoPresupuesto) = New List(Of MovimientoPresupuesto)()

        ' An empty or missing file returns one error and no movements.
        If filas Is Nothing OrElse filas.Count = 0 Then
            errores.Add("El archivo no tiene filas para importar.")
            Return (errores, movimientos)
        End If

        Dim cuentasPorCodigo As Dictionary(Of String, CuentaPto) =
            IndexarPorClave(cuentas, Function(c) NormalizarCodigo(c.CodCtaPto))
        Dim fuentesPorCodigo As Dictionary(Of String, FuentePresupuestalEmpresa) =
            IndexarPorClave(fuentes, Function(f) NormalizarCodigo(f.CodFuenteF))
        ' Areas are keyed by Id, so the file's area column must hold the area Id, not its Codigo.
        Dim areasPorCodigo As Dictionary(Of String, Area) =
            IndexarPorClave(areas, Function(a) a.Id.ToString())

        Dim duplicados As HashSet(Of String) = New HashSet(Of String)()

        For i As Integer = 0 To filas.Count - 1
            ' Reported row numbers are the list index plus 2, so filas(0) is reported as row 2.
            Dim NumeroFila As Integer = i + 2
            Dim fila As MovimientoPtoImportacion = filas(i)

            Dim CodCuenta As String = NormalizarCodigo(fila.CtaPto)
            Dim CodFuente As String = NormalizarCodigo(fila.FuentePto)
            Dim CodArea As String = NormalizarCodigo(fila.Area)

            Dim cuenta As CuentaPto = Nothing
            If CodCuenta = String.Empty Then
                errores.Add($"Fila {NumeroFila}: la cuenta es obligatoria.")
            ElseIf Not cuentasPorCodigo.TryGetValue(CodCuenta, cuenta) Then
                errores.Add($"Fila {NumeroFila}: la cuenta '{CodCuenta}' no existe o no es de movimiento.")
            End If

            Dim fuente As FuentePresupuestalEmpresa = Nothing
            If CodFuente = String.Empty Then
                errores.Add($"Fila {NumeroFila}: la fuente es obligatoria.")
            ElseIf Not fuentesPorCodigo.TryGetValue(CodFuente, fuente) Then
                errores.Add($"Fila {NumeroFila}: la fuente '{CodFuente}' no existe.")
            End If

            Dim areaFila As Area = Nothing
            If CodArea = String.Empty Then
                errores.Add($"Fila {NumeroFila}: el área es obligatoria.")
            ElseIf Not areasPorCodigo.TryGetValue(CodArea, areaFila) Then
                errores.Add($"Fila {NumeroFila}: el área '{CodArea}' no existe.")
            End If

            Dim ValorD As Decimal
            ' A value error does not stop the row from being built, but any error empties the
            ' whole result at the end.
            If Not TryLeerValor(fila.ValorD, ValorD) Then
                errores.Add($"Fila {NumeroFila}: el valor de ingresos '{fila.ValorD}' no es un número válido.")
            ElseIf ValorD < 0 Then
                errores.Add($"Fila {NumeroFila}: el valor de ingresos no puede ser negativo.")
            End If

            Dim ValorC As Decimal
            If Not TryLeerValor(fila.ValorC, ValorC) Then
                errores.Add($"Fila {NumeroFila}: el valor de gastos '{fila.ValorC}' no es un número válido.")
            ElseIf ValorC < 0 Then
                errores.Add($"Fila {NumeroFila}: el valor de gastos no puede ser negativo.")
            End If

            ' A row with a failed lookup skips the duplicate and type checks, so it reports only
            ' its lookup and value errors.
            If cuenta Is Nothing OrElse fuente Is Nothing OrElse areaFila Is Nothing Then
                Continue For
            End If

            ' No se permite la misma cuenta con la misma área y la misma
            ' fuente en más de una fila del archivo.
            Dim llave As String = $"{CodCuenta}|{CodArea}|{CodFuente}"
            ' The first row with a given account, area and source is kept; each later repeat is
            ' reported. The key uses the normalized codes.
            If Not duplicados.Add(llave) Then
                errores.Add($"Fila {NumeroFila}: la cuenta '{CodCuenta}' ya viene con la misma área y fuente en otra fila.")
                Continue For
            End If

            ' El tipo presupuestal lo define la cuenta, no el archivo: un
            ' valor en la columna contraria se trata como error de captura.
            If cuenta.CodTipoPT = TipoPresupuestoIngresos AndAlso ValorC > 0 Then
                errores.Add($"Fila {NumeroFila}: la cuenta '{CodCuenta}' es de ingresos y trae valor en gastos.")
            ElseIf cuenta.CodTipoPT = TipoPresupuestoGastos AndAlso ValorD > 0 Then
                errores.Add($"Fila {NumeroFila}: la cuenta '{CodCuenta}' es de gastos y trae valor en ingresos.")
            Else
                ' Las columnas en cero o vacías se cargan también.
                movimientos.Add(New MovimientoPresupuesto() With {
                    .CtaPto = cuenta.CodCtaPto,
                    .NombreCuenta = cuenta.NomCtaPto,
                    .FuentePto = fuente.CodFuenteF,
                    .NombreFuente = fuente.NomFuente,
                    .Area = areaFila.Id,
                    .NombreArea = areaFila.Nombre,
                    .ValorD = ValorD,
                    .ValorC = ValorC
                })
            End If
        Next

        ' Si hubo errores no se devuelven movimientos parciales.
        If errores.Count > 0 Then movimientos.Clear()

        Return (errores, movimientos)
    End Function

    ''' <summary>
    ''' Arma las filas del reporte de presupuesto inicial a partir de los
    ''' movimientos. En modo detallado agrupa por cuenta y área; en modo
    ''' resumen agrupa solo por cuenta sumando el valor de sus áreas. Para
    ''' los ingresos se toma el valor débito y para los gastos el crédito.
    ''' </summary>
    Public Function ArmarFilasPresupuestoInicial(
                            movimientos As List(Of MovimientoPresupuesto),
                            cuentas As List(Of CuentaPto),
                            areas As List(Of Area),
                            detallado As Boolean) As List(Of PresupuestoInicialReporte)

        Dim filas As List(Of PresupuestoInicialReporte) = New List(Of PresupuestoInicialReporte)()
        If movimientos Is Nothing OrElse movimientos.Count = 0 Then Return filas

        Dim cuentasPorCodigo As Dictionary(Of String, CuentaPto) =
            IndexarPorClave(cuentas, Function(c) NormalizarCodigo(c.CodCtaPto))
        Dim areasPorCodigo As Dictionary(Of String, Area) =
            IndexarPorClave(areas, Function(a) a.Id.ToString())

        For Each mov As MovimientoPresupuesto In movimientos
            Dim CodCuenta As String = NormalizarCodigo(mov.CtaPto)
            Dim cuenta As CuentaPto = Nothing
            cuentasPorCodigo.TryGetValue(CodCuenta, cuenta)

            ' El tipo presupuestal se toma de la cuenta; si no se conoce, se
            ' toma como ingreso cuando trae valor débito.
            Dim EsIngreso As Boolean
            If cuenta IsNot Nothing Then
                EsIngreso = (cuenta.CodTipoPT = TipoPresupuestoIngresos)
            Else
                ' When the account is not in the catalog, any debit value marks the row as income.
                ' With both values zero the row counts as an expense and is then dropped as zero.
                EsIngreso = (mov.ValorD > 0)
            End If

            Dim valor As Decimal = If(EsIngreso, mov.ValorD, mov.ValorC)
            ' Zero values are left out of the report, although the import accepts them.
            If valor = 0 Then Continue For

            Dim areaMov As Area = Nothing
            ' If the area Id is not found, the Id text is shown as the area code.
            areasPorCodigo.TryGetValue(mov.Area.ToString(), areaMov)

            filas.Add(New PresupuestoInicialReporte() With {
                .Orden = If(EsIngreso, 1, 2),
                .TipoPresupuesto = If(EsIngreso, "INGRESOS", "GASTOS"),
                .CtaPto = CodCuenta,
                .NombreCuenta = If(cuenta IsNot Nothing, cuenta.NomCtaPto, mov.NombreCuenta),
                .CodigoArea = If(areaMov IsNot Nothing, areaMov.Codigo, mov.Area.ToString()),
                .NombreArea = If(areaMov IsNot Nothing, areaMov.Nombre, mov.NombreArea),
                .Valor = valor
            })
        Next

        ' In summary mode the areas of each account are merged, and the type and names come from
        ' the group's first row.
        Return AcumularFilas(filas, detallado) _
            .OrderBy(Function(f) f.Orden) _
            .ThenBy(Function(f) f.CtaPto, StringComparer.Ordinal) _
            .ThenBy(Function(f) f.CodigoArea, StringComparer.Ordinal) _
            .ToList()
    End Function

    ''' <summary>
    ''' Arma las filas del reporte de ejecución presupuestal. Clasifica cada
    ''' movimiento en su etapa presupuestal y lo acumula por cuenta (y por
    ''' área en modo detallado).
    ''' </summary>
    Public Function ArmarFilasEjecucion(
                            movimientos As List(Of EjecucionPresupuestalMovimiento),
                            cuentas As List(Of CuentaPto),
                            areas As List(Of Area),
                            detallado As Boolean) As List(Of EjecucionPresupuestalReporte)

        Dim filas As Dictionary(Of String, EjecucionPresupuestalReporte) =
            New Dictionary(Of String, EjecucionPresupuestalReporte)()

        If movimientos Is Nothing OrElse movimientos.Count = 0 Then
            Return New List(Of EjecucionPresupuestalReporte)()
        End If

        Dim cuentasPorCodigo As Dictionary(Of String, CuentaPto) =
            IndexarPorClave(cuentas, Function(c) NormalizarCodigo(c.CodCtaPto))
        Dim areasPorCodigo As Dictionary(Of String, Area) =
            IndexarPorClave(areas, Function(a) a.Id.ToString())

        For Each mov As EjecucionPresupuestalMovimiento In movimientos
            Dim EtapaMovimiento As EtapaEjecucion = EtapaEjecucionHelper.EtapaDe(mov.IDSysTipo)
            If EtapaMovimiento = EtapaEjecucion.NoEjecuta Then Continue For

            Dim CodCuenta As String = NormalizarCodigo(mov.CtaPto)
            Dim cuenta As CuentaPto = Nothing
            cuentasPorCodigo.TryGetValue(CodCuenta, cuenta)

            Dim EsIngreso As Boolean
            If cuenta IsNot Nothing Then
                EsIngreso = (cuenta.CodTipoPT = TipoPresupuestoIngresos)
            Else
                EsIngreso = (mov.ValorD > 0)
            End If

            Dim valor As Decimal = If(EsIngreso, mov.ValorD, mov.ValorC)
            Dim contracredito As Decimal = If(EsIngreso, mov.ValorC, mov.ValorD)
            ' A movement is kept if either side has a value. The opposite side is used only in the
            ' transfer branch.
            If valor = 0 AndAlso contracredito = 0 Then Continue For

            Dim areaMov As Area = Nothing
            areasPorCodigo.TryGetValue(mov.Area.ToString(), areaMov)
            Dim CodigoArea As String = If(areaMov IsNot Nothing, areaMov.Codigo, mov.Area.ToString())

            ' The type is part of the key, so one code under income and expense gives two rows. In
            ' summary mode the area part is empty, e.g. "2|1.2.3|", so all areas share one row.
            Dim ClaveFila As String =
                $"{If(EsIngreso, 1, 2)}|{CodCuenta}|{If(detallado, CodigoArea, String.Empty)}"

            Dim fila As EjecucionPresupuestalReporte = Nothing
            If Not filas.TryGetValue(ClaveFila, fila) Then
                ' The names are taken from the first movement that creates the row.
                fila = New EjecucionPresupuestalReporte() With {
                    .Orden = If(EsIngreso, 1, 2),
                    .TipoPresupuesto = If(EsIngreso, "INGRESOS", "GASTOS"),
                    .CtaPto = CodCuenta,
                    .NombreCuenta = If(cuenta IsNot Nothing, cuenta.NomCtaPto, mov.NombreCuenta),
                    .CodigoArea = If(detallado, CodigoArea, String.Empty),
                    .NombreArea = If(detallado,
                                     If(areaMov IsNot Nothing, areaMov.Nombre, mov.NombreArea),
                                     String.Empty)
                }
                filas(ClaveFila) = fila
            End If

            ' Transfers skip the stage and the document sign; both sides are added as they come.
            If EtapaEjecucionHelper.EsTraslado(mov.IDSysTipo) Then
                ' En los traslados el crédito y el contracrédito se toman de
                ' cada lado del movimiento.
                fila.Creditos += valor
                fila.Contracreditos += contracredito
            Else
                ' El signo del tipo de documento decide si el valor suma o resta.
                AcumularEtapa(fila, EtapaMovimiento, valor * EtapaEjecucionHelper.SignoDe(mov.IDSysTipo))
            End If
        Next

        Return filas.Values _
            .OrderBy(Function(f) f.Orden) _
            .ThenBy(Function(f) f.CtaPto, StringComparer.Ordinal) _
            .ThenBy(Function(f) f.CodigoArea, StringComparer.Ordinal) _
            .ToList()
    End Function

    ''' <summary>
    ''' Suma un valor en la columna que corresponde a la etapa presupuestal.
    ''' </summary>
    Private Sub AcumularEtapa(fila As EjecucionPresupuestalReporte,
                              etapa As EtapaEjecucion,
                              valor As Decimal)
        ' A stage not listed here, such as NoEjecuta, adds nothing.
        Select Case etapa
            Case EtapaEjecucion.Inicial : fila.Inicial += valor
            Case EtapaEjecucion.Adiciones : fila.Adiciones += valor
            Case EtapaEjecucion.Reducciones : fila.Reducciones += valor
            Case EtapaEjecucion.Creditos : fila.Creditos += valor
            Case EtapaEjecucion.Contracreditos : fila.Contracreditos += valor
            Case EtapaEjecucion.Disponibilidades : fila.Disponibilidades += valor
            Case EtapaEjecucion.Compromisos : fila.Compromisos += valor
            Case EtapaEjecucion.Obligaciones : fila.Obligaciones += valor
            Case EtapaEjecucion.Pagos : fila.Pagos += valor
            Case EtapaEjecucion.Recaudo : fila.Recaudo += valor
            Case EtapaEjecucion.Devoluciones : fila.Devoluciones += valor
        End Select
    End Sub

    Private Function AcumularFilas(filas As List(Of PresupuestoInicialReporte),
                                    detallado As Boolean) As IEnumerable(Of PresupuestoInicialReporte)
        ' The key fields make the anonymous type compare by value. In summary mode an empty area
        ' merges all areas of an account.
        Return filas.GroupBy(Function(f) New With {Key f.Orden, Key f.CtaPto, Key .Area = If(detallado, f.CodigoArea, String.Empty)}) _
                    .Select(Function(g) New PresupuestoInicialReporte() With {
                        .Orden = g.Key.Orden,
                        .TipoPresupuesto = g.First().TipoPresupuesto,
                        .CtaPto = g.Key.CtaPto,
                        .NombreCuenta = g.First().NombreCuenta,
                        .CodigoArea = If(detallado, g.First().CodigoArea, String.Empty),
                        .NombreArea = If(detallado, g.First().NombreArea, String.Empty),
                        .Valor = g.Sum(Function(f) f.Valor)
                    })
    End Function

    Private Function IndexarPorClave(Of T)(
                            lista As List(Of T),
                            clave As Func(Of T, String)) As Dictionary(Of String, T)
        If lista Is Nothing Then Return New Dictionary(Of String, T)()
        ' For duplicate keys the first item wins, and a missing list gives an empty index, so
        ' lookups fail instead of throwing. Keys built with NormalizarCodigo are never Nothing.
        Return lista.GroupBy(clave).ToDictionary(Function(g) g.Key, Function(g) g.First())
    End Function

    Private Function TryLeerValor(
                                texto As String,
                                ByRef valor As Decimal) As Boolean
        ' Set first so a blank value reads as 0.
        valor = 0

        ' Los valores en blanco se interpretan como cero.
        Dim limpio As String = If(texto, String.Empty).Trim()
        If limpio = String.Empty Then Return True

        ' Decimal.TryParse uses the current culture, so the decimal and thousands separators
        ' depend on the machine's settings. On failure valor is 0.
        Return Decimal.TryParse(limpio, valor)
    End Function

End Module
