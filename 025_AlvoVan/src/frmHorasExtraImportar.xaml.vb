' A WPF user control that imports overtime hours for one payroll period from a spreadsheet, checks
' each row against the period's employees and overtime types, and saves the accepted rows in one
' batch call. The file button opens an import wizard that describes the expected columns. When the
' wizard confirms, each row passes through ValidarFila, which stops at the first failed check and
' writes ErrorValidacion, or else builds a NominaHoraExtra and may add a time-band warning in
' Aviso. ListaFilas holds these results and is shared by the grid, the save action and the clear
' action. PeriodoActual and ListaEmpleados must be assigned by the caller before a file is
' confirmed.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports DevExpress.Xpf.Core.ConditionalFormatting
Imports DevExpress.Xpf.Grid
Imports VelraRo
Imports RalteDex
Imports AlbeNor

Public Class frmHorasExtraImportar : Inherits UserControl
	''' <summary>
	''' When Nothing, the period label stays empty and imported dates are not range-checked.
	''' </summary>
	Public Property PeriodoActual As NominaPeriodo
	''' <summary>
	''' Rows are matched against this list by numeric identification, and the first match wins.
	''' </summary>
	Public Property ListaEmpleados As List(Of NominaEmpleado)
	''' <summary>
	''' Replaced by a new list on each import and after a successful save or clear, never appended
	''' to, so the grid only shows the latest file.
	''' </summary>
	Private ListaFilas As New List(Of FilaHoraExtraImportar)

	''' <summary>
	''' Default start hours used when a row leaves HoraInicio blank: 7 for day types and 19 for
	''' types EsNocturna recognises.
	''' </summary>
	Const HORA_INICIO_DIURNA As Integer = 7
	Const HORA_INICIO_NOCTURNA As Integer = 19

	''' <summary>
	''' Day band used by RevisarFranjaHoraria: starts from 6 (inclusive) up to 19 (exclusive). The
	''' default night start of 19 falls outside it, so a blank night start never gets the wrong-band
	''' warning.
	''' </summary>
	Const JORNADA_DIURNA_DESDE As Integer = 6
	Const JORNADA_DIURNA_HASTA As Integer = 19


#Region "Eventos Controles de Usuario"

	''' <summary>
	''' The grid is built before the label is filled, so the columns exist even when no period was
	''' assigned.
	''' </summary>
	Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
		CrearGrillaHorasExtra()
		If Not IsNothing(PeriodoActual) Then
			lbPeriodo.Text = $"Periodo: {PeriodoActual.NombrePeriodo} ({PeriodoActual.FechaDesde:dd/MM/yyyy} - {PeriodoActual.FechaHasta:dd/MM/yyyy})"
		End If
	End Sub

	''' <summary>
	''' Display columns for the result grid, whose Dato names match the fields that ValidarFila
	''' fills on each row.
	''' </summary>
	Private Sub CrearGrillaHorasExtra()
		Dim ColumnasGrilla As New ListaColumnaGrilla()

		ColumnasGrilla.Add(New ColumnaGrilla With {
		.Dato = "Fila",
		.Titulo = "Fila",
		.TipoDato = TipoDatoGrilla.Numero,
		.AlineacionHeader = HorizontalAlignment.Center,
		.Alineacion = HorizontalAlignment.Center,
		.Ancho = 50
	 })
		ColumnasGrilla.Add(New ColumnaGrilla With {
		.Dato = "Identificacion",
		.Titulo = "Identificación",
		.TipoDato = TipoDatoGrilla.Texto,
		.AlineacionHeader = HorizontalAlignment.Center,
		.Alineacion = HorizontalAlignment.Right,
		.Ancho = 110
	 })
		ColumnasGrilla.Add(New ColumnaGrilla With {
		.Dato = "Empleado",
		.Titulo = "Empleado",
		.TipoDato = TipoDatoGrilla.Texto,
		.AlineacionHeader = HorizontalAlignment.Center,
		.AutoAncho = True
	 })
		ColumnasGrilla.Add(New ColumnaGrilla With {
		.Dato = "Fecha",
		.Titulo = "Fecha",
		.TipoDato = TipoDatoGrilla.Texto,
		.AlineacionHeader = HorizontalAlignment.Center,
		.Alineacion = HorizontalAlignment.Center,
		.Ancho = 90
	 })
		ColumnasGrilla.Add(New ColumnaGrilla With {
		.Dato = "TipoHora",
		.Titulo = "Tipo Hora",
		.TipoDato = TipoDatoGrilla.Texto,
		.AlineacionHeader = HorizontalAlignment.Center,
		.Ancho = 220
	 })
		ColumnasGrilla.Add(New ColumnaGrilla With {
		.Dato = "HoraInicio",
		.Titulo = "Hora Inicio",
		.TipoDato = TipoDatoGrilla.Texto,
		.AlineacionHeader = HorizontalAlignment.Center,
		.Alineacion = HorizontalAlignment.Center,
		.Ancho = 80
	 })
		ColumnasGrilla.Add(New ColumnaGrilla With {
		.Dato = "Cantidad",
		.Titulo = "Horas",
		.TipoDato = TipoDatoGrilla.Texto,
		.AlineacionHeader = HorizontalAlignment.Center,
		.Alineacion = HorizontalAlignment.Center,
		.Ancho = 70
	 })
		' The Error and Aviso columns show the messages that ValidarFila and RevisarFranjaHoraria
		' write for each row.
		ColumnasGrilla.Add(New ColumnaGrilla With {
		.Dato = "ErrorValidacion",
		.Titulo = "Error",
		.TipoDato = TipoDatoGrilla.Texto,
		.AlineacionHeader = HorizontalAlignment.Center,
		.Alineacion = HorizontalAlignment.Left,
		.Ancho = 240
	 })
		ColumnasGrilla.Add(New ColumnaGrilla With {
		.Dato = "Aviso",
		.Titulo = "Aviso",
		.TipoDato = TipoDatoGrilla.Texto,
		.AlineacionHeader = HorizontalAlignment.Center,
		.Alineacion = HorizontalAlignment.Left,
		.Ancho = 240
	 })

		gridHorasExtra.Columnas = ColumnasGrilla

		' Rows with any error text are painted red.
		gridHorasExtra.FormatoCondiciones.Add(New FormatCondition With {
			.ApplyToRow = True,
			.Expression = "!IsNullOrEmpty([ErrorValidacion])",
			.Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format With {.Background = Brushes.LightCoral}
		})

		' Yellow needs an empty error, so red always takes precedence when both messages are
		' present.
		gridHorasExtra.FormatoCondiciones.Add(New FormatCondition With {
			.ApplyToRow = True,
			.Expression = "IsNullOrEmpty([ErrorValidacion]) And !IsNullOrEmpty([Aviso])",
			.Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format With {.Background = Brushes.LightGoldenrodYellow}
		})

	End Sub
#End Region


#Region "Import"
	''' <summary>
	''' Sets up the import wizard with the template columns and subscribes to its confirmation
	''' before showing it.
	''' </summary>
	Private Sub AbrirAsistente()
		Dim FrmImportar As New frmImportarAsistente() With {
		.NombreTipoObjeto = "HorasExtra"
	 }
		AddHandler FrmImportar.ConfirmaImportacion, AddressOf FrmImportar_ConfirmaImportacion

		' These codes serve as both the allowed values of the TipoHora column and the text of its
		' note, so the template stays in step with the type list.
		Dim tipos = TiposHorasExtra.ListaTiposHorasExtra
		Dim codigos As String() = tipos.Select(Function(t) t.Codigo).ToArray()

		Dim listaColumnas As New ListaColumnaGrilla() From {
			New ColumnaGrilla With {.Dato = "Identificacion", .Titulo = "Identificacion",
																.TipoDato = TipoDatoGrilla.Texto,
																.CampoObligatorio = True, .Ancho = 120,
																.FormatoEnExcel = FormatoColumna.Numero,
																.Nota = "Cedula del empleado, tal como esta registrada en nomina."},
			New ColumnaGrilla With {.Dato = "Fecha", .Titulo = "Fecha",
																.TipoDato = TipoDatoGrilla.Texto,
																.CampoObligatorio = True, .Ancho = 100,
																.FormatoEnExcel = FormatoColumna.Fecha,
																.Nota = "Dia en que se trabajo la hora extra (dd/mm/aaaa). Debe estar dentro del periodo."},
			New ColumnaGrilla With {.Dato = "TipoHora", .Titulo = "TipoHora",
																.TipoDato = TipoDatoGrilla.Texto,
																.CampoObligatorio = True, .Ancho = 120,
																.FormatoEnExcel = FormatoColumna.Texto,
																.ListaValidaTexto = codigos,
																.Nota = "Codigo del tipo de hora: " & String.Join(", ", codigos)},
			New ColumnaGrilla With {.Dato = "Cantidad", .Titulo = "Cantidad",
																.TipoDato = TipoDatoGrilla.Texto,
																.CampoObligatorio = True, .Ancho = 100,
																.FormatoEnExcel = FormatoColumna._decimal,
																.Nota = "Cantidad de horas. Admite decimales (ej: 1.5)."},
			New ColumnaGrilla With {.Dato = "HoraInicio", .Titulo = "HoraInicio",
																.TipoDato = TipoDatoGrilla.Texto,
																.Ancho = 100,
																.FormatoEnExcel = FormatoColumna.Texto,
																.Nota = "Opcional (hh:mm). Si se deja vacia se usa 07:00 en horas diurnas y 19:00 en nocturnas."},
			New ColumnaGrilla With {.Dato = "ErrorValidacion", .Titulo = "ErrorValidacion",
																.TipoDato = TipoDatoGrilla.Texto,
																.Ancho = 250, .VisibleExporta = False}
		}

		' The wizard receives the column definitions. ErrorValidacion is kept out of the exported
		' template because VisibleExporta is False.
		FrmImportar.ListaColumnas = listaColumnas
		PeldenixVentana.Mostrar(FrmImportar, "Importar Horas Extra", Me)
	End Sub

	''' <summary>
	''' Handles the wizard's confirmation. On an empty file, or on an exception, the wizard is not
	''' closed, so the user can pick another file.
	''' </summary>
	Private Sub FrmImportar_ConfirmaImportacion(sender As Object, e As ImportacionEventArgs)
		Try
			Dim FrmImportar As frmImportarAsistente = CType(sender, frmImportarAsistente)
			Dim listaHoras As List(Of HoraExtraImportacion) = e.ListaDatos.ToLIst(Of HoraExtraImportacion)
			If listaHoras.Count = 0 Then
				PeldenixMensaje.Mostrar("El archivo no tiene filas para importar.", "Importar", MessageBoxButton.OK, MessageBoxImage.Information)
				Exit Sub
			End If

			' Rows are numbered from 1 in file order, which gives the Fila value shown in the grid
			' and lets the user find the row in the file.
			ListaFilas = New List(Of FilaHoraExtraImportar)
			Dim nroFila As Integer = 1
			For Each fila In listaHoras
				ListaFilas.Add(ValidarFila(fila, nroFila))
				nroFila += 1
			Next

			' The grid is refreshed before the wizard closes, and the summary then reports errors
			' in preference to warnings. When neither occurs, no message appears.
			MostrarFilas()
			PeldenixVentana.Cerrar(Nothing, FrmImportar)

			Dim cantErrores As Integer = ListaFilas.Where(Function(f) Not String.IsNullOrWhiteSpace(f.ErrorValidacion)).Count
			Dim cantAvisos As Integer = ListaFilas.Where(Function(f) String.IsNullOrWhiteSpace(f.ErrorValidacion) AndAlso Not String.IsNullOrWhiteSpace(f.Aviso)).Count
			If cantErrores > 0 Then
				PeldenixMensaje.Mostrar($"Se leyeron {ListaFilas.Count} filas, {cantErrores} con error (en rojo). Corrija el archivo y vuelva a subirlo.", "Importar", MessageBoxButton.OK, MessageBoxImage.Exclamation)
			ElseIf cantAvisos > 0 Then
				PeldenixMensaje.Mostrar($"Se leyeron {ListaFilas.Count} filas. {cantAvisos} tienen un aviso (en amarillo): reviselas antes de guardar.", "Importar", MessageBoxButton.OK, MessageBoxImage.Information)
			End If
		Catch ex As Exception
			PeldenixMensaje.Mostrar(ex.Message, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
		End Try
	End Sub

	''' <summary>
	''' The raw values are copied first so that a row that fails still shows what the file
	''' contained. The checks then run in this order: identification, employee, settlement, date,
	''' period, type, quantity and start time. Each failure returns straight away with a single
	''' message.
	''' </summary>
	Private Function ValidarFila(fila As HoraExtraImportacion, numeroFila As Integer) As FilaHoraExtraImportar
		Dim empleadoFila As New FilaHoraExtraImportar With {
			.Fila = numeroFila,
			.Identificacion = fila.Identificacion,
			.Fecha = fila.Fecha,
			.TipoHora = fila.TipoHora,
			.HoraInicio = fila.HoraInicio,
			.Cantidad = fila.Cantidad
		}

		Dim identificacion As Long
		' Appending "" turns Nothing into an empty string, so a missing value fails TryParse
		' instead of throwing. For example, " 1234 " parses to 1234.
		If Not Long.TryParse((fila.Identificacion & "").Trim(), identificacion) Then
			empleadoFila.ErrorValidacion = "La identificación no es un número válido."
			Return empleadoFila
		End If

		Dim empleado As NominaEmpleado = ListaEmpleados.FirstOrDefault(Function(emp) emp.Identificacion = identificacion)
		If IsNothing(empleado) Then
			empleadoFila.ErrorValidacion = "El empleado no está en el periodo seleccionado."
			Return empleadoFila
		End If
		empleadoFila.Empleado = empleado.NombreCompleto

		' The settlement Id is later stored in NominaHoraExtra.Liquidacion, so a missing
		' settlement or an Id of 0 or less rejects the row.
		If IsNothing(empleado.LiquidacionActual) OrElse empleado.LiquidacionActual.Id <= 0 Then
			empleadoFila.ErrorValidacion = "El empleado no tiene liquidación (tramo) en el periodo."
			Return empleadoFila
		End If

		Dim fecha As DateTime
		If Not TryParsearFecha(fila.Fecha, fecha) Then
			empleadoFila.ErrorValidacion = "La fecha no es válida (use dd/mm/aaaa)."
			Return empleadoFila
		End If
		' The bounds are inclusive and compare dates only, so any time part in the cell is
		' ignored.
		If Not IsNothing(PeriodoActual) Then
			If fecha.Date < PeriodoActual.FechaDesde.Date OrElse fecha.Date > PeriodoActual.FechaHasta.Date Then
				empleadoFila.ErrorValidacion = $"La fecha está fuera del periodo ({PeriodoActual.FechaDesde:dd/MM/yyyy} - {PeriodoActual.FechaHasta:dd/MM/yyyy})."
				Return empleadoFila
			End If
		End If

		' A type matches by code or by name. The grid then shows the type's name, whichever form
		' the file used.
		Dim tipo As TiposHorasExtra = BuscarTipoHora(fila.TipoHora)
		If IsNothing(tipo) Then
			empleadoFila.ErrorValidacion = "El tipo de hora no existe. Use uno de: " & String.Join(", ", TiposHorasExtra.ListaTiposHorasExtra.Select(Function(t) t.Codigo))
			Return empleadoFila
		End If
		empleadoFila.TipoHora = tipo.Nombre

		Dim cantidad As Decimal
		' Zero and negative values are rejected along with unparseable text. For example, "1,5" is
		' read as 1.5.
		If Not TryParsearDecimal(fila.Cantidad, cantidad) OrElse cantidad <= 0 Then
			empleadoFila.ErrorValidacion = "La cantidad de horas debe ser un número mayor que cero."
			Return empleadoFila
		End If

		Dim horaInicio As TimeSpan
		If String.IsNullOrWhiteSpace(fila.HoraInicio) Then
			' A blank start uses the default hour for the type. Otherwise "8" (via %h) parses to
			' 08:00 and "8:30" to 08:30. Any other shape, such as "8.30", is an error.
			horaInicio = TimeSpan.FromHours(If(EsNocturna(tipo.Codigo), HORA_INICIO_NOCTURNA, HORA_INICIO_DIURNA))
		ElseIf Not TimeSpan.TryParseExact(fila.HoraInicio.Trim(), {"h\:mm", "hh\:mm", "h\:mm\:ss", "hh\:mm\:ss", "%h", "hh"}, Globalization.CultureInfo.InvariantCulture, horaInicio) Then
			empleadoFila.ErrorValidacion = "La hora de inicio no es válida (use hh:mm)."
			Return empleadoFila
		End If

		' The grid shows the start as hour and minute of the combined date and time.
		empleadoFila.HoraInicio = (fecha.Date + horaInicio).ToString("HH:mm")
		' The band check runs only when every check passes, so a row with an error never carries a
		' warning.
		empleadoFila.Aviso = RevisarFranjaHoraria(tipo, horaInicio, cantidad)
		' The end is the start plus the quantity of hours and may spill into the next day. For
		' example, 22:00 plus 3 hours ends at 01:00 on the following date.
		empleadoFila.HoraExtra = New NominaHoraExtra With {
			.Liquidacion = empleado.LiquidacionActual.Id,
			.Empleado = empleado.Identificacion,
			.Tipo = tipo.Codigo,
			.Porcentaje = tipo.Porcentaje,
			.Cantidad = cantidad,
			.HoraInicio = fecha.Date + horaInicio,
			.HoraFin = (fecha.Date + horaInicio).AddHours(CDbl(cantidad))
		}

		Return empleadoFila
	End Function

	''' <summary>
	''' Returns a warning text, or "" when the type fits its band. A night type that starts between
	''' 06:00 and 19:00 is flagged. A day type that starts outside that range is flagged. A day type
	''' that starts inside it is flagged only if it runs past 19:00.
	''' </summary>
	Private Function RevisarFranjaHoraria(tipo As TiposHorasExtra, horaInicio As TimeSpan, cantidad As Decimal) As String
		Dim horas As Double = horaInicio.TotalHours
		Dim iniciaEnDiurna As Boolean = horas >= JORNADA_DIURNA_DESDE AndAlso horas < JORNADA_DIURNA_HASTA

		If EsNocturna(tipo.Codigo) Then
			If iniciaEnDiurna Then
				Return $"{tipo.Nombre} registrada en jornada diurna ({JORNADA_DIURNA_DESDE}:00 a {JORNADA_DIURNA_HASTA}:00). Verifique el tipo de hora."
			End If
			Return ""
		End If

		If Not iniciaEnDiurna Then
			Return $"{tipo.Nombre} registrada en jornada nocturna (desde las {JORNADA_DIURNA_HASTA}:00). Verifique el tipo de hora."
		End If

		' For example, a day type starting at 17:00 with 3 hours gives 20 > 19 and a warning,
		' while 2 hours gives exactly 19, which is not flagged.
		Dim terminaEnNocturna As Boolean = (horas + Convert.ToDouble(cantidad)) > JORNADA_DIURNA_HASTA
		If iniciaEnDiurna AndAlso terminaEnNocturna Then
			Return $"El rango termina despues de las {JORNADA_DIURNA_HASTA}:00, cuando ya cuenta como jornada nocturna."
		End If

		Return ""
	End Function

	''' <summary>
	''' Returns Nothing for blank input. Otherwise it trims the value and compares it, ignoring
	''' case, against each type's code and then its name.
	''' </summary>
	Private Function BuscarTipoHora(valor As String) As TiposHorasExtra
		If String.IsNullOrWhiteSpace(valor) Then Return Nothing
		Dim buscado As String = valor.Trim()
		Return TiposHorasExtra.ListaTiposHorasExtra.FirstOrDefault(Function(t) String.Equals(t.Codigo, buscado, StringComparison.OrdinalIgnoreCase) OrElse
																																					 String.Equals(t.Nombre, buscado, StringComparison.OrdinalIgnoreCase))
	End Function

	''' <summary>
	''' The comparison is case-sensitive, but it is applied to tipo.Codigo from the type list, not
	''' to the raw cell text.
	''' </summary>
	Private Function EsNocturna(codigo As String) As Boolean
		Return codigo = "HEN" OrElse codigo = "HRN" OrElse codigo = "HENDF" OrElse codigo = "HRNDF"
	End Function

	''' <summary>
	''' The current culture's TryParse is tried first, so an ambiguous day/month string follows the
	''' machine's settings. The exact invariant formats only catch what that first attempt rejects.
	''' </summary>
	Private Function TryParsearFecha(valor As String, ByRef fecha As DateTime) As Boolean
		If String.IsNullOrWhiteSpace(valor) Then Return False
		Dim texto As String = valor.Trim()
		If DateTime.TryParse(texto, fecha) Then Return True
		Return DateTime.TryParseExact(texto, {"dd/MM/yyyy", "d/M/yyyy", "yyyy-MM-dd"}, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, fecha)
	End Function

	''' <summary>
	''' Commas become dots for an invariant parse, so "1,5" gives 1.5. Text such as "1.234,5"
	''' becomes "1.234.5", fails, and falls back to the current culture.
	''' </summary>
	Private Function TryParsearDecimal(valor As String, ByRef numero As Decimal) As Boolean
		If String.IsNullOrWhiteSpace(valor) Then Return False
		Dim texto As String = valor.Trim()
		If Decimal.TryParse(texto.Replace(",", "."), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, numero) Then Return True
		Return Decimal.TryParse(texto, numero)
	End Function

	''' <summary>
	''' Clearing Datos first makes the grid take the list as a fresh source even if the same
	''' reference were assigned again.
	''' </summary>
	Private Sub MostrarFilas()
		gridHorasExtra.Datos = Nothing

		gridHorasExtra.Datos = ListaFilas

	End Sub

	''' <summary>
	''' Shared by the clear button and a successful save, leaving the grid empty.
	''' </summary>
	Private Sub LimpiarLista()
		ListaFilas = New List(Of FilaHoraExtraImportar)
		MostrarFilas()
	End Sub

	Private Sub BtnSeleccionarArchivo_Click(sender As Object, e As RoutedEventArgs)
		AbrirAsistente()
	End Sub

	Private Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
		GuardarHorasExtra()
	End Sub

	Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
		LimpiarLista()
	End Sub

	''' <summary>
	''' Closes this control through the same window helper that shows and closes the wizard.
	''' </summary>
	Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
		PeldenixVentana.Cerrar(Nothing, Me)
	End Sub

	''' <summary>
	''' Async Sub so the batch call runs off the UI thread. It is blocked when the list is empty or
	''' has errors, and rows with warnings need a Yes before it goes ahead.
	''' </summary>
	Private Async Sub GuardarHorasExtra()
		If ListaFilas.Count = 0 Then
			PeldenixMensaje.Mostrar("No hay horas extra para guardar. Seleccione primero el archivo.", "Importar", MessageBoxButton.OK, MessageBoxImage.Information)
			Exit Sub
		End If

		Dim filasConError As List(Of FilaHoraExtraImportar) = ListaFilas.Where(Function(f) Not String.IsNullOrWhiteSpace(f.ErrorValidacion)).ToList()
		If filasConError.Count > 0 Then
			PeldenixMensaje.Mostrar($"Hay {filasConError.Count} fila(s) con error. Corrija el archivo y vuelva a subirlo antes de guardar.", "Importar", MessageBoxButton.OK, MessageBoxImage.Exclamation)
			Exit Sub
		End If

		' Rows reaching this point have no error, so this counts the warning-only rows that were
		' painted yellow.
		Dim cantAvisos As Integer = ListaFilas.Where(Function(f) Not String.IsNullOrWhiteSpace(f.Aviso)).Count
		If cantAvisos > 0 Then
			Dim resp As MessageBoxResult = PeldenixMensaje.Mostrar($"Hay {cantAvisos} fila(s) con aviso de franja horaria (en amarillo). ¿Desea guardar de todas formas?", "Revise los avisos", MessageBoxButton.YesNo, MessageBoxImage.Exclamation)
			If resp <> MessageBoxResult.Yes Then
				Exit Sub
			End If
		End If

		' Every row here passed all checks, so each one has its HoraExtra filled.
		Dim listaHorasExtra As List(Of NominaHoraExtra) = ListaFilas.Select(Function(f) f.HoraExtra).ToList()

		' The button is disabled and a loading overlay is shown for the duration of the call.
		' Finally restores both whether the call succeeds, fails or throws.
		btnGuardar.IsEnabled = False
		PeldenixCargando.SetCargando(Me, "Importando Horas Extra...")

		Try
			' The whole list is sent in one call. On success other screens are notified and the
			' list is cleared, so the same rows cannot be saved twice from here.
			Dim response As ApiResponse = Await Task.Run(Function() ApiNomina.GuardarHorasExtraLote(listaHorasExtra))
			If response.Resultado = ApiEstado.OK Then
				PeldenixMensaje.Mostrar($"Se importaron {listaHorasExtra.Count} horas extra correctamente.", "Importar", MessageBoxButton.OK, MessageBoxImage.Information)
				Observable.Notify(TiposEventosObservables.ActualizarNominaNovedades)
				LimpiarLista()
			Else
				PeldenixMensaje.Mostrar(response.DetalleTexto(), "Error al importar", MessageBoxButton.OK, MessageBoxImage.Error)
			End If

		Catch ex As Exception
			PeldenixMensaje.Mostrar(ex.Message, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
		Finally
			PeldenixCargando.RemoveCargando(Me)
			btnGuardar.IsEnabled = True
		End Try
	End Sub
#End Region

End Class
