' Popup where the user spreads amounts over available future budget reserves. The caller fills
' ListaReservasDisponibles, and on load the columns are built, that list is bound to GridReservas,
' the cell-edit handler is attached and focus is moved into the ValorAsignar cell. Each edit of
' ValorAsignar is clamped between zero and SaldoDisponible. Accept checks the upper limit again,
' drops rows whose ValorAsignar is not above zero and closes returning that filtered list, while
' cancel closes returning Nothing.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports AlbeNor
Imports ObsaFen
Public Class frmPopUpAsignarReserva
    ''' <summary>
    ''' Must be filled before the control loads, since CargarDatosGrid binds it to the grid only
    ''' during UserControl_Loaded.
    ''' </summary>
    Public ListaReservasDisponibles As New List(Of SaldoPresupuestalFuturo)


    Private Sub UserControl_Loaded(sender As Object, e As Windows.RoutedEventArgs)
        ' Crear columnas del grid
        CrearColumnasGrilla()

        ' Cargar datos al grid
        CargarDatosGrid()

        ' Suscribirse al evento de edición de celdas
        AddHandler GridReservas.EditarValorCelda, AddressOf GridReservas_EditarValorCelda

        ' Queued at Loaded priority so it runs after the grid has finished its own loading and has
        ' rows and a view to focus.
        Dispatcher.BeginInvoke(New Action(Sub()
                                              EnfocarColumnaAsignar()
                                          End Sub),
        System.Windows.Threading.DispatcherPriority.Loaded)
    End Sub

    ''' <summary>
    ''' Clamps the edited amount: with SaldoDisponible 500, typing 700 leaves 500, typing -20 leaves
    ''' 0 and typing 300 keeps 300; the grid is refreshed even when nothing changed so the shown
    ''' value matches the item.
    ''' </summary>
    Private Sub GridReservas_EditarValorCelda(sender As Object, e As DevExpress.Xpf.Grid.CellValueChangedEventArgs)
        ' Validar solo si se modificó la columna ValorAsignar
        If e.Column.FieldName = "ValorAsignar" Then
            ' Nothing rows are skipped, but a row of another type makes DirectCast throw.
            Dim item = DirectCast(e.Row, SaldoPresupuestalFuturo)
            If item IsNot Nothing Then
                ' Restricción 1: No puede superar SaldoDisponible
                If item.ValorAsignar > item.SaldoDisponible Then
                    item.ValorAsignar = item.SaldoDisponible
                ElseIf item.ValorAsignar < 0 Then
                    item.ValorAsignar = 0

                End If

                ' Refrescar grilla
                GridReservas.RefrescarDatos()
            End If
        End If
    End Sub


    ''' <summary>
    ''' The strings in Dato must match property names of SaldoPresupuestalFuturo, and "ValorAsignar"
    ''' is also matched by string in the edit handler and EnfocarColumnaAsignar, so renaming it
    ''' means changing all three; only that last column sets Editable.
    ''' </summary>
    Private Sub CrearColumnasGrilla()
        Dim columnas = New ListaColumnaGrilla
        columnas.Add(New ColumnaGrilla With {
            .Dato = "NumeroDocumento",
            .Titulo = "NumeroDocumento",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Left
        })
        columnas.Add(New ColumnaGrilla With {
            .Dato = "CodigoRubroSnapshot",
            .Titulo = "Rubro Presupuestal",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Left
        })

        columnas.Add(New ColumnaGrilla With {
            .Dato = "NombreRubroSnapshot",
            .Titulo = "Nombre Rubro",
            .AutoAncho = True,
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center
        })
        columnas.Add(New ColumnaGrilla With {
            .Dato = "VigenciaFutura",
            .Titulo = "Vigencia Futura",
            .TipoDato = TipoDatoGrilla.Texto,
            .Alineacion = HorizontalAlignment.Center,
            .AlineacionHeader = HorizontalAlignment.Center
        })

        columnas.Add(New ColumnaGrilla With {
            .Dato = "ValorReservado",
            .Titulo = "Valor Vigencia",
            .TipoDato = TipoDatoGrilla.Moneda,
            .Alineacion = HorizontalAlignment.Right,
            .AlineacionHeader = HorizontalAlignment.Center
        })
        columnas.Add(New ColumnaGrilla With {
            .Dato = "ValorAsignado",
            .Titulo = "Valor Asignado",
            .TipoDato = TipoDatoGrilla.Moneda,
            .Alineacion = HorizontalAlignment.Right,
            .AlineacionHeader = HorizontalAlignment.Center
        })
        columnas.Add(New ColumnaGrilla With {
            .Dato = "SaldoDisponible",
            .Titulo = "Saldo Disponible",
            .TipoDato = TipoDatoGrilla.Moneda,
            .Alineacion = HorizontalAlignment.Right,
            .AlineacionHeader = HorizontalAlignment.Center
        })
        columnas.Add(New ColumnaGrilla With {
            .Dato = "ValorAsignar",
            .Titulo = "Valor Asignar",
            .TipoDato = TipoDatoGrilla.Moneda,
            .Alineacion = HorizontalAlignment.Right,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Editable = True,
           .ColorFondo = New SolidColorBrush(Color.FromRgb(255, 249, 196)),     ' Amarillo pastel suave
            .ColorTexto = Brushes.Black,
            .ColorTituloFondo = New SolidColorBrush(Color.FromRgb(255, 235, 59)), ' Amarillo vibrante para título
            .ColorTituloTexto = Brushes.Black
        })


        GridReservas.Columnas = columnas
    End Sub

    ''' <summary>
    ''' Steps run in order: first row, editable column, keyboard focus, then open the editor so the
    ''' user can type straight away; any exception is swallowed so a focus failure does not stop the
    ''' popup from showing.
    ''' </summary>
    Private Sub EnfocarColumnaAsignar()
        Try
            If GridReservas.Datos Is Nothing Then Return

            ' Enfocar la primera fila
            GridReservas.SetItemEnfocado(0, 0)

            ' Enfocar la columna editable
            GridReservas.EnfocarColumna("ValorAsignar")

            ' Forzar foco al grid
            GridReservas.Focus()

            ' Activar editor
            GridReservas.Getgridview.ShowEditor(False)

            ' Seleccionar todo el texto en el editor
            Dispatcher.BeginInvoke(New Action(Sub()
                                                  ' Read inside a second deferred call at Input
                                                  ' priority, after ShowEditor has run, and skipped
                                                  ' when no editor is active.
                                                  Dim editor = GridReservas.Getgridview.ActiveEditor
                                                  If editor IsNot Nothing Then
                                                      editor.SelectAll()
                                                  End If
                                              End Sub),
            System.Windows.Threading.DispatcherPriority.Input)

        Catch ex As Exception
            ' Ignorar errores de enfoque
        End Try
    End Sub

    Private Sub CargarDatosGrid()
        ' Cargar los datos al grid

        GridReservas.Datos = ListaReservasDisponibles

    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As Windows.RoutedEventArgs)
        ' Cerrar la ventana sin devolver datos
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Example: rows with ValorAsignar 0, 150 and 0 return a list holding only the 150 row; if
    ''' every row is zero, an empty list is returned, not Nothing.
    ''' </summary>
    Private Sub BtnAceptar_Click(sender As Object, e As Windows.RoutedEventArgs)
        ' Obtener la lista del grid
        Dim listaActualizada As List(Of SaldoPresupuestalFuturo) = GridReservas.Datos
        ' No bound data closes the popup the same way as cancel.
        If IsNothing(listaActualizada) Then
            ' No hay datos para devolver
            PeldenixVentana.Cerrar(Nothing, Me)
            Return
        End If

        ' Validar que ningún valor asignado supere el saldo disponible
        For Each reserva In listaActualizada
            ' Repeats the upper limit check for values that did not pass through the edit handler;
            ' the first offending row is reported by its rubro code.
            If reserva.ValorAsignar > reserva.SaldoDisponible Then
                PeldenixMensaje.Mostrar(
                $"El valor a asignar del rubro {reserva.CodigoRubroSnapshot} no puede ser mayor al saldo disponible.",
                "Error",
                MessageBoxButton.OK,
                MessageBoxImage.Error
            )
                ' Returning before Cerrar keeps the popup open so the user can correct the amount.
                Return ' Detener el cierre del popup
            End If
        Next

        ' Filtrar registros con ValorAsignar > 0
        listaActualizada = listaActualizada.Where(Function(x) x.ValorAsignar > 0).ToList()

        ' Cerrar la ventana y devolver la lista al ViewModel
        PeldenixVentana.Cerrar(listaActualizada, Me)

    End Sub


End Class
