' A WPF user control that lets the user pick a budget item and view its future-year balances in a
' grid. On its first load it sets up the icons and grid columns, fetches the budget item list,
' defaults the base year to the working date's year, and registers itself as an observer. Leaving
' the item selector loads that item's future years into a list. The search button sends the item
' id, base year and availability option to the balance API. API calls run through Task.Run, and
' after each Await the results are assigned to the controls.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media
Imports VelraRo
Imports GarroRa
Imports ObsaFen
Imports AlbeNor

Public Class frmSaldosFuturos
    Implements IObserver

    ''' <summary>
    ''' Guards the Loaded handler, which WPF can raise more than once, so that setup and Attach
    ''' happen only on the first load; it is set only after every setup step has finished.
    ''' </summary>
    Private CargoForm As Boolean = False

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Builds the grid's column definitions. Money columns are right-aligned, and only the item
    ''' name column sizes itself automatically.
    ''' </summary>
    Private Sub CrearColumnasGrilla()

        Dim oColumnasGrilla As New ListaColumnaGrilla
        oColumnasGrilla.Add(New ColumnaGrilla With
            {.Dato = "CodigoRubroSnapshot",
            .Titulo = "Rubro Presupuestal",
            .TipoDato = TipoDatoGrilla.Texto,
            .Alineacion = Windows.HorizontalAlignment.Left,
            .AlineacionHeader = Windows.HorizontalAlignment.Center})

        oColumnasGrilla.Add(New ColumnaGrilla With
            {.Dato = "NombreRubroSnapshot",
            .Titulo = "Nombre Rubro Presupuestal",
            .TipoDato = TipoDatoGrilla.Texto,
            .AutoAncho = True,
            .AlineacionHeader = Windows.HorizontalAlignment.Center})

        oColumnasGrilla.Add(New ColumnaGrilla With
            {.Dato = "VigenciaBase",
            .Titulo = "Vigencia Base",
            .TipoDato = TipoDatoGrilla.Texto,
            .Alineacion = Windows.HorizontalAlignment.Center,
            .AlineacionHeader = Windows.HorizontalAlignment.Center})

        oColumnasGrilla.Add(New ColumnaGrilla With
            {.Dato = "VigenciaFutura",
            .Titulo = "Vigencia Futura",
            .TipoDato = TipoDatoGrilla.Texto,
            .Alineacion = Windows.HorizontalAlignment.Center,
            .AlineacionHeader = Windows.HorizontalAlignment.Center})

        oColumnasGrilla.Add(New ColumnaGrilla With
            {.Dato = "ValorReservado",
            .Titulo = "Valor Reservado",
            .TipoDato = TipoDatoGrilla.Moneda,
            .Alineacion = Windows.HorizontalAlignment.Right,
            .AlineacionHeader = Windows.HorizontalAlignment.Center})

        oColumnasGrilla.Add(New ColumnaGrilla With
            {.Dato = "ValorAsignado",
            .Titulo = "Valor Asignado",
            .TipoDato = TipoDatoGrilla.Moneda,
            .Alineacion = Windows.HorizontalAlignment.Right,
            .AlineacionHeader = Windows.HorizontalAlignment.Center})

        oColumnasGrilla.Add(New ColumnaGrilla With
            {.Dato = "ValorLiberado",
            .Titulo = "Valor Liberado",
            .TipoDato = TipoDatoGrilla.Moneda,
            .Alineacion = Windows.HorizontalAlignment.Right,
            .AlineacionHeader = Windows.HorizontalAlignment.Center})

        oColumnasGrilla.Add(New ColumnaGrilla With
            {.Dato = "SaldoDisponible",
            .Titulo = "Saldo Disponible",
            .TipoDato = TipoDatoGrilla.Moneda,
            .Alineacion = Windows.HorizontalAlignment.Right,
            .AlineacionHeader = Windows.HorizontalAlignment.Center})

        oColumnasGrilla.Add(New ColumnaGrilla With
            {.Dato = "FechaUltimoMovimiento",
            .Titulo = "Último Movimiento",
            .TipoDato = TipoDatoGrilla.Fecha,
            .Alineacion = Windows.HorizontalAlignment.Center,
            .AlineacionHeader = Windows.HorizontalAlignment.Center})

        Me.GridVigencia.Columnas = oColumnasGrilla

    End Sub

    Private Sub CargarImagenesFormulario()

        ' Relative pack URIs resolve to image resources compiled into the AlbeNor assembly.
        Me.ImgBtnBuscar.Source = New Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        Me.ImgBtnSalir.Source = New Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))


    End Sub

    Private Sub txbRubroPresupuestalMov_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)

    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)

        PeldenixVentana.Cerrar(Nothing, Me)

    End Sub

    Private Sub txbDisponibilidad_PresionaTecla(sender As Object, e As KeyEventArgs)

        ' Enter only moves focus to the search button and does not start a search, so a second
        ' Enter or a click is needed.
        If e.Key = Key.Enter Then
            Helpers.EnfocarControlAsync(Me.btnBuscar)
        End If

    End Sub

    ''' <summary>
    ''' The handler is Async Sub because WPF event handlers must return nothing, so callers cannot
    ''' await the search.
    ''' </summary>
    Private Async Sub BtnBuscar_Click(sender As Object, e As RoutedEventArgs)

        Await Me.ConsultarVigencias

    End Sub

    Private Async Function CargarVigenciasFuturas() As Task

        ' DirectCast throws if the selected item is not a CuentaPto; Nothing skips the load
        ' entirely.
        Dim Rubro As CuentaPto = DirectCast(Me.txbRubroPresupuestalMov.ItemSeleccionado, CuentaPto)

        If Not IsNothing(Rubro) Then

            ' Guid.Parse throws if the item's Id is not a valid GUID string. The returned tuple
            ' carries the status in Item1 and the data in Item2.
            Dim oRespuesta = Await Task.Run(Function() ApiVigencia.GetAñosVigenciasFuturasRubro(Guid.Parse(Rubro.Id)))
            Dim oRespuestaApi As ApiResponse = oRespuesta.Item1

            If oRespuestaApi.Resultado = ApiEstado.OK Then

                Dim oVigencias As List(Of AñoVigenciaFutura) = oRespuesta.Item2
                Me.txbVigenciaFutura.ItemsSource = oVigencias

                ' The first year is preselected only when the API returned at least one, so an
                ' empty result leaves nothing selected.
                If oVigencias.Count > 0 Then
                    Me.txbVigenciaFutura.SelectedIndex = 0
                End If

            Else
                PeldenixMensaje.Mostrar(oRespuestaApi.DetalleTexto)
            End If

        End If

    End Function


    Private Async Function ConsultarVigencias() As Task

        Dim Rubro As CuentaPto = DirectCast(Me.txbRubroPresupuestalMov.ItemSeleccionado, CuentaPto)

        If Not IsNothing(Rubro) Then

            Dim VigenciaBase As Integer = 0
            ' TryParse leaves the value at 0 when the text is not numeric, and that 0 is still
            ' sent to the API.
            Integer.TryParse(Me.txbVigenciaBase.ValordelControl, VigenciaBase)

            ' Canthoy is always 0 here and is passed through unchanged as the third API argument.
            Dim Canthoy As Integer = 0

            Dim Disponibilidad As Integer = 0
            Integer.TryParse(Me.txbDisponibilidad.ValordelControl, Disponibilidad)

            SetCargando(Me, "Cargando Vigencias Futuras")

            Dim oRespuesta = Await Task.Run(Function() ApiVigencia.GetSaldosVigenciaFuturas(Guid.Parse(Rubro.Id), VigenciaBase, Canthoy, Disponibilidad))
            Dim oRespuestaApi As ApiResponse = oRespuesta.Item1

            ' The loading indicator is cleared before the result is checked, so it disappears on
            ' both OK and error responses.
            RemoveCargando(Me)

            If oRespuestaApi.Resultado = ApiEstado.OK Then
                Dim oVigencias As List(Of SaldoPresupuestalFuturo) = oRespuesta.Item2
                Me.GridVigencia.Datos = oVigencias
            Else
                PeldenixMensaje.Mostrar(oRespuestaApi.DetalleTexto, "Error Cargando Información")
            End If

            ' Returning focus to the item selector means that leaving it again fires SaleControl
            ' and reloads the future-year list.
            Me.txbRubroPresupuestalMov.Enfocar()

        End If


    End Function


    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        If CargoForm = True Then Exit Sub


        CargarImagenesFormulario()

        CrearColumnasGrilla()

        ' Loading the item list is awaited before the defaults and focus are set, so the selector
        ' already has its data when it receives focus.
        SetCargando(Me, "Cargando RubroPresupuestal")

        Await CargarRubroPresupuestal()

        RemoveCargando(Me)

        Me.txbVigenciaBase.ValordelControl = Parametros.FechaTrabajo.Year
        Me.txbDisponibilidad.SelectedIndex = 0


        Me.txbRubroPresupuestalMov.Enfocar()

        ' Attach happens after the first load so that later account-change notifications can
        ' reload the list through UpdateFromObservable.
        Attach(Me)


        CargoForm = True

    End Sub

    ''' <summary>
    ''' Only the account-update event is handled; other event types are ignored. The interface
    ''' method is Async Sub, so the notifier does not wait for the reload.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable

        Select Case tipoEvento

            Case TiposEventosObservables.ActualizarCuentasPresupuestales
                Await CargarRubroPresupuestal()

        End Select

    End Sub

    Private Async Function CargarRubroPresupuestal() As Task

        Dim oRespuesta = Await Task.Run(Function() ApiPresupuesto.GetCuentasPto(True, True))
        Dim oRespuestaApi As ApiResponse = oRespuesta.Item1

        If oRespuestaApi.Resultado = ApiEstado.OK Then
            Me.txbRubroPresupuestalMov.ListaDatos = oRespuesta.Item2
        Else
            PeldenixMensaje.Mostrar(oRespuestaApi.DetalleTexto, "Error Cargando Cuentas Presupuestales")
        End If


    End Function

    ''' <summary>
    ''' Fires when focus leaves the item selector and refreshes the future years for whichever item
    ''' is selected at that moment.
    ''' </summary>
    Private Async Sub txbRubroPresupuestalMov_SaleControl(sender As Object, e As EventArgs)

        Await CargarVigenciasFuturas()

    End Sub


End Class
