''' <summary>
''' Holds one employee's income and withholding certificate for a tax year: issuer and employee
''' identity, the covered period, the numbered boxes 36 to 60 as decimal properties, and text
''' properties for display. The shared ArmarCertificados groups a year of payroll detail lines by
''' employee identification. For each group, ArmarUno takes identity data from the matching employee
''' record, or splits the detail's name when there is none, then sets the period, classifies each
''' line into a box, computes the six-month average and optionally rounds to thousands.
''' CasillasEditables maps box numbers to property names, which LeerCasilla and EscribirCasilla
''' resolve by reflection. Ajustado and Guardado only feed the origin and adjustment texts.
''' </summary>
Public Class CertificadoIngresosRetenciones

#Region "Identificación del certificado y datos del agente retenedor"

    ''' <summary>
    ''' Comes from the options and feeds the period bounds, the title and the file name.
    ''' </summary>
    Public Property AñoGravable As Integer
    ''' <summary>
    ''' Kept as text; ArmarCertificados fills it with consecutive numbers in the order the
    ''' certificates are built.
    ''' </summary>
    Public Property NumeroFormulario As String

    Public Property EmpresaNit As String
    Public Property EmpresaDV As String
    Public Property EmpresaPrimerApellido As String
    Public Property EmpresaSegundoApellido As String
    Public Property EmpresaPrimerNombre As String
    Public Property EmpresaOtrosNombres As String
    Public Property EmpresaRazonSocial As String

    Public Property EmpleadoTipoDocumento As String
    ''' <summary>
    ''' Grouping key for the detail lines and part of NombreArchivo.
    ''' </summary>
    Public Property EmpleadoIdentificacion As Long
    Public Property EmpleadoPrimerApellido As String
    Public Property EmpleadoSegundoApellido As String
    Public Property EmpleadoPrimerNombre As String
    Public Property EmpleadoOtrosNombres As String

    ''' <summary>
    ''' Set by AsignarPeriodo, which keeps both bounds inside the tax year.
    ''' </summary>
    Public Property PeriodoDesde As Date
    Public Property PeriodoHasta As Date
    Public Property FechaExpedicion As Date
    Public Property LugarRetencion As String
    ''' <summary>
    ''' Values from the options take priority; the employee's Departamento and Municipio only fill
    ''' these when the options leave them blank.
    ''' </summary>
    Public Property CodigoDepartamento As String
    Public Property CodigoMunicipio As String

#End Region

#Region "Casillas (36 a 60) – las que se pueden editar manualmente"

    ''' <summary>
    ''' Boxes 36 to 51 in form order. Clasificar accumulates into them with +=, so each certificate
    ''' must start from a fresh instance with zeros.
    ''' </summary>
    Public Property PagosSalarios As Decimal
    Public Property PagosBonos As Decimal
    ''' <summary>
    ''' Clasificar never adds to this box or to 39, 40, 43, 44, 48, 50, 51, 55 and 58; they stay at
    ''' zero unless set directly or through EscribirCasilla.
    ''' </summary>
    Public Property ExcesoAlimentacion As Decimal
    Public Property PagosHonorarios As Decimal
    Public Property PagosServicios As Decimal
    Public Property PagosComisiones As Decimal
    Public Property PagosPrestacionesSociales As Decimal
    Public Property PagosViaticos As Decimal
    Public Property PagosGastosRepresentacion As Decimal
    Public Property PagosCompensacionesCooperativo As Decimal
    Public Property OtrosPagos As Decimal
    Public Property CesantiasPagadas As Decimal
    Public Property CesantiasRegimenTradicional As Decimal
    Public Property CesantiasConsignadas As Decimal
    Public Property Pensiones As Decimal
    Public Property ApoyosEducativos As Decimal

    ''' <summary>Subtotal de ingresos brutos (casillas 36 a 51). Se calcula, no se guarda.</summary>
    Public ReadOnly Property TotalIngresosBrutos As Decimal
        Get
            ' Box 52 is this sum, recomputed on every read, so a value written with
            ' EscribirCasilla shows up at once. Example: salaries 12,000,000 plus social benefits
            ' 2,500,000, with the rest at zero, gives 14,500,000. The contributions in 53 to 58
            ' are not subtracted.
            Return PagosSalarios + PagosBonos + ExcesoAlimentacion + PagosHonorarios +
                   PagosServicios + PagosComisiones + PagosPrestacionesSociales +
                   PagosViaticos + PagosGastosRepresentacion + PagosCompensacionesCooperativo +
                   OtrosPagos + CesantiasPagadas + CesantiasRegimenTradicional +
                   CesantiasConsignadas + Pensiones + ApoyosEducativos
        End Get
    End Property

    ''' <summary>
    ''' Boxes 53 to 58, filled only from deduction lines in Clasificar.
    ''' </summary>
    Public Property AportesSalud As Decimal
    Public Property AportesPension As Decimal
    Public Property CotizacionesRais As Decimal
    Public Property AportesPensionVoluntaria As Decimal
    Public Property AportesAfc As Decimal
    Public Property AportesAvc As Decimal

    ''' <summary>
    ''' Box 59; ArmarUno overwrites it with CalcularIngresoPromedioSeisMeses after classifying, so
    ''' no line adds to it.
    ''' </summary>
    Public Property IngresoLaboralPromedio As Decimal
    Public Property RetencionFuente As Decimal

#End Region

#Region "Datos de interfaz (contraparte, correo, conceptos en otro pagos)"

    Public Property NombrePagador As String
    ''' <summary>
    ''' The first detail line's name is the fallback. When there is no employee record, it is split
    ''' into the name fields.
    ''' </summary>
    Public Property NombreEmpleado As String
    ''' <summary>
    ''' Trimmed and empty, rather than Nothing, when an employee record exists without one.
    ''' </summary>
    Public Property Email As String

    ''' <summary>
    ''' Deducciones que no son aportes obligatorios (descuentos, libranzas, etc.).
    ''' Se muestran al revisor a manera informativa porque no van en las casillas
    ''' certificadas, aunque sí disminuyen el neto que recibe el empleado.
    ''' </summary>
    Public Property DeduccionesNoCertificadas As Decimal

    ''' <summary>
    ''' Starts as an empty list so AcumularOtrosPagos can add to it without a null check;
    ''' List.Contains compares case-sensitively.
    ''' </summary>
    Public Property ConceptosEnOtrosPagos As List(Of String) =
        New List(Of String)()

    ''' <summary>True si el dato viene de un ajuste manual (lo cargó el API o el usuario).</summary>
    Public Property Ajustado As Boolean

    ''' <summary>True si el ajuste está guardado en la base de datos de Peldenix.</summary>
    Public Property Guardado As Boolean

    ''' <summary>Usuario que guardó el ajuste.</summary>
    Public Property UsuarioAjusta As String

    ''' <summary>
    ''' Displayed only through AjustePorTexto, and only when Guardado is set and the user is not
    ''' blank.
    ''' </summary>
    Public Property FechaAjusta As Date

    ''' <summary>Texto amigable del origen del dato del certificado.</summary>
    Public ReadOnly Property OrigenTexto As String
        Get
            ' Without Ajustado the origin is "Calculado" whatever Guardado holds.
            If Not Ajustado Then Return "Calculado"
            Return If(Guardado, "Ajustado (guardado)", "Ajustado (sin guardar)")
        End Get
    End Property

    ''' <summary>Usuario y fecha del último ajuste guardado.</summary>
    Public ReadOnly Property AjustePorTexto As String
        Get
            ' Returns an empty string, not Nothing, when there is nothing to show.
            If Not Guardado OrElse String.IsNullOrWhiteSpace(UsuarioAjusta) Then Return ""
            ' In a custom .NET date format, "/" is replaced by the current culture's date
            ' separator.
            Return $"{UsuarioAjusta} - {FechaAjusta:dd/MM/yyyy}"
        End Get
    End Property

    ''' <summary>Correo del empleado con texto de respaldo cuando no lo tiene cargado en Nomina.</summary>
    Public ReadOnly Property CorreoMostrar As String
        Get
            ' An email made only of whitespace counts as missing.
            Return If(Not String.IsNullOrWhiteSpace(Email), Email, "(sin correo)")
        End Get
    End Property

    ''' <summary>Periodo certificado en formato dd/MM/yyyy - dd/MM/yyyy.</summary>
    Public ReadOnly Property PeriodoTexto As String
        Get
            ' Like AjustePorTexto, the slashes follow the current culture's date separator.
            Return $"{PeriodoDesde:dd/MM/yyyy} - {PeriodoHasta:dd/MM/yyyy}"
        End Get
    End Property

    ''' <summary>Título del año gravable (similar al "Certificado de Ingresos y Retenciones" del DIAN).</summary>
    Public ReadOnly Property TituloAnoGravable As String
        Get
            Return $"Año gravable  {AñoGravable}"
        End Get
    End Property

    ''' <summary>Nombre de archivo recomendado para guardar el PDF.</summary>
    Public ReadOnly Property NombreArchivo As String
        Get
            ' Two certificates with the same year and employee identification get the same file
            ' name.
            Return $"Certificado_Ingresos_Retenciones_{AñoGravable}_{EmpleadoIdentificacion}.pdf"
        End Get
    End Property

#End Region

#Region "Catálogo de casillas editables"

    ''' <summary>
    ''' Builds a new list on every read, so a caller can change it without affecting anyone else.
    ''' Box 52 is left out because it is the computed TotalIngresosBrutos. NameOf keeps the property
    ''' names in step with the properties at compile time.
    ''' </summary>
    Public Shared ReadOnly Property CasillasEditables As List(Of CasillaEditable)
        Get
            Return New List(Of CasillaEditable) From {
                New CasillaEditable(36, NameOf(PagosSalarios), "Pagos por salarios"),
                New CasillaEditable(37, NameOf(PagosBonos), "Pagos con bonos electrónicos o de papel de servicio, cheques, tarjetas, vales, etc."),
                New CasillaEditable(38, NameOf(ExcesoAlimentacion), "Exceso de los pagos por alimentación mayores a 41 UVT (art. 387-1 E.T.)"),
                New CasillaEditable(39, NameOf(PagosHonorarios), "Pagos por honorarios"),
                New CasillaEditable(40, NameOf(PagosServicios), "Pagos por servicios"),
                New CasillaEditable(41, NameOf(PagosComisiones), "Pagos por comisiones"),
                New CasillaEditable(42, NameOf(PagosPrestacionesSociales), "Pagos por prestaciones sociales"),
                New CasillaEditable(43, NameOf(PagosViaticos), "Pagos por viáticos"),
                New CasillaEditable(44, NameOf(PagosGastosRepresentacion), "Pagos por gastos de representación"),
                New CasillaEditable(45, NameOf(PagosCompensacionesCooperativo), "Pagos por compensaciones por el trabajo asociado cooperativo"),
                New CasillaEditable(46, NameOf(OtrosPagos), "Otros pagos"),
                New CasillaEditable(47, NameOf(CesantiasPagadas), "Auxilio de cesantía e intereses efectivamente pagados al empleado"),
                New CasillaEditable(48, NameOf(CesantiasRegimenTradicional), "Auxilio de cesantía del régimen tradicional del CST"),
                New CasillaEditable(49, NameOf(CesantiasConsignadas), "Auxilio de cesantía consignado al fondo de cesantías"),
                New CasillaEditable(50, NameOf(Pensiones), "Pensiones de jubilación, vejez o invalidez"),
                New CasillaEditable(51, NameOf(ApoyosEducativos), "Apoyos económicos educativos financiados con recursos públicos"),
                New CasillaEditable(53, NameOf(AportesSalud), "Aportes obligatorios por salud a cargo del trabajador"),
                New CasillaEditable(54, NameOf(AportesPension), "Aportes obligatorios a fondos de pensiones y solidaridad pensional"),
                New CasillaEditable(55, NameOf(CotizacionesRais), "Cotizaciones voluntarias al RAIS"),
                New CasillaEditable(56, NameOf(AportesPensionVoluntaria), "Aportes voluntarios a fondos de pensiones"),
                New CasillaEditable(57, NameOf(AportesAfc), "Aportes a cuentas AFC"),
                New CasillaEditable(58, NameOf(AportesAvc), "Aportes a cuentas AVC"),
                New CasillaEditable(59, NameOf(IngresoLaboralPromedio), "Ingreso laboral promedio de los últimos seis meses (numeral 4 art. 206 E.T.)"),
                New CasillaEditable(60, NameOf(RetencionFuente), "Valor de la retención en la fuente por ingresos laborales y de pensiones")
            }
        End Get
    End Property

    ''' <summary>
    ''' Ties a box number and label to the property name that LeerCasilla and EscribirCasilla
    ''' resolve.
    ''' </summary>
    Public Class CasillaEditable
        Public Property Numero As Integer
        Public Property Propiedad As String
        Public Property Descripcion As String

        Public Sub New(numero As Integer, propiedad As String, descripcion As String)
            Me.Numero = numero
            Me.Propiedad = propiedad
            Me.Descripcion = descripcion
        End Sub

        Public ReadOnly Property NombreColumna As String
            Get
                ' Box 36 gives "C36".
                Return "C" & Numero.ToString()
            End Get
        End Property
    End Class

    Public Function LeerCasilla(propiedad As String) As Decimal
        ' GetProperty matches public properties by exact, case-sensitive name, including read-only
        ' ones such as TotalIngresosBrutos.
        Dim pi = Me.GetType().GetProperty(propiedad)
        ' An unknown name reads as zero instead of throwing.
        If pi Is Nothing Then Return 0D
        Return Convert.ToDecimal(pi.GetValue(Me, Nothing))
    End Function

    Public Sub EscribirCasilla(propiedad As String, valor As Decimal)
        Dim pi = Me.GetType().GetProperty(propiedad)
        ' Unknown names and read-only properties such as TotalIngresosBrutos are ignored without
        ' error. Writing a box leaves Ajustado and Guardado unchanged.
        If pi IsNot Nothing AndAlso pi.CanWrite Then pi.SetValue(Me, valor, Nothing)
    End Sub

#End Region

#Region "Armado calculado a partir del detalle de Nomina"

    ''' <summary>
    ''' Arma los certificados calculados a partir del detalle de Nomina del año completo.
    ''' Cruza el detalle con Empleados para los datos del trabajador y aplica las
    ''' reglas de clasificación DIAN. Si el empleado no está en Nomina, calcula con
    ''' lo que tenga el detalle.
    ''' </summary>
    Public Shared Function ArmarCertificados(detalleDelAño As List(Of ConsultaNominaDetallado),
                                             empleados As List(Of NominaEmpleado),
                                             opciones As OpcionesCertificado) As List(Of CertificadoIngresosRetenciones)

        Dim lista As New List(Of CertificadoIngresosRetenciones)()

        ' Empty or missing detail returns an empty list, never Nothing.
        If detalleDelAño Is Nothing OrElse detalleDelAño.Count = 0 Then Return lista
        ' Default options stand in so that later reads of option fields need no null checks.
        If opciones Is Nothing Then opciones = New OpcionesCertificado()

        ' Numbering never starts below 1: a start of 0 or -5 gives 1, and a start of 100 numbers
        ' the certificates 100, 101 and so on.
        Dim numeroFormulario As Integer = Math.Max(opciones.NumeroFormularioDesde, 1)

        ' Groups are ordered by the name on each group's first line, using the default
        ' culture-sensitive string comparison. Adding an employee earlier in that order shifts the
        ' form numbers of everyone after.
        For Each grupo In detalleDelAño.GroupBy(Function(d) d.Identificacion).OrderBy(Function(g) g.First().NombreEmpleado)

            ' Takes the first record with the same identification; Nothing when there is no list
            ' or no match, which sends ArmarUno down the fallback path.
            Dim empleado = If(empleados Is Nothing, Nothing, empleados.FirstOrDefault(Function(e) e.Identificacion = grupo.Key))

            Dim cert = ArmarUno(grupo.Key, grupo.ToList(), empleado, opciones)
            ' The form number is set after ArmarUno, so ArmarUno never sees it.
            cert.NumeroFormulario = numeroFormulario.ToString()
            numeroFormulario += 1

            lista.Add(cert)
        Next

        Return lista
    End Function

    Private Shared Function ArmarUno(identificacion As Long,
                                     lineas As List(Of ConsultaNominaDetallado),
                                     empleado As NominaEmpleado,
                                     opciones As OpcionesCertificado) As CertificadoIngresosRetenciones

        ' The tax year comes from the options, not from the detail lines, which are not checked
        ' against it.
        Dim cert As New CertificadoIngresosRetenciones With {
            .AñoGravable = opciones.AñoGravable,
            .EmpresaNit = opciones.EmpresaNit,
            .EmpresaDV = opciones.EmpresaDV,
            .EmpresaRazonSocial = opciones.EmpresaRazonSocial,
            .EmpresaPrimerApellido = opciones.EmpresaPrimerApellido,
            .EmpresaSegundoApellido = opciones.EmpresaSegundoApellido,
            .EmpresaPrimerNombre = opciones.EmpresaPrimerNombre,
            .EmpresaOtrosNombres = opciones.EmpresaOtrosNombres,
            .FechaExpedicion = opciones.FechaExpedicion,
            .LugarRetencion = opciones.LugarRetencion,
            .CodigoDepartamento = opciones.CodigoDepartamento,
            .CodigoMunicipio = opciones.CodigoMunicipio,
            .NombrePagador = opciones.NombrePagador,
            .EmpleadoIdentificacion = identificacion,
            .NombreEmpleado = lineas.First().NombreEmpleado   ' respaldo si no hay cruce
        }

        ' Datos del trabajador desde Empleados (fuente de verdad), no desde el detalle.
        If empleado IsNot Nothing Then
            ' A TipoIdentificacion of zero or below falls back to "13"; a positive value is stored
            ' as its number text.
            cert.EmpleadoTipoDocumento = If(empleado.TipoIdentificacion > 0, empleado.TipoIdentificacion.ToString(), "13")
            ' If(x, "") turns Nothing into an empty string before Trim, so missing names never
            ' throw.
            cert.EmpleadoPrimerApellido = (If(empleado.PrimerApellido, "")).Trim()
            cert.EmpleadoSegundoApellido = (If(empleado.SegundoApellido, "")).Trim()
            cert.EmpleadoPrimerNombre = (If(empleado.PrimerNombre, "")).Trim()
            cert.EmpleadoOtrosNombres = (If(empleado.SegundoNombre, "")).Trim()
            cert.Email = (If(empleado.Email, "")).Trim()
            If String.IsNullOrWhiteSpace(cert.CodigoDepartamento) Then cert.CodigoDepartamento = (If(empleado.Departamento, "")).Trim()
            If String.IsNullOrWhiteSpace(cert.CodigoMunicipio) Then cert.CodigoMunicipio = (If(empleado.Municipio, "")).Trim()
        Else
            ' Without an employee record, the document type defaults to "13" and the names come
            ' only from splitting NombreEmpleado.
            cert.EmpleadoTipoDocumento = "13"
            RepartirNombreCompleto(cert.NombreEmpleado, cert)
        End If

        ' The order matters. Clasificar accumulates with +=, the average then overwrites box 59,
        ' and rounding comes last, so it applies to final values rather than to partial sums.
        AsignarPeriodo(cert, empleado, opciones.AñoGravable)
        Clasificar(cert, lineas)
        cert.IngresoLaboralPromedio = CalcularIngresoPromedioSeisMeses(lineas)

        If opciones.AproximarAlMil Then AproximarAlMil(cert)

        Return cert
    End Function

    Private Shared Sub AsignarPeriodo(cert As CertificadoIngresosRetenciones, empleado As NominaEmpleado, año As Integer)
        ' The default is the full calendar year of the given tax year.
        Dim desde As New Date(año, 1, 1)
        Dim hasta As New Date(año, 12, 31)

        If empleado IsNot Nothing Then
            ' A hire date inside the year becomes the start; one before January 1 or after
            ' December 31 leaves January 1.
            If empleado.FechaContrato.HasValue AndAlso empleado.FechaContrato.Value > desde Then
                If empleado.FechaContrato.Value <= hasta Then desde = empleado.FechaContrato.Value
            End If
            ' Compared with the possibly moved start, so a retirement before the hire date or
            ' after the year leaves December 31 as the end.
            If empleado.FechaRetiro.HasValue AndAlso empleado.FechaRetiro.Value >= desde Then
                If empleado.FechaRetiro.Value < hasta Then hasta = empleado.FechaRetiro.Value
            End If
        End If

        cert.PeriodoDesde = desde
        cert.PeriodoHasta = hasta
    End Sub

    ''' <summary>
    ''' Clasifica las líneas del detalle en las casillas DIAN. Las deducciones van
    ''' a las casillas de aportes/retención en la fuente; los devengos según su naturaleza.
    ''' </summary>
    Private Shared Sub Clasificar(cert As CertificadoIngresosRetenciones, lineas As List(Of ConsultaNominaDetallado))
        For Each linea In lineas
            Dim valor = linea.ValorPago
            ' Zero lines are skipped, so they also never add a concept name to
            ' ConceptosEnOtrosPagos.
            If valor = 0D Then Continue For

            ' Normalizar trims, upper-cases and strips accents, so "Pensión" matches "PENSION".
            ' Inner spaces stay, so "FONDO SOLIDARIDAD" would not match "FONDOSOLIDARIDAD".
            Dim concepto = Normalizar(linea.Concepto)
            Dim tipo = Normalizar(linea.Tipo)

            If linea.EsDeduccion Then
                Select Case concepto
                    Case "SALUD" : cert.AportesSalud += valor
                    ' Pension and solidarity fund deductions share box 54.
                    Case "PENSION", "FONDOSOLIDARIDAD" : cert.AportesPension += valor
                    Case "PENSIONVOLUNTARIA" : cert.AportesPensionVoluntaria += valor
                    Case "AFC" : cert.AportesAfc += valor
                    Case "RETENCIONFUENTE" : cert.RetencionFuente += valor
                    ' Unrecognized deductions reach no certified box and only add to the
                    ' informational DeduccionesNoCertificadas.
                    Case Else : cert.DeduccionesNoCertificadas += valor
                End Select
            Else
                Select Case concepto
                    Case "SUELDO", "AUXILIOTRANSPORTE", "HORASEXTRA", "INCAPACIDAD",
                         "LICENCIA", "LICENCIAMP", "LICENCIAR", "TELETRABAJO",
                         "HUELGASLEGALES", "AUXILIOS", "OTROSCONCEPTOS"
                        cert.PagosSalarios += valor
                    ' These overtime and surcharge codes also count as salary in box 36.
                    Case "HED", "HEN", "HRN", "HEDDF", "HRDDF", "HENDF", "HRNDF"
                        cert.PagosSalarios += valor
                    Case "BONIFICACION"
                        ' La bonificación imputa a ingreso laboral solo si es salarial.
                        If tipo = "SALARIAL" Then
                            cert.PagosSalarios += valor
                        Else
                            AcumularOtrosPagos(cert, linea, valor)
                        End If
                    Case "BONOEPCTVS" : cert.PagosBonos += valor
                    Case "COMISIONES" : cert.PagosComisiones += valor
                    Case "PRIMA", "VACACIONES", "DOTACION" : cert.PagosPrestacionesSociales += valor
                    Case "COMPENSACIONES" : cert.PagosCompensacionesCooperativo += valor
                    ' Severance and its interest both go to box 47 unless the type is
                    ' "CONSIGNADA", which sends them to box 49.
                    Case "CESANTIAS", "CESANTIASINTERESES"
                        If tipo = "CONSIGNADA" Then
                            cert.CesantiasConsignadas += valor
                        Else
                            cert.CesantiasPagadas += valor
                        End If
                    Case Else
                        ' Any earning concept not listed above lands in box 46, and its name is
                        ' recorded for display.
                        AcumularOtrosPagos(cert, linea, valor)
                End Select
            End If
        Next
    End Sub

    Private Shared Sub AcumularOtrosPagos(cert As CertificadoIngresosRetenciones,
                                          linea As ConsultaNominaDetallado, valor As Decimal)
        cert.OtrosPagos += valor
        ' The description is preferred over the raw concept code whenever it is not Nothing. An
        ' empty description is therefore used and then skipped, so no name is recorded.
        Dim concepto As String = If(linea.DescripcionConcepto, linea.Concepto)
        ' Duplicates are skipped and names keep the order of first appearance, stored as written,
        ' not normalized.
        If Not String.IsNullOrWhiteSpace(concepto) AndAlso Not cert.ConceptosEnOtrosPagos.Contains(concepto) Then
            cert.ConceptosEnOtrosPagos.Add(concepto)
        End If
    End Sub

    ''' <summary>Promedio mensual de los últimos seis meses de ingreso salarial (para el numeral 4 del art. 206 E.T.).</summary>
    Private Shared Function CalcularIngresoPromedioSeisMeses(lineas As List(Of ConsultaNominaDetallado)) As Decimal
        ' Sums salary earnings per Mes value and keeps the six highest. Months without salary
        ' lines do not count toward the six.
        Dim salariales = lineas.
            Where(Function(d) Not d.EsDeduccion AndAlso EsIngresoSalarial(d)).
            GroupBy(Function(d) d.Mes).
            Select(Function(g) New With {.Mes = g.Key, .Total = g.Sum(Function(x) x.ValorPago)}).
            OrderByDescending(Function(x) x.Mes).
            Take(6).
            ToList()

        ' No salary lines gives zero rather than dividing by zero.
        If salariales.Count = 0 Then Return 0D
        ' The divisor is the number of months found, not always 6. Example: five months of
        ' 3,000,000 and one of 4,500,000 give 19,500,000 / 6 = 3,250,000. Math.Round on a Decimal
        ' with no mode rounds halves to even, so 2.5 becomes 2.
        Return Math.Round(salariales.Sum(Function(x) x.Total) / salariales.Count, 0)
    End Function

    ''' <summary>
    ''' Must match the salary concepts in Clasificar. COMISIONES is added here, so commissions count
    ''' toward the average even though Clasificar puts them in box 41.
    ''' </summary>
    Private Shared Function EsIngresoSalarial(linea As ConsultaNominaDetallado) As Boolean
        Select Case Normalizar(linea.Concepto)
            Case "SUELDO", "AUXILIOTRANSPORTE", "HORASEXTRA", "INCAPACIDAD",
                 "LICENCIA", "LICENCIAMP", "LICENCIAR", "TELETRABAJO",
                 "HUELGASLEGALES", "AUXILIOS", "OTROSCONCEPTOS",
                 "HED", "HEN", "HRN", "HEDDF", "HRDDF", "HENDF", "HRNDF",
                 "COMISIONES"
                Return True
            Case "BONIFICACION"
                Return Normalizar(linea.Tipo) = "SALARIAL"
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Rounds all 24 catalog boxes but not DeduccionesNoCertificadas. TotalIngresosBrutos then adds
    ''' rounded parts: 1,400 and 1,400 become 1,000 and 1,000, totaling 2,000, while the unrounded
    ''' 2,800 would round to 3,000.
    ''' </summary>
    Private Shared Sub AproximarAlMil(cert As CertificadoIngresosRetenciones)
        cert.PagosSalarios = Mil(cert.PagosSalarios)
        cert.PagosBonos = Mil(cert.PagosBonos)
        cert.ExcesoAlimentacion = Mil(cert.ExcesoAlimentacion)
        cert.PagosHonorarios = Mil(cert.PagosHonorarios)
        cert.PagosServicios = Mil(cert.PagosServicios)
        cert.PagosComisiones = Mil(cert.PagosComisiones)
        cert.PagosPrestacionesSociales = Mil(cert.PagosPrestacionesSociales)
        cert.PagosViaticos = Mil(cert.PagosViaticos)
        cert.PagosGastosRepresentacion = Mil(cert.PagosGastosRepresentacion)
        cert.PagosCompensacionesCooperativo = Mil(cert.PagosCompensacionesCooperativo)
        cert.OtrosPagos = Mil(cert.OtrosPagos)
        cert.CesantiasPagadas = Mil(cert.CesantiasPagadas)
        cert.CesantiasRegimenTradicional = Mil(cert.CesantiasRegimenTradicional)
        cert.CesantiasConsignadas = Mil(cert.CesantiasConsignadas)
        cert.Pensiones = Mil(cert.Pensiones)
        cert.ApoyosEducativos = Mil(cert.ApoyosEducativos)
        cert.AportesSalud = Mil(cert.AportesSalud)
        cert.AportesPension = Mil(cert.AportesPension)
        cert.CotizacionesRais = Mil(cert.CotizacionesRais)
        cert.AportesPensionVoluntaria = Mil(cert.AportesPensionVoluntaria)
        cert.AportesAfc = Mil(cert.AportesAfc)
        cert.AportesAvc = Mil(cert.AportesAvc)
        cert.IngresoLaboralPromedio = Mil(cert.IngresoLaboralPromedio)
        cert.RetencionFuente = Mil(cert.RetencionFuente)
    End Sub

    Private Shared Function Mil(valor As Decimal) As Decimal
        ' Halves round away from zero: 12,345,500 gives 12,346,000, 12,345,499 gives 12,345,000,
        ' and -1,500 gives -2,000.
        Return Math.Round(valor / 1000D, 0, MidpointRounding.AwayFromZero) * 1000D
    End Function

    Private Shared Function Normalizar(texto As String) As String
        ' Null or blank input gives "", which matches no Case and ends up in the Case Else
        ' branches.
        If String.IsNullOrWhiteSpace(texto) Then Return ""

        ' ToUpperInvariant avoids culture-specific casing. FormD splits accented letters into a
        ' base letter plus combining marks, so "Ó" becomes "O" followed by a mark.
        Dim sinAcento = texto.Trim().ToUpperInvariant().Normalize(System.Text.NormalizationForm.FormD)
        Dim construido As New System.Text.StringBuilder()

        For Each c As Char In sinAcento
            ' Dropping the nonspacing marks leaves only the base letters, so "Ñ" also becomes "N".
            If Globalization.CharUnicodeInfo.GetUnicodeCategory(c) <> Globalization.UnicodeCategory.NonSpacingMark Then
                construido.Append(c)
            End If
        Next

        ' Recomposes whatever marks remain into FormC.
        Return construido.ToString().Normalize(System.Text.NormalizationForm.FormC)
    End Function

    Private Shared Sub RepartirNombreCompleto(nombreCompleto As String, cert As CertificadoIngresosRetenciones)
        ' A blank name leaves every name field as it was.
        If String.IsNullOrWhiteSpace(nombreCompleto) Then Return

        ' Repeated spaces produce no empty parts.
        Dim partes As String() = nombreCompleto.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)

        ' Assumes names first, then surnames: "A B C D E" gives first name A, other names B, first
        ' surname C and second surname "D E". A single word fills only the first name.
        If partes.Length > 0 Then cert.EmpleadoPrimerNombre = partes(0)
        If partes.Length > 1 Then cert.EmpleadoOtrosNombres = partes(1)
        If partes.Length > 2 Then cert.EmpleadoPrimerApellido = partes(2)
        If partes.Length > 3 Then cert.EmpleadoSegundoApellido = String.Join(" ", partes.Skip(3))
    End Sub

#End Region

End Class
