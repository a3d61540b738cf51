' A WPF user control that lists the open balances of one third party in a grid and totals them. On
' its first Loaded event it builds the columns and row highlighting, queries the balances in the
' background, and then sets cargoForm. Only after that do checkbox changes rebuild the grid's
' filter string, and each rebuild recalculates the total from the rows that remain visible. The
' same three row categories appear in both the highlighting rules and the filter expressions.
Imports System.Windows
Imports System.Windows.Media
Imports VelraRo
Imports ElreNor
Imports DevExpress.Xpf.Core.ConditionalFormatting
Imports DevExpress.Xpf.Grid

Public Class frmCarteraLiviana
    ''' <summary>
    ''' False until the first load attempt ends, whether it succeeded or failed. It stops the load
    ''' from running twice and keeps filtering off until then.
    ''' </summary>
    Private cargoForm As Boolean

    ''' <summary>
    ''' Compared only with "C": that value labels the total as receivables, and any other value,
    ''' including Nothing, labels it as payables. It is also passed unchanged to the query.
    ''' </summary>
    Public Property Tipo As String
    ''' <summary>
    ''' The third party whose balances are queried.
    ''' </summary>
    Public Property Tercero As Long

    Private Sub CrearColumnasGrilla()

        ' The Dato values must match the property names of the bound rows. "DiasMora" and "Saldo"
        ' are also used by name in the format conditions and filter strings, so renaming them
        ' breaks highlighting and filtering.
        Dim listaColumnas As New ListaColumnaGrilla From {
             New ColumnaGrilla With {
                .Dato = "Tercero",
                .Titulo = "Tercero",
                .TipoDato = TipoDatoGrilla.Texto,
                .FormatoDato = "N0",
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Right
            },
            New ColumnaGrilla With {
                .Dato = "NombreTer",
                .Titulo = "Nombre Tercero",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Left
            },
            New ColumnaGrilla With {
                .Dato = "Estab",
                .Titulo = "Establecimiento",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Center
            },
            New ColumnaGrilla With {
                .Dato = "Sucursal",
                .Titulo = "Ofi",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Center
            },
             New ColumnaGrilla With {
                .Dato = "Cuenta",
                .Titulo = "Cuenta",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Right
            },
            New ColumnaGrilla With {
                .Dato = "NomCuenta",
                .Titulo = "Nombre",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Left,
                .AutoAncho = True
            },
            New ColumnaGrilla With {
                .Dato = "NumDoc",
                .Titulo = "Documento",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Center
            },
            New ColumnaGrilla With {
                .Dato = "Cuota",
                .Titulo = "Cuota",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Center
            },
              New ColumnaGrilla With {
                .Dato = "FechaDoc",
                .Titulo = "Fecha",
                .TipoDato = TipoDatoGrilla.Fecha,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Center
            },
            New ColumnaGrilla With {
                .Dato = "FechaVence",
                .Titulo = "Vence",
                .TipoDato = TipoDatoGrilla.Fecha,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Center
            },
            New ColumnaGrilla With {
                .Dato = "DiasMora",
                .Titulo = "Días de Mora",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Center
            },
              New ColumnaGrilla With {
                .Dato = "Saldo",
                .Titulo = "Valor Saldo",
                .TipoDato = TipoDatoGrilla.Moneda,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Right
            },
            New ColumnaGrilla With {
                .Dato = "TextoVencido",
                .Titulo = "Estado",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Center
            }
        }

        gridEstadoCartera.Columnas = listaColumnas

    End Sub

    Public Sub CrearCondicionesGrilla()

        ' Marks overdue rows: any row with at least one day of arrears, for example DiasMora = 3,
        ' is shown bold on light coral.
        Dim itemVencido As New FormatCondition()
        itemVencido.ApplyToRow = True
        itemVencido.FieldName = "DiasMora"
        itemVencido.Value1 = 0
        itemVencido.ValueRule = ConditionRule.Greater
        itemVencido.Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format() With {
            .FontWeight = FontWeights.Bold,
            .Background = Brushes.LightCoral
        }

        ' Marks rows whose balance is -1 or lower. A balance of -0.50 is not matched, because the
        ' rule compares with -1, not 0.
        Dim itemInconsistente As New FormatCondition()
        itemInconsistente.ApplyToRow = True
        itemInconsistente.FieldName = "Saldo"
        itemInconsistente.Value1 = -1
        itemInconsistente.ValueRule = ConditionRule.LessOrEqual
        itemInconsistente.Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format() With {
            .FontWeight = FontWeights.Bold,
            .Background = Brushes.Orange
        }

        gridEstadoCartera.FormatoCondiciones.Add(itemVencido)
        gridEstadoCartera.FormatoCondiciones.Add(itemInconsistente)

    End Sub

    Private Sub CalcularTotal()
        ' Only rows that pass the current grid filter are summed, so the label matches what is on
        ' screen. If every row is filtered out, the sum is 0.
        Dim datos As List(Of SaldosDetalles) = gridEstadoCartera.GetDatosFiltrados(Of SaldosDetalles)
        Dim total As Decimal = datos.Sum(Function(d) d.Saldo)
        ' "C2" formats with the current culture's currency symbol and two decimals.
        lbTotalSaldo.Text = total.ToString("C2")
    End Sub

    Private Sub FiltrarLista()
        ' Selection changes that arrive before the first load finishes are ignored, because the
        ' grid has no columns or data yet. The flag is set when UserControl_Loaded ends, even after an error.
        If cargoForm Then
            ' Each checked box adds one parenthesised clause, and clauses are joined with OR. With
            ' all three checked, the string has three clauses and every row matches one of them.
            Dim filtro As String = ""

            If chbVencidas.Seleccionado Then
                If Not String.IsNullOrWhiteSpace(filtro) Then filtro &= " OR "
                filtro &= "([DiasMora] > 0)"
            End If

            If chbNoVencidas.Seleccionado Then
                If Not String.IsNullOrWhiteSpace(filtro) Then filtro &= " OR "
                ' Not-overdue rows exclude the range used for inconsistent rows, so rows with
                ' DiasMora <= 0 fall into exactly one of the last two categories. A row with
                ' DiasMora > 0 counts only as overdue, even if its balance is negative.
                filtro &= "(([DiasMora] <= 0) AND ([Saldo] > -1))"
            End If

            If chbInconsistentes.Seleccionado Then
                If Not String.IsNullOrWhiteSpace(filtro) Then filtro &= " OR "
                filtro &= "(([DiasMora] <= 0) AND ([Saldo] <= -1))"
            End If

            ' With nothing checked, the grid gets a filter that matches no row. An empty string
            ' would clear the filter instead and show every row.
            If String.IsNullOrWhiteSpace(filtro) Then filtro = "(False)"

            gridEstadoCartera.grid.FilterString = filtro.Trim()
            CalcularTotal()
        End If
    End Sub

    ''' <summary>
    ''' Raised when any of the three checkboxes changes. The whole filter is rebuilt from all three
    ''' states each time.
    ''' </summary>
    Private Sub PeldenixIndicadorSeleccionable_CambiaSeleccion(sender As Object, e As EventArgs)
        FiltrarLista()
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        Try
            ' WPF can raise Loaded again when the control re-enters the visual tree. This guard
            ' keeps the columns and conditions from being added a second time and stops a second
            ' query.
            If Not cargoForm Then

                CrearColumnasGrilla()

                CrearCondicionesGrilla()

                Me.lbTotal.Text = If(Me.Tipo = "C", "Total Cuentas por Cobrar:", "Total Cuentas por Pagar:")

                ' The loading overlay covers the control during the query and is removed in both
                ' the success path and the Catch.
                PeldenixCargando.SetCargando(Me, "Consultando Datos...")

                Await ConsultarCartera(Me.Tercero.ToString(), Me.Tipo)

                PeldenixCargando.RemoveCargando(Me)

                ' Turned on only after the query, so the grid's empty-grid text does not show
                ' while data is still loading.
                Me.gridEstadoCartera.view.ShowEmptyText = True

                cargoForm = True

            End If
        Catch ex As Exception
            PeldenixCargando.RemoveCargando(Me)
            ' The flag is set even on failure, so filtering works on whatever the grid holds and a
            ' later Loaded does not retry.
            cargoForm = True
            PeldenixMensaje.Mostrar(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    Public Async Function ConsultarCartera(tercero As Long, tipo As String) As Task(Of Boolean)

        ' The API call runs on a thread-pool thread so the UI stays responsive. Passing the same
        ' tercero as both bounds limits the query to that single third party.
        Dim result = Await Task.Run(Function() ApiContabilidad.GetEstadoCuentasCP(tipo, tercero, tercero, "0", "9999999999", 0, True, False, False, False, False, True, False, 0, "", "", False, 0, 0, False, False, True, False, False, "", ""))


        If result.Item1.Resultado = ApiEstado.OK Then

            Dim data = result.Item2

            ' When the call succeeds but returns no rows, the grid is cleared and the total label
            ' keeps its previous text.
            If data.Count > 0 Then

                gridEstadoCartera.Datos = data

                CalcularTotal()

            Else

                gridEstadoCartera.Datos = Nothing

            End If

        Else

            ' On an API failure, the grid keeps whatever data it already had.
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto(), "Error", MessageBoxButton.OK, MessageBoxImage.Error)

        End If
        ' Returns True in every path that does not throw. Exceptions from the API call reach the
        ' caller's Catch, not this method.
        Return True

    End Function

End Class
