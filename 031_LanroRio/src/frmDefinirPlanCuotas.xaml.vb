' Code-behind for a WPF user control that shows one obligation's data and sets up a grid of its
' installments. On Loaded it configures logging, builds the grid columns, loads the installment
' states from the treasury API on a background thread behind a loading overlay, and then copies
' the public ObligacionExtActual into the form's fields. The caller must assign
' ObligacionExtActual, ListaTerceros and ListaTipoObligacion before the control first loads,
' because they are read only at that point. A generation-mode combo switches the layout between an
' automatic mode ("A") and a manual mode ("M"). ValidarControles walks the visual tree and flags
' mandatory fields left empty.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports DevExpress.Xpf.Editors.Validation
Imports DevExpress.Xpf.Grid
Imports MaterialDesignThemes.Wpf
Imports Newtonsoft.Json
Imports VelraRo
Imports ElreNor
Imports BelneLio
Imports MelnoLia
Imports AlbeNor
Imports AlbeNor.ListaColumnaGrilla
Imports AlbeNor.PeldenixGrilla
Imports AlbeNor.PeldenixLista
Imports AlbeNor.PeldenixMensaje
Imports AlbeNor.PeldenixTexto
Imports AlbeNor.PeldenixVentana

Public Class frmDefinirPlanCuotas
    ''' <summary>
    ''' Guards the one-time setup in UserControl_Loaded. WPF raises Loaded again whenever the
    ''' control re-enters the visual tree, and this flag stops the grid and states from being
    ''' rebuilt.
    ''' </summary>
    Private CargoForm As Boolean

    ''' <summary>
    ''' Starts as an empty instance, so SetObligacionExtActual still has an object to read if the
    ''' caller never assigns one.
    ''' </summary>
    Public ObligacionExtActual As ObligacionExtrajudicial = New ObligacionExtrajudicial
    ''' <summary>
    ''' Becomes the lookup source for txbTercero, which needs it to resolve
    ''' ObligacionExtActual.Tercero to an entry.
    ''' </summary>
    Public ListaTerceros As List(Of ClientesEstabConsulta)
    Public ListaTipoObligacion As List(Of TipoObligacion)


    ''' <summary>
    ''' Routes AppLogger output for the current login to the treasury log endpoint. It runs on every
    ''' Loaded, outside the CargoForm guard.
    ''' </summary>
    Private Sub SetLogger()
        AppLogger.Configure(New ApiAppLogWriter("/Tesoreria/SetTesoreria.asmx/GuardarLog"), AlbeNor.Parametros.UsuarioIngreso.Login)
    End Sub

    Private Sub CrearGrillaDefinicionCuotas()
        Dim ListaColumnas As New ListaColumnaGrilla

        ' Hidden column that keeps the row identifier in the grid's data without showing it to the
        ' user.
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "IdObligacionExtCuota",
                                                  .Visible = False,
                                                  .Titulo = "Id",
                                                  .TipoDato = TipoDatoGrilla.Texto,
                                                  .AlineacionHeader = HorizontalAlignment.Center,
                                                  .Alineacion = HorizontalAlignment.Left})

        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "NumeroCuota",
                                                  .Titulo = "Número",
                                                  .TipoDato = TipoDatoGrilla.Numero,
                                                  .AlineacionHeader = HorizontalAlignment.Center,
                                                  .Alineacion = HorizontalAlignment.Left,
                                                  .AutoAncho = True})

        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "ValorCuota",
                                                  .Titulo = "Valor",
                                                  .TipoDato = TipoDatoGrilla.Moneda,
                                                  .AlineacionHeader = HorizontalAlignment.Center,
                                                  .Alineacion = HorizontalAlignment.Left,
                                                  .AutoAncho = True})

        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "FechaVencimientoCuota",
                                                      .Titulo = "Fecha de vencimiento",
                                                      .TipoDato = TipoDatoGrilla.Fecha,
                                                      .AlineacionHeader = HorizontalAlignment.Center,
                                                      .Alineacion = HorizontalAlignment.Left,
                                                      .AutoAncho = True})



        ' The columns take effect only when assigned here, so adding or reordering a column means
        ' editing the list above.
        gridListaCuotas.Columnas = ListaColumnas
    End Sub

    ''' <summary>
    ''' Copies the obligation into the controls. Each lookup control gets its ListaDatos before its
    ''' value, so the value can be matched against the list.
    ''' </summary>
    Private Sub SetObligacionExtActual()
        txbNumObligacion.ValordelControl = ObligacionExtActual.NumObligacion

        txbTercero.ListaDatos = ListaTerceros
        txbTercero.ValordelControl = ObligacionExtActual.Tercero

        txbTipoObligacion.ListaDatos = ListaTipoObligacion
        txbTipoObligacion.ValordelControl = ObligacionExtActual.CodTipoObligacion

        txbSaldoPendiente.ValordelControl = ObligacionExtActual.SaldoPendiente
        txbValorTotal.ValordelControl = ObligacionExtActual.ValorObligacion

        txbFechaVencimiento.ValordelControl = ObligacionExtActual.FechaVencimiento
    End Sub

    Private Sub btnGenerarCuotas_Click(sender As Object, e As RoutedEventArgs) Handles btnGenerarCuotas.Click

    End Sub

    Private Sub txbCuota_CambioTexto(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs) Handles txbValorCuota.CambioTexto

    End Sub

    Private Sub txbValorPagado_CambioTexto(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs) Handles txbValorPagado.CambioTexto, txbSaldoCuota.CambioTexto

    End Sub


    ''' <summary>
    ''' Swaps the visible layout by mode. Controls hidden here are also skipped by ValidarControles,
    ''' so the mode decides which fields are mandatory in practice.
    ''' </summary>
    Private Sub cbxFormaGeneracion_ComboSelectionChanged(
    sender As Object,
    e As SelectionChangedEventArgs) Handles cbxFormaGeneracion.ComboSelectionChanged

        ' Automatic mode shows only the generate button and collapses the manual installment
        ' fields and their card.
        If cbxFormaGeneracion.ValordelControl = "A" Then

            btnGenerarCuotas.Visibility = Visibility.Visible

            txbNCuota.Visibility = Visibility.Collapsed
            cbxEstadoCuota.Visibility = Visibility.Collapsed
            txbFechaVencimientoCuota.Visibility = Visibility.Collapsed
            txbValorCuota.Visibility = Visibility.Collapsed
            txbValorPagado.Visibility = Visibility.Collapsed
            txbSaldoCuota.Visibility = Visibility.Collapsed

            CardAgregarCuota.Visibility = Visibility.Collapsed

        ElseIf cbxFormaGeneracion.ValordelControl = "M" Then
            ' Manual mode shows the per-installment inputs and the add card, and hides the
            ' generate button.
            txbNCuota.Visibility = Visibility.Visible
            txbFechaVencimientoCuota.Visibility = Visibility.Visible
            cbxEstadoCuota.Visibility = Visibility.Visible
            txbValorCuota.Visibility = Visibility.Visible
            txbValorPagado.Visibility = Visibility.Visible
            txbSaldoCuota.Visibility = Visibility.Visible
            btnAgregarCuotas.Visibility = Visibility.Visible

            CardAgregarCuota.Visibility = Visibility.Visible

            btnGenerarCuotas.Visibility = Visibility.Collapsed

        End If


    End Sub

    Private Sub btnAgregarCuotas_Click(sender As Object, e As RoutedEventArgs) Handles btnAgregarCuotas.Click

    End Sub

    ''' <summary>
    ''' Recursive depth-first walk over the visual tree under grid. It returns False if any visible
    ''' mandatory PeldenixTexto or PeldenixBusq has a blank or whitespace value, and it marks each
    ''' such control as having an error.
    ''' </summary>
    Private Function ValidarControles(grid As DependencyObject) As Boolean

        Dim HayErrores As Boolean = False


        For i As Integer = 0 To System.Windows.Media.VisualTreeHelper.GetChildrenCount(grid) - 1
            Dim Hijo As DependencyObject = System.Windows.Media.VisualTreeHelper.GetChild(grid, i)

            Dim EsVisible As Boolean = True
            ' Elements that are not FrameworkElement count as visible. For example, a collapsed
            ' txbValorCuota is not checked, even when EsObligatorio is True.
            If TypeOf Hijo Is System.Windows.FrameworkElement Then EsVisible = DirectCast(Hijo, System.Windows.FrameworkElement).Visibility = Visibility.Visible


            If EsVisible Then
                If TypeOf Hijo Is PeldenixTexto Then
                    Dim CurrentControl = DirectCast(Hijo, PeldenixTexto)
                    If CurrentControl.EsObligatorio AndAlso (String.IsNullOrWhiteSpace(CurrentControl.ValordelControl)) Then
                        CurrentControl.TieneErrorControl = True
                        HayErrores = True
                    End If

                ElseIf TypeOf Hijo Is PeldenixBusq Then
                    Dim CurrentControl = DirectCast(Hijo, PeldenixBusq)
                    If CurrentControl.EsObligatorio AndAlso (String.IsNullOrWhiteSpace(CurrentControl.ValordelControl)) Then
                        CurrentControl.TieneErrorControl = True
                        HayErrores = True
                    End If
                ElseIf TypeOf Hijo Is PeldenixTexto AndAlso DirectCast(Hijo, PeldenixTexto).ModoComboBox Then
                    Dim CurrentControl = DirectCast(Hijo, PeldenixTexto)
                    If CurrentControl.EsObligatorio AndAlso (String.IsNullOrWhiteSpace(CurrentControl.ValordelControl)) Then
                        CurrentControl.TieneErrorControl = True
                        HayErrores = True
                    End If
                End If
            End If


            ' Recursion happens even when the parent is hidden, but a collapsed parent usually has
            ' no generated children to visit. The walk does not stop at the first error, so every
            ' empty field gets flagged.
            If System.Windows.Media.VisualTreeHelper.GetChildrenCount(Hijo) > 0 Then
                If Not ValidarControles(Hijo) Then
                    HayErrores = True
                End If
            End If

        Next

        ' HayErrores only moves from False to True, so the result is True only when this level and
        ' every nested level reported no error.
        Return Not HayErrores
    End Function

    ''' <summary>
    ''' The result is always True, and callers cannot tell from it whether the call failed.
    ''' </summary>
    Private Async Function CargarEstados() As Task(Of Boolean)
        ' Runs the API call off the UI thread. Await returns to the UI context, so setting
        ' ItemsSource afterwards is allowed.
        Dim Res = Await Task.Run(Function() ApiTesoreria.CargarEstadosObligacion())
        ' Item1 holds the call status and Item2 holds the list of states. On failure the combo
        ' keeps its previous source.
        If Res.Item1.Resultado = VelraRo.ApiEstado.OK Then
            cbxEstadoCuota.ItemsSource = Res.Item2
        Else
            AlbeNor.PeldenixMensaje.Mostrar(Res.Item1.DetalleTexto(), "Error consultando los estados de la cuota", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Order matters. The grid columns are built before any data, the overlay covers the awaited
    ''' call, and the obligation is copied only after the states have loaded.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        SetLogger()
        If Not CargoForm Then
            CrearGrillaDefinicionCuotas()
            PeldenixCargando.SetCargando(Me, "Cargando estados...")

            Await CargarEstados()

            PeldenixCargando.RemoveCargando(Me)
            SetObligacionExtActual()

            ' Set only after the whole sequence finishes, so a failed API call still counts as a
            ' completed load.
            CargoForm = True
        End If
    End Sub

    Private Sub gridDefinicionCuotas_SeleccionaItem(sender As Object, e As EventArgs) Handles gridListaCuotas.SeleccionaItem

    End Sub


End Class
