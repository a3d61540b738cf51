' A WPF form for recording an employee's incapacities (sick-leave records) inside one payroll
' period. The form fields fill `IncapacidadActual`, which is saved through `ApiNomina`; the grid
' below is then reloaded with the records of the employee's current liquidation. Picking a grid
' row loads it back into the fields for editing. Pressing Delete or using the grid's context-menu
' item removes the selected row. `EmpleadoActual` and `PeriodoActual` must both be set before the
' control loads, because loading, saving and clearing all read them.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports DevExpress.Xpf.Bars
Imports RalteDex
Imports AlbeNor

Public Class frmIncapacidadRegistrar

    ''' <summary>
    ''' Its `LiquidacionActual.Id` is the key for both loading the list and stamping each saved
    ''' record.
    ''' </summary>
    Public Property EmpleadoActual As NominaEmpleado

    ''' <summary>
    ''' Holds the record being edited. A grid selection replaces it, and `Limpiar` resets it to a
    ''' new instance.
    ''' </summary>
    Public Property IncapacidadActual As NominaIncapacidad = New NominaIncapacidad

    Public Property PeriodoActual As NominaPeriodo

    ''' <summary>
    ''' Each `Dato` names the `NominaIncapacidad` property the column binds to. The "Dias" column
    ''' shows `Cantidad`.
    ''' </summary>
    Private Sub CrearGrillaIncapacidades()

        Dim listaColumnas As New ListaColumnaGrilla
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "TipoIncapacidadNombre", .Titulo = "Tipo Incapacidad", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True, .AnchoMinimo = 200})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "FechaInicio", .Titulo = "Fecha Inicio", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "FechaFin", .Titulo = "Fecha Fin", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Cantidad", .Titulo = "Dias", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})

        gridIncapacidades.Columnas = listaColumnas
    End Sub

    ''' <summary>
    ''' Copies the form values into `IncapacidadActual` and returns that same instance. If a grid
    ''' row was selected, the row's object is updated in place.
    ''' </summary>
    Private Function GetIncapacidad() As NominaIncapacidad

        IncapacidadActual.Tipo = cbxTipoIncapacidad.ValordelControl
        IncapacidadActual.Liquidacion = EmpleadoActual.LiquidacionActual.Id
        IncapacidadActual.Empleado = EmpleadoActual.Identificacion
        IncapacidadActual.FechaInicio = txbFechaInicio.ValordelControl

        Dim cantidad As String = txbCantidad.ValordelControl
        Dim valor As String = txbValorPago.ValordelControl

        ' When the text is empty or not numeric, TryParse writes 0. For example, "abc" yields
        ' `Cantidad` 0, while "3" yields 3. `ValorPago` follows the current culture's decimal
        ' format.
        Int32.TryParse(cantidad, IncapacidadActual.Cantidad)
        Decimal.TryParse(valor, IncapacidadActual.ValorPago)

        Return IncapacidadActual
    End Function

    ''' <summary>
    ''' Does the reverse of `GetIncapacidad` for the four editable fields. `FechaFin` appears only
    ''' in the grid.
    ''' </summary>
    Private Sub SetIncapacidad(incapacidad As NominaIncapacidad)

        cbxTipoIncapacidad.ValordelControl = incapacidad.Tipo
        txbFechaInicio.ValordelControl = incapacidad.FechaInicio
        txbCantidad.ValordelControl = incapacidad.Cantidad
        txbValorPago.ValordelControl = incapacidad.ValorPago

    End Sub

    Private Sub MenuQuitarIncapacidad_ItemClick(sender As Object, e As ItemClickEventArgs)
        QuitarIncapacidad()
    End Sub

    ''' <summary>
    ''' Resets the start date to the period's first day instead of leaving it empty. The new
    ''' instance keeps a later save from reusing the previously selected record.
    ''' </summary>
    Private Sub Limpiar()

        cbxTipoIncapacidad.ValordelControl = Nothing
        txbFechaInicio.ValordelControl = PeriodoActual.FechaDesde
        txbCantidad.ValordelControl = Nothing
        txbValorPago.ValordelControl = Nothing
        IncapacidadActual = New NominaIncapacidad
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' A Nothing selection leaves the editor as it is.
    ''' </summary>
    Private Sub GridIncapacidades_SeleccionaItem(sender As Object, e As EventArgs)
        Dim incapacidad As NominaIncapacidad = Me.gridIncapacidades.ItemSeleccionado
        If Not IsNothing(incapacidad) Then
            IncapacidadActual = incapacidad
            SetIncapacidad(IncapacidadActual)
        End If
    End Sub

    Private Sub GridIncapacidades_PresionaTecla(sender As Object, e As KeyEventArgs)

        If e.Key = Key.Delete Then
            QuitarIncapacidad()
        End If
    End Sub

    ''' <summary>
    ''' The grid columns are built before any data arrives. The start-date picker is limited to the
    ''' period range `FechaDesde`..`FechaHasta`.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        CrearGrillaIncapacidades()

        Me.txbFechaInicio.ValordelControl = PeriodoActual.FechaDesde
        Me.txbFechaInicio.ValorMaximo = PeriodoActual.FechaHasta
        Me.txbFechaInicio.ValorMinimo = PeriodoActual.FechaDesde

        PeldenixCargando.SetCargando(Me, "Cargando Horas Extra...")

        Await CargarIncapacidades()

        PeldenixCargando.RemoveCargando(Me)


        ' The context-menu entry is added only after the first load, and it calls the same removal
        ' routine as the Delete key.
        Dim itemAnular As New DevExpress.Xpf.Bars.BarButtonItem With {.Content = "Quitar Incapacidad", .Glyph = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))}
        AddHandler itemAnular.ItemClick, AddressOf MenuQuitarIncapacidad_ItemClick
        Me.gridIncapacidades.AccionesMenu.Add(itemAnular)
    End Sub

    ''' <summary>
    ''' The API call runs on the thread pool, and execution resumes on the UI thread to fill the
    ''' grid. An empty result sets `Datos` to Nothing. Errors only show a message, and the function
    ''' returns True in every case.
    ''' </summary>
    Public Async Function CargarIncapacidades() As Task(Of Boolean)

        Dim resultado = Await Task.Run(Function() ApiNomina.GetIncapacidad(EmpleadoActual.LiquidacionActual.Id))
        If resultado.Item1.Resultado = VelraRo.ApiEstado.OK Then
            If resultado.Item2.Count > 0 Then
                gridIncapacidades.Datos = resultado.Item2
            Else
                gridIncapacidades.Datos = Nothing
            End If
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto, "Error Consultando Incapacidades", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' This is an Async Sub, so callers cannot await it. Only rows with a positive `Id` are sent
    ''' for deletion; other selections do nothing. After a successful delete, the list is reloaded
    ''' and then the editor is cleared.
    ''' </summary>
    Public Async Sub QuitarIncapacidad()

        Dim incapacidad As NominaIncapacidad = Me.gridIncapacidades.ItemSeleccionado
        If Not IsNothing(incapacidad) Then
            If incapacidad.Id > 0 Then

                PeldenixCargando.SetCargando(Me, "Eliminando...")
                Dim resultado = Await Task.Run(Function() ApiNomina.EliminarNominaIncapacidad(incapacidad))
                PeldenixCargando.RemoveCargando(Me)
                If resultado.Item1.Resultado = VelraRo.ApiEstado.OK Then
                    PeldenixNotificacion.Mostrar("Incapacidad Eliminada Correctamente")

                    Await CargarIncapacidades()
                    Limpiar()
                Else
                    PeldenixMensaje.Mostrar(resultado.Item2, "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)

                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' The form values are saved as one record. On success, the editor is cleared first and then
    ''' the grid is reloaded.
    ''' </summary>
    Private Async Sub BtnAgregar_Click(sender As Object, e As RoutedEventArgs)
        IncapacidadActual = GetIncapacidad()

        Dim resultado As VelraRo.ApiResponse

        PeldenixCargando.SetCargando(Me, "Guardando...")
        resultado = Await Task.Run(Function() ApiNomina.GuardarNominaIncapacidad(IncapacidadActual))
        PeldenixCargando.RemoveCargando(Me)

        If resultado.Resultado = VelraRo.ApiEstado.OK Then
            PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)

            Limpiar()
            Await CargarIncapacidades()
        Else
            PeldenixMensaje.Mostrar(resultado.DetalleTexto, "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)

        End If
    End Sub
End Class
