' Payroll calculation screen: on first load it builds the grid, fills the period combo for the
' working year and loads the payroll parameters, then subscribes to change notifications. Choosing
' a period loads that period's employees and its basic payroll rows into the grid, where only the
' worked-days column can be edited. The calculate button fetches the period's liquidations, sends
' each one with its edited days to the server, gathers any errors into one message and reloads the
' grid. PeriodoSeleccionado and listaNominaBasico are the state shared between the combo handler,
' the grid editing and the calculate button.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports RalteDex
Imports AlbeNor

Public Class frmCalculoNomina
    Implements IObserver

#Region "Constructor"
#End Region 'Constructor

#Region "Declaraciones Locales"
    ''' <summary>
    ''' Set only at the end of the first Loaded run, so later Loaded events skip setup, loading and
    ''' a second observer registration.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Written by the period combo and read by the calculate button, which does nothing while it is
    ''' Nothing.
    ''' </summary>
    Private PeriodoSeleccionado As NominaPeriodo
    ''' <summary>
    ''' Starts as an empty instance and is replaced only when a parameters request succeeds.
    ''' </summary>
    Public Property ParametroActual As New NominaParametros
    Private listaEmpleadosPeriodo As List(Of NominaEmpleado)
    ''' <summary>
    ''' Rows bound to the grid; the user edits their DiasLaborados in place, and the calculate
    ''' button reads those values before sending each liquidation.
    ''' </summary>
    Private listaNominaBasico As List(Of NominaBasicoConsulta)
#End Region 'Declaraciones Locales

#Region "Configuracion Formulario"
    Private Sub CargarImagenesFormulario()
        ' Relative pack URIs load the icons from resources compiled into the AlbeNor assembly.
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        ImgBtnCalcular.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Recalcular_32x32.png", UriKind.Relative))
    End Sub

    Private Sub CrearGrillaNominaBasico()
        Dim lc As New ListaColumnaGrilla
        lc.Add(New ColumnaGrilla With {.Dato = "Identificacion", .Titulo = "Identificacion", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        lc.Add(New ColumnaGrilla With {.Dato = "PrimerNombre", .Titulo = "PrimerNombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        lc.Add(New ColumnaGrilla With {.Dato = "PrimerApellido", .Titulo = "PrimerApellido", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        lc.Add(New ColumnaGrilla With {.Dato = "ValorBase", .Titulo = "Valor Base", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        lc.Add(New ColumnaGrilla With {.Dato = "DiasLaborados", .Titulo = "Dias Laborados", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .FormatoDato = "#,##0"})
        lc.Add(New ColumnaGrilla With {.Dato = "ValorDias", .Titulo = "Valor Dias", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        lc.Add(New ColumnaGrilla With {.Dato = "ValorIncrementos", .Titulo = "Incrementos", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        lc.Add(New ColumnaGrilla With {.Dato = "ValorDeducciones", .Titulo = "Deducciones", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        lc.Add(New ColumnaGrilla With {.Dato = "SaludValor", .Titulo = "Salud", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        lc.Add(New ColumnaGrilla With {.Dato = "PensionValor", .Titulo = "Pension", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        lc.Add(New ColumnaGrilla With {.Dato = "TransporteValor", .Titulo = "Transporte", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        lc.Add(New ColumnaGrilla With {.Dato = "ValorPagar", .Titulo = "Total a Pagar", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ' Only the worked-days column is made editable; First would throw if that column were
        ' missing, so it must stay in the list above.
        lc._listaInterna.First(Function(c) c.Dato = "DiasLaborados").Editable = True
        gridNominaBasico.Columnas = lc
    End Sub
#End Region 'Configuracion Formulario

#Region "Eventos Formulario"
    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Keeps keyboard focus on the only editable column by sending it back there whenever another
    ''' column takes focus.
    ''' </summary>
    Private Sub gridNominaBasico_EnfocaColumna(sender As Object, e As DevExpress.Xpf.Grid.FocusedColumnChangedEventArgs)
        If e.NewColumn.FieldName <> "DiasLaborados" Then
            gridNominaBasico.EnfocarColumna("DiasLaborados")
        End If
    End Sub

    ''' <summary>
    ''' Clamps the entered days to the range 1 to 30 and writes the clamped value back to the bound
    ''' row: 45 becomes 30, and 0 or -3 become 1. Values already within range are left as entered.
    ''' </summary>
    Private Sub gridNominaBasico_EditarValorCelda(sender As Object, e As DevExpress.Xpf.Grid.CellValueChangedEventArgs)
        Dim objCelda As NominaBasicoConsulta = CType(e.Row, NominaBasicoConsulta)
        Dim valorcelda As Object = e.Value
        If valorcelda > 30 Then
            valorcelda = 30
            objCelda.DiasLaborados = valorcelda
        ElseIf valorcelda <= 0 Then
            valorcelda = 1
            objCelda.DiasLaborados = valorcelda
        End If

    End Sub
#End Region 'Eventos Formulario

#Region "Metodos Asincronicos"
    ''' <summary>
    ''' Wraps one liquidation calculation in the loading overlay and runs the request on a worker
    ''' thread, so the UI stays responsive.
    ''' </summary>
    Public Async Function CalcularNomina(liquidacionActual As NominaLiquidacion) As Task(Of Boolean)
        PeldenixCargando.SetCargando(Me, "Calculando Liquidaciones...")
        Dim myResp As ApiResponse = Await Task.Run(Function() ApiNomina.CalcularNomina(liquidacionActual))
        PeldenixCargando.RemoveCargando(Me)
        Return True
    End Function

    ''' <summary>
    ''' Called on load and on parameter-change notifications; if the request fails, the error is
    ''' shown and the previous ParametroActual is kept.
    ''' </summary>
    Public Async Function CargarParametros(añoActual As Integer) As Task(Of Boolean)
        Dim ParaResp As (rta As ApiResponse, Parametros As NominaParametros) = Await Task.Run(Function() ApiNomina.GetParametros(añoActual))
        If ParaResp.rta.Resultado = ApiEstado.Ok Then
            Me.ParametroActual = ParaResp.Parametros
        Else
            PeldenixMensaje.Mostrar(ParaResp.rta.DetalleTexto, "Error Consultando Parámetros", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Public Async Function CargarPeriodos() As Task(Of Boolean)
        ' The year comes from Parametros.FechaTrabajo, not from ParametroActual.
        Dim PerResp As (rta As ApiResponse, ListaPeriodos As List(Of NominaPeriodo)) = Await Task.Run(Function() ApiNomina.GetPeriodo(Parametros.FechaTrabajo.Year, 0))
        If PerResp.rta.Resultado = ApiEstado.Ok Then
            ' An empty result leaves the combo's current items as they were.
            If PerResp.ListaPeriodos.Count > 0 Then
                Me.cbxPeriodo.ItemsSource = PerResp.ListaPeriodos
            End If
        Else
            PeldenixMensaje.Mostrar(PerResp.rta.DetalleTexto, "Error Consultando Periodos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Public Async Function CargarPeriodosEmpleados(periodoActual As Integer) As Task(Of Boolean)
        PeldenixCargando.SetCargando(Me, "Cargando Periodos con Empleados...")
        Dim PEResp As (rta As ApiResponse, objPeriodo As NominaPeriodo) = Await Task.Run(Function() ApiNomina.GetPeriodoConEmpleados(periodoActual, False))
        PeldenixCargando.RemoveCargando(Me)
        If PEResp.rta.Resultado = ApiEstado.Ok Then
            ' Employees without a current liquidation are filtered out.
            Me.listaEmpleadosPeriodo = PEResp.objPeriodo.ListaEmpleados.Where(Function(p) Not IsNothing(p.LiquidacionActual)).ToList
        Else
            PeldenixMensaje.Mostrar(PEResp.rta.DetalleTexto, "Error Consultando Periodos con Empleados", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Public Async Function CargarNominaBasico(periodoActual As Integer) As Task(Of Boolean)
        PeldenixCargando.SetCargando(Me, "Cargando Valores Nomina...")
        ' The overlay is removed before the result is checked, so an error dialog never appears
        ' underneath it.
        Dim nbResp As (rta As ApiResponse, ListaValores As List(Of NominaBasicoConsulta)) = Await Task.Run(Function() ApiNomina.GetNominaBasicoConsulta(periodoActual))
        PeldenixCargando.RemoveCargando(Me)
        If nbResp.rta.Resultado = ApiEstado.Ok Then
            ' On failure both the list and the grid keep the previous period's rows.
            Me.listaNominaBasico = nbResp.ListaValores
            Me.gridNominaBasico.Datos = Me.listaNominaBasico
        Else
            PeldenixMensaje.Mostrar(nbResp.rta.DetalleTexto, "Error Consultando Valores Nomina", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' The two loads run one after the other, employees first and then grid rows. The button is
    ''' enabled even when the selection is cleared, but clicking it then has no effect.
    ''' </summary>
    Private Async Sub cbxPeriodo_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        Dim selectedPeriodo As NominaPeriodo = cbxPeriodo.SelectedItem
        If Not IsNothing(selectedPeriodo) Then
            Me.PeriodoSeleccionado = selectedPeriodo
            Await CargarPeriodosEmpleados(Me.PeriodoSeleccionado.Id)
            Await CargarNominaBasico(Me.PeriodoSeleccionado.Id)
        Else
            Me.PeriodoSeleccionado = Nothing
        End If
        Me.btnCalcularNomina.IsEnabled = True
    End Sub

    Private Async Sub btnCalcularNomina_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(Me.PeriodoSeleccionado) Then
            PeldenixCargando.SetCargando(Me, "Calculando Liquidaciones...")
            Dim hayError As Boolean = False
            Dim mensajeError As String = ""
            ' The whole operation shares one overlay, which is removed before any error dialog is
            ' shown.
            Dim liquidaciones As (rta As ApiResponse, ListaLiquidaciones As List(Of NominaLiquidacion)) = Await Task.Run(Function() ApiNomina.GetLiquidacion(Me.PeriodoSeleccionado.Id, 0, 0))
            If liquidaciones.rta.Resultado = ApiEstado.Ok Then
                For Each liq In liquidaciones.ListaLiquidaciones
                    ' The days edited on the liquidation's row are sent; a liquidation with no row keeps its own.
                    liq.DiasLaborados = If(Me.listaNominaBasico?.FirstOrDefault(Function(b) b.Liquidacion = liq.Id)?.DiasLaborados, liq.DiasLaborados)
                    ' Liquidations are calculated one at a time, and a failed one does not stop
                    ' the loop.
                    Dim liqResp As ApiResponse = Await Task.Run(Function() ApiNomina.CalcularNomina(liq))
                    If liqResp.Resultado <> ApiEstado.Ok Then
                        hayError = True
                        ' Each failure adds its own line, so two failed liquidations give a
                        ' two-line message.
                        mensajeError &= liqResp.DetalleTexto & vbCrLf
                    End If
                Next
            Else
                hayError = True
                ' If the list itself cannot be fetched, its error message is the only one shown.
                mensajeError = liquidaciones.rta.DetalleTexto
            End If
            PeldenixCargando.RemoveCargando(Me)
            If hayError Then
                PeldenixMensaje.Mostrar(mensajeError, "Error Calculando Liquidaciones", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
            ' The grid is reloaded whether or not there were errors, so it shows the server's
            ' recalculated values and replaces any locally edited rows.
            Await Me.CargarNominaBasico(Me.PeriodoSeleccionado.Id)
        End If
    End Sub


#End Region 'Metodos Asincronicos

#Region "Propiedades Generales"
#End Region 'Propiedades Generales

#Region "Metodos Generales"
    ''' <summary>
    ''' Loaded can fire again when the control re-enters the visual tree, so the flag makes this
    ''' setup run only once. The overlay text is changed between steps instead of creating a new
    ''' overlay.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not Me.cargoForm Then
            CargarImagenesFormulario()
            CrearGrillaNominaBasico()
            PeldenixCargando.SetCargando(Me, "Cargando Periodos...")
            Await CargarPeriodos()
            PeldenixCargando.SetText("Cargando Parametros Nomina", Me)
            Await CargarParametros(Parametros.FechaTrabajo.Year)
            PeldenixCargando.RemoveCargando(Me)
            ' The form registers only after its first load has finished, so notifications start
            ' arriving once the parameters are already in place.
            Observable.Attach(Me)
            cargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' Only the parameter-update event is handled; every other event type is ignored. Being Async
    ''' Sub, it returns to the notifier before the reload finishes.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarParametrosNomina
                Await CargarParametros(Parametros.FechaTrabajo.Year)
        End Select
    End Sub
#End Region 'Metodos Generales

End Class
