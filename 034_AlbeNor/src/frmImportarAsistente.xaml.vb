' Runs a spreadsheet import as a WPF user control: it builds an .xlsx template from the configured
' column list, reads a chosen workbook back into a DataTable, marks bad rows and hands the result
' to the host through an event. Template and import share one contract: the first worksheet is
' named after NombreTipoObjeto and its header cells hold each ColumnaGrilla's Dato, so
' ListaColumnas is matched by those names in both directions. On import, WorksheetToDataTable
' types each column (declared format first, otherwise inferred from the cells), ValidaFormatoExcel
' writes messages into an ErrorValidacion column, and the grid's conditional format set up on load
' paints those rows. The template builder keeps per-export state in two fields so that list values
' containing commas go to one hidden sheet, one column per list. Accepting raises
' ConfirmaImportacion with the current table and, when the hosted control supports it, that
' control's validated values.
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraPrinting
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls

Public Class frmImportarAsistente
    Inherits System.Windows.Controls.UserControl
    ''' <summary>
    ''' When set, this is the control closed by Cancelar instead of this one.
    ''' </summary>
    Public Property FormPadre As UserControl

    ''' <summary>
    ''' Optional control shown in pnlControl on load; if it implements IValues, Aceptar validates it
    ''' and sends its values with the event.
    ''' </summary>
    Public Property Control As UserControl
    ''' <summary>
    ''' Used as the template's sheet name and file and title text, and as the name the first sheet
    ''' of an imported file must carry.
    ''' </summary>
    Public Property NombreTipoObjeto As String
    ''' <summary>
    ''' Drives the grid columns, which columns the template exports, their format and validation,
    ''' and the declared type and checks applied on import by matching Dato to header text.
    ''' </summary>
    Public Property ListaColumnas As ListaColumnaGrilla
    ''' <summary>
    ''' The table that ConfirmaImportacion sends; it stays Nothing until an import or
    ''' ActualizarDatosGrilla sets it.
    ''' </summary>
    Public Property ListaDatos As DataTable
    Public Property PermiteOrdenarColumnas As Boolean = False
    Public Property PermiteAgrupamiento As Boolean = False
    Public Property MostrarBotonFiltroColumnas As Boolean = False
    Public Property AutoAjustaColumnas As Boolean = True

    ''' <summary>
    ''' Settings are copied to the grid only when the control loads, so later changes to these
    ''' properties reach the grid only if it loads again.
    ''' </summary>
    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        Me.gridListaImportar.Columnas = Me.ListaColumnas
        Me.gridListaImportar.Titulo = $"Lista de datos ({Me.NombreTipoObjeto})"
        Me.gridListaImportar.PermitirOrdenarColumnas = Me.PermiteOrdenarColumnas
        Me.gridListaImportar.PermiteAgrupamiento = Me.PermiteAgrupamiento
        Me.gridListaImportar.MostrarBotonFiltrarEnColumnas = Me.MostrarBotonFiltroColumnas

        If Not IsNothing(Me.Control) Then
            Me.pnlControl.Content = Me.Control
        End If

        ' The grid evaluates this expression per row: any row whose ErrorValidacion text is
        ' non-empty gets a light coral background on the whole row, which is how the messages
        ' written by ValidaFormatoExcel become visible.
        Dim formatcondition1 As New DevExpress.Xpf.Grid.FormatCondition() With {
            .ApplyToRow = True,
            .Expression = "!IsNullOrEmpty([ErrorValidacion])",
            .Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format() With {.Background = System.Windows.Media.Brushes.LightCoral}
        }
        Me.gridListaImportar.FormatoCondiciones.Add(formatcondition1)
    End Sub

    ''' <summary>
    ''' Lets the host replace the shown data; clearing the grid's source first means the next
    ''' assignment is a change even when the same DataTable instance is passed again.
    ''' </summary>
    Public Sub ActualizarDatosGrilla(tabla As DataTable)
        Me.ListaDatos = tabla
        Me.gridListaImportar.Datos = Nothing
        Me.gridListaImportar.Datos = Me.ListaDatos
    End Sub

    ''' <summary>
    ''' Only clears the grid; ListaDatos keeps its table, so a later Aceptar still sends it.
    ''' </summary>
    Public Sub LimpiarGrilla()
        Me.gridListaImportar.Datos = Nothing
    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
        ' Closes the parent form when one was given, otherwise this control itself.
        Dim formulario As UserControl = If(Not IsNothing(Me.FormPadre), Me.FormPadre, Me)
        PeldenixVentana.Cerrar(Nothing, formulario)
    End Sub

    '---------------------------------------------------------------------------------------------------------------
    ' Exportación de plantilla
    '---------------------------------------------------------------------------------------------------------------
    Private Sub BtnPlantilla_Click(sender As Object, e As RoutedEventArgs)
        ExportarPlantilla()
    End Sub

    ''' <summary>
    ''' Returns False only when an exception was caught and shown; a cancelled dialog and a
    ''' successful save both return True.
    ''' </summary>
    Private Function ExportarPlantilla() As Boolean
        Try
            Dim dlFile As New Forms.SaveFileDialog With {
                .Filter = "Hoja de cálculo|*.xlsx",
                .FileName = $"Plantilla {Me.NombreTipoObjeto}.xlsx"
            }
            Dim resp = dlFile.ShowDialog()
            If Not IsNothing(resp) AndAlso resp = Forms.DialogResult.OK Then
                Dim workbook = New DevExpress.Spreadsheet.Workbook()
                ' BeginUpdate and EndUpdate bracket all sheet building so the workbook is changed
                ' as one batch before it is saved.
                workbook.BeginUpdate()

                CrearHojaPlantilla(workbook)

                With workbook.DocumentProperties
                    .Title = $"Plantilla {Me.NombreTipoObjeto}"
                    .Author = "PELDENIX"
                    .Description = $"Plantilla de importación ({Me.NombreTipoObjeto})"
                End With

                workbook.EndUpdate()
                ' Saving happens after EndUpdate so the finished workbook is written; the saved
                ' file is then started with Process.Start.
                workbook.SaveDocument(dlFile.FileName, DevExpress.Spreadsheet.DocumentFormat.Xlsx)
                Process.Start(dlFile.FileName)
                Return True
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "ERROR")
            Return False
        End Try
        Return True
    End Function
    ' Máximo de filas a las que aplica la validación
    Private Const MAX_FILAS_EXCEL As Integer = 5000

    ' Worksheet auxiliar (oculta) para volcar las listas de valores
    Private wsListasPlantilla As DevExpress.Spreadsheet.Worksheet
    ''' <summary>
    ''' These two fields are shared between CrearHojaPlantilla and VolcarListaEnHojaAuxiliar: the
    ''' hidden sheet is created on the first comma-containing list and this counter is the next free
    ''' column in it.
    ''' </summary>
    Private colListasPlantilla As Integer

    ''' <summary>
    ''' Writes one header per column with VisibleExporta, styled white bold on black, then adds
    ''' width, note, number format and optional validation for that column.
    ''' </summary>
    Private Sub CrearHojaPlantilla(workbook As DevExpress.Spreadsheet.Workbook)
        ' The first sheet is the data sheet and gets the name the import checks for; the hidden
        ' list sheet is added later with Worksheets.Add, so the data sheet stays first.
        Dim ws = workbook.Worksheets(0)
        ws.Name = Me.NombreTipoObjeto

        ' Reiniciar el worksheet de listas para cada exportación
        Me.wsListasPlantilla = Nothing
        Me.colListasPlantilla = 0

        ' idx counts only exported columns, so hidden ones leave no gap: visible, hidden, visible
        ' columns land in sheet columns A and B (indexes 0 and 1).
        Dim idx As Integer = 0
        For Each columna As ColumnaGrilla In Me.ListaColumnas
            If columna.VisibleExporta Then
                idx += 1
                Dim cell As Cell = ws.Cells(0, idx - 1)
                ' Setting the unit to millimetres here makes the ColumnWidth below and the note
                ' size in AjustarTamañoNota millimetre values.
                workbook.Unit = DevExpress.Office.DocumentUnit.Millimeter
                cell.Value = columna.Dato

                With cell.Font
                    .Bold = True
                    .Color = System.Drawing.Color.White
                End With
                cell.FillColor = System.Drawing.Color.Black

                If columna.AnchoEnExcel > 0 Then
                    ' An explicit width gets 5 mm extra, e.g. AnchoEnExcel 30 gives a 35 mm
                    ' column; without one the column is fitted to its header text.
                    cell.ColumnWidth = columna.AnchoEnExcel + 5
                Else
                    cell.AutoFitColumns()
                End If

                If Not String.IsNullOrWhiteSpace(columna.Nota) Then
                    ' The note is attached to the header cell, so it shows on the column title
                    ' rather than on data cells.
                    Dim objComentario As DevExpress.Spreadsheet.Comment = ws.Comments.Add(cell, "PELDENIX", columna.Nota)
                    ' Ajustar tamaño del comentario según la nota
                    AjustarTamañoNota(workbook, objComentario, columna.Nota)
                End If

                ' Number format applies to the whole column; validation is added only when the
                ' column asks for it.
                AplicarFormatoColumna(ws, idx - 1, columna)

                If columna.ValidarDatoEnExcel Then
                    AplicarValidacionColumna(workbook, ws, idx - 1, columna)
                End If

            End If
        Next
    End Sub


    ' Constantes de dimensionamiento de notas en Excel
    Private Const NOTA_MAX_CARACTERES As Integer = 45
    ''' <summary>
    ''' All note sizes are millimetres and depend on the unit being Millimeter when they are set; 45
    ''' characters is the wrap width of one note line and 2 mm the width given to one character.
    ''' </summary>
    Private Const NOTA_ANCHO_CARACTER_MM As Double = 2.0
    Private Const NOTA_ALTO_LINEA_MM As Double = 5.0
    Private Const NOTA_MARGEN_MM As Double = 6.0
    Private Const NOTA_ANCHO_MINIMO_MM As Double = 40.0
    Private Const NOTA_ALTO_MINIMO_MM As Double = 21.0
    Private Const NOTA_ALTO_MAXIMO_MM As Double = 140.0

    ''' <summary>
    ''' Ajusta el tamaño del comentario de una celda de Excel según la longitud del texto de la nota.
    ''' </summary>
    Private Sub AjustarTamañoNota(workbook As DevExpress.Spreadsheet.Workbook, comentario As DevExpress.Spreadsheet.Comment, nota As String)
        ' The comment is used as a floating object to set its size; nothing happens for a missing
        ' comment or a blank note.
        Dim floating As DevExpress.Spreadsheet.FloatingObject = comentario
        If floating Is Nothing OrElse String.IsNullOrWhiteSpace(nota) Then Return

        ' Separar renglones explícitos y calcular las líneas envueltas
        Dim renglones = nota.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split(New Char() {vbLf}, StringSplitOptions.None)

        Dim maxLongitudLinea As Integer = 0
        Dim totalLineas As Integer = 0

        For Each renglon In renglones
            ' Width follows the longest line, capped at 45 characters because longer lines wrap;
            ' height follows the sum of wrapped lines, where an empty line still counts as one.
            maxLongitudLinea = Math.Max(maxLongitudLinea, Math.Min(renglon.Length, NOTA_MAX_CARACTERES))
            totalLineas += ContarRenglonesEnvueltos(renglon, NOTA_MAX_CARACTERES)
        Next

        ' Establecer en milímetros (antes de cualquier Get)
        workbook.Unit = DevExpress.Office.DocumentUnit.Millimeter
        ' Example: one 11-character line gives width max(40, 11×2+6 = 28) = 40 mm and height
        ' max(21, 1×5+6 = 11) = 21 mm; a single 100-character word gives width 45×2+6 = 96 mm and
        ' 3 wrapped lines, so height 3×5+6 = 21 mm. Height never exceeds 140 mm.
        floating.Width = CSng(Math.Max(NOTA_ANCHO_MINIMO_MM, maxLongitudLinea * NOTA_ANCHO_CARACTER_MM + NOTA_MARGEN_MM))
        floating.Height = CSng(Math.Min(NOTA_ALTO_MAXIMO_MM, Math.Max(NOTA_ALTO_MINIMO_MM, totalLineas * NOTA_ALTO_LINEA_MM + NOTA_MARGEN_MM)))
    End Sub

    ''' <summary>
    ''' Calcula la cantidad de lineas que ocupa un texto envuelto en multiples renglones.
    ''' </summary>
    Private Shared Function ContarRenglonesEnvueltos(texto As String, maxCaracteres As Integer) As Integer
        If String.IsNullOrEmpty(texto) Then Return 1

        Dim renglones As Integer = 1
        Dim caracteres As Integer = 0

        Dim palabras = texto.Split(New Char() {" "c})
        For Each palabra In palabras
            If caracteres = 0 Then
                caracteres = palabra.Length
            ElseIf caracteres + 1 + palabra.Length <= maxCaracteres Then
                caracteres += 1 + palabra.Length
            Else
                renglones += 1
                caracteres = palabra.Length
            End If

            ' A word longer than the limit takes extra lines: 25 characters with limit 10 leave
            ' 25, then 15, then 5 in the counter, adding two lines.
            While caracteres > maxCaracteres
                renglones += 1
                caracteres -= maxCaracteres
            End While
        Next

        Return renglones
    End Function

    ''' <summary>
    ''' Calcula el ancho de columna en caracteres a partir de la longitud del texto.
    ''' </summary>
    Private Function CalcularAnchoPorTexto(texto As String) As Double
        If String.IsNullOrWhiteSpace(texto) Then Return 10.0
        Dim ancho = texto.Length * 1.25
        Return Math.Min(60.0, Math.Max(10.0, ancho))
    End Function

    ' Aplica el formato numérico/de texto a una columna del worksheet
    Private Sub AplicarFormatoColumna(ws As DevExpress.Spreadsheet.Worksheet,
                                    colIndex As Integer,
                                    columna As ColumnaGrilla)

        ' Formats without a case here keep the column's existing number format.
        Select Case columna.FormatoEnExcel
            Case AlbeNor.FormatoColumna.Texto
                ' "@" stores typed entries as text, so values such as codes with leading zeros are
                ' not turned into numbers.
                ws.Columns(colIndex).NumberFormat = "@"
            Case AlbeNor.FormatoColumna.Numero
                ws.Columns(colIndex).NumberFormat = "0"
            Case AlbeNor.FormatoColumna._decimal
                ' A column-specific format wins; otherwise four decimal places are shown.
                ws.Columns(colIndex).NumberFormat = If(
                    Not String.IsNullOrWhiteSpace(columna.FormatoDatoEnExcel),
                    columna.FormatoDatoEnExcel, "0.0000")
            Case AlbeNor.FormatoColumna.Fecha
                ws.Columns(colIndex).NumberFormat = "dd/MM/yyyy"
            Case AlbeNor.FormatoColumna.Booleano
                ' Booleano shares the whole-number format so 0 and 1 entries show as plain digits.
                ws.Columns(colIndex).NumberFormat = "0"
        End Select

    End Sub

    ''' <summary>
    ''' Adds one data-validation rule over the column's data rows, chosen by FormatoEnExcel, then
    ''' applies shared settings; a Texto column with neither a list nor a length, or any format not
    ''' listed, gets no rule.
    ''' </summary>
    Private Sub AplicarValidacionColumna(workbook As DevExpress.Spreadsheet.Workbook,
                                     ws As DevExpress.Spreadsheet.Worksheet,
                                     colIndex As Integer,
                                     columna As ColumnaGrilla)
        ' FromLTRB takes zero-based left, top, right, bottom indexes, so this covers rows 1 to
        ' 5000 of the column: everything below header row 0, down to sheet row 5001.
        Dim rangoCol = ws.Range.FromLTRB(colIndex, 1, colIndex, MAX_FILAS_EXCEL)

        Dim dv As DevExpress.Spreadsheet.DataValidation = Nothing

        Select Case columna.FormatoEnExcel
            Case AlbeNor.FormatoColumna.Booleano
                dv = ws.DataValidations.Add(rangoCol,
                   DevExpress.Spreadsheet.DataValidationType.WholeNumber,
                   DevExpress.Spreadsheet.DataValidationOperator.Between, 0, 1)

            Case AlbeNor.FormatoColumna.Texto
                ' A non-empty ListaValidaTexto turns the column into a drop-down; otherwise a
                ' positive MaximoLargo limits the text length.
                If columna.ListaValidaTexto IsNot Nothing AndAlso columna.ListaValidaTexto.Length > 0 Then
                    ' An inline list source is stored as one comma-separated string, so a value
                    ' containing a comma would split into several items; such lists are instead
                    ' written to cells of the hidden sheet and referenced as a range.
                    If ListaTieneComa(columna.ListaValidaTexto) Then
                        Dim rangoLista As CellRange = VolcarListaEnHojaAuxiliar(workbook, columna.ListaValidaTexto)
                        dv = ws.DataValidations.Add(rangoCol,
                            DevExpress.Spreadsheet.DataValidationType.List,
                            DevExpress.Spreadsheet.ValueObject.FromRange(rangoLista))
                    Else
                        ' Without commas the values are embedded directly in the rule; each string
                        ' becomes a CellValue by implicit conversion.
                        Dim items(columna.ListaValidaTexto.Length - 1) As CellValue
                        For i = 0 To columna.ListaValidaTexto.Length - 1
                            items(i) = columna.ListaValidaTexto(i)
                        Next
                        dv = ws.DataValidations.Add(rangoCol,
                            DevExpress.Spreadsheet.DataValidationType.List,
                            DevExpress.Spreadsheet.ValueObject.CreateListSource(items))
                    End If
                    dv.ShowDropDown = True

                ElseIf columna.MaximoLargo > 0 Then
                    dv = ws.DataValidations.Add(rangoCol,
                       DevExpress.Spreadsheet.DataValidationType.TextLength,
                       DevExpress.Spreadsheet.DataValidationOperator.LessThanOrEqual,
                       columna.MaximoLargo,
                       DevExpress.Spreadsheet.ValueObject.Empty)
                End If

            ' Numero lists are embedded directly without the comma check; without a list, whole
            ' numbers from 0 to Integer.MaxValue are allowed, so negative numbers are rejected.
            Case AlbeNor.FormatoColumna.Numero
                If columna.ListaValidaTexto IsNot Nothing AndAlso columna.ListaValidaTexto.Length > 0 Then
                    Dim items(columna.ListaValidaTexto.Length - 1) As CellValue
                    For i = 0 To columna.ListaValidaTexto.Length - 1
                        items(i) = columna.ListaValidaTexto(i)
                    Next
                    dv = ws.DataValidations.Add(rangoCol,
                        DevExpress.Spreadsheet.DataValidationType.List,
                        DevExpress.Spreadsheet.ValueObject.CreateListSource(items))
                    dv.ShowDropDown = True
                Else
                    dv = ws.DataValidations.Add(rangoCol,
                        DevExpress.Spreadsheet.DataValidationType.WholeNumber,
                        DevExpress.Spreadsheet.DataValidationOperator.Between, 0, Integer.MaxValue)
                End If

            Case AlbeNor.FormatoColumna._decimal
                ' The Decimal.MinValue and MaxValue bounds accept any decimal number while still
                ' requiring a number.
                dv = ws.DataValidations.Add(rangoCol,
                DevExpress.Spreadsheet.DataValidationType.Decimal,
                DevExpress.Spreadsheet.DataValidationOperator.Between, Decimal.MinValue, Decimal.MaxValue)

            Case AlbeNor.FormatoColumna.Fecha
                ' Accepts any date from 1900-01-01 through 9999-12-31.
                dv = ws.DataValidations.Add(rangoCol,
                DevExpress.Spreadsheet.DataValidationType.Date,
                DevExpress.Spreadsheet.DataValidationOperator.Between, New DateTime(1900, 1, 1), New DateTime(9999, 12, 31))
        End Select

        ' With no rule created, the shared settings below are skipped.
        If dv Is Nothing Then
            Exit Sub
        End If

        ' Configuración común
        dv.ShowErrorMessage = True
        dv.ErrorTitle = "Error de validación"
        dv.ErrorMessage = "El valor ingresado no es válido"
        ' Blank cells pass here; mandatory columns are enforced only on import, through
        ' CampoObligatorio.
        dv.AllowBlank = True
        dv.ShowInputMessage = True
        dv.InputTitle = "Ingrese datos"
        ' The input prompt is built from the same format and list settings that chose the rule.
        dv.InputMessage = ObtenerMensajeInput(columna)
        dv.ImeMode = DevExpress.Spreadsheet.DataValidationImeMode.Off
    End Sub

    ''' <summary>
    ''' Null entries are skipped; one value containing a comma is enough to return True.
    ''' </summary>
    Private Function ListaTieneComa(valores As String()) As Boolean
        For Each v In valores
            If v IsNot Nothing AndAlso v.Contains(",") Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns the range of one new column on the hidden sheet holding the values top to bottom;
    ''' e.g. the first two comma lists of an export go to columns A and B, and a 3-value list fills
    ''' rows 0 to 2.
    ''' </summary>
    Private Function VolcarListaEnHojaAuxiliar(workbook As DevExpress.Spreadsheet.Workbook,
                                         valores As String()) As CellRange

        If Me.wsListasPlantilla Is Nothing Then
            Me.wsListasPlantilla = workbook.Worksheets.Add()
            Dim nombreHoja = "_ListasValidacion"
            ' The hidden sheet must not share the data sheet's name, so a type called
            ' _ListasValidacion in any letter case gets a longer name instead.
            If String.Equals(Me.NombreTipoObjeto, nombreHoja, StringComparison.OrdinalIgnoreCase) Then
                nombreHoja = "_ListasValidacionPELDENIX"
            End If
            Me.wsListasPlantilla.Name = nombreHoja
            ' Hiding keeps the list source out of view while the validation range still refers to
            ' it.
            Me.wsListasPlantilla.Visible = False
        End If

        ' The counter is taken and advanced before writing, so each list keeps its own column
        ' within one export.
        Dim colIdx As Integer = Me.colListasPlantilla
        Me.colListasPlantilla += 1

        For i = 0 To valores.Length - 1
            Me.wsListasPlantilla.Cells(i, colIdx).Value = valores(i)
        Next

        Return Me.wsListasPlantilla.Range.FromLTRB(colIdx, 0, colIdx, valores.Length - 1)
    End Function

    ''' <summary>
    ''' Example: a Texto column with list {"A","B"} gives "Seleccione: A, B"; without a list,
    ''' MaximoLargo 20 gives "Máximo 20 caracteres".
    ''' </summary>
    Private Function ObtenerMensajeInput(columna As ColumnaGrilla) As String
        Select Case columna.FormatoEnExcel
            Case AlbeNor.FormatoColumna.Booleano
                Return "Ingrese 0 o 1"
            Case AlbeNor.FormatoColumna.Texto
                If columna.ListaValidaTexto IsNot Nothing AndAlso columna.ListaValidaTexto.Length > 0 Then
                    Return $"Seleccione: {String.Join(", ", columna.ListaValidaTexto)}"
                End If
                Return $"Máximo {columna.MaximoLargo} caracteres"
            Case AlbeNor.FormatoColumna.Numero
                If columna.ListaValidaTexto IsNot Nothing AndAlso columna.ListaValidaTexto.Length > 0 Then
                    Return $"Seleccione: {String.Join(", ", columna.ListaValidaTexto)}"
                End If
                Return "Ingrese un número entero positivo"
            Case AlbeNor.FormatoColumna._decimal
                Return "Ingrese un número decimal"
            Case AlbeNor.FormatoColumna.Fecha
                Return "Ingrese una fecha (dd/mm/yyyy)"
            Case Else
                Return ""
        End Select
    End Function
    '---------------------------------------------------------------------------------------------------------------
    Private Sub BtnImportar_Click(sender As Object, e As RoutedEventArgs)
        ' Only the first worksheet is read, and its name must equal NombreTipoObjeto, the same
        ' name the template and the grid export give their sheet.
        Dim dlFile As New Forms.OpenFileDialog With {
            .Filter = "Excel|*.xls;*.xlsx",
            .Multiselect = False
        }
        If dlFile.ShowDialog = Forms.DialogResult.OK Then
            Try
                ' The Using block disposes the workbook on every exit, including the early Exit
                ' Sub for a wrong sheet.
                Using workbook = New DevExpress.Spreadsheet.Workbook()
                workbook.LoadDocument(dlFile.FileName)
                Dim worksheet As DevExpress.Spreadsheet.Worksheet = workbook.Worksheets(0)
                If worksheet.Name <> NombreTipoObjeto Then
                    PeldenixMensaje.Mostrar($"La hoja no corresponde a {NombreTipoObjeto}.", "Error", MessageBoxButton.OK, MessageBoxImage.Hand)
                    Exit Sub
                End If
                Dim tabla As DataTable = WorksheetToDataTable(worksheet)
                ' ErrorValidacion is added as a string column when the file lacks it, because
                ' validation appends to it and the grid's row format reads it.
                If Not tabla.Columns.Contains("ErrorValidacion") Then
                    tabla.Columns.Add("ErrorValidacion", GetType(String))
                End If
                ' Validation changes the same table in place and returns it; the table then
                ' becomes both ListaDatos and the grid source.
                Me.ListaDatos = ValidaFormatoExcel(tabla)
                Me.gridListaImportar.Datos = Me.ListaDatos
                End Using
            Catch ex As Exception
                ' An exception raised before the table is assigned is shown and leaves the grid
                ' and ListaDatos unchanged.
                PeldenixMensaje.Mostrar(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Hand)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Treats row 0 as headers and the following rows as data, stopping at the first row where
    ''' every kept column is blank.
    ''' </summary>
    Private Function WorksheetToDataTable(ws As DevExpress.Spreadsheet.Worksheet) As DataTable
        Dim dt As New DataTable(ws.Name)
        Dim usedRange As CellRange = ws.GetUsedRange()

        ' Elegir solo encabezados válidos
        Dim columnasValidas As New Dictionary(Of Integer, String)()
        For colIndex = 0 To usedRange.ColumnCount - 1
            Dim headerText = GetCellText(ws.Cells(0, colIndex))
            ' Blank headers and repeats of an earlier header are dropped: for headers Id, blank,
            ' Id, Nombre only columns 0 (Id) and 3 (Nombre) are read.
            If Not String.IsNullOrWhiteSpace(headerText) AndAlso Not columnasValidas.ContainsValue(headerText) Then
                columnasValidas.Add(colIndex, headerText)
            End If
        Next

        ' Guardar el tipo de cada columna
        Dim tipoColumna As New Dictionary(Of Integer, Type)

        ' Crear columnas en DataTable 
        For Each kvp In columnasValidas.Keys
            Dim tipoDeclarado = ObtenerTipoDeclarado(columnasValidas(kvp))
            ' A type from ListaColumnas takes precedence; only headers without a matching column,
            ' or with an unmapped format, are typed from the data.
            tipoColumna(kvp) = If(tipoDeclarado, InferirTipoColumna(ws, kvp, usedRange.RowCount))
        Next

        For Each kvp In columnasValidas.Keys
            dt.Columns.Add(columnasValidas(kvp), tipoColumna(kvp))
        Next

        ' Procesar 1 solo a los datos de las columnas
        For rowIndex = 1 To usedRange.RowCount - 1
            Dim newRow As DataRow = dt.NewRow()
            Dim filaConDatos As Boolean = False

            For Each kvp In columnasValidas.Keys
                Dim cell As Cell = ws.Cells(rowIndex, kvp)
                Dim raw = GetCellValue(cell)
                ' GetCellValue returns DBNull for empty cells, whose ToString is empty, so they
                ' land in the blank branch.
                Dim texto = If(raw Is Nothing, "", raw.ToString().Trim())

                If texto <> "" Then
                    filaConDatos = True
                    ' Text that cannot be converted becomes DBNull through ConvertirValor, so a
                    ' bad value in a typed column ends up as an empty cell.
                    newRow(columnasValidas(kvp)) = ConvertirValor(texto, tipoColumna(kvp))
                Else
                    newRow(columnasValidas(kvp)) = DBNull.Value
                End If
            Next

            ' A fully blank row ends the read; rows after the first gap are not imported even if
            ' they hold data.
            If Not filaConDatos Then
                Exit For
            End If

            dt.Rows.Add(newRow)
        Next

        Return dt
    End Function

    ''' <summary>
    ''' Finds the column by exact header text and maps its format to a DataTable column type, Numero
    ''' and _decimal both to Decimal; returns Nothing for no list, no match or an unmapped format.
    ''' </summary>
    Private Function ObtenerTipoDeclarado(nombreColumna As String) As Type
        If Me.ListaColumnas Is Nothing Then Return Nothing
        For Each col As ColumnaGrilla In Me.ListaColumnas
            If col.Dato = nombreColumna Then
                Select Case col.FormatoEnExcel
                    Case AlbeNor.FormatoColumna.Texto : Return GetType(String)
                    Case AlbeNor.FormatoColumna.Booleano : Return GetType(Boolean)
                    Case AlbeNor.FormatoColumna.Fecha : Return GetType(DateTime)
                    Case AlbeNor.FormatoColumna.Numero, AlbeNor.FormatoColumna._decimal : Return GetType(Decimal)
                    Case Else : Return Nothing
                End Select
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Each non-blank value must parse for a candidate type to survive, and the scan returns String
    ''' as soon as none survive; survivors are preferred Boolean, Long, Double, Date. Example:
    ''' "1","2" keep Long, so Long; "1.5","2" lose Long, so Double; "1","0" fail Boolean.TryParse,
    ''' which accepts only True/False text, so Long.
    ''' </summary>
    Private Function InferirTipoColumna(ws As Worksheet, colIndex As Integer, rowCount As Integer) As Type
        Dim esLong As Boolean = True, esDouble As Boolean = True,
            esDate As Boolean = True, esBoolean As Boolean = True
        Dim tieneValores As Boolean = False

        For fila = 1 To rowCount - 1
            Dim valorRaw = GetCellValue(ws.Cells(fila, colIndex))
            If valorRaw Is Nothing Then Continue For

            Dim txt = valorRaw.ToString().Trim()
            If txt = "" Then Continue For
            tieneValores = True

            If esLong Then
                Dim tmp As Long
                If Not Long.TryParse(txt, tmp) Then esLong = False
            End If
            If esDouble Then
                Dim tmp As Double
                If Not Double.TryParse(txt, tmp) Then esDouble = False
            End If
            If esDate Then
                Dim tmp As Date
                If Not DateTime.TryParse(txt, tmp) Then esDate = False
            End If
            If esBoolean Then
                Dim tmp As Boolean
                If Not Boolean.TryParse(txt, tmp) Then esBoolean = False
            End If

            If Not esLong AndAlso Not esDouble AndAlso Not esDate AndAlso Not esBoolean Then
                Return GetType(String)
            End If
        Next

        ' A column with no non-blank value becomes String.
        If Not tieneValores Then Return GetType(String)

        If esBoolean Then Return GetType(Boolean)
        If esLong Then Return GetType(Long)
        If esDouble Then Return GetType(Double)
        If esDate Then Return GetType(DateTime)
        Return GetType(String)
    End Function

    ' Convierte el texto de una celda al tipo indicado
    Private Function ConvertirValor(texto As String, tipoDestino As Type) As Object
        ' Any parse failure, including an invalid boolean from StringABooleano, yields DBNull
        ' instead of an exception; numbers and dates are parsed with the current culture.
        Try
            If tipoDestino Is GetType(Long) Then Return Long.Parse(texto)
            If tipoDestino Is GetType(Double) Then Return Double.Parse(texto)
            If tipoDestino Is GetType(Decimal) Then Return Decimal.Parse(texto)
            If tipoDestino Is GetType(Date) Then Return Date.Parse(texto)
            If tipoDestino Is GetType(Boolean) Then Return StringABooleano(texto)
            Return texto
        Catch
            Return DBNull.Value
        End Try
    End Function

    ''' <summary>
    ''' Used for headers: numeric and boolean headers become their text, other kinds fall back to
    ''' the cell's display text, and an empty cell gives "".
    ''' </summary>
    Private Function GetCellText(cell As Cell) As String
        If cell Is Nothing OrElse cell.Value.IsEmpty Then Return ""
        If cell.Value.IsText Then Return cell.Value.TextValue.Trim()
        If cell.Value.IsNumeric Then Return cell.Value.NumericValue.ToString().Trim()
        If cell.Value.IsBoolean Then Return cell.Value.BooleanValue.ToString().Trim()
        Return cell.DisplayText?.Trim()
    End Function

    ''' <summary>
    ''' Values keep their kind except dates, which become dd/MM/yyyy text, so type inference and
    ''' ConvertirValor handle them as strings.
    ''' </summary>
    Private Function GetCellValue(cell As Cell) As Object
        Dim val = cell.Value
        If val.IsEmpty Then
            Return DBNull.Value
        ElseIf val.IsText Then
            Return val.TextValue


        ElseIf val.IsNumeric And Not val.IsDateTime Then
            Return val.NumericValue

        ElseIf val.IsBoolean Then
            Return val.BooleanValue

        ElseIf val.IsDateTime Then
            ' Date values reach this branch because the numeric branch above excludes them.
            Return val.DateTimeValue.ToString("dd/MM/yyyy")
        Else
            Return val.ToString()
        End If
    End Function

    ''' <summary>
    ''' Walks every row and column, finds the ColumnaGrilla whose Dato equals the column name, and
    ''' appends to the row's ErrorValidacion for a value failing its format check or a blank in a
    ''' CampoObligatorio column; columns with no match are not checked, and several failures on one
    ''' row accumulate, each ending in a newline.
    ''' </summary>
    Private Function ValidaFormatoExcel(table As DataTable) As DataTable
        Try
            For Each row As DataRow In table.Rows
                For x = 0 To Linq.Enumerable.Count(row.ItemArray) - 1
                    Dim Columna As String = table.Columns.Item(x).ColumnName
                    Dim ListaActiva As ColumnaGrilla = Nothing
                    For Each ColumnaExcel As ColumnaGrilla In Me.ListaColumnas
                        If ColumnaExcel.Dato = Columna Then
                            ListaActiva = ColumnaExcel
                            Exit For
                        End If
                    Next
                    If Not ListaActiva Is Nothing Then
                        ' A blank value is an error only when the column is mandatory.
                        If Not IsDBNull(row.ItemArray(x)) Then
                            Dim ValorColumna As Object = row.ItemArray(x)
                            Select Case ListaActiva.FormatoEnExcel
                                Case AlbeNor.FormatoColumna.Numero
                                    Try
                                        ' The parsed values are discarded; each Try only tests
                                        ' whether the parse throws.
                                        Dim TempDecimal As Decimal = Decimal.Parse(ValorColumna)
                                    Catch ex As Exception
                                        row.Item("ErrorValidacion") += String.Format("El dato '{0}' de la columna '{1}': {2} El Formato correcto es Número.{3} ", ValorColumna, ListaActiva.Titulo, ex.Message, vbNewLine)
                                    End Try
                                Case AlbeNor.FormatoColumna.Texto
                                    Try
                                        Dim TempString As String = Convert.ToString(ValorColumna)
                                    Catch ex As Exception
                                        row.Item("ErrorValidacion") += String.Format("El dato '{0}' de la columna '{1}': {2} El Formato correcto es Número.{3} ", ValorColumna, ListaActiva.Titulo, ex.Message, vbNewLine)
                                    End Try
                                Case AlbeNor.FormatoColumna.Booleano
                                    Try
                                        ' Booleano values must read as 1, 0, true or false, in any
                                        ' letter case after trimming.
                                        Dim TempBooleano As Boolean = StringABooleano(ValorColumna)
                                    Catch ex As Exception
                                        row.Item("ErrorValidacion") += String.Format("El dato '{0}' de la columna '{1}': El Formato correcto es numeros 0 o 1. {2}", ValorColumna, ListaActiva.Titulo, vbNewLine)
                                    End Try
                                Case AlbeNor.FormatoColumna.Fecha
                                    Try
                                        Dim DateTemp As DateTime = DateTime.Parse(ValorColumna)
                                    Catch ex As Exception
                                        row.Item("ErrorValidacion") += String.Format("El dato '{0}' de la columna '{1}': {2} El Formato correcto es Fecha. {3}", ValorColumna, ListaActiva.Titulo, ex.Message, vbNewLine)
                                    End Try
                            End Select
                        Else
                            If ListaActiva.CampoObligatorio Then
                                row.Item("ErrorValidacion") += String.Format("La columna '{0}': Es Obligatoria, no puede estar vacia.{1}", ListaActiva.Titulo, vbNewLine)
                            End If
                        End If
                    End If
                Next
            Next
        Catch ex As Exception
            ' An unexpected error stops the scan and is shown; the table is still returned with
            ' the messages written so far.
            PeldenixMensaje.Mostrar(ex.Message, "Error de Formato.", MessageBoxButton.OK, MessageBoxImage.Hand)
        End Try
        Return table
    End Function

    ''' <summary>
    ''' Throws instead of returning a default so callers can tell a bad value apart: ConvertirValor
    ''' turns the exception into DBNull and ValidaFormatoExcel into a message. Example: " TRUE "
    ''' trims and lowercases to "true" and gives True; "yes" throws.
    ''' </summary>
    Public Function StringABooleano(ByVal str As String) As Boolean
        If String.IsNullOrWhiteSpace(str) Then
            Throw New Exception("Valor vacío")
        End If

        Dim s As String = str.Trim().ToLower()

        Select Case s
            Case "1", "true"
                Return True
            Case "0", "false"
                Return False
            Case Else
                Throw New Exception("Valor inválido")
        End Select
    End Function


    ''' <summary>
    ''' Raised by Aceptar; the host receives the imported table and the hosted control's values.
    ''' </summary>
    Public Event ConfirmaImportacion(ByVal sender As Object, ByVal e As ImportacionEventArgs)

    Private Sub BtnAceptar_Click(sender As Object, e As RoutedEventArgs)
        Dim valuesControl As IDictionary = Nothing

        ' If the hosted control implements IValues and its validation fails, no event is raised;
        ' with no control, or one without IValues, DatosControl is Nothing.
        If Not IsNothing(Me.Control) Then
            If TypeOf Me.Control Is IValues Then
                Dim IValuesControl As IValues = CType(Me.Control, IValues)
                If IValuesControl.ValidateValues() Then
                    valuesControl = IValuesControl.GetValues()
                Else
                    Exit Sub
                End If
            End If
        End If

        Dim arg As New ImportacionEventArgs() With {
            .DatosControl = valuesControl,
            .ListaDatos = Me.ListaDatos
        }
        RaiseEvent ConfirmaImportacion(Me, arg)
    End Sub

    Private Sub gridListaImportar_PresionaBotonExportar(sender As Object, e As CancelEventArgs)
        ' The grid's own export is cancelled and replaced by one whose sheet is named
        ' NombreTipoObjeto, so the exported file passes the sheet-name check of the import.
        e.Cancel = True
        Dim options = New XlsxExportOptions() With {.SheetName = NombreTipoObjeto}
        gridListaImportar.ExportarExcel($"ArchivoExcell {NombreTipoObjeto}", options)

    End Sub
End Class
