' Shows a client's billing templates in a popup and lets the user settle that client's periods.
' When a template is focused, its grouped periods fill gridPeriodos, and each group has a detail
' grid of individual periods with checkboxes. Checkbox state is stored on the children of the
' first grouped period. CambioBadge turns the selection count into the button label and badge, and
' the liquidate click reads that label back to choose between all periods and the selected ones.
' The API call runs off the UI thread, and on success the popup closes and returns the API result.
Imports System.Windows
Imports AlbeNor
Imports ZalvaBex
Imports MaterialDesignThemes.Wpf
Imports DevExpress.Xpf.Grid

Public Class frmPopUpPlantillaCliente
    ''' <summary>
    ''' The opener sets this before the popup loads; Loaded reads it once, and if it is Nothing the
    ''' client box and the templates grid stay empty.
    ''' </summary>
    Public Property ClienteActual As ClienteFacturable

    ''' <summary>
    ''' These hold the first and last columns gridPeriodos has before CrearGridPeriodosAgrupados
    ''' replaces them, and every detail grid built by CrearGridPeriodos appends them after its own
    ''' columns.
    ''' </summary>
    Dim columnaItem As ColumnaGrilla
    Dim columnaSelec As ColumnaGrilla
    ''' <summary>
    ''' Holds the grouped periods of the focused template; only the Periodos list of its first
    ''' element holds the selection read by the badge and the liquidation.
    ''' </summary>
    Dim clienteActualPeriodos As List(Of PeriodoFacturable)

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' Columns and the ValorTotal sums are set up first, so the grids are configured when data
        ' is assigned below.
        CrearGrillaPlanilla()
        CrearGridPeriodosAgrupados()
        AgregarTotalPlantillaEnGrid()

        If ClienteActual IsNot Nothing Then
            ' The label joins code and name, e.g. client "100" named "Acme" is shown as "100 -
            ' Acme".
            Dim nombreCliente = ClienteActual.Cliente & " - " & ClienteActual.ClienteNombre

            txbCliente.ValordelControl = nombreCliente
            gridPlantillas.Datos = ClienteActual.Plantillas
        End If
    End Sub

    ''' <summary>
    ''' The name column sizes itself to its content, and the value column is fixed at 120 and
    ''' right-aligned.
    ''' </summary>
    Private Sub CrearGrillaPlanilla()
        Dim grilla = New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "PlantillaNombre", .Titulo = "Nombre Plan", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "ValorTotal", .Titulo = "Valor Total", .Ancho = 120, .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right}
        }
        gridPlantillas.Columnas = grilla
    End Sub

    Private Sub CrearGridPeriodosAgrupados()
        Dim grilla = New ListaColumnaGrilla From {
              New ColumnaGrilla With {.Dato = "FechaDesdeNombre", .Titulo = "FechaDesde", .TipoDato = TipoDatoGrilla.FechaHora, .AlineacionHeader = HorizontalAlignment.Left, .AutoAncho = True},
              New ColumnaGrilla With {.Dato = "FechaHastaNombre", .Titulo = "Fecha Hasta", .TipoDato = TipoDatoGrilla.FechaHora, .AlineacionHeader = HorizontalAlignment.Left, .AutoAncho = True},
              New ColumnaGrilla With {.Dato = "PeriodosAgrupados", .Titulo = "Periodos", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
              New ColumnaGrilla With {.Dato = "DiasFacturables", .Titulo = "Dias Facturables", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
              New ColumnaGrilla With {.Dato = "ValorTotal", .Titulo = "Valor Total", .Ancho = 120, .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right}
          }

        ' Nothing is replaced when the grid starts with no columns; then columnaItem and
        ' columnaSelec stay Nothing and no detail grid is attached here.
        If gridPeriodos.Columnas.Count > 0 Then
            ' These must be captured before the assignment below replaces the column list, or the
            ' detail grid could not reuse them.
            columnaItem = gridPeriodos.Columnas._listaInterna.First()
            columnaSelec = gridPeriodos.Columnas._listaInterna.Last

            gridPeriodos.Columnas = grilla
            ' Each grouped row's child collection called "Periodos" feeds the nested detail grid.
            gridPeriodos.GrillaDetalleCampo = "Periodos"
            gridPeriodos.GrillaDetalle = CrearGridPeriodos()
        End If
    End Sub

    Private Function CrearGridPeriodos() As PeldenixGrilla
        Dim grilla As New PeldenixGrilla

        ' The five data columns describe one child period, and the two captured columns come last,
        ' after Total.
        Dim columnas As New ListaColumnaGrilla From {
            New ColumnaGrilla With {
                        .Dato = "PeriodoNombre",
                        .Titulo = "Periodo",
                        .TipoDato = TipoDatoGrilla.Texto,
                        .AlineacionHeader = HorizontalAlignment.Center,
                        .Alineacion = HorizontalAlignment.Left,
                        .AutoAncho = True
                    },
                    New ColumnaGrilla With {
                        .Dato = "DiasFacturables",
                        .Titulo = "Dias Facturados",
                        .TipoDato = TipoDatoGrilla.Numero,
                        .AlineacionHeader = HorizontalAlignment.Center,
                        .Alineacion = HorizontalAlignment.Center,
                        .Ancho = 100
                    },
                    New ColumnaGrilla With {
                        .Dato = "Valor",
                        .Titulo = "Valor Unidad",
                        .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                        .AlineacionHeader = HorizontalAlignment.Center,
                        .Alineacion = HorizontalAlignment.Right,
                        .Ancho = 100
                    },
                    New ColumnaGrilla With {
                        .Dato = "ValorIva",
                        .Titulo = "Valor Impuestos",
                        .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                        .AlineacionHeader = HorizontalAlignment.Center,
                        .Alineacion = HorizontalAlignment.Right,
                        .Ancho = 100
                    },
                    New ColumnaGrilla With {
                        .Dato = "ValorTotal",
                        .Titulo = "Total",
                        .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                        .AlineacionHeader = HorizontalAlignment.Center,
                        .Alineacion = HorizontalAlignment.Right,
                        .Ancho = 80
                    },
                    columnaItem,
                    columnaSelec
                }

        grilla.Columnas = columnas

        Return grilla
    End Function

    Private Sub AgregarTotalPlantillaEnGrid()
        Dim listadoResumen = New List(Of GridSummaryItem)
        ' Sums ValorTotal and shows it under that column as currency with two decimals, e.g. rows
        ' of 1500.5 and 250 show a total of 1750.50.
        Dim itemTotal = New GridSummaryItem With {
            .FieldName = "ValorTotal",
            .SummaryType = DevExpress.Data.SummaryItemType.Sum,
            .DisplayFormat = "{0:c2}",
            .ShowInColumn = "ValorTotal"
        }
        listadoResumen.Add(itemTotal)
        gridPlantillas.AgregarSumasTotalesAgrid(listadoResumen)
        ' The same summary list instance goes to both grids.
        gridPeriodos.AgregarSumasTotalesAgrid(listadoResumen)
    End Sub

    Private Sub gridPlantillas_EnfocaItem(sender As Object, e As EventArgs)
        Dim plantilla = CType(gridPlantillas.ItemSeleccionado, PlantillaFacturable)

        If plantilla IsNot Nothing Then
            ' Resets the previous template's selection and badge before clienteActualPeriodos is
            ' pointed at the new template's periods.
            limpiarPeriodosSeleccionados()
            clienteActualPeriodos = plantilla.Periodos

            gridPeriodos.Datos = clienteActualPeriodos
            ' Expands the master rows right away so the period checkboxes are visible without
            ' clicking.
            gridPeriodos.ExpandirAutomaticamenteMasterDetail()
            txbPlantilla.ValordelControl = plantilla.PlantillaNombre
        End If
    End Sub

    Private Sub limpiarPeriodosSeleccionados()
        If clienteActualPeriodos IsNot Nothing AndAlso clienteActualPeriodos.Count > 0 Then

            Dim primerPeriodoCliente = clienteActualPeriodos.First

            ' Only the first grouped period's children are cleared, because that is where
            ' CheckBox_Checked_UnCheked stores selection.
            primerPeriodoCliente.Periodos.ForEach(Sub(s)
                                                      s.Seleccionado = False
                                                  End Sub)

            CambioBadge(primerPeriodoCliente)

            ' Rebuilds the detail grid and clears the data, so the detail rows are created again
            ' when the caller assigns the new periods.
            gridPeriodos.GrillaDetalleCampo = "Periodos"
            gridPeriodos.GrillaDetalle = CrearGridPeriodos()
            gridPeriodos.Datos = Nothing
        End If
    End Sub

    Private Sub Button_Click(sender As Object, e As RoutedEventArgs)
        ' The clicked button's Tag carries the period of its row, which is passed on to the
        ' products popup.
        Dim periodoFacturable As PeriodoFacturable = sender.tag

        Dim popFacturar = New frmPopUpProductosPeriodo With {
            .PeriodoActual = periodoFacturable
        }

        PeldenixVentana.Mostrar(popFacturar, "", Me, 300, 700)
    End Sub

    Private Sub CheckBox_Checked_UnCheked(sender As Object, e As RoutedEventArgs)

        If clienteActualPeriodos.Count > 0 Then

            Dim periodo As PeriodoFacturable = sender.tag
            Dim selec As Boolean = sender.IsChecked
            Dim primerPeriodoCliente As PeriodoFacturable = clienteActualPeriodos.First

            ' Matches by PeriodoNombre, so every child with that name gets the checkbox state, not
            ' only the row that was clicked.
            For Each p In primerPeriodoCliente.Periodos.Where(Function(f) f.PeriodoNombre = periodo.PeriodoNombre)
                p.Seleccionado = selec
            Next

            CambioBadge(primerPeriodoCliente)
        End If
    End Sub

    Private Sub CambioBadge(periodosCliente As PeriodoFacturable)
        Dim periodosSeleccionados = periodosCliente.Periodos.Where(Function(f) f.Seleccionado).Count

        If periodosSeleccionados > 0 Then
            lbLiquidar.Content = "Liquidar"
            countLiquidar.Badge = periodosSeleccionados
        Else
            lbLiquidar.Content = "Liquidar Todos"
            countLiquidar.Badge = Nothing
        End If
    End Sub

    Private Sub BtnLiquidar_Click(sender As Object, e As RoutedEventArgs)

        If clienteActualPeriodos IsNot Nothing AndAlso clienteActualPeriodos.Count > 0 Then

            Dim primerPeriodoCliente As PeriodoFacturable = clienteActualPeriodos.First
            Dim listaSeleccionados = primerPeriodoCliente.Periodos.Where(Function(c) c.Seleccionado).ToList

            ' The label text set by CambioBadge is the mode flag here, so both places must use the
            ' same exact strings.
            If lbLiquidar.Content = "Liquidar Todos" Then
                If PeldenixMensaje.Mostrar($"¿Está seguro que quiere liquidar TODOS los periodos del cliente {primerPeriodoCliente.Cliente} - {primerPeriodoCliente.ClienteNombre}, Pantilla {primerPeriodoCliente.PlantillaNombre}?", "Confirmación de Proceso", MessageBoxButton.OKCancel, MessageBoxImage.Question) = MessageBoxResult.OK Then
                    ' In this mode every child period of the first group is sent, including
                    ' unchecked ones.
                    LiquidarPeriodos(primerPeriodoCliente.Periodos)
                End If
            Else
                If PeldenixMensaje.Mostrar($"¿Está seguro que quiere liquidar los periodos SELECCIONADOS del cliente {primerPeriodoCliente.Cliente} - {primerPeriodoCliente.ClienteNombre}, Pantilla {primerPeriodoCliente.PlantillaNombre}?", "Confirmación de Proceso", MessageBoxButton.OKCancel, MessageBoxImage.Question) = MessageBoxResult.OK Then
                    LiquidarPeriodos(listaSeleccionados)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' This is Async Sub because it runs from click handlers; the loading overlay stays up until
    ''' the API call returns.
    ''' </summary>
    Private Async Sub LiquidarPeriodos(listadoPeriodos As List(Of PeriodoFacturable))
        PeldenixCargando.SetCargando(Me, "Liquidando Periodos...")
        ' The API call runs on a worker thread so the UI and loading overlay keep responding, and
        ' the result is awaited back on the UI context.
        Dim resultado = Await Task.Run(Function()
                                           Return ApiFacturacion.FacturarLiquidacionPeriodos(listadoPeriodos)
                                       End Function)
        PeldenixCargando.RemoveCargando(Me)

        If resultado.Resultado = VelraRo.ApiEstado.OK Then
            PeldenixMensaje.Mostrar("Periodos del cliente facturados correctamente", "OK")
            ' Closing with the result lets the opener react to a successful liquidation; on error
            ' the popup stays open and shows the detail text.
            PeldenixVentana.Cerrar(resultado, Me)
        Else
            PeldenixMensaje.Mostrar(resultado.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        ' Closing with Nothing tells the caller that no liquidation happened, unlike the result
        ' passed on success.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub


End Class
