' Lists the accounting movements that the API reports as inconsistent, grouped by account, and
' lets the user move every movement of a chosen account to another account. On load, the window
' sets up the columns of both grids, fills the new-account box with the chart of accounts, and
' then fetches the inconsistent movements. ListaMovimientos is the shared state.
' BuscaMovimientoInconsistente replaces it, HaceListadoCuentasMovs sums it per account into
' gridCuentas, and selecting an account filters it into gridMovimientos. After a successful
' update, the movements are fetched again, so both grids show only what is still inconsistent.
Imports System.Windows
Imports System.Windows.Input
Imports VelraRo
Imports ElreNor

Public Class frmEmpresaVerificaMovs
    ''' <summary>
    ''' Holds the last fetched movements and is replaced whole on each fetch. It starts as an empty
    ''' list, so the Count checks work before the first fetch returns.
    ''' </summary>
    Dim ListaMovimientos As New List(Of MovimientoInconsistente)

    Private Sub CrearColumnasMovimiento()
        ' Columns bind by property name through NameOf, so renaming a property of
        ' MovimientoInconsistente keeps the binding in step. Only the detail column sizes itself
        ' to the remaining width.
        Dim lcs As New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = NameOf(MovimientoInconsistente.DocContab), .Titulo = "Documento", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = NameOf(MovimientoInconsistente.FechaDoc), .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = NameOf(MovimientoInconsistente.IdCuenta), .Titulo = "Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
             New ColumnaGrilla With {.Dato = NameOf(MovimientoInconsistente.Tercero), .Titulo = "Tercero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = NameOf(MovimientoInconsistente.CC), .Titulo = "CC", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = NameOf(MovimientoInconsistente.Detalle), .Titulo = "Detalle del Mov.", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = NameOf(MovimientoInconsistente.NaturalezaDC), .Titulo = "DC", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = NameOf(MovimientoInconsistente.Valor), .Titulo = "Valor Mov.", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = NameOf(MovimientoInconsistente.Base), .Titulo = "Base", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right}
        }

        gridMovimientos.Columnas = lcs

    End Sub
    Private Sub CrearColumnasCuenta()
        ' The account grid reuses MovimientoInconsistente as its row type and fills only IdCuenta,
        ' NomCuenta and CantidadMovs.
        Dim lcs As New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = NameOf(MovimientoInconsistente.IdCuenta), .Titulo = "Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = NameOf(MovimientoInconsistente.NomCuenta), .Titulo = "Nombre Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = NameOf(MovimientoInconsistente.CantidadMovs), .Titulo = "Cantidad Movs.", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right}
        }

        gridCuentas.Columnas = lcs

    End Sub

    Private Sub HaceListadoCuentasMovs()

        If ListaMovimientos.Count > 0 Then
            Dim ListaCuentas As New List(Of MovimientoInconsistente)
            ' The anonymous type uses Key fields, so groups compare on both IdCuenta and
            ' NomCuenta. For example, three movements in account 1105 and one in 1110 give two
            ' rows with counts 3 and 1. An IdCuenta that comes with two different names gives two
            ' rows.
            Dim ListaCuentaAgrupada = ListaMovimientos.GroupBy(Function(C) New With {Key C.IdCuenta, Key C.NomCuenta}).ToList()

            For Each Gr In ListaCuentaAgrupada
                Dim Movimiento As New MovimientoInconsistente
                Movimiento.IdCuenta = Gr.Key.IdCuenta
                Movimiento.NomCuenta = Gr.Key.NomCuenta

                Movimiento.CantidadMovs = Gr.Count()
                ListaCuentas.Add(Movimiento)
            Next
            ' The account rows are rebuilt, so any earlier selection no longer applies. The detail
            ' grid is emptied here so that it does not keep showing movements for the old
            ' selection.
            gridMovimientos.Datos = Nothing
            gridCuentas.Datos = ListaCuentas
        Else
            ' With no movements, both grids are cleared instead of keeping rows from a previous
            ' fetch.
            gridCuentas.Datos = Nothing
            gridMovimientos.Datos = Nothing
        End If

    End Sub

    Private Sub gridCuentas_EnfocaItem(sender As Object, e As EventArgs)

        ' This is Nothing when no row is focused, and in that case the labels and the detail grid
        ' are left as they are.
        Dim MovFiltrado As MovimientoInconsistente = gridCuentas.ItemSeleccionado
        If Not IsNothing(MovFiltrado) Then
            ' The filter uses only IdCuenta, so the detail grid shows every movement of that
            ' account, whatever its NomCuenta.
            Dim ListaMov As List(Of MovimientoInconsistente) = (From M In ListaMovimientos Where M.IdCuenta = MovFiltrado.IdCuenta).ToList()

            lbInfo.Text = $"Actualizar Movimientos que aparecen en la cuenta {MovFiltrado.IdCuenta}"
            gridMovimientos.Titulo = $"Detalle de Movimientos en la cuenta {MovFiltrado.IdCuenta}"
            gridMovimientos.Datos = ListaMov
        End If

    End Sub

    Private Sub txbCuentaNueva_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            ' Enter only moves focus to the update button. It does not start the update.
            EnfocarControlAsync(btnActualizaMovs)
        End If
    End Sub

    Private Sub btnExportar_Click(sender As Object, e As RoutedEventArgs)
        ' Exports only the detail grid, which holds the movements of the currently selected
        ' account.
        gridMovimientos.ExportarExcel("Movimientos Inconsistentes", Nothing)
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        CrearColumnasMovimiento()
        CrearColumnasCuenta()
        ' The account list is awaited before the movements are fetched, so the two requests run
        ' one after the other and never at the same time.
        Await CargarListaCuentas()
        Await BuscaMovimientoInconsistente()
    End Sub

    Private Async Function BuscaMovimientoInconsistente() As Task(Of Boolean)
        PeldenixCargando.SetCargando(Me, "Consultando Movimientos Inconsistentes...")
        Dim ResulMovInconsist = Await Task.Run(Function() ApiContabilidad.GetMovimientoInconsistente())
        PeldenixCargando.RemoveCargando(Me)
        ' Item1 carries the call status and Item2 the movement list.
        If ResulMovInconsist.Item1.Resultado = ApiEstado.OK Then
            ListaMovimientos = ResulMovInconsist.Item2
            ' An empty result shows a message and disables the update button. The listing below
            ' still runs, so both grids are cleared.
            If ListaMovimientos.Count = 0 Then
                PeldenixMensaje.Mostrar("No se han encontrado Movimientos Inconsistentes. ", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                btnActualizaMovs.IsEnabled = False
            End If
            HaceListadoCuentasMovs()
        Else
            PeldenixMensaje.Mostrar(ResulMovInconsist.Item1.DetalleTexto, "Error consultando Movimientos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        ' Returns True on every path. Callers learn of errors only through the messages shown.
        Return True

    End Function

    Private Async Function CargarListaCuentas() As Task(Of Boolean)

        PeldenixCargando.SetCargando(Me, "Cargando Listado de Cuentas ...")
        ' The returned accounts become the data list of txbCuentaNueva, from which the target
        ' account is picked.
        Dim ResulCuentasClientes = Await Task.Run(Function() ApiContabilidad.GetPlanDeCuentas(Nothing, Nothing, Nothing, Nothing, True, True, 0, Nothing, Nothing, Nothing, Nothing, Nothing))
        PeldenixCargando.RemoveCargando(Me)

        If ResulCuentasClientes.Item1.Resultado = ApiEstado.OK Then
            txbCuentaNueva.ListaDatos = ResulCuentasClientes.Item2
        Else
            PeldenixMensaje.Mostrar(ResulCuentasClientes.Item1.DetalleTexto, "Error consultando Listado de cuentas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function

    Private Async Sub btnActualizaMovs_Click(sender As Object, e As RoutedEventArgs)

        ' The text is read before the selection check, but it is used only after both checks pass.
        Dim CuentaNueva As String = txbCuentaNueva.ValordelControl
        Dim FilaMovSelect As MovimientoInconsistente = gridCuentas.ItemSeleccionado
        ' An account row in gridCuentas must be selected. The update is keyed by its IdCuenta.
        If IsNothing(FilaMovSelect) Then
            PeldenixMensaje.Mostrar("No se ha seleccionado la cuenta a Actualizar", "Error", MessageBoxButton.OK, MessageBoxImage.Information)
            Return
        End If

        If Not String.IsNullOrWhiteSpace(CuentaNueva) Then
            If PeldenixMensaje.Mostrar("¿Está seguro que desea actualizar los Movimientos?", " ", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then
                PeldenixCargando.SetCargando(Me, "Actualizando Movimientos...")
                ' This call returns a single status object, not the status-and-data pair that the
                ' fetch calls return.
                Dim ResultMovAct = Await Task.Run(Function() ApiContabilidad.ActualizaMovInconsistentes(FilaMovSelect.IdCuenta, CuentaNueva))
                PeldenixCargando.RemoveCargando(Me)

                If ResultMovAct.Resultado = ApiEstado.OK Then
                    PeldenixMensaje.Mostrar("Se Actualizaron los Movimientos", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
                    ' The box is cleared and the movements are fetched again. That rebuilds the
                    ' account summary, so the updated account drops out if it has no inconsistent
                    ' movements left.
                    txbCuentaNueva.ValordelControl = Nothing
                    Await BuscaMovimientoInconsistente()
                Else
                    PeldenixMensaje.Mostrar(ResultMovAct.DetalleTexto, "Error Actualizando Movimientos", MessageBoxButton.OK, MessageBoxImage.Error)
                End If

            End If
        Else
            PeldenixMensaje.Mostrar("No se ha especificado la cuenta para Actualizar", "Error", MessageBoxButton.OK, MessageBoxImage.Information)
            ' Focus goes back to the empty box so the user can enter the target account.
            txbCuentaNueva.Enfocar()
        End If

    End Sub
End Class
