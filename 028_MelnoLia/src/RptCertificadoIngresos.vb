' Builds a printable income and withholding certificate as a DevExpress XtraReport, with every
' control created in code inside one detail band. All coordinates are in tenths of a millimetre. A
' chain of block functions each takes the current vertical position, adds its controls and returns
' the next position, and the final position becomes the band height. Three static arrays of
' Casilla rows drive the repeated concept rows. Data appears only through expression bindings that
' are evaluated for each record, and every record after the first starts on a new page. All
' helpers funnel into Texto for creation and into Agregar for placement, so the detail band must
' exist before any block runs.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Printing
Imports DevExpress.Drawing
Imports DevExpress.Utils
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrinting.Drawing
Imports DevExpress.XtraReports.UI

''' <summary>
''' The only state is the detail band reference and the name counter; every position comes from the
''' constants below, so changing a width requires the affected row to still sum to AnchoUtil.
''' </summary>
Public Class RptCertificadoIngresos
    Inherits DevExpress.XtraReports.UI.XtraReport
    '---------------------------------------------------------------
    ' CONSTRUCCION DEL REPORTE
    '
    ' El reporte se construye por codigo, dentro del constructor, en
    ' decimas de milimetro (Dpi = 254). Cada etiqueta con dato se
    ' enlaza con un ExpressionBinding al campo del origen de datos.
    '---------------------------------------------------------------

#Region "Medidas y colores de la plantilla"
    ''' <summary>
    ''' AnchoUtil is the 2159 page width minus the two 60 side margins (2159 - 120 = 2039); every
    ''' full-width row ends at this x.
    ''' </summary>
    Private Const AnchoUtil As Single = 2039.0F
    ''' <summary>
    ''' These four constants tile each concept row: description 0..1400, number box 1400..1490
    ''' (XNumero + AnchoNumero = XValor), and value 1490..2039 (XValor + AnchoValor = AnchoUtil).
    ''' </summary>
    Private Const XNumero As Single = 1400.0F
    Private Const AnchoNumero As Single = 90.0F
    Private Const XValor As Single = 1490.0F
    Private Const AnchoValor As Single = 549.0F
    ''' <summary>
    ''' AltoFila sets the height of concept rows, number boxes and column headers; AltoCampo is the
    ''' height of titled boxes and the step between rows of those boxes.
    ''' </summary>
    Private Const AltoFila As Single = 36.0F
    Private Const AltoCampo As Single = 72.0F
    Private Const AltoSeccion As Single = 36.0F
    ''' <summary>
    ''' The same thickness is used for label borders and for the signature lines.
    ''' </summary>
    Private Const GrosorBorde As Single = 1.0F

    ' Colores de la plantilla
    Private Shared ReadOnly ColorSeccion As Color = Color.FromArgb(217, 217, 217)
    ''' <summary>
    ''' ColorFilaAlterna shades odd-index rows; ColorTotal marks total rows and takes precedence
    ''' over alternation in ColorFila.
    ''' </summary>
    Private Shared ReadOnly ColorFilaAlterna As Color = Color.FromArgb(223, 238, 246)
    Private Shared ReadOnly ColorTotal As Color = Color.FromArgb(197, 217, 235)
    Private Shared ReadOnly ColorLeyenda As Color = Color.FromArgb(31, 78, 121)
    Private Shared ReadOnly ColorBorde As Color = Color.FromArgb(120, 120, 120)
    ''' <summary>
    ''' Used only as the background of the header box that holds the literal text 220.
    ''' </summary>
    Private Shared ReadOnly ColorCaja220 As Color = Color.FromArgb(0, 61, 165)
#End Region

    '---------------------------------------------------------------------
    ' CASILLAS DE LOS CONCEPTOS DE INGRESOS Y DE RETENCIONES
    ' Numero: identifica la casilla del certificado.
    ' Propiedad: nombre del campo del origen de datos que se enlaza
    '   a la casilla.
    ' NumeroRetenido: numero de la casilla del valor retenido asociado.
    '---------------------------------------------------------------------
#Region "Catalogo de casillas"
    ''' <summary>
    ''' Plain row descriptor that the Armar functions only read; which fields are filled depends on
    ''' the constructor used.
    ''' </summary>
    Private Class Casilla
        Public Property Numero As Integer
        Public Property Etiqueta As String
        Public Property Propiedad As String
        Public Property NumeroRetenido As Integer

        ''' <summary>
        ''' Single-value row: Propiedad is set and NumeroRetenido stays 0. Used by the income and
        ''' contribution tables, whose value cells are bound.
        ''' </summary>
        Public Sub New(ByVal numeroCasilla As Integer, ByVal etiquetaCasilla As String, ByVal propiedadCasilla As String)
            Me.Numero = numeroCasilla
            Me.Etiqueta = etiquetaCasilla
            Me.Propiedad = propiedadCasilla
        End Sub

        ''' <summary>
        ''' Paired row: NumeroRetenido is set and Propiedad stays Nothing, so rows built this way
        ''' get no data binding. The two overloads are distinguished by the type of their second
        ''' argument.
        ''' </summary>
        Public Sub New(ByVal numeroRecibido As Integer, ByVal numeroRet As Integer, ByVal etiquetaCasilla As String)
            Me.Numero = numeroRecibido
            Me.NumeroRetenido = numeroRet
            Me.Etiqueta = etiquetaCasilla
        End Sub
    End Class

    ''' <summary>
    ''' Array order is print order and also drives row shading by index. Each Propiedad becomes the
    ''' binding expression "[Propiedad]", so it must match a field name in the data source. The
    ''' entry numbered 52 is the one ArmarConceptoIngresos styles as a total.
    ''' </summary>
    Private Shared ReadOnly CasillasIngresos As Casilla() = {
        New Casilla(36, "Pagos por salarios", "PagosSalarios"),
        New Casilla(37, "Pagos realizados con bonos electrónicos o de papel de servicio, cheques, tarjetas, vales, etc.", "PagosBonos"),
        New Casilla(38, "Valor del exceso de los pagos por alimentación mayores a 41 UVT, art. 387-1 E.T.", "ExcesoAlimentacion"),
        New Casilla(39, "Pagos por honorarios", "PagosHonorarios"),
        New Casilla(40, "Pagos por servicios", "PagosServicios"),
        New Casilla(41, "Pagos por comisiones", "PagosComisiones"),
        New Casilla(42, "Pagos por prestaciones sociales", "PagosPrestacionesSociales"),
        New Casilla(43, "Pagos por viáticos", "PagosViaticos"),
        New Casilla(44, "Pagos por gastos de representación", "PagosGastosRepresentacion"),
        New Casilla(45, "Pagos por compensaciones por el trabajo asociado cooperativo", "PagosCompensacionesCooperativo"),
        New Casilla(46, "Otros pagos", "OtrosPagos"),
        New Casilla(47, "Auxilio de cesantía e intereses efectivamente pagados al empleado", "CesantiasPagadas"),
        New Casilla(48, "Auxilio de cesantía reconocido a trabajadores del régimen tradicional del CST", "CesantiasRegimenTradicional"),
        New Casilla(49, "Auxilio de cesantía consignado al fondo de cesantías", "CesantiasConsignadas"),
        New Casilla(50, "Pensiones de jubilación, vejez o invalidez", "Pensiones"),
        New Casilla(51, "Apoyos económicos educativos financiados con recursos públicos, no reembolsables o condonados", "ApoyosEducativos"),
        New Casilla(52, "Total de ingresos brutos (Sume 36 a 51)", "TotalIngresosBrutos")
    }

    ''' <summary>
    ''' Same structure as the income table; ArmarConceptoAportes styles entry 60 as the total row.
    ''' </summary>
    Private Shared ReadOnly CasillasAportes As Casilla() = {
        New Casilla(53, "Aportes obligatorios por salud a cargo del trabajador", "AportesSalud"),
        New Casilla(54, "Aportes obligatorios a fondos de pensiones y solidaridad pensional a cargo del trabajador", "AportesPension"),
        New Casilla(55, "Cotizaciones voluntarias al régimen de ahorro individual con solidaridad - RAIS", "CotizacionesRais"),
        New Casilla(56, "Aportes voluntarios a fondos de pensiones", "AportesPensionVoluntaria"),
        New Casilla(57, "Aportes a cuentas AFC", "AportesAfc"),
        New Casilla(58, "Aportes a cuentas AVC", "AportesAvc"),
        New Casilla(59, "Ingreso laboral promedio de los últimos seis meses anteriores (numeral 4 art. 206 E.T.)", "IngresoLaboralPromedio"),
        New Casilla(60, "Valor de la retención en la fuente por ingresos laborales y de pensiones", "RetencionFuente")
    }

    ' Las casillas de esta tabla manejan dos valores: el recibido y el
    ' retenido. Numero = casilla del recibido y NumeroRetenido = casilla
    ' del retenido.
    Private Shared ReadOnly CasillasOtrosIngresos As Casilla() = {
        New Casilla(61, 68, "Arrendamientos"),
        New Casilla(62, 69, "Honorarios, comisiones y servicios"),
        New Casilla(63, 70, "Intereses y rendimientos financieros"),
        New Casilla(64, 71, "Enajenación de activos fijos"),
        New Casilla(65, 72, "Loterías, rifas, apuestas y similares"),
        New Casilla(66, 73, "Otros"),
        New Casilla(67, 74, "Totales: (Valor recibido: Sume 61 a 66), (Valor retenido: Sume 68 a 73)")
    }
#End Region

    ''' <summary>
    ''' ConstruirReporte assigns this before any block runs. Agregar adds every control to it, so a
    ''' helper called earlier would hit Nothing and throw a NullReferenceException.
    ''' </summary>
    Private Detalle As DetailBand

#Region "Construccion del reporte"
    ''' <summary>
    ''' All construction happens here, so each instance builds its own control tree and its name
    ''' counter starts from zero.
    ''' </summary>
    Public Sub New()
        ConstruirReporte()
    End Sub

    '---------------------------------------------------------------------
    ' Arma el reporte: configuracion de pagina, bandas y bloques.
    '---------------------------------------------------------------------
    Private Sub ConstruirReporte()
        ' ReportUnit plus Dpi 254 make every number a tenth of a millimetre; for example,
        ' PageWidth 2159 is 215.9 mm.
        Name = "RptCertificadoIngresos"
        ReportUnit = ReportUnit.TenthsOfAMillimeter
        Dpi = 254.0F
        Landscape = False

        ' Tamano carta vertical en decimas de milimetro
        PageWidth = 2159
        PageHeight = 2794
        ' Side margins of 60 give the 2039 usable width; top and bottom margins of 50 leave 2794 -
        ' 100 = 2694 of usable height.
        Margins = New DXMargins(60, 60, 50, 50)

        ' Fuente base en puntos
        Font = New DXFont("Arial", 7)

        ' Banda Detalle: cada registro del origen de datos empieza en una
        ' pagina nueva, excepto el primero.
        Detalle = New DetailBand With {
            .Name = "Detail",
            .Dpi = 254.0F
        }
        ' With this setting each data record after the first starts on a fresh page, so one
        ' certificate is printed per record.
        Detalle.PageBreak = PageBreak.BeforeBandExceptFirstEntry

        ' The margin band heights repeat the top and bottom Margins values.
        Bands.AddRange(New Band() {
            New TopMarginBand With {.Name = "TopMargin", .Dpi = 254.0F, .HeightF = 50},
            New BottomMarginBand With {.Name = "BottomMargin", .Dpi = 254.0F, .HeightF = 50},
            Detalle
        })

        ' Cada bloque recibe la posicion vertical actual y devuelve la siguiente.
        Dim y As Single = 0

        ' Each block starts where the previous one ended. Traced from 0, y goes 162, 352, 542,
        ' 1200, 1534, 1649 and finally 2654.
        y = ArmarEncabezado(y)

        y = ArmarAgenteRetenedor(y)

        y = ArmarDatosTrabajador(y)

        y = ArmarConceptoIngresos(y)

        y = ArmarConceptoAportes(y)

        y = ArmarFirmaPagador(y)

        y = ArmarSeccionTrabajador(y)

        ' The band is sized to the last y, which is 2654 in the current layout. That is below the
        ' 2694 usable height, so a single record fits on one page; making any block taller reduces
        ' this margin.
        Detalle.HeightF = y
    End Sub
#End Region

#Region "Bloques del formato"
    '---------------------------------------------------------------------
    ' Encabezado del formato: logo, titulo, año gravable y casilla 220
    '---------------------------------------------------------------------
    Private Function ArmarEncabezado(ByVal y As Single) As Single
        ' The title spans x 330..1829, which lies between the logo at 15..315 and the 220 box that
        ' starts at 1829.
        Dim xTitulo As Single = 330.0F
        Dim anchoTitulo As Single = 1499.0F

        ' Marco del encabezado
        Agregar(Recuadro(0, y, 1829.0F, 92.0F))

        ' Logo oficial cargado desde My.Resources
        Agregar(New XRPictureBox With {
            .Dpi = 254.0F,
            .Name = SiguienteNombre("img"),
            .LocationFloat = New PointFloat(15, y + 20),
            .SizeF = New SizeF(300, 52),
            .Sizing = ImageSizeMode.ZoomImage,
            .Image = My.Resources.DianLogo
        })

        ' Titulo oficial del certificado
        Agregar(Texto("Certificado de Ingresos y Retenciones por Rentas de Trabajo y de Pensiones",
                      xTitulo, y + 8.0F, anchoTitulo, 44.0F, 9.0F,
                      True, TextAlignment.MiddleCenter))

        ' Año gravable, enlazado al origen de datos
        Dim lblAno As XRLabel = Texto("", xTitulo, y + 50.0F, anchoTitulo, 34.0F, 8.0F, True, TextAlignment.MiddleCenter)
        ' The label is created with empty text; its value is filled from TituloAnoGravable when
        ' the record prints.
        Enlazar(lblAno, "[TituloAnoGravable]")
        Agregar(lblAno)


        ' The box begins where the 1829-wide header frame ends and is 210 wide, so it reaches
        ' 2039. It uses 20 pt white bold text and has a border.
        Dim etiquetaNumero As XRLabel = Texto("220", 1829.0F, y, 210.0F, 92.0F, 20.0F, True, TextAlignment.MiddleCenter, Color.White, True)
        etiquetaNumero.BackColor = ColorCaja220
        Agregar(etiquetaNumero)

        ' The header row is 92 tall, matching both the frame and the 220 box.
        y += 92.0F

        ' Franja de leyenda de lectura de las instrucciones
        Agregar(Recuadro(0, y, 1539.0F, 58.0F))
        ' The text is inset 15 from the left edge of the 1539-wide legend frame and has the same
        ' 58 height.
        Agregar(Texto("Antes de diligenciar este formulario lea cuidadosamente las instrucciones",
                      15, y, 1509.0F, 58.0F, 6.5F,
                      False, TextAlignment.MiddleLeft, ColorLeyenda))

        ' Box 4 fills the remaining 500 to reach 2039. The format argument is left empty and the
        ' height is 58 to match the legend strip. Because 58 is below 68, the title gets 22 and
        ' the value gets 58 - 22 - 6 = 30.
        Campo(4, "Número de formulario", "[NumeroFormulario]", 1539.0F, y, 500.0F, , 58.0F)

        ' Both rows together are 92 + 58 = 150, plus a 12 gap; starting from y 0 this returns 162.
        Return y + 58.0F + 12.0F
    End Function

    '---------------------------------------------------------------------
    ' Informacion del agente retenedor (casillas 5 a 11)
    '---------------------------------------------------------------------
    Private Function ArmarAgenteRetenedor(ByVal y As Single) As Single
        ' Seccion draws the full-width title band and returns the y just below it (here 162 + 36 =
        ' 198).
        y = Seccion("Información del agente retenedor", y)
        Campo(5, "Número de Identificación Tributaria (NIT)", "[EmpresaNit]", 0, y, 400)
        Campo(6, "DV.", "[EmpresaDV]", 400, y, 120)
        Campo(7, "Primer apellido", "[EmpresaPrimerApellido]", 520, y, 380)
        Campo(8, "Segundo apellido", "[EmpresaSegundoApellido]", 900, y, 380)
        Campo(9, "Primer nombre", "[EmpresaPrimerNombre]", 1280, y, 380)
        ' The width is 919 - 540 = 379, so the box runs from 1660 to 1660 + 379 = 2039, the right
        ' edge.
        Campo(10, "Otros nombres", "[EmpresaOtrosNombres]", 1660, y, 919.0F - 540.0F)
        ' The second row starts one titled-box height lower.
        y += AltoCampo
        Campo(11, "Razón social", "[EmpresaRazonSocial]", 0, y, AnchoUtil)
        ' Leaves a 10 gap; from 198 this returns 198 + 72 + 72 + 10 = 352.
        Return y + AltoCampo + 10.0F
    End Function

    '---------------------------------------------------------------------
    ' Datos del trabajador o pensionado (casillas 24 a 35)
    '---------------------------------------------------------------------
    Private Function ArmarDatosTrabajador(ByVal y As Single) As Single
        y = Seccion("Datos del trabajador o pensionado", y)
        Campo(24, "Tipo de documento", "[EmpleadoTipoDocumento]", 0, y, 250)
        ' N0 prints the identification as a grouped whole number, for example 1234567 as 1,234,567
        ' under an English culture.
        Campo(25, "Número de identificación", "[EmpleadoIdentificacion]", 250, y, 450, "{0:N0}")
        Campo(26, "Primer apellido", "[EmpleadoPrimerApellido]", 700, y, 335)
        Campo(27, "Segundo apellido", "[EmpleadoSegundoApellido]", 1035, y, 335)
        Campo(28, "Primer nombre", "[EmpleadoPrimerNombre]", 1370, y, 335)
        Campo(29, "Otros nombres", "[EmpleadoOtrosNombres]", 1705, y, 334)
        y += AltoCampo
        ' The date format places wide spaces between year, month and day; the same format is used
        ' for boxes 31 and 32.
        Campo(30, "Período DE: (AAAA MM DD)", "[PeriodoDesde]", 0, y, 380, "{0:yyyy    MM    dd}")
        Campo(31, "Período A: (AAAA MM DD)", "[PeriodoHasta]", 380, y, 380, "{0:yyyy    MM    dd}")
        Campo(32, "Fecha de expedición (AAAA MM DD)", "[FechaExpedicion]", 760, y, 380, "{0:yyyy    MM    dd}")
        Campo(33, "Lugar donde se practicó la retención", "[LugarRetencion]", 1140, y, 479)
        Campo(34, "Cód. Dpto.", "[CodigoDepartamento]", 1619, y, 210)
        ' 1829 + 210 = 2039, so the second row also ends exactly at AnchoUtil.
        Campo(35, "Cód. Mpio.", "[CodigoMunicipio]", 1829, y, 210)
        ' From 388 this returns 388 + 144 + 10 = 542.
        Return y + AltoCampo + 10.0F
    End Function

    '---------------------------------------------------------------------
    ' Bloque "Concepto de los ingresos" (casillas 36 a 52)
    '---------------------------------------------------------------------
    Private Function ArmarConceptoIngresos(ByVal y As Single) As Single
        ' Passing "Valor" splits the header band at XValor, so that heading sits directly over the
        ' value column.
        y = Seccion("Concepto de los ingresos", y, "Valor")
        For i As Integer = 0 To CasillasIngresos.Length - 1
            Dim c As Casilla = CasillasIngresos(i)
            ' Rows at odd indexes get the alternate shade. The entry numbered 52 is flagged as the
            ' total, which overrides the shade and makes the row bold and larger.
            FilaCasilla(c.Numero, c.Etiqueta, c.Propiedad, y, c.Numero = 52, i Mod 2 = 1)
            y += AltoFila
        Next
        ' There are 17 rows of 36 each, so from 578 the loop ends at 1190, and this returns 1200.
        Return y + 10.0F
    End Function

    '---------------------------------------------------------------------
    ' Bloque "Concepto de los aportes" (casillas 53 a 60)
    '---------------------------------------------------------------------
    Private Function ArmarConceptoAportes(ByVal y As Single) As Single
        ' Same layout as the income block, with the header split at the value column.
        y = Seccion("Concepto de los aportes", y, "Valor")
        For i As Integer = 0 To CasillasAportes.Length - 1
            Dim c As Casilla = CasillasAportes(i)
            ' Entry 60, the last of the 8 rows, is styled as the total row.
            FilaCasilla(c.Numero, c.Etiqueta, c.Propiedad, y, c.Numero = 60, i Mod 2 = 1)
            y += AltoFila
        Next
        ' From 1236 the 8 rows end at 1524, and this returns 1534.
        Return y + 10.0F
    End Function

    '---------------------------------------------------------------------
    ' Firma del pagador o agente retenedor
    '---------------------------------------------------------------------
    Private Function ArmarFirmaPagador(ByVal y As Single) As Single
        ' The frame is 105 tall, and the function returns y + 115, which leaves a 10 gap below it.
        Agregar(Recuadro(0, y, AnchoUtil, 105.0F))
        Agregar(Texto("Nombre del pagador o agente retenedor",
                      15, y + 3, 1000, 26, 5.8F, False, TextAlignment.TopLeft, ColorLeyenda))
        ' The payer's name is bound and printed bold inside the frame, under its caption.
        Dim lblPagador As XRLabel = Texto("", 15, y + 30, 1000, 40, 8.5F, True, TextAlignment.MiddleLeft)
        Enlazar(lblPagador, "[NombrePagador]")
        Agregar(lblPagador)
        ' The signature line spans 1200..1900 at y + 68. The caption below it sits at y + 72,
        ' which reuses AltoCampo as an offset rather than as a field height.
        Agregar(Linea(1200, y + 68, 700))
        Agregar(Texto("Firma del pagador o agente retenedor",
                      1200, y + AltoCampo, 700, 30, 6, False, TextAlignment.TopCenter, ColorLeyenda))
        Return y + 115.0F
    End Function

    '---------------------------------------------------------------------
    ' Datos a cargo del trabajador (solo si no declara renta)
    '---------------------------------------------------------------------
    Private Function ArmarSeccionTrabajador(ByVal y As Single) As Single
        ' This block starts at 1649 in the current layout and holds everything from box 61 to the
        ' closing note.
        y = Seccion("Datos a cargo del trabajador o pensionado", y)

        ' The notice is fixed at 50 high, and the step below advances 56, so there is no overlap.
        Agregar(Texto("Importante: esta sección solo debe ser diligenciada por el trabajador o pensionado que no esté obligado a declarar impuesto " &
                      "sobre la renta y complementario, para quien este certificado reemplazará su declaración por dicho concepto.",
                      0, y + 2, AnchoUtil, 50, 6, False, TextAlignment.TopLeft, ColorLeyenda))

        ' AltoFila + 20 moves past the notice to the column headers.
        y += AltoFila + 20.0F

        ' --- Otros ingresos recibidos: concepto + valor recibido + valor retenido ---
        Dim xConceptoOtros As Single = 1180.0F
        ' The columns for the other-income rows are: concept 0..1180, received number 1180..1270,
        ' received value 1270..1700, retained number 1700..1790 and retained value 1790..2039. The
        ' number boxes are AnchoNumero (90) wide.
        Dim xValorRecOtros As Single = 1270.0F
        Dim xValorRetOtros As Single = 1700.0F
        Dim xRetOtros As Single = 1790.0F
        Agregar(Franja("Concepto de otros ingresos", 0, y, 1180, AltoFila))
        ' The "Valor recibido" header spans 1180..1700, covering both the number box and the value
        ' cell. "Valor retenido" spans 1700..2039, a width of 339.
        Agregar(Franja("Valor recibido", xConceptoOtros, y, xValorRetOtros - xConceptoOtros, AltoFila))
        Agregar(Franja("Valor retenido", xValorRetOtros, y, AnchoUtil - xValorRetOtros, AltoFila))
        y += AltoFila

        ' These rows have no Propiedad, so their value cells are unbound Celda boxes that print
        ' empty.
        For i As Integer = 0 To CasillasOtrosIngresos.Length - 1
            Dim fila As Casilla = CasillasOtrosIngresos(i)
            ' esTotal is always False here, so the final totals row (67/74) follows the normal
            ' alternation instead of taking ColorTotal.
            Dim fondo As Color = ColorFila(False, i Mod 2 = 1)
            Dim lbl As XRLabel = Texto(fila.Etiqueta, 0, y, xConceptoOtros, AltoFila, 7, False, TextAlignment.MiddleLeft)
            ' The left padding of 20 indents the concept text and replaces the default of 8 set by
            ' Texto.
            lbl.Padding = New PaddingInfo(20, 10, 0, 0, 254)
            lbl.BackColor = fondo
            Agregar(lbl)
            ' Box 61..67 shows the received number; the box at 331 shows the paired retained
            ' number, 68..74.
            Agregar(CajaNumero(fila.Numero, xConceptoOtros, y, fondo))
            Agregar(Celda(xValorRecOtros, y, xValorRetOtros - xValorRecOtros, AltoFila, fondo))
            Agregar(CajaNumero(fila.NumeroRetenido, xValorRetOtros, y, fondo))
            Agregar(Celda(xRetOtros, y, AnchoUtil - xRetOtros, AltoFila, fondo))
            y += AltoFila
        Next

        ' The total row returns to the main three-column grid: description to XNumero, box 75,
        ' then the value column.
        Dim lblTotRet As XRLabel = Texto("Total retenciones año gravable (Sume 60 + 74)",
                      0, y, XNumero, AltoFila, 7, True, TextAlignment.MiddleLeft)
        lblTotRet.Padding = New PaddingInfo(20, 10, 0, 0, 254)
        lblTotRet.BackColor = ColorTotal
        Agregar(lblTotRet)
        Agregar(CajaNumero(75, XNumero, y, ColorTotal))
        Agregar(Celda(XValor, y, AnchoValor, AltoFila, ColorTotal))
        ' The 12 extra separates this row from the goods table.
        y += AltoFila + 12.0F

        ' --- Identificación de los bienes poseídos (76) y valor patrimonial (77) ---
        Agregar(Franja("Item", 0, y, 150, AltoFila))
        ' Headers: Item 0..150, box 76 150..1490 and box 77 on the value column, so 150 + 1340 =
        ' XValor.
        Agregar(Franja("76. Identificación de los bienes poseídos", 150, y, 1340, AltoFila))
        Agregar(Franja("77. Valor patrimonial", XValor, y, AnchoValor, AltoFila))
        y += AltoFila

        ' Counting from 1 with i Mod 2 = 0 shades item 2, which matches the zero-based alternation
        ' used by the other tables.
        For i As Integer = 1 To 3
            Dim fondo As Color = ColorFila(False, i Mod 2 = 0)
            ' The colour argument is skipped, and the tenth argument turns the border on.
            Dim lbl As XRLabel = Texto(i.ToString(), 0, y, 150, AltoFila, 7, False, TextAlignment.MiddleCenter, , True)
            lbl.BackColor = fondo
            Agregar(lbl)
            Agregar(Celda(150, y, 1340, AltoFila, fondo))
            Agregar(Celda(XValor, y, AnchoValor, AltoFila, fondo))
            y += AltoFila
        Next

        ' The row for box 78 has no shading; its number box and cell are white.
        Dim lblTotalPag As XRLabel = Texto("Deudas vigentes a 31 de diciembre",
                                           0, y, XNumero, AltoFila, 7, False, TextAlignment.MiddleLeft)
        lblTotalPag.Padding = New PaddingInfo(20, 10, 0, 0, 254)
        Agregar(lblTotalPag)
        ' When no background is passed, CajaNumero falls back to white.
        Agregar(CajaNumero(78, XNumero, y))
        Agregar(Celda(XValor, y, AnchoValor, AltoFila, Color.White))
        y += AltoFila + 12.0F

        ' --- Identificación del dependiente económico (solo si aplica) ---
        y = Seccion("Identificación del dependiente económico (parágrafo 2 del artículo 387 del Estatuto Tributario)", y)
        ' An empty expression makes Campo skip the binding, so boxes 79 to 82 always print blank.
        Campo(79, "Tipo documento", "", 0, y, 350)
        ' The widths are 500, 800 and 389 (2039 - 1650), so the row ends at AnchoUtil.
        Campo(80, "No. Documento", "", 350, y, 850.0F - 350.0F)
        Campo(81, "Apellidos y Nombres", "", 850, y, 1650.0F - 850.0F)
        Campo(82, "Parentesco", "", 1650, y, AnchoUtil - 1650.0F)
        y += AltoCampo + 12.0F

        ' The vbCrLf breaks are honoured because Texto turns on Multiline.
        Dim manifiesto As String = "Certifico que durante el año gravable:" & vbCrLf &
                                   "1. Mi patrimonio bruto no excedió de 4.500 UVT." & vbCrLf &
                                   "2. Mis ingresos brutos fueron inferiores a 1.400 UVT." & vbCrLf &
                                   "3. No fui responsable del impuesto sobre las ventas a 31 de diciembre del año gravable." & vbCrLf &
                                   "4. Mis consumos mediante tarjeta de crédito no excedieron la suma de 1.400 UVT." & vbCrLf &
                                   "5. Que el total de mis compras y consumos no superó la suma de 1.400 UVT." & vbCrLf &
                                   "6. Que el valor total de mis consignaciones bancarias, depósitos o inversiones financieras no excedió los 1.400 UVT." & vbCrLf &
                                   "Por lo tanto, manifiesto que no estoy obligado a presentar declaración de renta y complementario por el año gravable."
        ' The text block is 1250 wide (1400 - 150) and 195 tall, leaving a 100 gap before the
        ' signature line at 1350.
        Agregar(Texto(manifiesto, 0, y, 1400.0F - 150.0F, 195, 6, False, TextAlignment.TopLeft))
        ' The signature line sits at y + 140 and its caption at y + 144. The step of 200 then
        ' clears the 195-high text.
        Agregar(Linea(1350, y + 140, 650))
        Agregar(Texto("Firma del Trabajador o Pensionado",
                      1350, y + 144, 650, 30, 6, False, TextAlignment.TopCenter, ColorLeyenda))
        y += 200.0F

        ' The final note is 60 high, and the function returns y + 65; traced from 2389 + 200, that
        ' ends the band at 2654.
        Agregar(Texto("Nota: este certificado sustituye para todos los efectos legales la declaración de Renta y Complementario para el trabajador o pensionado que " &
                      "cumpla con lo establecido en el artículo 1.6.1.13.2.7. del Decreto 1625 de 2016 único reglamentario en materia tributaria.",
                      0, y, AnchoUtil, 60, 5.6F, False, TextAlignment.TopLeft, ColorLeyenda))
        Return y + 65.0F
    End Function

#End Region

#Region "Helpers de construccion de controles"
    ' Crea una franja de seccion (titulo) con fondo gris; si se indica
    ' titulo de valor, agrega el encabezado de la columna de valores
    Private Function Seccion(ByVal titulo As String, ByVal y As Single, Optional ByVal tituloValor As String = "") As Single
        ' With no value heading, whether the argument is Nothing or empty, a single band spans the
        ' full width.
        If String.IsNullOrEmpty(tituloValor) Then
            Agregar(Franja(titulo, 0, y, AnchoUtil, AltoSeccion))
        Else
            ' Otherwise the title stops at XValor and the heading fills XValor..2039, keeping the
            ' value column aligned.
            Agregar(Franja(titulo, 0, y, XValor, AltoSeccion))
            Agregar(Franja(tituloValor, XValor, y, AnchoValor, AltoSeccion))
        End If
        ' Callers continue from just below the band, AltoSeccion (36) lower.
        Return y + AltoSeccion
    End Function

    ' Franja de titulo de seccion: fondo gris, borde, texto centrado y negrita
    Private Function Franja(ByVal titulo As String, ByVal x As Single, ByVal y As Single, ByVal ancho As Single, ByVal alto As Single) As XRLabel

        ' Black bold centred text with a border. The padding of 15 set next replaces the 8 that
        ' Texto applies.
        Dim lbl As XRLabel = Texto(titulo, x, y, ancho, alto, 7.5F, True, TextAlignment.MiddleCenter, Color.Black, True)
        lbl.BackColor = ColorSeccion
        lbl.Padding = New PaddingInfo(15, 15, 0, 0, 254)
        Return lbl
    End Function

    ' Fila de concepto: descripcion + caja numerica + celda de valor
    ' enlazada al campo correspondiente de la fuente de datos
    Private Sub FilaCasilla(ByVal numero As Integer, ByVal etiqueta As String, ByVal propiedad As String,
                            ByVal y As Single, ByVal esTotal As Boolean, ByVal alterna As Boolean)
        ' Computed once so that the description, number box and value all share the same
        ' background.
        Dim fondo As Color = ColorFila(esTotal, alterna)

        ' Descripcion (columna izquierda de la zona de conceptos)
        Dim descripcion As XRLabel = Texto(etiqueta, 0, y, XNumero, AltoFila, 7, esTotal, TextAlignment.MiddleLeft)
        descripcion.Padding = New PaddingInfo(20, 10, 0, 0, 254)
        descripcion.BackColor = fondo
        Agregar(descripcion)

        ' Caja numerica de la casilla
        Agregar(CajaNumero(numero, XNumero, y, fondo))

        ' Valor, alineado a la derecha y enlazado al campo de la casilla
        Dim valor As XRLabel = Texto("", XValor, y, AnchoValor, AltoFila, If(esTotal, 8.5F, 8), esTotal, TextAlignment.MiddleRight, , True)
        ' The right padding of 25 keeps right-aligned figures off the border.
        valor.Padding = New PaddingInfo(10, 25, 0, 0, 254)
        ' N0 rounds to whole units with grouping; for example, 1234567.8 prints as 1,234,568 under
        ' an English culture.
        valor.TextFormatString = "{0:N0}"
        valor.BackColor = fondo
        ' The property name is wrapped in brackets to form the expression, for example
        ' [PagosSalarios].
        Enlazar(valor, $"[{propiedad}]")
        Agregar(valor)
    End Sub

    ' Color de fondo alternado de las filas de detalle
    Private Shared Function ColorFila(ByVal esTotal As Boolean, ByVal alterna As Boolean) As Color
        ' The total check comes first, so a total row is never given the alternate shade.
        If esTotal Then Return ColorTotal
        Return If(alterna, ColorFilaAlterna, Color.White)
    End Function

    ' Caja numerica con el numero de la casilla correspondiente
    Private Function CajaNumero(ByVal numero As Integer, ByVal x As Single, ByVal y As Single,
                                Optional ByVal fondo As Color? = Nothing) As XRLabel
        ' The width and height are always AnchoNumero by AltoFila, regardless of the row it sits
        ' in.
        Dim lbl As XRLabel = Texto(numero.ToString(), x, y, AnchoNumero, AltoFila, 7, True, TextAlignment.MiddleCenter, , True)
        ' A Nothing argument gives white, so callers may omit the colour.
        lbl.BackColor = If(fondo.HasValue, fondo.Value, Color.White)
        Return lbl
    End Function

    ' Campo del formato: recuadro con el titulo de la casilla y un
    ' valor de texto a enlazar (expresion, puede estar vacia)
    Private Sub Campo(ByVal numero As Integer, ByVal titulo As String, ByVal expresion As String,
                      ByVal x As Single, ByVal y As Single, ByVal ancho As Single,
                      Optional ByVal formato As String = "", Optional ByVal alto As Single = AltoCampo)
        ' The bordered frame is added first, then the title and value labels inset 8 on each side
        ' (ancho - 16).
        Agregar(Recuadro(x, y, ancho, alto))
        ' The title strip is 28 tall for the standard 72-high boxes and 22 for shorter ones such
        ' as box 4 (58 high).
        Dim altoTitulo As Single = If(alto >= 68, 28, 22)
        Agregar(Texto($"{numero}. {titulo}", x + 8, y + 2, ancho - 16, altoTitulo, 5.2F,
                      False, TextAlignment.TopLeft, ColorLeyenda))
        ' For a 72-high box the value sits at y + 30 and is 72 - 28 - 6 = 38 tall.
        Dim valor As XRLabel = Texto("", x + 8, y + altoTitulo + 2, ancho - 16, alto - altoTitulo - 6, 8, True, TextAlignment.MiddleLeft)
        ' An empty format leaves TextFormatString unset, so the bound value prints as-is.
        If Not String.IsNullOrEmpty(formato) Then valor.TextFormatString = formato
        ' Without an expression the value label stays empty text, which Campo uses for boxes meant
        ' to be filled by hand.
        If Not String.IsNullOrEmpty(expresion) Then Enlazar(valor, expresion)
        Agregar(valor)
    End Sub

    ' Recuadro transparente con borde, para delimitar zonas de la plantilla
    Private Function Recuadro(ByVal x As Single, ByVal y As Single, ByVal ancho As Single, ByVal alto As Single) As XRLabel
        ' A bordered label with no text and no BackColor set; Celda builds on it by adding a fill.
        Return Texto("", x, y, ancho, alto, 7, False, TextAlignment.MiddleLeft, , True)
    End Function

    ' Celda de valor: recuadro con fondo sombreado
    Private Function Celda(ByVal x As Single, ByVal y As Single, ByVal ancho As Single, ByVal alto As Single, ByVal fondo As Color) As XRLabel
        Dim lbl As XRLabel = Recuadro(x, y, ancho, alto)
        lbl.BackColor = fondo
        Return lbl
    End Function

    ' Linea horizontal, para el espacio de las firmas
    Private Function Linea(ByVal x As Single, ByVal y As Single, ByVal ancho As Single) As XRLine
        ' The line is 8 tall and drawn in black with the shared border thickness.
        Return New XRLine With {
            .Dpi = 254.0F,
            .Name = SiguienteNombre("lin"),
            .LocationFloat = New PointFloat(x, y),
            .SizeF = New SizeF(ancho, 8),
            .LineWidth = GrosorBorde,
            .ForeColor = Color.Black
        }
    End Function

    ' Control de texto generico del reporte
    Private Function Texto(ByVal contenido As String, ByVal x As Single, ByVal y As Single,
                           ByVal ancho As Single, ByVal alto As Single, ByVal tamaño As Single,
                           Optional ByVal negrita As Boolean = False,
                           Optional ByVal alineacion As TextAlignment = TextAlignment.MiddleLeft,
                           Optional ByVal colorTexto As Color? = Nothing,
                           Optional ByVal conBorde As Boolean = False) As XRLabel
        ' Every label is fixed size (CanGrow and CanShrink are False), so the y offsets each block
        ' computes stay valid whatever the bound text is.
        Dim lbl As New XRLabel With {
            .Dpi = 254.0F,
            .Name = SiguienteNombre("lbl"),
            .Text = contenido,
            .LocationFloat = New PointFloat(x, y),
            .SizeF = New SizeF(ancho, alto),
            .Font = New DXFont("Arial", tamaño, If(negrita, DXFontStyle.Bold, DXFontStyle.Regular)),
            .TextAlignment = alineacion,
            .Multiline = True,
            .WordWrap = True,
            .CanGrow = False,
            .CanShrink = False
        }
        ' This is set after the initializer, so any Padding assigned later by a caller replaces
        ' this default of 8 left and right.
        lbl.Padding = New PaddingInfo(8, 8, 0, 0, 254)
        ' A colour of Nothing keeps the label's default foreground.
        If colorTexto.HasValue Then lbl.ForeColor = colorTexto.Value
        ' Only bordered labels get ColorBorde and GrosorBorde; the others have no visible edge.
        If conBorde Then
            lbl.Borders = DevExpress.XtraPrinting.BorderSide.All
            lbl.BorderWidth = GrosorBorde
            lbl.BorderColor = ColorBorde
        End If
        Return lbl
    End Function

    ' Enlaza la propiedad Text del control a un campo del datasource
    Private Sub Enlazar(ByVal ctrl As XRControl, ByVal expresion As String)
        ' The binding runs on BeforePrint and writes the expression's value into Text each time
        ' the record prints.
        ctrl.ExpressionBindings.Add(New ExpressionBinding("BeforePrint", "Text", expresion))
    End Sub

    ' Agrega un control a la banda de detalle
    Private Sub Agregar(ByVal ctrl As XRControl)
        ' Every control goes into the one detail band; no other band holds content.
        Detalle.Controls.Add(ctrl)
    End Sub

    ''' <summary>
    ''' The counter starts at 0 for each instance and is shared by all prefixes, so numbering is
    ''' global: the first frame is lbl1 and the logo is img2.
    ''' </summary>
    Private contadorNombres As Integer
    ' Genera un nombre unico por control
    Private Function SiguienteNombre(ByVal prefijo As String) As String
        ' The counter is incremented before use, so the first name ends in 1.
        contadorNombres += 1
        Return prefijo & contadorNombres.ToString()
    End Function
#End Region
End Class
