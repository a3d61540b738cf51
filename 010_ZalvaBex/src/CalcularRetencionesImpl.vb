' Computes withholding documents (DocumentoOtros with Clase "R") for a sale's inventory lines and
' returns them in CalcularRetencionesResult. TipoCalculo selects the route. The per-third-party
' route reads the client's rules in ListaRetencionCliente and the CodigosPermitidos filter. Every
' other route maps each product's PerfilRetencion through ConceptosPorPerfilProducto. Each route
' runs three passes in a fixed order: concepts without a table, municipality-table concepts, then
' Otros-table concepts. All passes share one list, seeded with the existing discounts, and skip
' any Codigo/ConceptoTipo pair already in it, so existing documents and earlier passes take
' precedence.
Imports ElreNor
Imports BelneLio

''' <summary>
''' Implementación del cálculo nuevo de retenciones. Calcula todos los tipos
''' de impuesto — Renta y Municipio (regla global por ClientesRetencion) y
''' Otros (perfil del producto + tablaImpuestos).
''' Punto de entrada único: CalcularRetenciones(params).
''' </summary>
Public Class CalcularRetencionesImpl


    ''' <summary>
    ''' IVA is compared as an integer against a client rule's TipoImpuesto or a parsed candidate
    ''' value. The string constants below are compared against the candidate's TipoImpuesto text.
    ''' </summary>
    Private Const TipoImpuestoIva As Integer = 2
    Private Const TipoImpuestoMunicipio As String = "1"
    Private Const TipoImpuestoOtros As String = "5"
    Private Const TipoImpuestoRenta As String = "0"
    ''' <summary>
    ''' These codes are matched against DatosProducto.TipoProducto. In the client-rule passes, lines
    ''' with any other product type are ignored.
    ''' </summary>
    Private Const TipoProductoBien As String = "P"
    Private Const TipoProductoServicio As String = "S"

    ''' <summary>
    ''' Running totals for one Otros table row when OtrosBasePorLinea is on. Base and tax are summed
    ''' over every line that falls in that row.
    ''' </summary>
    Private Class AcumuladoOtros
        Public Property Base As Decimal
        Public Property Valor As Decimal
        Public Property Fila As ImpuestoOtros
    End Class

    ''' <summary>
    ''' When False, eligible lines are summed and one row is chosen by the total; when True, each
    ''' line picks its own row. Example rows: 0–1000 at 1% and 1001 upward (BaseHasta 0) at 2%, with
    ''' two lines of 800. False gives a total of 1600, which selects the 2% row, so the tax is 32.
    ''' True puts both lines in the 1% row, giving 8 + 8 = 16 on a base of 1600.
    ''' </summary>
    Public Property OtrosBasePorLinea As Boolean = False

#Region "Entry point"

    ''' <summary>
    ''' Calcula todas las retenciones aplicables bajo la nueva lógica.
    ''' El ruteo depende del tipo de cálculo:
    '''   - Por Tercero: conceptos de ClientesRetencion (productos y servicios),
    '''     tabla de municipio y tabla de Otros.
    '''   - En otro caso: conceptos por perfil del producto, por perfil con
    '''     tabla de municipio y por perfil con tabla de Otros.
    ''' </summary>
    Public Function CalcularRetenciones(params As CalcularRetencionesParams) As CalcularRetencionesResult
        ' A null params yields an empty result instead of an exception.
        Dim result As New CalcularRetencionesResult()
        If params Is Nothing Then Return result

        ' The new list leaves the caller's collection untouched. Every document emitted below is
        ' appended here, so later passes see it in their duplicate checks.
        Dim acumulado = New List(Of DocumentoOtros)(params.DescuentosExistentes)

        ' Pass order matters: for a given code and ConceptoTipo, only the first pass to emit it
        ' produces a document.
        If Not EsPorTercero(params) Then
            AgregarRetencionesPorPerfil(params, acumulado, result)
            AgregarRetencionesPorPerfilMunicipio(params, acumulado, result)
            AgregarRetencionesPorPerfilOtros(params, acumulado, result)
            Return result
        End If

        ' Per-third-party route: the default pass writes ConceptoTipo 0, while the municipality
        ' and Otros passes write the table row's Secuencial.
        AgregarRetencionesDefault(params, acumulado, result)
        AgregarRetencionesPorMunicipio(params, acumulado, result)
        AgregarRetencionesPorTablaOtros(params, acumulado, result)

        Return result
    End Function

    ''' <summary>
    ''' Retenciones por ClientesRetencion sin tabla de impuestos: ConceptoProductos
    ''' sobre el subtotal de los bienes y ConceptoServicios sobre el subtotal de
    ''' los servicios.
    ''' </summary>
    Private Sub AgregarRetencionesDefault(params As CalcularRetencionesParams, acumulado As List(Of DocumentoOtros), result As CalcularRetencionesResult)
        ' Values are summed separately for goods and services. Valor feeds non-IVA rules and
        ' ValorIva feeds IVA rules, as decided by ObtenerBaseGravable.
        Dim lineasBienes = params.Movimientos.Where(Function(m) m.DatosProducto.TipoProducto = TipoProductoBien).ToList()
        Dim lineasServicios = params.Movimientos.Where(Function(m) m.DatosProducto.TipoProducto = TipoProductoServicio).ToList()

        Dim subtotalBienes = lineasBienes.Sum(Function(m) m.Valor)
        Dim ivaBienes = lineasBienes.Sum(Function(m) m.ValorIva)
        Dim subtotalServicios = lineasServicios.Sum(Function(m) m.Valor)
        Dim ivaServicios = lineasServicios.Sum(Function(m) m.ValorIva)

        ' Only client rules whose Aplica, converted to an integer, equals the document's Aplica
        ' take part.
        For Each retencion In params.ListaRetencionCliente.Where(Function(r) Convert.ToInt32(r.Aplica) = params.Aplica)
            ' A product type with a zero or negative subtotal emits nothing for its concept.
            ' Passing True restricts the candidates to concepts that use no tax table.
            If subtotalBienes > 0 Then
                AplicarConceptosRetencion(params, acumulado, result, retencion.ConceptoProductos, 0, True, retencion,
                                      subtotalBienes, ivaBienes)
            End If

            If subtotalServicios > 0 Then
                AplicarConceptosRetencion(params, acumulado, result, retencion.ConceptoServicios, 0, True, retencion,
                                      subtotalServicios, ivaServicios)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Retención Municipio por tabla. Los conceptos de Productos del cliente se
    ''' aplican solo a productos; los conceptos de Servicios, solo a servicios.
    ''' </summary>
    Private Sub AgregarRetencionesPorMunicipio(params As CalcularRetencionesParams, acumulado As List(Of DocumentoOtros), result As CalcularRetencionesResult)
        ' Collects the product and service concept codes across all client rules; the sets
        ' collapse repeated codes.
        Dim codigosPermitidosPorProducto = New HashSet(Of Short)(params.ListaRetencionCliente.Select(Function(r) r.ConceptoProductos))
        Dim codigosPermitidosPorServicio = New HashSet(Of Short)(params.ListaRetencionCliente.Select(Function(r) r.ConceptoServicios))

        AgregarRetencionMunicipioPorTipo(params, acumulado, result, TipoProductoBien, codigosPermitidosPorProducto, Function(r) r.ConceptoProductos)
        AgregarRetencionMunicipioPorTipo(params, acumulado, result, TipoProductoServicio, codigosPermitidosPorServicio, Function(r) r.ConceptoServicios)
    End Sub

    ''' <summary>
    ''' For one product type, selects municipality-table concepts whose code belongs to that type's
    ''' client codes. It then groups the type's lines by municipality and activity code and emits
    ''' through AplicarConceptosRetencion. Each emission uses the matching tariff row's base and
    ''' rate instead of the concept's own values.
    ''' </summary>
    Private Sub AgregarRetencionMunicipioPorTipo(params As CalcularRetencionesParams, acumulado As List(Of DocumentoOtros), result As CalcularRetencionesResult, tipoProducto As String, codigosConcepto As HashSet(Of Short), selectorConceptoRetencion As Func(Of ClientesRetencion, Short))
        Dim conceptosElegibles = params.Conceptos.Where(
            Function(c) codigosConcepto.Contains(CShort(c.Concepto)) AndAlso c.Aplica = params.Aplica AndAlso EsTablaMunicipio(c)
        ).ToList()

        If conceptosElegibles.Count = 0 Then
            Return
        End If

        ' Lines are filtered on ValorTotal being positive, but the amounts summed later are Valor
        ' and ValorIva.
        Dim lineasPorTipo = params.Movimientos.Where(Function(m) m.DatosProducto.TipoProducto = tipoProducto AndAlso m.ValorTotal > 0).ToList()

        If lineasPorTipo.Count = 0 Then
            Return
        End If

        ' Key fields make the anonymous type compare by value, so lines with the same municipality
        ' and activity code fall in one group.
        Dim lineasPorGrupo = lineasPorTipo.GroupBy(Function(m) New With {Key .Municipio = m.Municipio, Key .Ciiu = m.DatosProducto.CodigoActividad}).ToList()

        For Each concepto In conceptosElegibles
            ' The first client rule whose selected code matches supplies the TipoImpuesto; later
            ' rules with the same code are not consulted.
            Dim retencion = params.ListaRetencionCliente.FirstOrDefault(Function(r) selectorConceptoRetencion(r) = concepto.Concepto)
            If retencion Is Nothing Then Continue For

            For Each grupo In lineasPorGrupo
                ' Takes the first tariff row matching both municipality and activity code. A group
                ' with no such row produces nothing for this concept.
                Dim tarifa = concepto.ImpuestoMunicipioObjeto.FirstOrDefault(Function(im) im.Municipio = grupo.Key.Municipio AndAlso im.Ciiu = grupo.Key.Ciiu)
                If tarifa Is Nothing Then Continue For

                Dim baseGravable = grupo.Sum(Function(m) m.Valor)
                Dim baseIva = grupo.Sum(Function(m) m.ValorIva)

                ' The row's Secuencial becomes ConceptoTipo, so one concept can emit once per
                ' distinct row. A repeat of the same row is dropped by the duplicate check.
                AplicarConceptosRetencion(params, acumulado, result, concepto.Concepto, tarifa.Secuencial, False, retencion, baseGravable, baseIva, tarifa.Base, tarifa.Tarifa)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Emitter for the per-third-party route. It re-queries params.Conceptos by code, Aplica and
    ''' table mode, then applies the permitted-code filter, the duplicate check, the minimum base
    ''' and the rate. The optional minimum and rate override the concept's values only when
    ''' positive; a zero passed in falls back to the concept's own value.
    ''' </summary>
    Private Sub AplicarConceptosRetencion(params As CalcularRetencionesParams, acumulado As List(Of DocumentoOtros), result As CalcularRetencionesResult, codigoRetencion As Integer, codConceptoTipo As Integer, excluirPorMunicipio As Boolean, retencion As ClientesRetencion, subTotal As Decimal, valorIva As Decimal, Optional baseMinima As Decimal = 0D, Optional porcentaje As Decimal = 0D)
        Dim tercero = params.Tercero

        If retencion Is Nothing OrElse tercero Is Nothing Then Exit Sub

        ' When excluirPorMunicipio is True, table-driven concepts are dropped, so the default pass
        ' does not emit what the municipality and Otros passes compute from their tables. When it
        ' is False, only municipality table rows are taken.
        Dim conceptosCandidatos = params.Conceptos.Where(Function(x) x.Concepto = codigoRetencion AndAlso x.Aplica = params.Aplica AndAlso If(excluirPorMunicipio, Not x.UsaTablaImpuesto, EsTablaMunicipio(x)))

        For Each concepto In conceptosCandidatos
            ' In per-third-party mode, a concept row is used only if its Codigo is listed in
            ' CodigosPermitidos.
            If EsPorTercero(params) AndAlso Not params.CodigosPermitidos.Contains(CShort(concepto.Codigo)) Then Continue For

            Dim codigo = CodigoDeLaFila(params, concepto)

            ' Any document already holding this code with the same ConceptoTipo, whether
            ' pre-existing or emitted earlier, blocks a second one.
            If acumulado.Any(Function(c) c.Codigo = codigo AndAlso c.ConceptoTipo = codConceptoTipo) Then Continue For

            ' The default pass passes 0, so the concept's BaseMinima applies. A municipality row
            ' with Base 500 replaces it with 500, but a row Base of 0 falls back to the concept's
            ' value.
            Dim minimoResolved = If(baseMinima > 0, baseMinima, concepto.BaseMinima)
            Dim porcentajeResolved = If(porcentaje > 0, porcentaje, concepto.Porcentaje)
            Dim baseGravable = ObtenerBaseGravable(retencion.TipoImpuesto, tercero, subTotal, valorIva)

            ' The minimum is inclusive: with a minimum of 1000, a base of 999.99 is skipped and a
            ' base of 1000 is kept.
            If baseGravable < minimoResolved Then Continue For

            ' Math.Round on Decimal with two digits rounds midpoints to even. Example: 2.5% of
            ' 10001 is 250.025, which becomes 250.02.
            Dim valorImpuesto = Math.Round((baseGravable * (porcentajeResolved / 100)), 2)

            ' IVA rules require a positive tax, while other rules require a positive base, so a 0%
            ' non-IVA concept can still emit a zero-value document.
            If retencion.TipoImpuesto = TipoImpuestoIva AndAlso valorImpuesto <= 0 Then Continue For

            If retencion.TipoImpuesto <> TipoImpuestoIva AndAlso baseGravable <= 0 Then Continue For

            ' Codigo comes from CodigoDeLaFila, SecuencialRetencion holds the requested concept
            ' code, and FechaVence is set to the document date.
            Dim retencionDoc = New DocumentoOtros With {
                .Codigo = CShort(codigo),
                .Clase = "R",
                .Nombre = NombreDeLaFila(params, concepto),
                .Valor = valorImpuesto,
                .tercero = tercero.Identificacion,
                .TerEstab = 0,
                .NombreTercero = tercero.NombreTercero,
                .NombreConcepto = concepto.NomConcepto,
                .Base = baseGravable,
                .SecuencialRetencion = CShort(codigoRetencion),
                .FechaVence = params.FechaDocumento,
                .ConceptoTipo = CShort(codConceptoTipo)
            }

            ' Adding to the shared list lets later candidates and passes see this document as
            ' already present.
            acumulado.Add(retencionDoc)
            result.Retenciones.Add(retencionDoc)
        Next
    End Sub

#End Region

#Region "Default"

    Private Shared Function EsPorTercero(params As CalcularRetencionesParams) As Boolean
        Return params.TipoCalculo = TipoCalculoRetencion.PorTercero
    End Function

    ''' <summary>
    ''' In matrix mode, eligibility relies on the matrix exclusion rules rather than on
    ''' TiposPerfilTercero.
    ''' </summary>
    Private Shared Function EsPorMatriz(params As CalcularRetencionesParams) As Boolean
        Return params.TipoCalculo = TipoCalculoRetencion.PorMatriz
    End Function

    ''' <summary>
    ''' Per-third-party mode identifies a row by its Codigo and other modes by its Concepto. The
    ''' same value is used both as the document code and in every duplicate check.
    ''' </summary>
    Private Shared Function CodigoDeLaFila(params As CalcularRetencionesParams, candidato As ConsultaConceptoRetencion) As Integer
        If EsPorTercero(params) Then Return candidato.Codigo


        Return candidato.Concepto
    End Function

    Private Shared Function NombreDeLaFila(params As CalcularRetencionesParams, candidato As ConsultaConceptoRetencion) As String
        If EsPorTercero(params) Then
            Return candidato.Nombre
        End If

        Return candidato.NomConcepto
    End Function

    ''' <summary>
    ''' Type 2 (IVA) uses the IVA amount. Any other value, including the -1 that ParseTipoImpuesto
    ''' returns for unparsable text, uses the subtotal.
    ''' </summary>
    Private Shared Function ObtenerBaseGravable(tipoImpuesto As Integer, tercero As Cliente, subTotal As Decimal, valorIva As Decimal) As Decimal
        If tipoImpuesto = TipoImpuestoIva Then
            Return valorIva
        End If

        Return subTotal
    End Function

#End Region

#Region "Por Perfil"

    ''' <summary>
    ''' Adiciona las retenciones sin tabla de impuestos con regla perfilada. El
    ''' PerfilRetencion del producto determina, por ConceptosPorPerfilProducto, los
    ''' conceptos elegibles. La base se acumula por concepto y se filtra por
    ''' BaseMinima; la elegibilidad se evalúa por Aplica, TipoPersona,
    ''' ObligadoDeclarar y TipoR.
    ''' </summary>
    Private Sub AgregarRetencionesPorPerfil(params As CalcularRetencionesParams, acumulado As List(Of DocumentoOtros), result As CalcularRetencionesResult)
        Dim tercero = params.Tercero

        If tercero Is Nothing Then Exit Sub

        ' Aplica is not filtered here; EsConceptoElegiblePorPerfil checks it for each line.
        Dim conceptosPerfil = params.Conceptos.Where(Function(c) Not c.UsaTablaImpuesto).ToList()

        If conceptosPerfil.Count = 0 Then Exit Sub

        ' Bases are summed per Concepto across all lines. When several candidates share a
        ' Concepto, only the first one seen feeds the bucket and supplies BaseMinima and
        ' Porcentaje.
        Dim baseGravableMap As New Dictionary(Of Integer, Decimal)
        Dim conceptoDeMap As New Dictionary(Of Integer, ConsultaConceptoRetencion)

        For Each movimiento In params.Movimientos
            Dim producto = movimiento.DatosProducto
            ' Lines without a product, or with a profile of zero or less, contribute to no
            ' concept.
            If producto Is Nothing OrElse producto.PerfilRetencion <= 0 Then Continue For

            Dim conceptosProducto = ConceptosDelProducto(params, producto.PerfilRetencion)
            If conceptosProducto.Count = 0 Then Continue For

            For Each candidato In conceptosPerfil
                If Not conceptosProducto.Contains(candidato.Concepto) Then Continue For
                If Not EsConceptoElegiblePorPerfil(candidato, params, tercero) Then Continue For

                ' The base is computed per line. Because the bucket accumulates across lines, a
                ' concept on lines of 300 and 700 ends with a base of 1000.
                Dim baseGravable = ObtenerBaseGravable(ParseTipoImpuesto(candidato.TipoImpuesto), tercero, movimiento.Valor, movimiento.ValorIva)

                If Not baseGravableMap.ContainsKey(candidato.Concepto) Then
                    baseGravableMap(candidato.Concepto) = 0D
                    conceptoDeMap(candidato.Concepto) = candidato
                ElseIf conceptoDeMap(candidato.Concepto) IsNot candidato Then
                    Continue For
                End If

                baseGravableMap(candidato.Concepto) += baseGravable
            Next
        Next

        If baseGravableMap.Count = 0 Then Exit Sub

        For Each par In baseGravableMap
            Dim candidato = conceptoDeMap(par.Key)
            Dim baseGravable = par.Value

            ' The minimum is applied to the summed base. With a minimum of 800, lines of 300 and
            ' 700 pass together although neither would pass alone.
            If baseGravable < candidato.BaseMinima Then Continue For
            ' Outside per-third-party mode, CodigoDeLaFila returns Concepto, so this key matches
            ' the code that AgregarRetencion will write.
            If acumulado.Any(Function(c) c.Codigo = candidato.Concepto AndAlso c.ConceptoTipo = 0) Then Continue For

            Dim valorImpuesto = Math.Round((baseGravable * (candidato.Porcentaje / 100)), 2)
            If ParseTipoImpuesto(candidato.TipoImpuesto) = TipoImpuestoIva AndAlso valorImpuesto <= 0 Then Continue For
            If ParseTipoImpuesto(candidato.TipoImpuesto) <> TipoImpuestoIva AndAlso baseGravable <= 0 Then Continue For

            AgregarRetencion(params, acumulado, result, candidato, baseGravable, valorImpuesto, 0, tercero)
        Next
    End Sub

    ''' <summary>
    ''' Profile route for municipality-table concepts: groups positive, profiled lines by
    ''' municipality and activity code. For each concept it sums only the lines whose profile
    ''' includes it, checks eligibility, looks up the tariff row and applies that row's minimum and
    ''' rate. The row's Secuencial is written as ConceptoTipo.
    ''' </summary>
    Private Sub AgregarRetencionesPorPerfilMunicipio(params As CalcularRetencionesParams, acumulado As List(Of DocumentoOtros), result As CalcularRetencionesResult)
        Dim tercero = params.Tercero
        If tercero Is Nothing Then Exit Sub

        ' Aplica, person type and the other eligibility rules are checked per candidate further
        ' down, not in this filter.
        Dim conceptosMunicipio = params.Conceptos.Where(Function(c) EsTablaMunicipio(c)).ToList()
        If conceptosMunicipio.Count = 0 Then Exit Sub

        Dim lineasConValor = params.Movimientos.
            Where(Function(m) m.DatosProducto IsNot Nothing AndAlso
                              m.DatosProducto.PerfilRetencion > 0 AndAlso
                              m.ValorTotal > 0).
            ToList()
        If lineasConValor.Count = 0 Then Exit Sub

        Dim lineasPorGrupo = lineasConValor.
            GroupBy(Function(m) New With {Key .Municipio = m.Municipio, Key .Ciiu = m.DatosProducto.CodigoActividad}).
            ToList()

        For Each grupo In lineasPorGrupo
            ' Lines in the group may carry different products and profiles, so each concept sums
            ' only the lines whose profile includes it.
            For Each candidato In conceptosMunicipio
                Dim lineasConcepto = grupo.Where(Function(m) ConceptosDelProducto(params, m.DatosProducto.PerfilRetencion).Contains(candidato.Concepto)).ToList()
                If lineasConcepto.Count = 0 Then Continue For
                If Not EsConceptoElegiblePorPerfil(candidato, params, tercero) Then Continue For

                Dim tarifa = candidato.ImpuestoMunicipioObjeto.
                    FirstOrDefault(Function(im) im.Municipio = grupo.Key.Municipio AndAlso im.Ciiu = grupo.Key.Ciiu)
                If tarifa Is Nothing Then Continue For

                ' The check runs before any amounts are computed; a later group whose tariff row
                ' has the same Secuencial is skipped.
                If acumulado.Any(Function(c) c.Codigo = candidato.Concepto AndAlso c.ConceptoTipo = tarifa.Secuencial) Then Continue For

                Dim baseGravable = lineasConcepto.Sum(Function(m) m.Valor)
                Dim baseIva = lineasConcepto.Sum(Function(m) m.ValorIva)
                Dim base = ObtenerBaseGravable(ParseTipoImpuesto(candidato.TipoImpuesto), tercero, baseGravable, baseIva)
                ' Only the tariff row's Base acts as the minimum here; the concept's BaseMinima is
                ' not consulted.
                If base < tarifa.Base Then Continue For

                Dim valorImpuesto = Math.Round(base * (tarifa.Tarifa / 100), 2)
                ' A positive base is required, but the tax itself is not checked, so a 0% row
                ' still emits a document.
                If base <= 0 Then Continue For

                AgregarRetencion(params, acumulado, result, candidato, base, valorImpuesto, tarifa.Secuencial, tercero)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Checks Aplica, person type and declaration obligation first. Then, in matrix mode, the
    ''' candidate is eligible unless a matrix rule excludes it. In any other mode, its TipoR must be
    ''' in TiposPerfilTercero.
    ''' </summary>
    Private Shared Function EsConceptoElegiblePorPerfil(candidato As ConsultaConceptoRetencion, params As CalcularRetencionesParams, tercero As Cliente) As Boolean
        If candidato.Aplica <> params.Aplica Then Return False
        If Not CumpleTipoPersona(candidato, tercero) Then Return False
        If Not CumpleObligadoDeclarar(candidato, tercero) Then Return False

        If EsPorMatriz(params) Then Return Not MatrizExcluye(candidato, params, tercero)

        Return params.TiposPerfilTercero.Contains(candidato.TipoR)
    End Function

    Private Shared Function MatrizExcluye(candidato As ConsultaConceptoRetencion, params As CalcularRetencionesParams, tercero As Cliente) As Boolean
        ' With no matrix rules, nothing is excluded.
        If params.ReglasMatriz Is Nothing OrElse params.ReglasMatriz.Count = 0 Then Return False

        ' Excludes the candidate when any rule has the same TipoR and the third party has that
        ' rule's attribute according to AtributoTerceroHelper.
        Return params.ReglasMatriz.Any(
            Function(r) r.TipoRetencion = candidato.TipoR AndAlso
                        AtributoTerceroHelper.TieneAtributo(tercero, CType(r.Atributo, AtributoTercero)))
    End Function

    Private Shared Function CumpleTipoPersona(candidato As ConsultaConceptoRetencion, tercero As Cliente) As Boolean
        ' A blank value means "T" (all persons). Otherwise the trimmed value must exactly equal
        ' the third party's TipoPersona, which is compared untrimmed.
        Dim tipoPersona = If(String.IsNullOrWhiteSpace(candidato.TipoPersona), "T", candidato.TipoPersona.Trim())

        Return tipoPersona = "T" OrElse tipoPersona = tercero.TipoPersona
    End Function

    Private Shared Function CumpleObligadoDeclarar(candidato As ConsultaConceptoRetencion, tercero As Cliente) As Boolean
        ' A blank value becomes "A". "S" requires RespRenta, "N" requires its absence, and any
        ' other value, including "A", accepts every third party.
        Dim obligado = If(String.IsNullOrWhiteSpace(candidato.ObligadoDeclarar), "A", candidato.ObligadoDeclarar.Trim().ToUpper())

        Select Case obligado
            Case "S" : Return tercero.RespRenta
            Case "N" : Return Not tercero.RespRenta
            Case Else : Return True
        End Select
    End Function

    ''' <summary>
    ''' A missing dictionary, a missing key or a null entry all yield an empty set, which callers
    ''' treat as no concepts. Otherwise the dictionary's own set is returned, and callers only read
    ''' it.
    ''' </summary>
    Private Shared Function ConceptosDelProducto(params As CalcularRetencionesParams, perfilProducto As Integer) As HashSet(Of Integer)
        Dim lista As HashSet(Of Integer) = Nothing
        If params.ConceptosPorPerfilProducto IsNot Nothing AndAlso
           params.ConceptosPorPerfilProducto.TryGetValue(perfilProducto, lista) AndAlso
           lista IsNot Nothing Then
            Return lista
        End If

        Return New HashSet(Of Integer)
    End Function

    ''' <summary>
    ''' Blank or non-numeric text gives -1, which matches neither the IVA type nor any other
    ''' constant.
    ''' </summary>
    Private Shared Function ParseTipoImpuesto(valor As String) As Integer
        Dim tipoImpuesto As Integer
        If Not Integer.TryParse(valor, tipoImpuesto) Then
            Return -1
        End If

        Return tipoImpuesto
    End Function

    ''' <summary>
    ''' Shared builder for the profile and Otros passes. Here SecuencialRetencion is the candidate's
    ''' Concept, and the duplicate check is left to each caller.
    ''' </summary>
    Private Shared Sub AgregarRetencion(params As CalcularRetencionesParams, acumulado As List(Of DocumentoOtros), result As CalcularRetencionesResult, candidato As ConsultaConceptoRetencion, baseGravable As Decimal, valorImpuesto As Decimal, codConceptoTipo As Integer, tercero As Cliente)
        Dim retencionDoc = New DocumentoOtros With {
            .Codigo = CShort(CodigoDeLaFila(params, candidato)),
            .Clase = "R",
            .Nombre = NombreDeLaFila(params, candidato),
            .Valor = valorImpuesto,
            .tercero = tercero.Identificacion,
            .TerEstab = 0,
            .NombreTercero = tercero.NombreTercero,
            .NombreConcepto = candidato.NomConcepto,
            .Base = baseGravable,
            .SecuencialRetencion = CShort(candidato.Concepto),
            .FechaVence = params.FechaDocumento,
            .ConceptoTipo = CShort(codConceptoTipo)
        }

        acumulado.Add(retencionDoc)
        result.Retenciones.Add(retencionDoc)
    End Sub

#End Region

#Region "Otros — perfil null + tablaImpuestos"

    ''' <summary>
    ''' Per-third-party Otros pass: for each client rule whose Aplica matches, runs the product
    ''' concept against goods lines and the service concept against service lines. An empty set of
    ''' lines is handled downstream.
    ''' </summary>
    Private Sub AgregarRetencionesPorTablaOtros(params As CalcularRetencionesParams, acumulado As List(Of DocumentoOtros), result As CalcularRetencionesResult)
        Dim tercero = params.Tercero
        If tercero Is Nothing Then Return

        Dim lineasBienes = params.Movimientos.Where(Function(m) m.DatosProducto.TipoProducto = TipoProductoBien).ToList()
        Dim lineasServicios = params.Movimientos.Where(Function(m) m.DatosProducto.TipoProducto = TipoProductoServicio).ToList()

        For Each retencion In params.ListaRetencionCliente.Where(Function(r) Convert.ToInt32(r.Aplica) = params.Aplica)
            LiquidarOtrosPorConceptoCliente(params, acumulado, result, retencion.ConceptoProductos, lineasBienes, tercero)
            LiquidarOtrosPorConceptoCliente(params, acumulado, result, retencion.ConceptoServicios, lineasServicios, tercero)
        Next
    End Sub

    ''' <summary>
    ''' Procesa todos los conceptos de Otros (TipoImpuesto 5 o 0, UsaTablaImpuesto=true)
    ''' para un concepto de cliente (ConceptoProductos o ConceptoServicios) y el conjunto de
    ''' líneas indicado.
    ''' </summary>
    Private Sub LiquidarOtrosPorConceptoCliente(params As CalcularRetencionesParams, acumulado As List(Of DocumentoOtros), result As CalcularRetencionesResult, codConcepto As Integer, lineas As List(Of MovimientoInventario), tercero As Cliente)
        ' A concept code of zero or less is skipped.
        If codConcepto <= 0 Then Return

        Dim candidatos = params.Conceptos.Where(
            Function(c As ConsultaConceptoRetencion) c.Concepto = codConcepto AndAlso
                                          c.Aplica = params.Aplica AndAlso
                                          EsTablaOtros(c)
        )

        For Each candidato In candidatos
            ' Applies the same permitted-code filter as AplicarConceptosRetencion; no profile
            ' eligibility is evaluated on this route.
            If EsPorTercero(params) AndAlso Not params.CodigosPermitidos.Contains(CShort(candidato.Codigo)) Then
                Continue For
            End If

            LiquidarConceptoOtros(params, acumulado, result, candidato, lineas, tercero)
        Next
    End Sub

    ''' <summary>
    ''' Para cada concepto de Otros elegible, toma las líneas cuyo producto tiene un
    ''' PerfilRetencion que incluye el concepto y las liquida. La elegibilidad
    ''' (Aplica / TipoR / TipoPersona / ObligadoDeclarar) se evalúa con EsConceptoElegiblePorPerfil.
    ''' </summary>
    Private Sub AgregarRetencionesPorPerfilOtros(params As CalcularRetencionesParams, acumulado As List(Of DocumentoOtros), result As CalcularRetencionesResult)
        Dim tercero = params.Tercero
        If tercero Is Nothing Then Return

        Dim candidatos = params.Conceptos.Where(Function(c) EsTablaOtros(c)).ToList()
        If candidatos.Count = 0 Then Return

        For Each candidato In candidatos
            If Not EsConceptoElegiblePorPerfil(candidato, params, tercero) Then Continue For

            ' The eligible lines are rebuilt for each candidate: only profiled lines whose profile
            ' lists this concept.
            Dim lineasElegibles = params.Movimientos.
                Where(Function(m) m.DatosProducto IsNot Nothing AndAlso
                                  m.DatosProducto.PerfilRetencion > 0 AndAlso
                                  ConceptosDelProducto(params, m.DatosProducto.PerfilRetencion).Contains(candidato.Concepto)).
                ToList()

            LiquidarConceptoOtros(params, acumulado, result, candidato, lineasElegibles, tercero)
        Next
    End Sub

    ''' <summary>
    ''' Liquida una fila de Otros (concepto + tipoImpuesto fijo del candidato) contra el
    ''' conjunto de líneas elegibles. Con OtrosBasePorLinea cada línea elige su fila por
    ''' su propia base y se acumula por fila; si no, la base es la suma de las líneas y se
    ''' elige un único impuestoOtros cuyo rango [BaseDesde, BaseHasta] cubra esa base.
    ''' </summary>
    Private Sub LiquidarConceptoOtros(params As CalcularRetencionesParams, acumulado As List(Of DocumentoOtros), result As CalcularRetencionesResult, candidato As ConsultaConceptoRetencion, lineasElegibles As List(Of MovimientoInventario), tercero As Cliente)
        If lineasElegibles Is Nothing OrElse lineasElegibles.Count = 0 Then Return

        Dim filas = candidato.ImpuestoOtrosObjeto
        If filas Is Nothing OrElse filas.Count = 0 Then Return

        ' EsTablaOtros admits only "5" or "0", so the parsed type is never IVA and the base is
        ' always the line's Valor.
        Dim tipoImpuesto = ParseTipoImpuesto(candidato.TipoImpuesto)

        If OtrosBasePorLinea Then
            Dim acumPorFila = New Dictionary(Of Integer, AcumuladoOtros)()

            For Each linea In lineasElegibles
                Dim baseLinea = ObtenerBaseGravable(tipoImpuesto, tercero, linea.Valor, linea.ValorIva)
                ' Per-line mode drops lines with a non-positive base. In summed mode they offset
                ' the others instead: lines of 500 and -200 total 300.
                If baseLinea <= 0 Then Continue For

                Dim fila = SeleccionarFilaOtros(filas, baseLinea)
                If fila Is Nothing Then Continue For

                Dim acum As AcumuladoOtros = Nothing
                ' Accumulators are keyed by row Secuencial, and each row's first occurrence is the
                ' one stored.
                If Not acumPorFila.TryGetValue(fila.Secuencial, acum) Then
                    acum = New AcumuladoOtros With {.Fila = fila}
                    acumPorFila(fila.Secuencial) = acum
                End If

                acum.Base += baseLinea
                ' Tax is rounded per line and then added, so the result can differ by cents from
                ' rounding the row total once.
                acum.Valor += CalcularValorOtros(fila, baseLinea)
            Next

            For Each par In acumPorFila
                ' Each row reached emits at most one document, with the row's Secuencial as
                ' ConceptoTipo.
                EmitirOtros(params, acumulado, result, candidato, par.Value.Base, par.Value.Valor, par.Value.Fila.Secuencial, tercero)
            Next

            Return
        End If

        ' In summed mode, a single row is chosen by the total base of all eligible lines.
        Dim baseGravable = lineasElegibles.Sum(Function(m As MovimientoInventario) ObtenerBaseGravable(tipoImpuesto, tercero, m.Valor, m.ValorIva))
        If baseGravable <= 0 Then Return

        Dim filaUnica = SeleccionarFilaOtros(filas, baseGravable)
        If filaUnica Is Nothing Then Return

        EmitirOtros(params, acumulado, result, candidato, baseGravable, CalcularValorOtros(filaUnica, baseGravable), filaUnica.Secuencial, tercero)
    End Sub

    ''' <summary>
    ''' Skips non-positive tax and then checks for duplicates using the same code AgregarRetencion
    ''' writes; in per-third-party mode that is the row's Codigo.
    ''' </summary>
    Private Sub EmitirOtros(params As CalcularRetencionesParams, acumulado As List(Of DocumentoOtros), result As CalcularRetencionesResult, candidato As ConsultaConceptoRetencion, baseGravable As Decimal, valorImpuesto As Decimal, codConceptoTipo As Integer, tercero As Cliente)
        If valorImpuesto <= 0 Then Return

        Dim codigo = CodigoDeLaFila(params, candidato)

        If acumulado.Any(Function(c) c.Codigo = codigo AndAlso c.ConceptoTipo = codConceptoTipo) Then
            Return
        End If

        AgregarRetencion(params, acumulado, result, candidato, baseGravable, valorImpuesto, codConceptoTipo, tercero)
    End Sub

    Private Shared Function EsTablaOtros(c As ConsultaConceptoRetencion) As Boolean
        ' A Renta ("0") concept that uses a tax table is treated as an Otros table as well.
        Return c.UsaTablaImpuesto AndAlso (c.TipoImpuesto = TipoImpuestoOtros OrElse c.TipoImpuesto = TipoImpuestoRenta)
    End Function

    Private Shared Function EsTablaMunicipio(c As ConsultaConceptoRetencion) As Boolean
        Return c.UsaTablaImpuesto AndAlso c.TipoImpuesto = TipoImpuestoMunicipio
    End Function

    Private Shared Function SeleccionarFilaOtros(filas As List(Of ImpuestoOtros), base As Decimal) As ImpuestoOtros
        ' Returns the first row in list order whose range contains the base. Both ends are
        ' inclusive, and a BaseHasta of zero or less leaves the upper end open. A null list gives
        ' Nothing.
        Return filas?.FirstOrDefault(Function(f) base >= f.BaseDesde AndAlso (f.BaseHasta <= 0 OrElse base <= f.BaseHasta))
    End Function

    Private Shared Function CalcularValorOtros(fila As ImpuestoOtros, base As Decimal) As Decimal
        ' Excess mode adds a fixed amount plus the rate on the part above BaseDesde. Example:
        ' ValorAdicionar 100, BaseDesde 1000, 5% and a base of 3000 give 100 + 2000 × 5% = 200.
        ' The flat mode gives 3000 × 5% = 150.
        If fila.SobreExcedente Then
            Return Math.Round(fila.ValorAdicionar + (base - fila.BaseDesde) * (fila.Porcentaje / 100), 2)
        End If

        Return Math.Round(base * (fila.Porcentaje / 100), 2)
    End Function

#End Region
End Class
