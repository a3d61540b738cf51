' Lets the user choose, for the budget item in RubroSeleccionado, which available future-budget
' allocations to commit and how much of each. On load it fetches the allocations in the background
' and locks rows against any existing commitment for the same contract number in
' ListaDocCompromisos. It then builds the grid columns and the locked-row formatting and places
' the cursor in the editable amount column. Typed amounts are kept between zero and the row's
' available balance, and the row button moves rows with a positive amount into ListaCompromisos,
' all from one allocation document. Accept hands ListaCompromisos back through
' PeldenixVentana.Cerrar, and cancel hands back Nothing.
Imports System.Windows
Imports System.Windows.Media
Imports DevExpress.Xpf.Grid
Imports ObsaFen
Imports AlbeNor

Public Class frmAsignacionesPComprometer
    ''' <summary>
    ''' Guards UserControl_Loaded so loading and grid setup run once, since a WPF Loaded event can
    ''' fire more than once for the same control.
    ''' </summary>
    Dim CargoForm As Boolean = False
    ''' <summary>
    ''' Must be set before the control loads: its Id selects the query and its code and name fill
    ''' the header text.
    ''' </summary>
    Public RubroSeleccionado As GarroRa.RubroAsignacionDisponible
    Public Vigencia As String

    ''' <summary>
    ''' Assigned only when the query answers "OK", so it stays Nothing after a failed load and later
    ''' code checks for that.
    ''' </summary>
    Private ListaAsignaciones As List(Of AsignacionPresupuestalDisponible)
    ''' <summary>
    ''' Rows accepted through the Agregar button; this is what Accept returns.
    ''' </summary>
    Private ListaCompromisos As New List(Of AsignacionPresupuestalDisponible)
    ''' <summary>
    ''' Commitments already recorded, supplied by the caller and matched on NumeroContrato when
    ''' locking rows.
    ''' </summary>
    Public ListaDocCompromisos As New List(Of CompromisoPresupuestalFuturoInput)

    Private _NumeroContrato As String

    Public Property NumeroContrato As String
        Get
            Return _NumeroContrato
        End Get
        Set(value As String)
            _NumeroContrato = value
        End Set
    End Property
    ''' <summary>
    ''' Only ValorAComprometer is editable, shown in yellow and pinned right beside the Agregar
    ''' button column, whose click runs AgregarCompromiso.
    ''' </summary>
    Private Sub CrearGrillaAsignaciones()
        Dim RubroColumnas As New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "CodigoRubroSnapshot", .Titulo = "Rubro", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "NumeroDocumento", .Titulo = "N. Documento", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "VigenciaFutura", .Titulo = "Vigencia", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Ancho = 60},
            New ColumnaGrilla With {.Dato = "ValorAsignado", .Titulo = "V. Asignado", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "ValorComprometido", .Titulo = "V. Comprometido", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "SaldoAsignadoDisponible", .Titulo = "S. A. disponible", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "ValorAComprometer", .Titulo = "V. a comprometer", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .AutoAncho = True, .Editable = True, .ColorTituloFondo = New SolidColorBrush(Color.FromRgb(255, 235, 59)), .ColorTituloTexto = Brushes.Black, .ColorFondo = New SolidColorBrush(Color.FromRgb(255, 249, 196)), .ColorTexto = Brushes.Black, .CongelarColumna = FixedStyle.Right},
            New ColumnaGrilla With {.Dato = "SaldoQuedaria", .Titulo = "S. quedaria", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .AutoAncho = True}
        }

        RubroColumnas.Add(New ColumnaGrilla With {.TipoDato = TipoDatoGrilla.Boton, .Titulo = "Agregar", .Alineacion = HorizontalAlignment.Center, .IconoBoton = MaterialDesignThemes.Wpf.PackIconKind.PlusCircle, .ClickEvento = AddressOf AgregarCompromiso, .CongelarColumna = FixedStyle.Right})


        GridAsignaciones.Columnas = RubroColumnas
    End Sub

    Sub CrearCondicionesGrilla()
        ' Cleared first so a repeated call does not stack a second copy of the rule.
        GridAsignaciones.FormatoCondiciones.Clear()

        ' Paints every row whose Bloqueada is True, the same flag that blocks editing in
        ' GridAsignaciones_MostrarEditor.
        Dim RubroBloqueado As New FormatCondition With {
        .ApplyToRow = True,
        .Expression = "[Bloqueada] = True",
        .Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format With {
            .Background = Brushes.LightCoral,
            .FontWeight = FontWeights.Bold
        }
    }
        GridAsignaciones.FormatoCondiciones.Add(RubroBloqueado)
    End Sub


    ''' <summary>
    ''' Keeps the typed amount within range and recomputes what would remain, e.g. balance 1,000 and
    ''' typed 1,500 gives 1,000 and SaldoQuedaria 0; typed -50 gives 0 and SaldoQuedaria 1,000.
    ''' </summary>
    Private Sub GridAsignaciones_EditarValorCelda(sender As Object, e As DevExpress.Xpf.Grid.CellValueChangedEventArgs)
        If e.Column.FieldName = "ValorAComprometer" Then
            Dim Fila = CType(GridAsignaciones.grid.GetRow(e.RowHandle), AsignacionPresupuestalDisponible)
            If Fila IsNot Nothing Then

                If Fila.ValorAComprometer > Fila.SaldoAsignadoDisponible Then
                    Fila.ValorAComprometer = Fila.SaldoAsignadoDisponible

                ElseIf Fila.ValorAComprometer < 0 Then
                    Fila.ValorAComprometer = 0

                End If

                Fila.SaldoQuedaria = Fila.SaldoAsignadoDisponible - Fila.ValorAComprometer
                ' Refresh so the recomputed SaldoQuedaria and any clamped value show on screen.
                GridAsignaciones.RefrescarDatos()
            End If
        End If
    End Sub

    Private Sub GridAsignaciones_MostrarEditor(sender As Object, e As DevExpress.Xpf.Grid.ShowingEditorEventArgs)
        Dim Rubro = CType(GridAsignaciones.grid.GetRow(e.RowHandle), AsignacionPresupuestalDisponible)
        If Not IsNothing(Rubro) Then

            Select Case e.Column.FieldName
                Case "ValorAComprometer"
                    ' Locked rows never open an editor, so their amount cannot be changed from the
                    ' grid.
                    If Rubro.Bloqueada Then
                        e.Cancel = True

                    End If

            End Select
        End If
    End Sub


    Private Sub EnfocarColumnaComprometer()
        Try
            If GridAsignaciones.Datos Is Nothing Then Exit Sub

            ' Starts at the first row so the user can type an amount at once.
            GridAsignaciones.SetItemEnfocado(0, 0)

            GridAsignaciones.EnfocarColumna("ValorAComprometer")

            GridAsignaciones.Focus()
            GridAsignaciones.Getgridview.ShowEditor(False)
            ' Deferred at Input priority so the editor created by ShowEditor exists before its
            ' text is selected.
            Me.Dispatcher.BeginInvoke(Sub()
                                          Dim ediElemento = GridAsignaciones.Getgridview.ActiveEditor
                                          ediElemento?.SelectAll()
                                      End Sub,
                                        Windows.Threading.DispatcherPriority.Input)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ValidarAsignacionesDisponibles()

        ' Only a commitment already recorded for this contract number restricts the rows; without
        ' one every row stays as loaded.
        If ListaDocCompromisos IsNot Nothing AndAlso ListaDocCompromisos.Count <> 0 Then
            Dim ListaAsignacionesOtroCompromiso = ListaDocCompromisos.FirstOrDefault(Function(x) x.NumeroContrato = NumeroContrato)
            If ListaAsignacionesOtroCompromiso IsNot Nothing Then


                Dim IdAsignacionPresupuestal = ListaAsignacionesOtroCompromiso.IdAsignacionPresupuestalFutura
                Dim Asignaciones = ListaAsignaciones
                For Each Item In Asignaciones

                    ' A row is locked when it belongs to another allocation document or its detail
                    ' already appears in that commitment's movements. For example, with a
                    ' commitment on document 7 using detail 3, a row of document 8 is locked,
                    ' document 7 detail 3 is locked, and document 7 detail 4 stays editable.
                    Dim BloqueadaPorVigencia = Item.IdAsignacionPresupuestalFutura <> IdAsignacionPresupuestal
                    Dim Asignado = ListaAsignacionesOtroCompromiso.MovimientoPresupuestalFuturo.Any(Function(x) x.IdAsignacionPresupuestalFuturaDetalle = Item.IdAsignacionPresupuestalFuturaDetalle)


                    Item.Bloqueada = If(BloqueadaPorVigencia, True, Asignado)

                Next
            End If
        End If
    End Sub


    Private Sub btnActualizar_Click(sender As Object, e As RoutedEventArgs)

    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As RoutedEventArgs)

        ' Only rows added with Agregar count; amounts typed but not added are not returned.
        If ListaCompromisos.Count = 0 Then
            PeldenixMensaje.Mostrar("Debe ingresar al menos un valor a comprometer.", "Validación", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Exit Sub
        End If
        ' The caller receives ListaCompromisos as the window result.
        PeldenixVentana.Cerrar(ListaCompromisos, Me)
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not CargoForm Then

            PeldenixCargando.SetCargando(Me, "Cargando...")
            ' Locking runs only after the rows exist, and the columns and formatting are built
            ' after the spinner is removed.
            Dim Carg = Await CargarAsignacionesDelRubro()
            If ListaAsignaciones IsNot Nothing Then ValidarAsignacionesDisponibles()
            PeldenixCargando.RemoveCargando(Me)
            CrearGrillaAsignaciones()
            CrearCondicionesGrilla()
            CargoForm = True
            txtRubroSeleccionado.ValordelControl = $"{RubroSeleccionado.CodCtaPto}-{RubroSeleccionado.NomCtaPto}"
            ' Queued at Loaded priority so the grid has rendered before focus and the editor are
            ' requested.
            Me.Dispatcher.BeginInvoke(Sub() EnfocarColumnaComprometer(), Windows.Threading.DispatcherPriority.Loaded)
        End If
    End Sub

    Private Async Sub AgregarCompromiso(ByVal sender As Object, ByVal e As RoutedEventArgs)
        ' Candidates are every row with a positive amount, including rows already added earlier.
        Dim ListaAComprometer = ListaAsignaciones.Where(Function(x) x.ValorAComprometer > 0).ToList
        If ListaAComprometer.Count = 0 Then
            PeldenixMensaje.Mostrar("Debe ingresar al menos un valor a comprometer.", "Validación", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Exit Sub
        End If

        ' Once something is added, every new row must share the document of the first added row.
        If ListaCompromisos.Any Then

            Dim IdAsignacionPresupuestalYaAgregada = ListaCompromisos.First.IdAsignacionPresupuestalFutura
            If ListaAComprometer.Any(Function(x) x.IdAsignacionPresupuestalFutura <> IdAsignacionPresupuestalYaAgregada) Then
                PeldenixMensaje.Mostrar("Solo es posible comprometer asignaciones del mismo documento de asignación para este contrato.", "Validación", MessageBoxButton.OK, MessageBoxImage.Exclamation)
                Exit Sub
            End If

        Else
            'Validar que solo se compromete asignaciones de un solo doccumento
            If ListaAComprometer.Select(Function(x) x.IdAsignacionPresupuestalFutura).Distinct.Count > 1 Then
                PeldenixMensaje.Mostrar("Solo es posible comprometer asignaciones del mismo documento de asignación para este contrato.", "Validación", MessageBoxButton.OK, MessageBoxImage.Exclamation)
                Exit Sub
            End If
        End If




        For Each Item In ListaAComprometer
            ' Details already in the list are skipped, so pressing Agregar twice adds no
            ' duplicates; added rows are locked so their amount stays fixed.
            If Not ListaCompromisos.Any(Function(x) x.IdAsignacionPresupuestalFuturaDetalle = Item.IdAsignacionPresupuestalFuturaDetalle) Then
                Item.Bloqueada = True
                ListaCompromisos.Add(Item)
            End If
        Next


        Dim UnicoDocumento = ListaCompromisos.First.IdAsignacionPresupuestalFutura

        ' Locks every row of other documents so later choices stay on the one document.
        For Each Item In ListaAsignaciones
            If Item.IdAsignacionPresupuestalFutura <> UnicoDocumento Then
                Item.Bloqueada = True
            End If
        Next

        GridAsignaciones.RefrescarDatos()

    End Sub

    Public Async Function CargarAsignacionesDelRubro() As Task(Of Boolean)
        Try
            ' The service call runs on a worker thread so the window stays responsive while it
            ' waits.
            Dim Consulta = Await Task.Run(Function() ApiVigencia.GetTraerAsignacionesDisponibles(RubroSeleccionado.Id))
            If Consulta.Item1.Estado = "OK" Then
                ListaAsignaciones = Consulta.Item2
                GridAsignaciones.Datos = ListaAsignaciones
            End If

        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Error cargando Asignaciones", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
        ' Returns True in every path; errors are reported to the user through the message box
        ' instead.
        Return True
    End Function
End Class
