Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports DevExpress.Xpf.Grid
Imports DevExpress.XtraReports.UI
Imports VelraRo
Imports BelneLio
Imports RalteDex
Imports MelnoLia
Imports AlbeNor

Public Class frmCertificadoIngresos
    Private cargoForm As Boolean
    Private listaEmpleados As New List(Of NominaEmpleado)
    Private listaCertificados As New List(Of CertificadoIngresosRetenciones)
    Private listaDepartamentos As New List(Of Departamentos)
    Private listaMunicipios As New List(Of Municipios)

    ''' <summary>Hoja del archivo de Excel con que se exportan e importan las casillas.
    ''' También es el tipo de objeto que recibe el asistente de importación.</summary>
    Private Const NombreHojaExcel As String = "Certificado220"

    ''' <summary>Las casillas que siempre se pintan en la grilla.
    ''' Las demás se pintan sólo cuando algún certificado tiene valor en ellas,
    ''' para no recargar la grilla.</summary>
    Private Shared ReadOnly CasillasVisiblesEnGrilla As Integer() = {36, 46, 53, 54, 60}

#Region "Encabezado"

    Private Sub CargarImagenesFormulario()
        btnSalir.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        btnConsultar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        btnImprimir.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        btnEnviarCorreo.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/email_32x32.png", UriKind.Relative))
        btnExportar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
        btnImportar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Importar_32x32.png", UriKind.Relative))
        btnGuardarAjustes.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        btnRecalcular.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Recalcular_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>Precarga Ciudad, Departamento, Municipio y Gerente desde los parámetros de ingreso.</summary>
    Private Sub PrecargarDatosDelFormulario()
        ' Lugar de la retención: la ciudad de la oficina de ingreso.
        Dim lugarRetencion As String = If(Parametros.OficinaIngreso Is Nothing, "", If(Parametros.OficinaIngreso.Ciudad, "").Trim)
        Me.txbLugarRetencion.ValordelControl = lugarRetencion

        ' Razón social / Nombre de la entidad pagadora: es el GERENTE de la empresa.
        Me.txbNombrePagador.ValordelControl = If(Parametros.EmpresaIngreso Is Nothing, "", If(Parametros.EmpresaIngreso.NombreGerente, "").Trim)

        ' Número de formulario: "1" sólo es la sugerencia inicial; se edita aquí mismo.
        Me.txbNumeroFormulario.ValordelControl = "1"

        ' Needs listaMunicipios, which UserControl_Loaded fills before calling this. With an empty
        ' list no location is suggested.
        PrecargarUbicacionDeLaOficina(lugarRetencion)
    End Sub

    ''' <summary>Sugiere el departamento y municipio a partir de la ciudad de la oficina.</summary>
    Private Sub PrecargarUbicacionDeLaOficina(ciudadOficina As String)
        ' Se sugiere la ubicación sólo cuando la ciudad coincide con un único municipio.
        ' Si hay varios municipios con ese nombre (caso Bolívar, Santander, etc.),
        ' no se adivina: se deja que el usuario la escoja para no ponerle un lugar equivocado al empleado.
        If String.IsNullOrWhiteSpace(ciudadOficina) OrElse listaMunicipios.Count = 0 Then Return
        ' Both sides go through Normalizar, so "Bogotá" and "BOGOTA" match. Ñ also loses its tilde
        ' on both sides, which keeps the comparison consistent.
        Dim buscado = Normalizar(ciudadOficina)
        Dim coincidencias = listaMunicipios.Where(Function(m) Normalizar(m.NombreMunicipio) = buscado).ToList()
        ' Zero or several matches leave both fields for the user to choose.
        If coincidencias.Count <> 1 Then Return
        Dim municipio = coincidencias(0)
        ' The municipality is set last. Its list has to be loaded for the department first, and
        ' txbCodDepartamento_CambioValor empties the municipality whenever the department changes.
        Me.txbCodDepartamento.ValordelControl = municipio.CodigoDepartamento
        CargarMunicipiosDelDepartamento(municipio.CodigoDepartamento)
        Me.txbCodMunicipio.ValordelControl = municipio.CodigoMunicipio
    End Sub

    ''' <summary>Lleva a mayúsculas y sin tildes, para poder
    ''' comparar la ciudad de la oficina contra el nombre del municipio sin que las
    ''' tildes o mayúsculas hagan que no empaten.</summary>
    Private Shared Function Normalizar(texto As String) As String
        If String.IsNullOrWhiteSpace(texto) Then Return ""
        Dim sinTildes As New System.Text.StringBuilder()
        ' FormD splits each accented letter into its base letter plus a combining mark. The marks
        ' are dropped and FormC recombines what is left, e.g. "Medellín" becomes "MEDELLIN". Null
        ' or blank input returns "".
        For Each c As Char In texto.Trim().ToUpperInvariant().Normalize(System.Text.NormalizationForm.FormD)
            If System.Globalization.CharUnicodeInfo.GetUnicodeCategory(c) <> System.Globalization.UnicodeCategory.NonSpacingMark Then
                sinTildes.Append(c)
            End If
        Next
        Return sinTildes.ToString().Normalize(System.Text.NormalizationForm.FormC)
    End Function

#End Region

#Region "Grilla"

    ''' <summary>Configura la grilla principal. Arranca sin certificados y sólo muestra
    ''' las casillas fijas; las demás aparecen cuando reportan algo.</summary>
    Private Sub CrearGrilla()
        Me.gridCertificados.MostrarBotonColumnas = True
        Me.gridCertificados.Columnas = ArmarColumnas(Nothing)
    End Sub

    ''' <summary>Arma las columnas de la grilla. La casilla 52 queda como columna
    ''' informativa y las editables quedan con su número y título corto.</summary>
    Private Shared Function ArmarColumnas(certificados As List(Of CertificadoIngresosRetenciones)) As ListaColumnaGrilla
        Dim columnas As New ListaColumnaGrilla
        columnas.Add(New ColumnaGrilla With {.Dato = "EmpleadoIdentificacion", .Titulo = "Identificacion", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 100, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        columnas.Add(New ColumnaGrilla With {.Dato = "NombreEmpleado", .Titulo = "Empleado", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True, .AlineacionHeader = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "PeriodoTexto", .Titulo = "Periodo certificado", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 150, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})

        For Each casilla In CertificadoIngresosRetenciones.CasillasEditables
            ' La casilla 52 (Total ingresos brutos) se pinta como columna calculada y
            ' no editable antes de las aportaciones; las demás salen en su orden normal.
            If casilla.Numero = 53 Then columnas.Add(ColumnaTotalIngresos())

            ' Las casillas que no están entre las visibles se ocultan mientras ningún
            ' certificado tenga valor en ellas; aparecen solas cuando alguno lo tiene.
            Dim extraConRegistros As Boolean = certificados IsNot Nothing AndAlso certificados.Any(Function(c) c.LeerCasilla(casilla.Propiedad) <> 0)

            columnas.Add(New ColumnaGrilla With {
                .Dato = casilla.Propiedad,
                .Titulo = $"{casilla.Numero} {TituloCorto(casilla)}",
                .TipoDato = TipoDatoGrilla.Moneda,
                .Ancho = 120,
                .Alineacion = HorizontalAlignment.Right,
                .EncabezadoTooltip = $"Casilla {casilla.Numero}: {casilla.Descripcion}",
                .Visible = (CasillasVisiblesEnGrilla.Contains(casilla.Numero) OrElse extraConRegistros),
                .ColorFondo = ColorDeCasilla(casilla.Numero)
                })
        Next

        ' Las deducciones que el 220 no certifica: libranzas, anticipos, cuentas en cooperativa.
        ' Columna informativa (no editable).
        columnas.Add(New ColumnaGrilla With {.Dato = "DeduccionesNoCertificadas", .Titulo = "Deducc. no certificadas", .TipoDato = TipoDatoGrilla.Moneda, .Ancho = 145, .Alineacion = HorizontalAlignment.Right})

        ' Origen del certificado y quién lo ajustó.
        columnas.Add(New ColumnaGrilla With {.Dato = "OrigenTexto", .Titulo = "Origen", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 135, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "AjustePorTexto", .Titulo = "Ajustado por", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 150, .AlineacionHeader = HorizontalAlignment.Center})

        ' A dónde irá el certificado cuando se envíe por correo.
        columnas.Add(New ColumnaGrilla With {.Dato = "CorreoMostrar", .Titulo = "Correo", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 180, .AlineacionHeader = HorizontalAlignment.Center})
        Return columnas
    End Function

    Private Sub RefrescarGrilla()
        ' Datos goes to Nothing and back so the grid receives the list again after the columns
        ' change. The same list object is passed after imports and saves that edit certificates in
        ' place.
        Me.gridCertificados.Datos = Nothing
        Me.gridCertificados.Columnas = ArmarColumnas(listaCertificados)
        Me.gridCertificados.Datos = listaCertificados
    End Sub

    ''' <summary>Columna de la casilla 52: la suma de todos los ingresos brutos.
    ''' Se calcula sola a partir de las casillas 36:51; por eso es informativa.</summary>
    Private Shared Function ColumnaTotalIngresos() As ColumnaGrilla
        Return New ColumnaGrilla With {
            .Dato = "TotalIngresosBrutos",
            .Titulo = "52 Total ingresos",
            .TipoDato = TipoDatoGrilla.Moneda,
            .Ancho = 130,
            .Alineacion = HorizontalAlignment.Right,
            .EncabezadoTooltip = "Casilla 52: total de ingresos brutos. Es la suma de las casillas 36 a 51 y no se puede editar.",
            .ColorFondo = New BrushConverter().ConvertFrom("#eaf6ee")
        }
    End Function

    ''' <summary>Pinta el fondo de la casilla 46 (otros pagos) y de la casilla 60
    ''' (retención); las demás casillas quedan sin fondo.</summary>
    Private Shared Function ColorDeCasilla(numero As Integer) As Brush
        Select Case numero
            Case 46
                Return New BrushConverter().ConvertFrom("#fdf4e3")   ' Otros pagos: ingresos del empleado
            Case 60
                Return New BrushConverter().ConvertFrom("#fbeaea")   ' Retención en la fuente
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>Etiqueta corta de cada casilla, para usarla de título de columna
    ''' sin saturar la grilla. El nombre oficial completo queda en el tooltip.</summary>
    Private Shared Function TituloCorto(casilla As CertificadoIngresosRetenciones.CasillaEditable) As String
        Select Case casilla.Numero
            Case 36 : Return "Salarios"
            Case 37 : Return "Bonos"
            Case 38 : Return "Exceso alim."
            Case 39 : Return "Honorarios"
            Case 40 : Return "Servicios"
            Case 41 : Return "Comisiones"
            Case 42 : Return "Prestaciones"
            Case 43 : Return "Viaticos"
            Case 44 : Return "Gastos repr."
            Case 45 : Return "Compensaciones"
            Case 46 : Return "Otros pagos"
            Case 47 : Return "Cesantias pagadas"
            Case 48 : Return "Cesantias CST"
            Case 49 : Return "Cesantias fondo"
            Case 50 : Return "Pensiones"
            Case 51 : Return "Apoyos educ."
            Case 53 : Return "Salud"
            Case 54 : Return "Pension"
            Case 55 : Return "Cotiz. RAIS"
            Case 56 : Return "Pension vol."
            Case 57 : Return "AFC"
            Case 58 : Return "AVC"
            Case 59 : Return "Promedio 6 meses"
            Case 60 : Return "Retencion"
            ' Casillas without a short title, and any added later, use their full description as
            ' the title.
            Case Else : Return casilla.Descripcion
        End Select
    End Function

#End Region

#Region "Eventos de la Pantalla"

    Private Sub txbCodDepartamento_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        Dim departamento As Departamentos = CType(txbCodDepartamento.ItemSeleccionado, Departamentos)
        Me.txbCodMunicipio.ValordelControl = Nothing
        ' When nothing is selected from the list, the typed value is used as the department code.
        CargarMunicipiosDelDepartamento(If(departamento Is Nothing, Convert.ToString(Me.txbCodDepartamento.ValordelControl), departamento.CodigoDepartamento))
    End Sub

    Private Sub CargarMunicipiosDelDepartamento(codigoDepartamento As String)
        If String.IsNullOrWhiteSpace(codigoDepartamento) Then
            Me.txbCodMunicipio.ListaDatos = Nothing
            Return
        End If
        ' Ordinal sort by code; a null code sorts as "".
        Me.txbCodMunicipio.ListaDatos = listaMunicipios.Where(Function(m) m.CodigoDepartamento = codigoDepartamento).OrderBy(Function(m) If(m.CodigoMunicipio, ""), StringComparer.Ordinal).ToList()
    End Sub

#End Region

#Region "Opciones del Certificado"

    Private Function AñoSeleccionado() As Integer
        Dim resultado As Integer
        ' Returns 0 when nothing is selected or the value is not numeric; callers treat <= 0 as
        ' "no year".
        Integer.TryParse(Convert.ToString(Me.cbxAño.EditValue), resultado)
        Return resultado
    End Function

    ''' <summary>Arma las opciones con todo lo que el usuario dejó en pantalla:
    ''' los datos del pagador, la ubicación de la retención y las opciones de edición.</summary>
    Private Function ArmarOpciones(año As Integer) As OpcionesCertificado
        Dim opciones = OpcionesCertificado.DesdeSesion(Parametros.EmpresaIngreso, Parametros.OficinaIngreso, año)
        opciones.LugarRetencion = If(Me.txbLugarRetencion.ValordelControl, "").ToString().Trim()
        opciones.CodigoDepartamento = If(Me.txbCodDepartamento.ValordelControl, "").ToString().Trim()
        opciones.CodigoMunicipio = If(Me.txbCodMunicipio.ValordelControl, "").ToString().Trim()
        opciones.NombrePagador = If(Me.txbNombrePagador.ValordelControl, "").ToString().Trim()
        Dim desde As Integer
        opciones.AproximarAlMil = Me.chkAproximarMil.IsChecked
        Integer.TryParse(Convert.ToString(Me.txbNumeroFormulario.ValordelControl), desde)
        ' Blank, non-numeric or negative input becomes 1: "abc" gives 1, "-5" gives 1, "25" gives
        ' 25.
        opciones.NumeroFormularioDesde = Math.Max(desde, 1)
        Return opciones
    End Function

    ''' <summary>Muestra debajo de los botones qué se consultó y qué hay que revisar.</summary>
    Private Sub MostrarResumen(año As Integer)
        If listaCertificados.Count = 0 Then
            Me.lbMensaje.Text = $"Sin nómina liquidada del año {año} para los filtros seleccionados."
            Return
        End If
        Dim mensaje As New System.Text.StringBuilder()
        mensaje.Append($"{listaCertificados.Count} certificado(s) del año gravable {año}.")

        ' Otros pagos: se avisa para que se revisen los conceptos que entraron en la casilla 46.
        Dim conOtrosPagos = listaCertificados.Where(Function(c) c.OtrosPagos > 0).ToList()
        If conOtrosPagos.Count > 0 Then
            ' Concept names are deduplicated across certificates and listed alphabetically.
            Dim conceptos = conOtrosPagos.SelectMany(Function(c) c.ConceptosEnOtrosPagos).Distinct()
            Dim conceptosOrdenados = conceptos.OrderBy(Function(n) n).ToList()
            mensaje.Append($"  Revise la casilla 46 (Otros pagos) en {conOtrosPagos.Count} de ellos: {String.Join(", ", conceptosOrdenados)}.")
        End If

        ' Deducciones que el formato 220 no certifica (libranzas, anticipos, embargos, etc.).
        ' No entran en ninguna casilla, pero el resto del certificado queda bien: se avisa, no se bloquea.
        Dim conDeduccionesNoCertificadas = listaCertificados.Where(Function(c) c.DeduccionesNoCertificadas > 0).Count()
        If conDeduccionesNoCertificadas > 0 Then
            mensaje.Append($"  {conDeduccionesNoCertificadas} empleado(s) tienen deducciones que el formato 220 no certifica (libranzas, anticipos, embargos): no entran en ninguna casilla.")
        End If

        ' Ajustes guardados: se imprimen con los valores que quedaron guardados.
        Dim yaGuardados = listaCertificados.Where(Function(c) c.Guardado).Count()
        If yaGuardados > 0 Then
            mensaje.Append($"  {yaGuardados} vienen de un ajuste guardado: se imprimen tal como quedaron, no como los calcula la nómina.")
        End If

        ' Ajustes sin guardar: volver a consultar borra todo lo que no se haya guardado.
        Dim sinGuardar = listaCertificados.Where(Function(c) c.Ajustado AndAlso Not c.Guardado).Count()
        If sinGuardar > 0 Then
            mensaje.Append($"  ATENCIÓN: {sinGuardar} tienen ajustes SIN GUARDAR. Use 'Guardar Ajustes' o se pierden al volver a consultar.")
        End If

        Me.lbMensaje.Text = mensaje.ToString()
    End Sub

#End Region

#Region "Exportar e Importar Casillas"

    ''' <summary>Define las columnas del Excel. Una sola tabla, con Identificación y Empleado
    ''' que sirven de llave y las casillas editables. La nota con la que viaja cada
    ''' columna aclara qué significa cada casilla y qué hacer si algo viene vacío.</summary>
    Private Shared Function ColumnasExcel() As ListaColumnaGrilla
        Dim columnas As New ListaColumnaGrilla
        ' Identificación se escribe como texto: es un número de cédula y Excel le cortaría los ceros.
        columnas.Add(New ColumnaGrilla With {.Dato = "Identificacion", .Titulo = "Identificacion", .TipoDato = TipoDatoGrilla.Texto, .CampoObligatorio = True, .Ancho = 120, .FormatoEnExcel = FormatoColumna.Texto, .Nota = "Cédula del empleado. No la cambie: es la que amarra la fila con el certificado."})
        columnas.Add(New ColumnaGrilla With {.Dato = "Empleado", .Titulo = "Empleado", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 220, .FormatoEnExcel = FormatoColumna.Texto, .Nota = "Informativo. Lo que se escriba aquí no se importa."})
        For Each casilla In CertificadoIngresosRetenciones.CasillasEditables
            ' The Excel header is NombreColumna, not Propiedad. AplicarCasillas looks columns up
            ' by this same name, so renaming one side breaks the import.
            columnas.Add(New ColumnaGrilla With {.Dato = casilla.NombreColumna, .Titulo = casilla.NombreColumna, .TipoDato = TipoDatoGrilla.Texto, .Ancho = 110, .FormatoEnExcel = FormatoColumna.Numero, .Nota = $"Casilla {casilla.Numero}: {casilla.Descripcion}. Déjela VACÍA para no tocar esta casilla (queda el valor calculado); escriba 0 para ponerla en cero."})
        Next
        Return columnas
    End Function

    Private Sub btnExportar_Click(sender As Object, e As RoutedEventArgs)
        If listaCertificados.Count = 0 Then
            PeldenixMensaje.Mostrar("No hay certificados para exportar. Consulte primero.", "Exportar", MessageBoxButton.OK, MessageBoxImage.Information)
            Return
        End If
        Try
            Dim columnas = ColumnasExcel()
            Dim tabla = ConstruirTablaExcel(columnas)
            ' The sheet name keys both dictionaries and must be the same in each.
            Dim hojas As New Dictionary(Of String, Object) From {{NombreHojaExcel, tabla}}
            Dim dicColumnas As New Dictionary(Of String, ListaColumnaGrilla) From {{NombreHojaExcel, columnas}}
            PeldenixGrilla.ExportarExcelMultipleHojas($"Certificado220_{AñoSeleccionado()}.xlsx", hojas, dicColumnas)
        Catch ex As Exception
            PeldenixMensaje.Mostrar("Error al exportar a Excel: " & ex.Message, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>Construye la tabla que se va a exportar con los certificados en pantalla.</summary>
    Private Function ConstruirTablaExcel(columnas As ListaColumnaGrilla) As System.Data.DataTable
        Dim tabla As New System.Data.DataTable("Certificados")
        For Each columna In columnas
            tabla.Columns.Add(columna.Dato, GetType(String))
        Next
        For Each certificado In listaCertificados
            Dim renglon As System.Data.DataRow = tabla.NewRow()
            renglon("Identificacion") = certificado.EmpleadoIdentificacion.ToString()
            renglon("Empleado") = certificado.NombreEmpleado
            For Each casilla In CertificadoIngresosRetenciones.CasillasEditables
                ' Every casilla is written, zeros included, with at most two decimals (1234.567
                ' gives "1234.57", 0 gives "0"). A file re-imported unchanged therefore rewrites
                ' every casilla of each listed employee and marks those certificates as Ajustado.
                renglon(casilla.NombreColumna) = certificado.LeerCasilla(casilla.Propiedad).ToString("0.##", System.Globalization.CultureInfo.InvariantCulture)
            Next
            tabla.Rows.Add(renglon)
        Next
        Return tabla
    End Function

    Private Sub btnImportar_Click(sender As Object, e As RoutedEventArgs)
        If listaCertificados.Count = 0 Then
            PeldenixMensaje.Mostrar("Consulte primero el año gravable: la importación corrige los certificados que estén en pantalla.", "Importar", MessageBoxButton.OK, MessageBoxImage.Information)
            Return
        End If
        PeldenixMensaje.Mostrar("Suba el archivo de ""Exportar Casillas"": ya viene con los valores calculados y se puede subir tal como sale, solo corrigiendo lo que necesite." & vbCrLf & vbCrLf & "No hace falta usar ""(1) Generar Plantilla"": ese baja el archivo vacío, solo con los títulos.", "Importar Casillas", MessageBoxButton.OK, MessageBoxImage.Information)
        ' The wizard receives the same sheet name and column list that export writes, so an
        ' exported file maps back column by column.
        Dim frmImportar As New frmImportarAsistente With {.NombreTipoObjeto = NombreHojaExcel, .ListaColumnas = ColumnasExcel()}
        AddHandler frmImportar.ConfirmaImportacion, AddressOf FrmImportar_ConfirmaImportacion
        PeldenixVentana.Mostrar(frmImportar, "Importar Casillas del Certificado", Me, 0, 0, False, False, 0, SizeToContent.Manual, 0D, 0D, 0D)
    End Sub

    ''' <summary>Aplica los valores de una fila del archivo sobre el certificado del empleado.
    ''' Pasa dos veces para ser todo o nada: primero lee y valida la fila completa y no
    ''' escribe nada si viene un valor malo; luego sí aplica.
    ''' Una casilla que venga VACÍA no se toca (queda el valor calculado); una con 0 sí se
    ''' pone en cero.</summary>
    Private Shared Function AplicarCasillas(fila As System.Data.DataRow, tabla As System.Data.DataTable, certificado As CertificadoIngresosRetenciones, numeroFila As Integer) As String
        ' Primera pasada: solo leer y validar, sin escribir nada.
        Dim valores As New Dictionary(Of String, Decimal)
        For Each casilla In CertificadoIngresosRetenciones.CasillasEditables
            If Not tabla.Columns.Contains(casilla.NombreColumna) Then Continue For
            Dim texto As String = Convert.ToString(fila(casilla.NombreColumna)).Trim()
            If String.IsNullOrWhiteSpace(texto) Then Continue For
            Dim valor As Decimal
            If Not TryParsearDecimal(texto, valor) Then
                Return $"Fila {numeroFila} (empleado {certificado.EmpleadoIdentificacion}): '{texto}' no es un valor válido en la casilla {casilla.Numero}."
            End If
            If valor < 0 Then
                Return $"Fila {numeroFila} (empleado {certificado.EmpleadoIdentificacion}): la casilla {casilla.Numero} no puede ser negativa."
            End If
            valores(casilla.Propiedad) = valor
        Next
        ' Segunda pasada: todo OK, se aplica.
        For Each par In valores
            certificado.EscribirCasilla(par.Key, par.Value)
        Next
        Return ""
    End Function

    ''' <summary>Acepta tanto el formato interno (45000000.50) como el que da Excel
    ''' con símbolo de pesos, puntos de miles o coma decimal.</summary>
    Private Shared Function TryParsearDecimal(texto As String, ByRef numero As Decimal) As Boolean
        ' The export format (digits, a point and one or two decimals, e.g. "1234.57") is read as
        ' invariant first. Otherwise tried in this order: current culture, then invariant, then thousands dots removed and
        ' the decimal comma turned into a point. Example: "$ 45.000.000,50" becomes
        ' "45.000.000,50"; if the current culture cannot read it, invariant also fails, and the
        ' last attempt reads "45000000.50" as 45000000.5.
        Dim limpio As String = texto.Replace("$", "").Replace(" ", "").Trim()
        If System.Text.RegularExpressions.Regex.IsMatch(limpio, "^\d+\.\d{1,2}$") AndAlso Decimal.TryParse(limpio, System.Globalization.NumberStyles.Number, System.Globalization.CultureInfo.InvariantCulture, numero) Then Return True
        If Decimal.TryParse(limpio, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.CurrentCulture, numero) Then Return True
        If Decimal.TryParse(limpio, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.InvariantCulture, numero) Then Return True
        Return Decimal.TryParse(limpio.Replace(".", "").Replace(",", "."), System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.InvariantCulture, numero)
    End Function

#End Region

#Region "Impresión y Correo"

    Private Sub btnImprimir_Click(sender As Object, e As RoutedEventArgs)
        ' The button only opens its context menu; printing starts from the two menu items.
        DirectCast(Me.btnImprimir, FrameworkElement).ContextMenu.IsOpen = True
    End Sub

    Private Sub btnImprimirSeleccionado_Click(sender As Object, e As RoutedEventArgs)
        Dim fila = TryCast(DirectCast(Me.gridCertificados.grid, GridControl).SelectedItem, CertificadoIngresosRetenciones)
        If fila Is Nothing Then
            PeldenixMensaje.Mostrar("Seleccione un empleado primero.", "Mensaje", MessageBoxButton.OK, MessageBoxImage.Information)
            Return
        End If
        ImprimirCertificados(New List(Of CertificadoIngresosRetenciones) From {fila})
    End Sub

    Private Sub btnImprimirTodos_Click(sender As Object, e As RoutedEventArgs)
        ImprimirCertificados(listaCertificados)
    End Sub

    Private Async Sub ImprimirCertificados(lista As List(Of CertificadoIngresosRetenciones))
        If lista Is Nothing OrElse lista.Count = 0 Then
            PeldenixMensaje.Mostrar("No hay certificados para imprimir. Consulte primero.", "Mensaje", MessageBoxButton.OK, MessageBoxImage.Information)
            Return
        End If
        Dim reporte As XtraReport = Nothing
        PeldenixCargando.SetCargando(Me, "Preparando el certificado...")
        Try
            ' The report is built off the UI thread; the preview is opened after the await, back
            ' on the UI thread.
            reporte = Await Task.Run(Function() ReportControllerNomina.GetRptCertificadoIngresos(lista))
        Catch ex As Exception
            ' The overlay is removed on both paths before any message or preview is shown.
            PeldenixCargando.RemoveCargando(Me)
            PeldenixMensaje.Mostrar(ex.Message, "Error generando el certificado", MessageBoxButton.OK, MessageBoxImage.Error)
            Return
        End Try
        PeldenixCargando.RemoveCargando(Me)
        If reporte IsNot Nothing Then
            Dim nombreVentana As String = If(lista.Count = 1, $"Certificado de Ingresos y Retenciones - {lista(0).NombreEmpleado}", "Certificados de Ingresos y Retenciones")
            PeldenixRptVisualizar.PrevisualizarReporte(reporte, nombreVentana, True, False)
        End If
    End Sub

    ''' <summary>Envía un certificado por correo a su propio empleado. Se usa en el
    ''' envío masivo. Devuelve si se mandó y, si no, por qué.</summary>
    Private Function EnviarUnCertificado(certificado As CertificadoIngresosRetenciones, asunto As String, contenido As String) As (Enviado As Boolean, Mensaje As String)
        ' Runs inside Task.Run and never throws: any exception becomes (False, message). It builds
        ' one report per certificate so each PDF holds only that employee's certificate.
        Try
            ' Se arma un reporte por certificado y se exporta a PDF para adjuntarlo.
            Dim reporte As XtraReport = ReportControllerNomina.GetRptCertificadoIngresos(New List(Of CertificadoIngresosRetenciones) From {certificado})
            Dim pdf As Byte()
            Using memoria As New System.IO.MemoryStream()
                reporte.ExportToPdf(memoria, Nothing)
                pdf = memoria.ToArray()
            End Using
            Dim correo As New EmailCorreo With {
                    .CorreoDestino = certificado.Email,
                    .Asunto = asunto,
                    .Contenido = contenido,
                    .SmtpSender = EmpresaCorreo.ResolverSmtpSender(Parametros.EmpresaIngreso, "NOMINA")
                    }
            correo.Adjuntos.Add(New EmailAdjunto With {.Nombre = certificado.NombreArchivo, .Archivo = pdf})
            Dim resp = BelneLio.ApiGeneral.EnviarCorreo(correo)
            ' Anything other than OK counts as not sent, with the server's detail as the
            ' reason.
            If resp.Resultado = ApiEstado.OK Then Return (True, "")
            Return (False, resp.DetalleTexto)
        Catch ex As Exception
            Return (False, ex.Message)
        End Try
    End Function

#End Region

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

#Region "Cargas iniciales"

    Public Async Function CargarOficinas() As Task(Of Boolean)
        Dim resp = Await Task.Run(Function() ApiGeneral.GetOficinas(0, True, 0, True))
        If resp.Item1.Resultado = ApiEstado.OK Then
            Me.txbOficina.ListaDatos = resp.Item2
        Else
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto(), "Error Consultando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        ' Always returns True, even on error, so loading continues with the remaining lists.
        Return True
    End Function

    Public Async Function CargarEmpleados() As Task(Of Boolean)
        Dim resp = Await Task.Run(Function() ApiNomina.GetEmpleados(0, Nothing))
        If resp.Item1.Resultado = ApiEstado.OK Then
            listaEmpleados = resp.Item2
            Me.txbEmpleado.ListaDatos = resp.Item2
        Else
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto(), "Error consultando Empleados", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>Años disponibles de la empresa.
    ''' Por defecto viene el año anterior al de trabajo: el 220 se entrega para el año vencido.</summary>
    Public Async Function CargarAños() As Task(Of Boolean)
        Dim resp = Await Task.Run(Function() ApiGeneral.GetAñosEmpresa(Parametros.EmpresaIngreso.Codigo))

        If resp.Item1.Resultado <> ApiEstado.OK Then
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error Consultando Años Disponibles", MessageBoxButton.OK, MessageBoxImage.Error)
            Return True
        End If

        ' With no years, cbxAño stays empty and AñoSeleccionado returns 0, which blocks
        ' consulting.
        If resp.Item2 Is Nothing OrElse resp.Item2.Count = 0 Then Return True

        Me.cbxAño.ItemsSource = resp.Item2
        ' The previous year is the default. The current year is used only when that assignment
        ' leaves EditValue empty.
        Me.cbxAño.EditValue = Parametros.FechaTrabajo.Year - 1
        If Me.cbxAño.EditValue Is Nothing OrElse Convert.ToString(Me.cbxAño.EditValue) = "" Then
            Me.cbxAño.EditValue = Parametros.FechaTrabajo.Year
        End If
        Return True
    End Function

    ''' <summary>Carga los departamentos y municipios del país para la ubicación de la retención.</summary>
    Public Async Function CargarUbicaciones() As Task(Of Boolean)
        Dim resp = Await Task.Run(Function() ApiGeneral.GetDepartamentos("", ""))
        ' A missing list is taken as empty and no error is shown. An empty municipality list later
        ' skips the location suggestion.
        listaDepartamentos = If(resp.Item2, New List(Of Departamentos)).OrderBy(Function(d) If(d.CodigoDepartamento, ""), StringComparer.Ordinal).ToList()
        Me.txbCodDepartamento.ListaDatos = Me.listaDepartamentos

        Dim respM = Await Task.Run(Function() ApiGeneral.GetMunicipios("", "", ""))
        Me.listaMunicipios = If(respM.Item2, New List(Of Municipios))
        Return True
    End Function

#End Region

#Region "Consulta"

    Private Async Sub btnConsultar_Click(sender As Object, e As RoutedEventArgs)
        Await ConsultarCertificados()
    End Sub

    ''' <summary>Carga la nómina liquidada del año y arma un certificado por empleado.</summary>
    Private Async Function ConsultarCertificados() As Task(Of Boolean)
        Dim año = AñoSeleccionado()
        If año <= 0 Then
            PeldenixMensaje.Mostrar("Seleccione el año gravable que va a certificar.", "Mensaje", MessageBoxButton.OK, MessageBoxImage.Information)
            Return False
        End If
        Dim empleado As Long = 0
        ' 0 when nothing is chosen or the value is not numeric; that 0 is passed straight to the
        ' API, as is the office below.
        Long.TryParse(Me.txbEmpleado.ValordelControl, empleado)
        Dim oficinaFiltro As Integer = 0
        Integer.TryParse(Me.txbOficina.ValordelControl, oficinaFiltro)

        Dim opciones = ArmarOpciones(año)

        PeldenixCargando.SetCargando(Me, "Cargando la nómina del año...")
        Dim respNomina = Await Task.Run(Function() ApiNomina.GetNominaDetallado(0, 0, empleado, año.ToString(), "", oficinaFiltro, True))
        PeldenixCargando.RemoveCargando(Me)

        If respNomina.Item1.Resultado <> ApiEstado.OK Then
            PeldenixMensaje.Mostrar(respNomina.Item1.DetalleTexto(), "Error consultando la Nómina", MessageBoxButton.OK, MessageBoxImage.Error)
            Return False
        End If

        Dim empleados = Me.listaEmpleados
        ' This replaces the whole list, so corrections imported but not saved are dropped here.
        ' listaEmpleados is the list loaded when the screen opened.
        listaCertificados = CertificadoIngresosRetenciones.ArmarCertificados(respNomina.Item2, empleados, opciones)

        ' Si ya hubo ajustes guardados para este año, se vuelven a aplicar por encima
        ' para que, al reimprimir, salgan exactamente los valores que se entregaron.
        Await AplicarCertificadosGuardados(año, empleado)

        RefrescarGrilla()
        MostrarResumen(año)
        If listaCertificados.Count = 0 Then
            PeldenixMensaje.Mostrar($"No se encontró nómina liquidada del año {año} para los filtros seleccionados.", "Mensaje", MessageBoxButton.OK, MessageBoxImage.Information)
        End If
        Return True
    End Function

    ''' <summary>Si el año ya se había ajustado, aplica los certificados guardados
    ''' encima de los valores calculados. Así la consulta y la reimpresión quedan
    ''' congeladas en los valores entregados. Si la consulta falla, se avisa pero se
    ''' sigue en vez de dejar al usuario sin pantalla.</summary>
    Private Async Function AplicarCertificadosGuardados(año As Integer, empleado As Long) As Task
        ' Nothing to overlay on an empty list, so the server is not called.
        If listaCertificados.Count = 0 Then Return
        PeldenixCargando.SetCargando(Me, "Buscando certificados ajustados...")
        Dim respGuardados As (Resp As ApiResponse, Certificados As List(Of NominaCertificado220))
        ' Every failure path shows a message and returns without throwing, so the caller still
        ' shows the calculated certificates. Finally removes the loading overlay on all paths.
        Try
            respGuardados = Await Task.Run(Function() ApiNomina.GetCertificados220(año, empleado))
        Catch ex As Exception
            PeldenixMensaje.Mostrar("No se pudieron leer los certificados ajustados: " & ex.Message, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            Return
        Finally
            PeldenixCargando.RemoveCargando(Me)
        End Try

        If respGuardados.Resp Is Nothing OrElse respGuardados.Resp.Resultado <> ApiEstado.OK Then
            Dim detalle As String = If(respGuardados.Resp Is Nothing, "No hubo respuesta del servidor.", respGuardados.Resp.DetalleTexto)
            PeldenixMensaje.Mostrar("No se pudieron leer los certificados ajustados que estaban guardados." & vbCrLf &
                                 "Lo que ve en pantalla está calculado desde la nómina y puede no coincidir con lo que se entregó." & vbCrLf & vbCrLf & detalle,
                                 "Certificados guardados", MessageBoxButton.OK, MessageBoxImage.Warning)
            Return
        End If

        ' Matched by identification. Saved certificates for employees not in the current query are
        ' ignored.
        For Each guardado In respGuardados.Certificados
            Dim certificado = listaCertificados.FirstOrDefault(Function(c) c.EmpleadoIdentificacion = guardado.Empleado)
            If certificado IsNot Nothing Then guardado.AplicarSobre(certificado)
        Next
    End Function

#End Region

#Region "Guardar y Recalcular"

    ''' <summary>Confirma y guarda los certificados corregidos a mano en la grilla.
    ''' Sólo guarda lo ajustado: los que salen de la nómina se calculan solos al consultar.</summary>
    Private Async Sub btnGuardarAjustes_Click(sender As Object, e As RoutedEventArgs)
        Await GuardarAjustes(True)
    End Sub

    ''' <returns>True si se guardaron los ajustes; False si no se guardó nada
    ''' o hubo algún problema.</returns>
    Private Async Function GuardarAjustes(preguntar As Boolean) As Task(Of Boolean)
        Dim año = AñoSeleccionado()
        ' Also stops when the year combo was changed to an empty value after consulting.
        If año <= 0 OrElse listaCertificados.Count = 0 Then
            PeldenixMensaje.Mostrar("Consulte primero el año gravable.", "Guardar Ajustes", MessageBoxButton.OK, MessageBoxImage.Information)
            Return False
        End If

        ' Sólo los certificados ajustados a mano.
        Dim ajustados = listaCertificados.Where(Function(c) c.Ajustado).ToList()
        If ajustados.Count = 0 Then
            PeldenixMensaje.Mostrar("No hay certificados ajustados para guardar." & vbCrLf & vbCrLf &
                                 "Se guardan los que usted haya corregido importando el Excel. Los que salen tal como los calcula la nómina no hace falta guardarlos.",
                                 "Guardar Ajustes", MessageBoxButton.OK, MessageBoxImage.Information)
            Return False
        End If

        If preguntar AndAlso PeldenixMensaje.Mostrar($"Se van a guardar {ajustados.Count} certificado(s) ajustado(s) del año {año}." & vbCrLf & vbCrLf &
                        "A partir de ahora, consultar este año traerá estos valores en vez de recalcularlos desde la nómina." & vbCrLf &
                        "Es lo que hace que reimprimir el certificado devuelva exactamente lo que se entregó." & vbCrLf & vbCrLf &
                        "¿Continuar?", "Guardar Ajustes", MessageBoxButton.YesNo, MessageBoxImage.Question) <> MessageBoxResult.Yes Then
            Return False
        End If

        Dim usuario As String = If(Parametros.UsuarioIngreso?.Login, "")
        Dim lista = ajustados.Select(Function(c) NominaCertificado220.DesdeCertificado(c, año, usuario)).ToList()

        PeldenixCargando.SetCargando(Me, $"Guardando {lista.Count} ajuste(s)...")
        Dim resp As (Resp As ApiResponse, Guardados As List(Of Long))
        Try
            resp = Await Task.Run(Function() ApiNomina.GuardarCertificados220(lista))
        Catch ex As Exception
            PeldenixMensaje.Mostrar("Error guardando los ajustes: " & ex.Message, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            Return False
        Finally
            PeldenixCargando.RemoveCargando(Me)
        End Try

        ' A null response marks nothing as saved, so the corrections stay on screen.
        If resp.Resp Is Nothing Then
            PeldenixMensaje.Mostrar("No hubo respuesta del servidor al guardar los ajustes." & vbCrLf & vbCrLf &
                                 "Los ajustes siguen en pantalla: puede volver a intentarlo.",
                                 "Error guardando los ajustes", MessageBoxButton.OK, MessageBoxImage.Error)
            Return False
        End If

        ' Se marcan como guardados los que el servidor confirmó; los demás quedan
        ' sin guardar para volver a intentarlo sólo con ellos.
        Dim guardados = If(resp.Guardados, New List(Of Long))
        Dim cantGuardados As Integer = 0
        For Each certificado In ajustados
            If guardados.Contains(certificado.EmpleadoIdentificacion) Then
                certificado.Guardado = True
                certificado.UsuarioAjusta = usuario
                ' Date.Today is the local date of this machine.
                certificado.FechaAjusta = Date.Today
                cantGuardados += 1
            End If
        Next

        ' La grilla y el resumen se refrescan aunque no haya quedado nada guardado,
        ' para que muestren cuáles siguen sin guardar.
        RefrescarGrilla()
        MostrarResumen(año)

        If resp.Resp.Resultado <> ApiEstado.OK Then
            PeldenixMensaje.Mostrar(resp.Resp.DetalleTexto & vbCrLf & vbCrLf &
                                 $"Quedaron guardados {cantGuardados} de {ajustados.Count}. Los demás siguen marcados como SIN GUARDAR: corrija el problema y vuelva a darle Guardar Ajustes.",
                                 "Error guardando los ajustes", MessageBoxButton.OK, MessageBoxImage.Error)
            Return False
        End If
        PeldenixMensaje.Mostrar(resp.Resp.DetalleTexto, "Guardar Ajustes", MessageBoxButton.OK, MessageBoxImage.Information)
        Return True
    End Function

    ''' <summary>Borra los certificados guardados del año para que se vuelvan a calcular
    ''' desde la nómina. Operación irreversible, así que pregunta y avisa de los ajustes
    ''' que se perderían. Al terminar recarga la grilla con los valores calculados.</summary>
    Private Async Sub btnRecalcular_Click(sender As Object, e As RoutedEventArgs)
        Dim año = AñoSeleccionado()
        If año <= 0 Then
            PeldenixMensaje.Mostrar("Seleccione el año gravable que va a recalcular.", "Recalcular", MessageBoxButton.OK, MessageBoxImage.Information)
            Return
        End If
        Dim empleado As Long = 0
        Long.TryParse(Me.txbEmpleado.ValordelControl, empleado)
        Dim alcance As String = If(empleado > 0, $"del empleado {empleado}", "de TODOS los empleados")

        ' Avisar de los ajustes en pantalla, guardados o no, que se perderían.
        Dim sinGuardar = listaCertificados.Where(Function(c) c.Ajustado OrElse c.Guardado).Count()
        Dim avisoSinGuardar As String = If(sinGuardar > 0, $"Hoy hay {sinGuardar} certificado(s) ajustado(s) en pantalla que se perderían." & vbCrLf, "")

        If PeldenixMensaje.Mostrar($"Se van a BORRAR los ajustes guardados del año {año} {alcance}." & vbCrLf & vbCrLf &
                avisoSinGuardar &
                "Los certificados volverán a calcularse desde la nómina, así que pueden salir distintos a los que ya se entregaron." & vbCrLf &
                "Esta acción no se puede deshacer." & vbCrLf & vbCrLf &
                "¿Continuar?", "Recalcular desde la Nómina", MessageBoxButton.YesNo, MessageBoxImage.Warning) <> MessageBoxResult.Yes Then
            Return
        End If

        PeldenixCargando.SetCargando(Me, "Borrando los ajustes guardados...")
        Dim resp As ApiResponse
        Try
            resp = Await Task.Run(Function() ApiNomina.EliminarCertificados220(año, empleado))
        Catch ex As Exception
            PeldenixMensaje.Mostrar("Error recalculando: " & ex.Message, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            Return
        Finally
            PeldenixCargando.RemoveCargando(Me)
        End Try

        ' Returns before reconsulting, so the screen keeps its current values when the delete did
        ' not go through.
        If resp Is Nothing Then
            PeldenixMensaje.Mostrar("No hubo respuesta del servidor. No se borró nada.", "Error recalculando", MessageBoxButton.OK, MessageBoxImage.Error)
            Return
        End If
        If resp.Resultado <> ApiEstado.OK Then
            PeldenixMensaje.Mostrar(resp.DetalleTexto, "Error recalculando", MessageBoxButton.OK, MessageBoxImage.Error)
            Return
        End If

        ' Quedan certificados sin ajuste: se recalculan y se vuelven a pintar.
        Await ConsultarCertificados()
    End Sub

#End Region

#Region "Asistente de Importación"

    ''' <summary>Recibe el archivo ya armado desde el asistente, aplica los valores y
    ''' muestra el resultado. En error, nada se escribe en esa fila (todo o nada por fila).</summary>
    Private Async Sub FrmImportar_ConfirmaImportacion(sender As Object, e As ImportacionEventArgs)
        Try
            Dim tabla As DataTable = e.ListaDatos
            If tabla Is Nothing OrElse tabla.Rows.Count = 0 Then
                PeldenixMensaje.Mostrar("El archivo no tiene filas para importar.", "Importar", MessageBoxButton.OK, MessageBoxImage.Information)
                Return
            End If

            Dim corregidos As Integer = 0
            Dim errores As New List(Of String)
            ' Starts at 1 and is incremented before use, so the first data row reports as 2,
            ' matching the Excel row under the header.
            Dim numeroFila As Integer = 1   ' la primera fila de datos del Excel es la 2
            ' An employee repeated in the file is applied once per row in file order, so the later
            ' row wins for each non-empty casilla and corregidos counts both rows. Rows with a
            ' blank identification are skipped without an error but still count in the total shown
            ' below.
            For Each fila As DataRow In tabla.Rows
                numeroFila += 1
                Dim identificacion As String = Convert.ToString(fila("Identificacion")).Trim()
                If String.IsNullOrWhiteSpace(identificacion) Then Continue For
                Dim idEmpleado As Long
                If Not Long.TryParse(identificacion.Replace(".", "").Replace(",", ""), idEmpleado) Then
                    errores.Add($"Fila {numeroFila}: la identificación '{identificacion}' no es un número.")
                    Continue For
                End If

                Dim certificado = listaCertificados.FirstOrDefault(Function(c) c.EmpleadoIdentificacion = idEmpleado)
                If certificado Is Nothing Then
                    errores.Add($"Fila {numeroFila}: el empleado {idEmpleado} no está entre los certificados consultados.")
                    Continue For
                End If

                Dim mensajeError = AplicarCasillas(fila, tabla, certificado, numeroFila)
                ' Ajustado and Guardado change only when the whole row applied. A failed row keeps
                ' its previous flags and values.
                If String.IsNullOrEmpty(mensajeError) Then
                    ' Queda marcado como ajuste sin guardar.
                    certificado.Ajustado = True
                    certificado.Guardado = False
                    corregidos += 1
                Else
                    errores.Add(mensajeError)
                End If
            Next

            RefrescarGrilla()
            MostrarResumen(AñoSeleccionado())

            Dim mensaje As New System.Text.StringBuilder()
            mensaje.AppendLine($"Certificados corregidos: {corregidos} de {tabla.Rows.Count}")
            If errores.Count > 0 Then
                mensaje.AppendLine()
                mensaje.AppendLine($"Filas con problema ({errores.Count}):")
                ' Only the first 15 errors are listed, to keep the message box readable; the rest
                ' are counted.
                mensaje.AppendLine(String.Join(vbCrLf, errores.Take(15)))
                If errores.Count > 15 Then mensaje.AppendLine($"... y {errores.Count - 15} más.")
            End If
            mensaje.AppendLine()
            mensaje.AppendLine("Las casillas que venían vacías en el archivo quedaron con el valor calculado; las que venían en 0 quedaron en 0.")
            PeldenixMensaje.Mostrar(mensaje.ToString(), "Resultado de la Importación", MessageBoxButton.OK, If(errores.Count = 0, MessageBoxImage.Information, MessageBoxImage.Warning))
            ' The wizard stays open when any row failed, so the corrected file can be uploaded
            ' again from there.
            If errores.Count = 0 Then
                Dim frmImportacionAsistente = TryCast(sender, frmImportarAsistente)
                If frmImportacionAsistente IsNot Nothing Then PeldenixVentana.Cerrar(Nothing, frmImportacionAsistente)
            End If

            ' La corrección por Excel NO se guarda sola: queda como valor manual en
            ' pantalla. Se ofrece guardar aquí mismo; si no, al volver a consultar se pierde.
            If corregidos = 0 Then Return
            If PeldenixMensaje.Mostrar("¿Guardar estos ajustes?" & vbCrLf & vbCrLf &
                                   "Si los guarda, consultar este año volverá a traerlos y el certificado se podrá reimprimir igual al que se entregó." & vbCrLf &
                                   "Si no, valen solo para lo que imprima o envíe ahora y se pierden al volver a consultar.",
                                   "Guardar Ajustes", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then
                Await GuardarAjustes(False)
            End If

        Catch ex As Exception
            PeldenixMensaje.Mostrar("Error al importar: " & ex.Message, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

#End Region

    Private Async Sub btnEnviarCorreo_Click(sender As Object, e As RoutedEventArgs)
        If listaCertificados.Count = 0 Then
            PeldenixMensaje.Mostrar("No hay certificados para enviar. Consulte primero.", "Mensaje", MessageBoxButton.OK, MessageBoxImage.Information)
            Return
        End If
        ' Employees without e-mail start unchecked. Mes is 0 because the certificate covers the
        ' whole year.
        Dim empleados As List(Of EmpleadoEnvioItem) = (From c In listaCertificados Select New EmpleadoEnvioItem With {.Identificacion = c.EmpleadoIdentificacion, .Mes = 0, .Año = c.AñoGravable, .NombreEmpleado = c.NombreEmpleado, .Email = c.Email, .Enviar = Not String.IsNullOrWhiteSpace(c.Email)}).OrderBy(Function(x) x.NombreEmpleado).ToList()
        Dim frmNominaSeleccionEnvio As New frmNominaSeleccionEnvio With {.Empleados = empleados, .TextoEncabezado = "Marque los empleados a los que desea enviar el certificado de ingresos y retenciones:"}
        Dim resp = PeldenixVentana.Mostrar(frmNominaSeleccionEnvio, "Enviar Certificados de Ingresos y Retenciones", Me, 0, 0, False, False, 0, SizeToContent.Manual, 0D, 0D, 0D)
        ' A Nothing result means the selection window was closed without confirming.
        If IsNothing(resp) Then Return
        Await EnviarSeleccionados(frmNominaSeleccionEnvio.Empleados.Where(Function(x) x.Enviar).ToList())
    End Sub

    Private Async Function EnviarSeleccionados(seleccionados As List(Of EmpleadoEnvioItem)) As Task
        If seleccionados Is Nothing OrElse seleccionados.Count = 0 Then Return

        Dim enviados As Integer = 0
        Dim sinCorreo As New List(Of String)
        Dim conError As New List(Of String)
        PeldenixCargando.SetCargando(Me, "Enviando certificados...")
        Dim progreso As Integer = 0

        For Each item In seleccionados
            progreso += 1
            PeldenixCargando.SetText($"Enviando {progreso} de {seleccionados.Count}: {item.NombreEmpleado}", Me)
            ' A selected employee missing from listaCertificados is skipped without being counted,
            ' so the totals below can add up to less than the selection.
            Dim certificado = listaCertificados.FirstOrDefault(Function(c) c.EmpleadoIdentificacion = item.Identificacion)
            If certificado Is Nothing Then Continue For
            If String.IsNullOrWhiteSpace(certificado.Email) Then
                sinCorreo.Add(item.NombreEmpleado)
                Continue For
            End If
            Dim asunto As String = $"Certificado de Ingresos y Retenciones {certificado.AñoGravable} - {certificado.NombreEmpleado}"
            Dim cuerpo As String = $"Adjunto encontrará su Certificado de Ingresos y Retenciones (formato 220) del año gravable {certificado.AñoGravable} en formato PDF."
            Dim resultado As (Enviado As Boolean, Mensaje As String)
            Try
                ' Sends run one at a time; a failure is recorded and the loop moves on to the next
                ' employee.
                resultado = Await Task.Run(Function() EnviarUnCertificado(certificado, asunto, cuerpo))
            Catch ex As Exception
                resultado = (False, ex.Message)
            End Try
            If resultado.Enviado Then
                enviados += 1
            Else
                conError.Add($"{item.NombreEmpleado}: {resultado.Mensaje}")
            End If
        Next

        PeldenixCargando.RemoveCargando(Me)

        Dim detalle As New System.Text.StringBuilder()
        detalle.AppendLine($"Enviados correctamente: {enviados} de {seleccionados.Count}")
        If sinCorreo.Count > 0 Then
            detalle.AppendLine()
            detalle.AppendLine($"Sin correo configurado ({sinCorreo.Count}):")
            detalle.AppendLine(String.Join(vbCrLf, sinCorreo))
        End If
        If conError.Count > 0 Then
            detalle.AppendLine()
            detalle.AppendLine($"Con error de envío ({conError.Count}):")
            detalle.AppendLine(String.Join(vbCrLf, conError))
        End If
        Dim icono = If(conError.Count = 0 AndAlso sinCorreo.Count = 0, MessageBoxImage.Information, MessageBoxImage.Warning)
        PeldenixMensaje.Mostrar(detalle.ToString(), "Resultado del Envío Masivo", MessageBoxButton.OK, icono)
    End Function

#Region "Load"
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' WPF raises Loaded again each time the control re-enters the visual tree; cargoForm keeps
        ' the lists and user input from being reloaded.
        If Not Me.cargoForm Then
            CargarImagenesFormulario()
            CrearGrilla()
            PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
            Await Me.CargarOficinas()
            PeldenixCargando.SetText("Cargando Empleados...", Me)
            Await Me.CargarEmpleados()
            PeldenixCargando.SetText("Cargando Años...", Me)
            Await Me.CargarAños()
            PeldenixCargando.SetText("Cargando ubicaciones geograficas...", Me)
            ' Locations load before PrecargarDatosDelFormulario because the office city is matched
            ' against listaMunicipios.
            Await Me.CargarUbicaciones()
            PeldenixCargando.RemoveCargando(Me)
            PrecargarDatosDelFormulario()
            Me.cargoForm = True
        End If
    End Sub
#End Region

End Class
