' Drives a WPF report screen that queries accumulated receivable or payable balances from the
' accounting API, grouped either by third party or by account, and shows them in a grid. The menu
' tag's Parametro decides three things: the account type ("C" or "P"), the API endpoint, and the
' key columns. On first load the screen fills the office, account and third-party pickers in
' sequence, adds the grid totals and the overdue row style, and registers for refresh events.
' Consultar validates the filters, calls the API off the UI thread, rebuilds the columns to match
' the chosen balance mode, binds the rows, then reapplies the overdue filter and the total label.
' The Loaded handler sets cargoForm last, and that flag gates both re-initialisation and
' filtering.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports DevExpress.Xpf.Grid
Imports VelraRo
Imports ElreNor
Imports BelneLio
Imports AlbeNor

Partial Public Class frmCuentaCPAcumulada
    Implements IObserver

    ''' <summary>
    ''' On load this flag decides whether txbOficina is editable, which is read-only exactly when it
    ''' is False; the default True leaves the office field editable.
    ''' </summary>
    <PermisoSistema(2280)>
    Private ModificarOficina As Boolean = True

    ''' <summary>
    ''' Read from the control's tag on first load. Its Parametro is compared against four literal
    ''' strings ("terceros,cobrar", "terceros,pagar", "cuentas,cobrar", "cuentas,pagar") to pick the
    ''' account type, the endpoint and the column layout, so it must be set before CargarCuentas or
    ''' any query runs.
    ''' </summary>
    Private menuActual As PeldenixMenu

    ''' <summary>
    ''' Becomes True only at the very end of the first Loaded run. Until then FiltrarLista does
    ''' nothing, and after that a repeated Loaded event skips all initialisation.
    ''' </summary>
    Dim cargoForm As Boolean

    ''' <summary>
    ''' Filled by CargarCuentas. The SaleControl handlers call Min and Max on it only when it holds
    ''' at least one account.
    ''' </summary>
    Dim listaCuentas As List(Of PlanDeCuentas)
    ''' <summary>
    ''' Holds the rows of the last successful query; Calcular sums its Saldo field for the footer
    ''' label, and Limpiar replaces it with an empty list.
    ''' </summary>
    Dim ListaSaldos As New List(Of SaldosDetalles)

    ''' <summary>
    ''' Loads the four button icons as relative pack URIs from the AlbeNor assembly's embedded
    ''' resources; a missing resource path would surface when WPF decodes the image.
    ''' </summary>
    Private Sub CargarImagenesBotones()
        imgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        imgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        imgBtnConsultar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Adds one conditional format, applied to whole rows, so any row whose DiasMora is greater
    ''' than zero is shown bold on a light coral background; rows with zero or negative DiasMora
    ''' keep the default style. Called once on load, so it survives later column rebuilds.
    ''' </summary>
    Sub CrearCondicionesGrilla()
        gridSaldos.FormatoCondiciones.Add(New FormatCondition() With {.ApplyToRow = True,
                                              .FieldName = "DiasMora",
                                              .Value1 = 0,
                                              .ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.Greater,
                                              .Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format() With {
                    .FontWeight = FontWeights.Bold,
                    .Background = Brushes.LightCoral
                }})
    End Sub

    ''' <summary>
    ''' Checked handler for the any-date option: unchecks the other two balance-date options and
    ''' swaps the month picker for the date box, so exactly one of the two inputs is visible.
    ''' </summary>
    Private Sub ChbCualquierFecha_Checked(sender As Object, e As RoutedEventArgs)
        rbnSaldoActual.IsChecked = False
        rbnAunCorte.IsChecked = False
        cbxMesCorte.Visibility = Visibility.Hidden
        txbFecha.Visibility = Visibility.Visible
    End Sub
    ''' <summary>
    ''' Checked handler for the cut-off-month option: shows the month picker, clears any earlier
    ''' validation mark on it, and hides the date box.
    ''' </summary>
    Private Sub ChbAunCorte_Checked(sender As Object, e As RoutedEventArgs)
        rbnSaldoActual.IsChecked = False
        rbnCualquierFecha.IsChecked = False
        cbxMesCorte.Visibility = Visibility.Visible
        cbxMesCorte.TieneErrorControl = False
        txbFecha.Visibility = Visibility.Hidden
    End Sub
    ''' <summary>
    ''' Checked handler for the current-balance option: hides both the month picker and the date box
    ''' and clears the date box's error mark, since neither input is needed in this mode.
    ''' </summary>
    Private Sub ChbSaldoActual_Checked(sender As Object, e As RoutedEventArgs)
        rbnCualquierFecha.IsChecked = False
        rbnAunCorte.IsChecked = False
        cbxMesCorte.Visibility = Visibility.Hidden
        txbFecha.TieneErrorControl = False
        txbFecha.Visibility = Visibility.Hidden
    End Sub

    ''' <summary>
    ''' Rebuilds the grid's column set from scratch on each successful query: first the key columns
    ''' for the report type, then balance columns chosen by the pair of modes (single balance vs.
    ''' month by month, and current / cut-off month / any date). The new list replaces the old one
    ''' as a whole, so columns from an earlier query never linger. If Parametro matches none of the
    ''' four strings, only balance columns are added.
    ''' </summary>
    Private Sub CrearColumnasGrilla()
        Dim listaColumnas As New ListaColumnaGrilla
        ' Third-party reports key on Tercero (numeric, no decimals) and NombreTer; account reports
        ' key on Cuenta and NomCuenta. Both add DiasMora, which the row format and the overdue
        ' filter read.
        If menuActual.Parametro = "terceros,cobrar" Or menuActual.Parametro = "terceros,pagar" Then
            listaColumnas.Add(New ColumnaGrilla With {.Dato = "Tercero",
                                                      .Titulo = "Tercero",
                                                      .TipoDato = TipoDatoGrilla.Numero,
                                                      .FormatoDato = "N0",
                                                      .AlineacionHeader = HorizontalAlignment.Center,
                                                      .Alineacion = HorizontalAlignment.Right})
            listaColumnas.Add(New ColumnaGrilla With {.Dato = "NombreTer",
                                                      .Titulo = "Nombre Tercero",
                                                      .TipoDato = TipoDatoGrilla.Texto,
                                                      .AlineacionHeader = HorizontalAlignment.Center,
                                                      .Alineacion = HorizontalAlignment.Left,
                                                      .AutoAncho = True,
                                                      .AnchoMinimo = 250})
            listaColumnas.Add(New ColumnaGrilla With {.Dato = "DiasMora",
                                                      .Titulo = "Días de Mora",
                                                      .TipoDato = TipoDatoGrilla.Texto,
                                                      .AlineacionHeader = HorizontalAlignment.Center,
                                                      .Alineacion = HorizontalAlignment.Center})
        ElseIf menuActual.Parametro = "cuentas,cobrar" Or menuActual.Parametro = "cuentas,pagar" Then
            ' Account-grouped layout; Cuenta is treated as text, so codes keep their own
            ' formatting instead of being shown as numbers.
            listaColumnas.Add(New ColumnaGrilla With {.Dato = "Cuenta",
                                                      .Titulo = "Cuenta",
                                                      .TipoDato = TipoDatoGrilla.Texto,
                                                      .AlineacionHeader = HorizontalAlignment.Center,
                                                      .Alineacion = HorizontalAlignment.Right})
            listaColumnas.Add(New ColumnaGrilla With {.Dato = "NomCuenta",
                                                      .Titulo = "Nombre Cuenta",
                                                      .TipoDato = TipoDatoGrilla.Texto,
                                                      .AlineacionHeader = HorizontalAlignment.Center,
                                                      .Alineacion = HorizontalAlignment.Left,
                                                      .AutoAncho = True,
                                                      .AnchoMinimo = 250})
            listaColumnas.Add(New ColumnaGrilla With {.Dato = "DiasMora",
                                                      .Titulo = "Días de Mora",
                                                      .TipoDato = TipoDatoGrilla.Texto,
                                                      .AlineacionHeader = HorizontalAlignment.Center,
                                                      .Alineacion = HorizontalAlignment.Center})
        End If
        ' Single-balance mode: every branch here binds one column to the Saldo field and changes
        ' only its header text.
        If rbnMostrarSaldo.IsChecked Then
            If rbnSaldoActual.IsChecked Then
                ' Current-balance header is built as "31/12/" followed by the working date's year,
                ' so the single column is labelled as the year-end of the working year.
                listaColumnas.Add(New ColumnaGrilla With {.Dato = "Saldo",
                                                          .Titulo = "31/12/" & Parametros.FechaTrabajo.Year.ToString,
                                                          .TipoDato = TipoDatoGrilla.Moneda,
                                                          .AlineacionHeader = HorizontalAlignment.Center,
                                                          .Alineacion = HorizontalAlignment.Right})
            End If
            ' Cut-off mode headers depend on the selected month code: 0 gives "Saldo Inicial", 13
            ' gives the year-end date text, and any other code uses that code's name from
            ' ListaMesesContables.
            If rbnAunCorte.IsChecked Then
                ' Looks up the display name of the selected code before branching; only the final
                ' Else branch uses it. ToList(0) requires that the selected code exists in
                ' ListaMesesContables.
                Dim NombreMescontable = (From a As CodigoNombreTipo In Parametros.ListaMesesContables
                                         Where a.Codigo = cbxMesCorte.ValordelControl).ToList(0).Nombre
                If cbxMesCorte.ValordelControl = 0 Then
                    listaColumnas.Add(New ColumnaGrilla With {.Dato = "Saldo",
                                                              .Titulo = "Saldo Inicial",
                                                              .TipoDato = TipoDatoGrilla.Moneda,
                                                              .AlineacionHeader = HorizontalAlignment.Center,
                                                              .Alineacion = HorizontalAlignment.Right})
                ElseIf cbxMesCorte.ValordelControl = 13 Then
                    listaColumnas.Add(New ColumnaGrilla With {.Dato = "Saldo",
                                                              .Titulo = "31/12/" & Parametros.FechaTrabajo.Year.ToString,
                                                              .TipoDato = TipoDatoGrilla.Moneda,
                                                              .AlineacionHeader = HorizontalAlignment.Center,
                                                              .Alineacion = HorizontalAlignment.Right})
                Else
                    listaColumnas.Add(New ColumnaGrilla With {.Dato = "Saldo",
                                                              .Titulo = NombreMescontable.ToString,
                                                              .TipoDato = TipoDatoGrilla.Moneda,
                                                              .AlineacionHeader = HorizontalAlignment.Center,
                                                              .Alineacion = HorizontalAlignment.Right})
                End If
            End If
            If rbnCualquierFecha.IsChecked Then
                If Not String.IsNullOrWhiteSpace(txbFecha.ValordelControl) Then
                    ' The typed text is parsed with CDate under the current culture, and the
                    ' header shows it back as a short date, so the header always uses the same
                    ' display format whatever the user typed.
                    Dim Fecha = CDate(txbFecha.ValordelControl)
                    listaColumnas.Add(New ColumnaGrilla With {.Dato = "Saldo",
                                                              .Titulo = Fecha.ToShortDateString,
                                                              .TipoDato = TipoDatoGrilla.Moneda,
                                                              .AlineacionHeader = HorizontalAlignment.Center,
                                                              .Alineacion = HorizontalAlignment.Right})
                End If
            End If
        End If

        ' Month-by-month mode binds one column per month field (SaldoIni, mes01..mes12) or Saldo,
        ' matching the field names the API returns for that mode.
        If rbnSaldoMesaMes.IsChecked Then
            If rbnSaldoActual.IsChecked Then
                ' With the current balance the full year is shown: opening balance, January to
                ' November by name, then the mes12 column.
                listaColumnas.Add(New ColumnaGrilla With {.Dato = "SaldoIni",
                                                          .Titulo = "Saldo Inicial",
                                                          .TipoDato = TipoDatoGrilla.Moneda,
                                                          .AlineacionHeader = HorizontalAlignment.Center,
                                                          .Alineacion = HorizontalAlignment.Right})
                listaColumnas.Add(New ColumnaGrilla With {.Dato = "mes01",
                                                          .Titulo = "Enero",
                                                          .TipoDato = TipoDatoGrilla.Moneda,
                                                          .AlineacionHeader = HorizontalAlignment.Center,
                                                          .Alineacion = HorizontalAlignment.Right})
                listaColumnas.Add(New ColumnaGrilla With {.Dato = "mes02",
                                                          .Titulo = "Febrero",
                                                          .TipoDato = TipoDatoGrilla.Moneda,
                                                          .AlineacionHeader = HorizontalAlignment.Center,
                                                          .Alineacion = HorizontalAlignment.Right})
                listaColumnas.Add(New ColumnaGrilla With {.Dato = "mes03",
                                                          .Titulo = "Marzo",
                                                          .TipoDato = TipoDatoGrilla.Moneda,
                                                          .AlineacionHeader = HorizontalAlignment.Center,
                                                          .Alineacion = HorizontalAlignment.Right})
                listaColumnas.Add(New ColumnaGrilla With {.Dato = "mes04",
                                                          .Titulo = "Abril",
                                                          .TipoDato = TipoDatoGrilla.Moneda,
                                                          .AlineacionHeader = HorizontalAlignment.Center,
                                                          .Alineacion = HorizontalAlignment.Right})
                listaColumnas.Add(New ColumnaGrilla With {.Dato = "mes05",
                                                          .Titulo = "Mayo",
                                                          .TipoDato = TipoDatoGrilla.Moneda,
                                                          .AlineacionHeader = HorizontalAlignment.Center,
                                                          .Alineacion = HorizontalAlignment.Right})
                listaColumnas.Add(New ColumnaGrilla With {.Dato = "mes06",
                                                          .Titulo = "Junio",
                                                          .TipoDato = TipoDatoGrilla.Moneda,
                                                          .AlineacionHeader = HorizontalAlignment.Center,
                                                          .Alineacion = HorizontalAlignment.Right})
                listaColumnas.Add(New ColumnaGrilla With {.Dato = "mes07",
                                                          .Titulo = "Julio",
                                                          .TipoDato = TipoDatoGrilla.Moneda,
                                                          .AlineacionHeader = HorizontalAlignment.Center,
                                                          .Alineacion = HorizontalAlignment.Right})
                listaColumnas.Add(New ColumnaGrilla With {.Dato = "mes08",
                                                          .Titulo = "Agosto",
                                                          .TipoDato = TipoDatoGrilla.Moneda,
                                                          .AlineacionHeader = HorizontalAlignment.Center,
                                                          .Alineacion = HorizontalAlignment.Right})
                listaColumnas.Add(New ColumnaGrilla With {.Dato = "mes09",
                                                          .Titulo = "Septiembre",
                                                          .TipoDato = TipoDatoGrilla.Moneda,
                                                          .AlineacionHeader = HorizontalAlignment.Center,
                                                          .Alineacion = HorizontalAlignment.Right})
                listaColumnas.Add(New ColumnaGrilla With {.Dato = "mes10",
                                                          .Titulo = "Octubre",
                                                          .TipoDato = TipoDatoGrilla.Moneda,
                                                          .AlineacionHeader = HorizontalAlignment.Center,
                                                          .Alineacion = HorizontalAlignment.Right})
                listaColumnas.Add(New ColumnaGrilla With {.Dato = "mes11",
                                                          .Titulo = "Noviembre",
                                                          .TipoDato = TipoDatoGrilla.Moneda,
                                                          .AlineacionHeader = HorizontalAlignment.Center,
                                                          .Alineacion = HorizontalAlignment.Right})
                ' The December column carries the year-end title ("31/12/" plus the working year)
                ' rather than a month name, matching the single-balance current header.
                listaColumnas.Add(New ColumnaGrilla With {.Dato = "mes12",
                                                          .Titulo = "31/12/" & Parametros.FechaTrabajo.Year.ToString,
                                                          .TipoDato = TipoDatoGrilla.Moneda,
                                                          .AlineacionHeader = HorizontalAlignment.Center,
                                                          .Alineacion = HorizontalAlignment.Right})
            End If
            ' Cut-off month by month: one column per month code from 0 up to the selected code,
            ' inclusive.
            If rbnAunCorte.IsChecked Then
                If Not IsNothing(cbxMesCorte.ValordelControl) Then
                    ' The loop bound is the selected code. For code 3 it yields four columns:
                    ' SaldoIni, then mes01, mes02 and mes03, titled with the names of codes 1 to
                    ' 3. For code 13 it yields SaldoIni, mes01..mes12, and a final Saldo column
                    ' titled with the year-end date.
                    Dim Max As Integer = cbxMesCorte.ValordelControl
                    For i = 0 To Max
                        Dim NombreMescontable = (From a As CodigoNombreTipo In Parametros.ListaMesesContables
                                                 Where a.Codigo = i).ToList(0).Nombre
                        If i = 0 Then
                            listaColumnas.Add(New ColumnaGrilla With {.Dato = "SaldoIni",
                                                                      .Titulo = "Saldo Inicial",
                                                                      .TipoDato = TipoDatoGrilla.Moneda,
                                                                      .AlineacionHeader = HorizontalAlignment.Center,
                                                                      .Alineacion = HorizontalAlignment.Right})
                        ElseIf i = 13 Then
                            listaColumnas.Add(New ColumnaGrilla With {.Dato = "Saldo",
                                                                      .Titulo = "31/12/" & Parametros.FechaTrabajo.Year.ToString,
                                                                      .TipoDato = TipoDatoGrilla.Moneda,
                                                                      .AlineacionHeader = HorizontalAlignment.Center,
                                                                      .Alineacion = HorizontalAlignment.Right})
                        Else
                            ' Format$(i, "00") pads the index to two digits, so i = 3 binds to
                            ' "mes03"; this must match the API's field names and the summary items
                            ' added on load.
                            listaColumnas.Add(New ColumnaGrilla With {.Dato = "mes" & Format$(i, "00"),
                                                                      .Titulo = NombreMescontable,
                                                                      .TipoDato = TipoDatoGrilla.Moneda,
                                                                      .AlineacionHeader = HorizontalAlignment.Center,
                                                                      .Alineacion = HorizontalAlignment.Right})
                        End If
                    Next
                End If
            End If
            ' Any-date month by month: columns run from the opening balance through the month of
            ' the chosen date, and the last one shows the balance at that exact date.
            If rbnCualquierFecha.IsChecked Then
                If Not String.IsNullOrWhiteSpace(txbFecha.ValordelControl) Then
                    Dim Fecha = CDate(txbFecha.ValordelControl)
                    ' For a date in April, max is 4, which gives SaldoIni, mes01, mes02, mes03,
                    ' and then a Saldo column titled with the date itself in place of mes04,
                    ' because the figure is the balance on that day and not at month end.
                    Dim max = Fecha.Month
                    For i = 0 To max
                        Dim NombreMescontable = (From a As CodigoNombreTipo In Parametros.ListaMesesContables
                                                 Where a.Codigo = i).ToList(0).Nombre
                        If i = 0 Then
                            listaColumnas.Add(New ColumnaGrilla With {.Dato = "SaldoIni",
                                                                      .Titulo = "Saldo Inicial",
                                                                      .TipoDato = TipoDatoGrilla.Moneda,
                                                                      .AlineacionHeader = HorizontalAlignment.Center,
                                                                      .Alineacion = HorizontalAlignment.Right})
                        ElseIf i = 13 Then
                            listaColumnas.Add(New ColumnaGrilla With {.Dato = "Saldo",
                                                                      .Titulo = "31/12/" & Parametros.FechaTrabajo.Year.ToString,
                                                                      .TipoDato = TipoDatoGrilla.Moneda,
                                                                      .AlineacionHeader = HorizontalAlignment.Center,
                                                                      .Alineacion = HorizontalAlignment.Right})
                        ElseIf i = Fecha.Month Then
                            listaColumnas.Add(New ColumnaGrilla With {.Dato = "Saldo",
                                                                      .Titulo = Fecha.ToShortDateString,
                                                                      .TipoDato = TipoDatoGrilla.Moneda,
                                                                      .AlineacionHeader = HorizontalAlignment.Center,
                                                                      .Alineacion = HorizontalAlignment.Right})
                        Else
                            ' Months before the chosen date's month use the stored month fields
                            ' and their names from ListaMesesContables.
                            listaColumnas.Add(New ColumnaGrilla With {.Dato = "mes" & Format$(i, "00"),
                                                                      .Titulo = NombreMescontable,
                                                                      .TipoDato = TipoDatoGrilla.Moneda,
                                                                      .AlineacionHeader = HorizontalAlignment.Center,
                                                                      .Alineacion = HorizontalAlignment.Right})
                        End If
                    Next
                End If
            End If
        End If

        ' Assigning a new list replaces the grid's columns in one step; the data source is bound
        ' afterwards by Consultar.
        gridSaldos.Columnas = listaColumnas
    End Sub

    ''' <summary>
    ''' Registers a Sum total for every balance field any layout can produce (SaldoIni,
    ''' mes01..mes12, Saldo), each shown under the column with the same field name. It runs once on
    ''' load, so the same summary set serves every later column layout. "{0:c2}" formats each sum as
    ''' currency with two decimals in the current culture.
    ''' </summary>
    Private Sub AgregarFilaTotales()
        Dim gridTotal1 As New GridSummaryItem() With {.FieldName = "SaldoIni", .SummaryType = DevExpress.Data.SummaryItemType.Sum, .DisplayFormat = "{0:c2}", .ShowInColumn = "SaldoIni"}
        Dim Gridmes01 As New GridSummaryItem() With {.FieldName = "mes01", .SummaryType = DevExpress.Data.SummaryItemType.Sum, .DisplayFormat = "{0:c2}", .ShowInColumn = "mes01"}
        Dim Gridmes02 As New GridSummaryItem() With {.FieldName = "mes02", .SummaryType = DevExpress.Data.SummaryItemType.Sum, .DisplayFormat = "{0:c2}", .ShowInColumn = "mes02"}
        Dim gridTotal3 As New GridSummaryItem() With {.FieldName = "mes03", .SummaryType = DevExpress.Data.SummaryItemType.Sum, .DisplayFormat = "{0:c2}", .ShowInColumn = "mes03"}
        Dim Gridmes04 As New GridSummaryItem() With {.FieldName = "mes04", .SummaryType = DevExpress.Data.SummaryItemType.Sum, .DisplayFormat = "{0:c2}", .ShowInColumn = "mes04"}
        Dim Gridmes05 As New GridSummaryItem() With {.FieldName = "mes05", .SummaryType = DevExpress.Data.SummaryItemType.Sum, .DisplayFormat = "{0:c2}", .ShowInColumn = "mes05"}
        Dim Gridmes06 As New GridSummaryItem() With {.FieldName = "mes06", .SummaryType = DevExpress.Data.SummaryItemType.Sum, .DisplayFormat = "{0:c2}", .ShowInColumn = "mes06"}
        Dim Gridmes07 As New GridSummaryItem() With {.FieldName = "mes07", .SummaryType = DevExpress.Data.SummaryItemType.Sum, .DisplayFormat = "{0:c2}", .ShowInColumn = "mes07"}
        Dim Gridmes08 As New GridSummaryItem() With {.FieldName = "mes08", .SummaryType = DevExpress.Data.SummaryItemType.Sum, .DisplayFormat = "{0:c2}", .ShowInColumn = "mes08"}
        Dim Gridmes09 As New GridSummaryItem() With {.FieldName = "mes09", .SummaryType = DevExpress.Data.SummaryItemType.Sum, .DisplayFormat = "{0:c2}", .ShowInColumn = "mes09"}
        Dim Gridmes10 As New GridSummaryItem() With {.FieldName = "mes10", .SummaryType = DevExpress.Data.SummaryItemType.Sum, .DisplayFormat = "{0:c2}", .ShowInColumn = "mes10"}
        Dim Gridmes11 As New GridSummaryItem() With {.FieldName = "mes11", .SummaryType = DevExpress.Data.SummaryItemType.Sum, .DisplayFormat = "{0:c2}", .ShowInColumn = "mes11"}
        Dim Gridmes12 As New GridSummaryItem() With {.FieldName = "mes12", .SummaryType = DevExpress.Data.SummaryItemType.Sum, .DisplayFormat = "{0:c2}", .ShowInColumn = "mes12"}
        Dim gridTotal As New GridSummaryItem() With {.FieldName = "Saldo", .SummaryType = DevExpress.Data.SummaryItemType.Sum, .DisplayFormat = "{0:c2}", .ShowInColumn = "Saldo"}
        Dim gridCantidadFc As New GridSummaryItem() With {.FieldName = "Total", .ShowInColumn = "NombreTer"}
        ' Forces the header row to be visible so the footer totals line up under labelled columns.
        gridSaldos.grid.View.ShowColumnHeaders = True
        gridSaldos.grid.TotalSummary.Add(gridTotal1)
        gridSaldos.grid.TotalSummary.Add(Gridmes01)
        gridSaldos.grid.TotalSummary.Add(Gridmes02)
        gridSaldos.grid.TotalSummary.Add(gridTotal3)
        gridSaldos.grid.TotalSummary.Add(Gridmes04)
        gridSaldos.grid.TotalSummary.Add(Gridmes05)
        gridSaldos.grid.TotalSummary.Add(Gridmes06)
        gridSaldos.grid.TotalSummary.Add(Gridmes07)
        gridSaldos.grid.TotalSummary.Add(Gridmes08)
        gridSaldos.grid.TotalSummary.Add(Gridmes09)
        gridSaldos.grid.TotalSummary.Add(Gridmes10)
        gridSaldos.grid.TotalSummary.Add(Gridmes11)
        gridSaldos.grid.TotalSummary.Add(Gridmes12)
        gridSaldos.grid.TotalSummary.Add(gridTotal)
        ' Turns on the footer row that displays the registered total summaries.
        gridSaldos.grid.View.ShowTotalSummary = True
    End Sub

    ''' <summary>
    ''' Resets the screen through Limpiar; see that method for the full list of defaults restored.
    ''' </summary>
    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    Private Sub BtnInforme_Click(sender As Object, e As RoutedEventArgs)

    End Sub

    ''' <summary>
    ''' Closes this screen through the shared window helper, passing no result.
    ''' </summary>
    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Recomputes the footer label from ListaSaldos by summing Saldo only. An empty list gives 0,
    ''' and the "#,##0.00" format shows a sum of 1234.5 as "1,234.50", with separators from the
    ''' current culture.
    ''' </summary>
    Private Sub Calcular()
        Dim TotalSaldo As Decimal = 0
        If ListaSaldos.Count > 0 Then
            TotalSaldo = ListaSaldos.Sum(Function(a) a.Saldo)
        End If
        lbTotalSaldos.Text = TotalSaldo.ToString("#,##0.00")
    End Sub

    ''' <summary>
    ''' On leaving an empty "from account" box, fills it with the lowest account code loaded, so an
    ''' untouched lower bound covers the whole plan.
    ''' </summary>
    Private Sub TxbCuentaDesde_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbCuentaDesde.ValordelControl) AndAlso listaCuentas IsNot Nothing AndAlso listaCuentas.Count > 0 Then
            txbCuentaDesde.ValordelControl = listaCuentas.Min(Function(c) c.Codigo)
        End If
    End Sub

    ''' <summary>
    ''' On leaving an empty "to account" box, fills it with the highest account code loaded,
    ''' mirroring the lower bound.
    ''' </summary>
    Private Sub TxbCuentaHasta_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbCuentaHasta.ValordelControl) AndAlso listaCuentas IsNot Nothing AndAlso listaCuentas.Count > 0 Then
            txbCuentaHasta.ValordelControl = listaCuentas.Max(Function(c) c.Codigo)
        End If
    End Sub


    ''' <summary>
    ''' Returns the form to its defaults and empties the grid, its columns and the total. Checking
    ''' rbnSaldoActual raises its Checked handler only if it was not already checked. The office is
    ''' set to the entry office here, as on load.
    ''' </summary>
    Private Sub Limpiar()
        ListaSaldos = New List(Of SaldosDetalles)
        rbnSaldoActual.IsChecked = True
        txbCuentaDesde.ValordelControl = ""
        txbCuentaHasta.ValordelControl = ""
        txbNitDesde.ValordelControl = ""
        txbNitHasta.ValordelControl = ""
        rbnMostrarSaldo.IsChecked = True
        txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
        gridSaldos.Datos = Nothing
        gridSaldos.Columnas = New ListaColumnaGrilla
        lbTotalSaldos.Text = "$0.00"
        txbCuentaDesde.Enfocar()
    End Sub

    ''' <summary>
    ''' Reapplies the overdue filter whenever either selectable indicator changes.
    ''' </summary>
    Private Sub PeldenixIndicadorSeleccionable_CambiaSeleccion(sender As Object, e As EventArgs)
        FiltrarLista()
    End Sub

    ''' <summary>
    ''' Builds a grid filter expression from the two indicators. Overdue alone gives "([DiasMora]
    ''' &gt; 0)", not-overdue alone gives "([DiasMora] &lt;= 0)", and both are joined with OR, which
    ''' matches every row. When neither is selected, "(False)" hides every row rather than clearing
    ''' the filter.
    ''' </summary>
    Private Sub FiltrarLista()
        ' Skipped until the first load finishes, so indicator events raised while the screen is
        ' being built do not touch the grid.
        If cargoForm Then
            Dim condicion As String = ""
            If chbVencidas.Seleccionado Then
                If Not String.IsNullOrWhiteSpace(condicion) Then
                    condicion = condicion & " OR "
                End If
                condicion = condicion & "([DiasMora] > 0)"
            End If
            If chbNoVencidas.Seleccionado Then
                If Not String.IsNullOrWhiteSpace(condicion) Then
                    condicion = condicion & " OR "
                End If
                condicion = condicion & "([DiasMora] <= 0)"
            End If
            If String.IsNullOrWhiteSpace(condicion) Then
                condicion = "(False)"
            End If
            ' Setting FilterString replaces any earlier filter, and it applies to whatever rows
            ' are currently bound.
            gridSaldos.grid.FilterString = condicion.Trim
        End If
    End Sub

    ''' <summary>
    ''' Enter in the last filter box moves focus to the query button through the async focus helper,
    ''' so a second Enter runs the query.
    ''' </summary>
    Private Sub TxbNitHasta_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            Helpers.EnfocarControlAsync(btnConsultar)
        End If
    End Sub

    ''' <summary>
    ''' Leaving "to third party" empty while "from" is set copies the lower value, turning the range
    ''' into a single third party.
    ''' </summary>
    Private Sub TxbNitHasta_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbNitHasta.ValordelControl) And Not String.IsNullOrWhiteSpace(txbNitDesde.ValordelControl) Then
            txbNitHasta.ValordelControl = txbNitDesde.ValordelControl
        End If
    End Sub

    ''' <summary>
    ''' Loads the account plan filtered by account type: "C" for either receivable menu, "P" for
    ''' either payable menu, and an empty string otherwise. The API call runs on a worker thread,
    ''' and the result comes back to the UI context before controls are touched. It returns True
    ''' whatever the outcome, and errors are reported only through a message box.
    ''' </summary>
    Private Async Function CargarCuentas() As Task(Of Boolean)
        Dim TipoCuentas = ""
        If menuActual.Parametro = "terceros,cobrar" Or menuActual.Parametro = "cuentas,cobrar" Then
            TipoCuentas = "C"
        ElseIf menuActual.Parametro = "terceros,pagar" Or menuActual.Parametro = "cuentas,pagar" Then
            TipoCuentas = "P"
        End If
        Dim responseCta = Await Task.Run(Function() ApiContabilidad.GetPlanDeCuentas(Nothing, Nothing, Nothing, TipoCuentas, True, Nothing, 0, Nothing, Nothing, Nothing, Nothing, Nothing))
        If responseCta.Item1.Resultado = ApiEstado.OK Then
            listaCuentas = responseCta.Item2
            ' The pickers get the list only when it holds at least one account; listaCuentas
            ' itself is replaced even when empty, and the SaleControl handlers check its count.
            If listaCuentas.Count > 0 Then
                txbCuentaDesde.ListaDatos = listaCuentas
                txbCuentaHasta.ListaDatos = listaCuentas
            End If
        Else
            PeldenixMensaje.Mostrar(responseCta.Item1.DetalleTexto, "Error consultando las cuentas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Loads all third parties into both range pickers on a worker thread. Unlike the accounts, an
    ''' empty result is still assigned. It returns True even after an error message.
    ''' </summary>
    Private Async Function CargarTerceros() As Task(Of Boolean)
        Dim responseTerceros = Await Task.Run(Function() ApiGeneral.GetTercero(0, Nothing, Nothing))
        If responseTerceros.Item1.Resultado = ApiEstado.OK Then
            Dim listaTerceros As List(Of Cliente) = responseTerceros.Item2
            txbNitDesde.ListaDatos = listaTerceros
            txbNitHasta.ListaDatos = listaTerceros
        Else
            PeldenixMensaje.Mostrar(responseTerceros.Item1.DetalleTexto, "Error consultando los terceros", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Async Sub event handler; it only awaits Consultar, so any exception from the query surfaces
    ''' on the UI dispatcher.
    ''' </summary>
    Private Async Sub BtnConsultar_Click(sender As Object, e As RoutedEventArgs)
        Await Consultar()
    End Sub

    ''' <summary>
    ''' Validates the filters, calls the API that matches the menu, and refreshes the grid. Every
    ''' control's error mark is cleared first, so only the current problems stay highlighted.
    ''' Validation collects all failures before returning, so the user sees every missing field at
    ''' once. The Boolean result is always True and carries no success information.
    ''' </summary>
    Private Async Function Consultar() As Task(Of Boolean)
        Dim errorControl = False
        Dim consultoreporte As Boolean = False
        cbxMesCorte.TieneErrorControl = False
        txbFecha.TieneErrorControl = False
        txbCuentaDesde.TieneErrorControl = False
        txbCuentaHasta.TieneErrorControl = False

        Dim TipoTercero = "C"
        Dim TerceroDesde = txbNitDesde.ValordelControl
        Dim TerceroHasta = txbNitHasta.ValordelControl
        Dim CuentaDesde = txbCuentaDesde.ValordelControl
        Dim CuentaHasta = txbCuentaHasta.ValordelControl
        Dim MostrarSaldoActual = rbnSaldoActual.IsChecked.Value
        Dim SaldoMesAMes = rbnSaldoMesaMes.IsChecked.Value
        Dim SaldoaCorte = rbnAunCorte.IsChecked.Value
        Dim CualquieraFecha = rbnCualquierFecha.IsChecked.Value
        Dim Oficina As Integer = 0
        Dim MesCorte As Integer = 0
        Dim FechaFiltro As String = ""

        ' If either third-party bound is blank, both are replaced by "0" and a fixed high value,
        ' so a half-filled range is dropped rather than used one-sided.
        If String.IsNullOrWhiteSpace(TerceroDesde) Or String.IsNullOrWhiteSpace(TerceroHasta) Then TerceroDesde = "0" : TerceroHasta = "999999999999999"
        'validar Cuentas
        If String.IsNullOrWhiteSpace(CuentaDesde) Then txbCuentaDesde.TieneErrorControl = True : errorControl = True
        ' Both account bounds are required. The SaleControl handlers usually fill them with the
        ' plan's min and max, but typed-over or unloaded values can still leave them blank.
        If String.IsNullOrWhiteSpace(CuentaHasta) Then txbCuentaHasta.TieneErrorControl = True : errorControl = True
        ' The office is optional; when the box is empty, 0 is sent.
        If Not String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then Oficina = txbOficina.ValordelControl
        ' The cut-off month is required only in cut-off mode. The check is on SelectedItem, and
        ' the value sent is the picker's code.
        If SaldoaCorte Then 'validar Mes
            If IsNothing(cbxMesCorte.SelectedItem) Then
                cbxMesCorte.TieneErrorControl = True : errorControl = True
            Else : MesCorte = cbxMesCorte.ValordelControl
            End If
        End If

        'validar Fecha
        If CualquieraFecha Then
            ' The date is required only in any-date mode. It is normalised through CDate to a
            ' short date string in the current culture before being sent.
            If String.IsNullOrWhiteSpace(txbFecha.ValordelControl) Then
                txbFecha.TieneErrorControl = True : errorControl = True
            Else : FechaFiltro = CDate(txbFecha.ValordelControl).ToShortDateString
            End If
        End If


        ' Maps the menu parameter to the third-party type passed to the API: receivable menus send
        ' "C" and payable menus send "P".
        If menuActual.Parametro = "terceros,cobrar" Then
            TipoTercero = "C"
        ElseIf menuActual.Parametro = "terceros,pagar" Then
            TipoTercero = "P"
        ElseIf menuActual.Parametro = "cuentas,cobrar" Then
            TipoTercero = "C"
        ElseIf menuActual.Parametro = "cuentas,pagar" Then
            TipoTercero = "P"
        End If
        ' Returns before any API call when validation failed, leaving the previous grid contents
        ' and the new error marks in place.
        If errorControl Then Return True


        ' Third-party report branch; the account branch below has the same steps and differs only
        ' in the endpoint and the sort field.
        If menuActual.Parametro = "terceros,cobrar" Or menuActual.Parametro = "terceros,pagar" Then

            ' The loading overlay covers the control while the query runs on a worker thread, and
            ' it is removed before the result is inspected.
            PeldenixCargando.SetCargando(Me, "Consultando Datos...")
            Dim response = Await Task.Run(Function() ApiContabilidad.GetCPCPorTercero(TipoTercero, TerceroDesde, TerceroHasta, CuentaDesde, CuentaHasta, Oficina, MostrarSaldoActual, SaldoMesAMes, SaldoaCorte, CualquieraFecha, MesCorte, FechaFiltro))
            PeldenixCargando.RemoveCargando(Me)
            If response.Item1.Resultado = ApiEstado.OK Then
                ' Columns are rebuilt before the rows are bound, so the grid's fields match the
                ' mode the data was requested in. The filter and total are then reapplied to the
                ' new rows, in that order.
                CrearColumnasGrilla()
                ListaSaldos = response.Item2
                gridSaldos.Datos = ListaSaldos
                ' Sorts rows by third-party code; the account branch sorts by Cuenta instead.
                gridSaldos.grid.SortBy("Tercero")
                FiltrarLista()
                Calcular()
            Else
                PeldenixMensaje.Mostrar(response.Item1.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End If

        ElseIf menuActual.Parametro = "cuentas,cobrar" Or menuActual.Parametro = "cuentas,pagar" Then

            PeldenixCargando.SetCargando(Me, "Consultando Datos...")
            ' Account-grouped query with the same arguments as the third-party call, so both
            ' endpoints receive identical filters.
            Dim response = Await Task.Run(Function() ApiContabilidad.GetCPCPorCuenta(TipoTercero, TerceroDesde, TerceroHasta, CuentaDesde, CuentaHasta, Oficina, MostrarSaldoActual, SaldoMesAMes, SaldoaCorte, CualquieraFecha, MesCorte, FechaFiltro))
            PeldenixCargando.RemoveCargando(Me)
            If response.Item1.Resultado = ApiEstado.OK Then
                CrearColumnasGrilla()
                ListaSaldos = response.Item2
                gridSaldos.Datos = ListaSaldos
                gridSaldos.grid.SortBy("Cuenta")
                FiltrarLista()
                Calcular()
            Else
                PeldenixMensaje.Mostrar(response.Item1.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End If

        End If
        Return True
    End Function

    ''' <summary>
    ''' Switching to month-by-month reruns the query right away, but only when both account bounds
    ''' are already filled, so the grid columns and data follow the new mode without another click.
    ''' </summary>
    Private Async Sub RbnSaldoMesaMes_Checked(sender As Object, e As RoutedEventArgs)
        If Not String.IsNullOrWhiteSpace(txbCuentaDesde.ValordelControl) And Not String.IsNullOrWhiteSpace(txbCuentaHasta.ValordelControl) Then
            Await Consultar()
        End If

    End Sub

    ''' <summary>
    ''' Initialises the screen once. Setting the option defaults first raises their Checked
    ''' handlers, which set the initial visibility. Offices, accounts and third parties load one
    ''' after another under a single overlay whose text changes per step.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' Guards against running the whole setup again if Loaded fires a second time, for example
        ' when the control is re-added to the visual tree.
        If Not cargoForm Then
            Helpers.ConfigurarControlTercero(txbNitDesde)
            Helpers.ConfigurarControlTercero(txbNitHasta)
            ' Must precede CargarCuentas and the title logic, since both read
            ' menuActual.Parametro.
            menuActual = Helpers.GetTagPeldenixMenu(Me)
            cbxMesCorte.ItemsSource = Parametros.ListaMesesContables
            rbnSaldoActual.IsChecked = True
            rbnMostrarSaldo.IsChecked = True
            ' Clears the selection before setting the value so the picker starts on the working
            ' date's month code.
            cbxMesCorte.SelectedItem = Nothing
            cbxMesCorte.ValordelControl = Parametros.FechaTrabajo.Month
            txbFecha.ValordelControl = Parametros.FechaTrabajo
            CargarImagenesBotones()
            PeldenixCargando.SetCargando(Me, "Cargando Oficinas")
            Await CargarListaOficinas()
            PeldenixCargando.SetText("Cargando Cuentas", Me)
            Await CargarCuentas()
            PeldenixCargando.SetText("Cargando Terceros", Me)
            Await CargarTerceros()
            PeldenixCargando.RemoveCargando(Me)
            If menuActual.Parametro.Contains("cobrar") Then
                lbTituloTotalSaldos.Text = "Cuentas por Cobrar"
            ElseIf menuActual.Parametro.Contains("pagar") Then
                lbTituloTotalSaldos.Text = "Cuentas por Pagar"
            End If
            ' Registered after the initial loads, so refresh events only re-run lists that were
            ' already filled once.
            Observable.Attach(Me)
            ' Summaries and the row format are added once here; CrearColumnasGrilla later replaces
            ' only the columns, so these stay in effect.
            AgregarFilaTotales()
            CrearCondicionesGrilla()
            pnlEtiquetas.Visibility = Visibility.Visible
            txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
            txbCuentaDesde.Enfocar()
            ' Applies the office permission flag after the office list and default office are in
            ' place.
            txbOficina.SoloLectura = Not ModificarOficina
            ' Set last, so FiltrarLista stays disabled and a second Loaded is ignored only after
            ' setup has fully finished.
            cargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' Observer callback: reloads the picker list that matches the event type and ignores any other
    ''' event. Being Async Sub, it returns to the caller before the reload ends.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarTerceros
                Await CargarTerceros()
            Case TiposEventosObservables.ActualizarCuentas
                Await CargarCuentas()
            Case TiposEventosObservables.ActualizarOficinas
                Await CargarListaOficinas()
        End Select
    End Sub

    ''' <summary>
    ''' Loads the office list into the office picker on a worker thread; on failure the picker keeps
    ''' its previous list and a message box reports the error. It always returns True.
    ''' </summary>
    Private Async Function CargarListaOficinas() As Task(Of Boolean)
        Dim response = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, True))
        If response.Item1.Resultado = ApiEstado.OK Then
            txbOficina.ListaDatos = response.Item2
        Else
            PeldenixMensaje.Mostrar(response.Item1.DetalleTexto, "Error consultando las oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

End Class
