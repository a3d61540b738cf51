''' <summary>
''' Concepts of the DIAN electronic payroll (devengados and deducciones), keyed by the element name
''' of the payroll document. A company's own payroll concepts point at one of these by Codigo.
''' </summary>
Public Class ConceptoNomina

    ''' <summary>
    ''' Concepto receives one of these two constants for every entry, so both lists share exactly
    ''' two Tipo strings and can be filtered by comparing against them.
    ''' </summary>
    Private Const Devengados As String = "DEVENGADOS"
    Private Const Deducciones As String = "DEDUCCIONES"

    ''' <summary>
    ''' Codigo is the key a company concept points at. Across both lists, as initialized, every
    ''' Codigo is distinct. Where one idea exists on both sides, the deduction gets its own code:
    ''' Reintegro and ReintegroDeduccion, PagoTercero and PagoTerceroDeduccion, Anticipo and
    ''' AnticipoDeduccion.
    ''' </summary>
    Public Property Codigo As String
    ''' <summary>
    ''' Display text only, and not unique. "Reintegro", "Pagos a terceros" and "Anticipos" each
    ''' appear once as a devengado and once as a deducción, so a lookup by Nombre can return the
    ''' wrong one. Match by Codigo, or show Tipo beside the name.
    ''' </summary>
    Public Property Nombre As String
    ''' <summary>
    ''' "DEVENGADOS" (adds to pay) or "DEDUCCIONES" (subtracts).
    ''' </summary>
    Public Property Tipo As String

    ''' <summary>
    ''' Shared so that the shared list initializers can call it while the type initializes. It
    ''' accepts any tipo text without checking it.
    ''' </summary>
    Private Shared Function Concepto(codigo As String, nombre As String, tipo As String) As ConceptoNomina
        Return New ConceptoNomina With {.Codigo = codigo, .Nombre = nombre, .Tipo = tipo}
    End Function

    ''' <summary>
    ''' Fixed concepts: each appears at most once per payroll.
    ''' </summary>
    Public Shared Property ListaConceptoNomina As New List(Of ConceptoNomina) From {
        Concepto("Basico", "Salario básico", Devengados),
        Concepto("Transporte", "Auxilio de transporte", Devengados),
        Concepto("HED", "Horas extra diurnas", Devengados),
        Concepto("HEN", "Horas extra nocturnas", Devengados),
        Concepto("HRN", "Horas recargo nocturno", Devengados),
        Concepto("HEDDF", "Horas extra diurnas dominicales y festivos", Devengados),
        Concepto("HRDDF", "Horas recargo diurno dominical y festivos", Devengados),
        Concepto("HENDF", "Horas extra nocturnas dominicales y festivos", Devengados),
        Concepto("HRNDF", "Horas recargo nocturno dominical y festivos", Devengados),
        Concepto("VacacionesComunes", "Vacaciones disfrutadas", Devengados),
        Concepto("VacacionesCompensadas", "Vacaciones compensadas", Devengados),
        Concepto("Primas", "Prima de servicios", Devengados),
        Concepto("Cesantias", "Cesantías", Devengados),
        Concepto("InteresesCesantias", "Intereses a las cesantías", Devengados),
        Concepto("Incapacidad", "Incapacidades", Devengados),
        Concepto("LicenciaMP", "Licencia de maternidad o paternidad", Devengados),
        Concepto("LicenciaR", "Licencia remunerada", Devengados),
        Concepto("LicenciaNR", "Licencia no remunerada", Devengados),
        Concepto("HuelgaLegal", "Huelgas legales", Devengados),
        Concepto("Comision", "Comisiones", Devengados),
        Concepto("Dotacion", "Dotación", Devengados),
        Concepto("ApoyoSost", "Apoyo de sostenimiento", Devengados),
        Concepto("Teletrabajo", "Auxilio de teletrabajo", Devengados),
        Concepto("BonifRetiro", "Bonificación por retiro", Devengados),
        Concepto("Indemnizacion", "Indemnización", Devengados),
        Concepto("Reintegro", "Reintegro", Devengados),
        Concepto("Salud", "Aporte a salud", Deducciones),
        Concepto("FondoPension", "Aporte a fondo de pensiones", Deducciones),
        Concepto("FondoSP", "Fondo de solidaridad pensional", Deducciones),
        Concepto("Sindicato", "Cuota sindical", Deducciones),
        Concepto("Sancion", "Sanciones", Deducciones),
        Concepto("PensionVoluntaria", "Pensión voluntaria", Deducciones),
        Concepto("RetencionFuente", "Retención en la fuente", Deducciones),
        Concepto("AFC", "Ahorro fomento a la construcción", Deducciones),
        Concepto("Cooperativa", "Cooperativa", Deducciones),
        Concepto("EmbargoFiscal", "Embargo fiscal", Deducciones),
        Concepto("PlanComplementarios", "Planes complementarios", Deducciones),
        Concepto("Educacion", "Educación", Deducciones),
        Concepto("ReintegroDeduccion", "Reintegro", Deducciones),
        Concepto("Deuda", "Deuda", Deducciones)
    }

    ''' <summary>
    ''' Open concepts: the company may define several of each with its own name.
    ''' </summary>
    Public Shared Property ListaConceptoPersonalizadoNomina As New List(Of ConceptoNomina) From {
        Concepto("Bonificacion", "Bonificaciones", Devengados),
        Concepto("Auxilio", "Auxilios", Devengados),
        Concepto("Compensacion", "Compensaciones", Devengados),
        Concepto("BonoEPCTV", "Bonos electrónicos o de papel", Devengados),
        Concepto("PagoTercero", "Pagos a terceros", Devengados),
        Concepto("Anticipo", "Anticipos", Devengados),
        Concepto("OtroConcepto", "Otros conceptos devengados", Devengados),
        Concepto("Libranza", "Libranzas", Deducciones),
        Concepto("PagoTerceroDeduccion", "Pagos a terceros", Deducciones),
        Concepto("AnticipoDeduccion", "Anticipos", Deducciones),
        Concepto("OtraDeduccion", "Otras deducciones", Deducciones)
    }

    ''' <summary>
    ''' Fixed and open concepts together, fixed first.
    ''' </summary>
    Public Shared Function GetListaAllConceptosNomina() As List(Of ConceptoNomina)
        ' Builds a new list on every call, fixed concepts first, so with the lists as initialized,
        ' positions 0 to 39 hold the 40 fixed concepts and 40 to 50 the 11 open ones. Adding or
        ' removing items in the result leaves the shared lists untouched. The items are the same
        ' ConceptoNomina instances, though, so editing an item's Nombre or Tipo changes the shared
        ' entry as well.
        Return ListaConceptoNomina.Concat(ListaConceptoPersonalizadoNomina).ToList()
    End Function

End Class
