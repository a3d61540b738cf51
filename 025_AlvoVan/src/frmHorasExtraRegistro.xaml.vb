' A WPF user control for recording overtime hours against the current payroll settlement of an
' employee, limited to one payroll period. On load it sets up the grid, keeps the start date
' inside the period and fills the overtime-type list. It then loads the existing records through a
' background API call. Saving copies the form into HoraExtraActual, sends it to the API, then
' clears the form and reloads. Picking a grid row makes that record current, so the next save
' sends it again. EmpleadoActual and PeriodoActual must be set before the control loads.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports RalteDex
Imports AlbeNor
Public Class frmHorasExtraRegistro

    Public Property EmpleadoActual As NominaEmpleado
    ''' <summary>
    ''' Holds the record the form is editing. Grid selection, GetHoraExtra and Limpiar all read or
    ''' replace this one instance.
    ''' </summary>
    Public Property HoraExtraActual As NominaHoraExtra = New NominaHoraExtra()
    Public Property PeriodoActual As NominaPeriodo

    Private Sub CrearGrillaHorasExtra()
        Dim Columnas As New ListaColumnaGrilla

        Columnas.Add(New ColumnaGrilla() With {.Dato = "TipoHoraNombre", .Titulo = "Tipo Hora", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        Columnas.Add(New ColumnaGrilla() With {.Dato = "HoraInicio", .Titulo = "Hora Inicio", .TipoDato = TipoDatoGrilla.FechaHora, .AlineacionHeader = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla() With {.Dato = "HoraFin", .Titulo = "Hora Fin", .TipoDato = TipoDatoGrilla.FechaHora, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        Columnas.Add(New ColumnaGrilla() With {.Dato = "Cantidad", .Titulo = "Horas", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})

        gridHorasExtra.Columnas = Columnas
    End Sub

    ''' <summary>
    ''' Builds the end time from the start plus the hour count. For example, a start of 18:00 with
    ''' 2.5 hours gives HoraFin 20:30. If the count or type is blank, those fields keep whatever
    ''' HoraExtraActual already held.
    ''' </summary>
    Private Function GetHoraExtra() As NominaHoraExtra
        HoraExtraActual.Liquidacion = EmpleadoActual.LiquidacionActual.Id
        HoraExtraActual.Empleado = EmpleadoActual.Identificacion
        HoraExtraActual.HoraInicio = CDate(txbFechaInicio.ValordelControl)
        If Not String.IsNullOrWhiteSpace(txbCantidad.ValordelControl) Then
            Dim fecha As Date = CDate(txbFechaInicio.ValordelControl)
            Dim cantidad As Decimal = CDec(txbCantidad.ValordelControl)
            HoraExtraActual.Cantidad = cantidad
            HoraExtraActual.HoraFin = fecha.AddHours(CDbl(cantidad))
        End If
        If Not String.IsNullOrWhiteSpace(cbxTipoHorasExtra.ValordelControl) Then
            ' Code and percentage come from the selected TiposHorasExtra object, not from the
            ' control's text value.
            Dim tipo As TiposHorasExtra = CType(cbxTipoHorasExtra.SelectedItem, TiposHorasExtra)
            HoraExtraActual.Tipo = tipo.Codigo
            HoraExtraActual.Porcentaje = tipo.Porcentaje
        End If
        Return HoraExtraActual
    End Function

    ''' <summary>
    ''' Starts a new record and resets the start date to the first day of the period rather than
    ''' leaving it empty.
    ''' </summary>
    Private Sub Limpiar()
        HoraExtraActual = New NominaHoraExtra
        cbxTipoHorasExtra.ValordelControl = Nothing
        txbFechaInicio.ValordelControl = PeriodoActual.FechaDesde
        txbCantidad.ValordelControl = Nothing
    End Sub

    Private Sub SetHoraExtra(horaExtra As NominaHoraExtra)
        cbxTipoHorasExtra.ValordelControl = horaExtra.Tipo
        txbFechaInicio.ValordelControl = horaExtra.HoraInicio
        txbCantidad.ValordelControl = horaExtra.Cantidad
    End Sub

    ''' <summary>
    ''' The grid item itself becomes HoraExtraActual, so a later save sends that same object with
    ''' the form's values applied.
    ''' </summary>
    Private Sub GridHorasExtra_SeleccionaItem(sender As Object, e As EventArgs)
        Dim item As NominaHoraExtra = CType(gridHorasExtra.ItemSeleccionado, NominaHoraExtra)
        If Not IsNothing(item) Then
            HoraExtraActual = item
            SetHoraExtra(HoraExtraActual)
        End If
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub MenuQuitarHoraExtra_ItemClick(sender As Object, e As DevExpress.Xpf.Bars.ItemClickEventArgs)
        QuitarHoraSeleccionada()
    End Sub
    ''' <summary>
    ''' The Delete key takes the same removal path as the context-menu entry.
    ''' </summary>
    Private Sub GridHorasExtra_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Delete Then
            QuitarHoraSeleccionada()
        End If
    End Sub

    ''' <summary>
    ''' Columns are defined before any data is assigned. The minimum and maximum keep the start date
    ''' within PeriodoActual, and the menu entry is added once loading has finished.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As System.Windows.RoutedEventArgs)
        CrearGrillaHorasExtra()
        txbFechaInicio.ValordelControl = PeriodoActual.FechaDesde
        txbFechaInicio.ValorMaximo = PeriodoActual.FechaHasta
        txbFechaInicio.ValorMinimo = PeriodoActual.FechaDesde
        cbxTipoHorasExtra.ItemsSource = TiposHorasExtra.ListaTiposHorasExtra
        PeldenixCargando.SetCargando(Me, "Cargando Horas Extra...")
        Await CargarHorasExtra()
        PeldenixCargando.RemoveCargando(Me)

        Dim Menu As New DevExpress.Xpf.Bars.BarButtonItem
        Menu.Content = "Quitar Hora Extra"
        Menu.Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        AddHandler Menu.ItemClick, AddressOf MenuQuitarHoraExtra_ItemClick
        gridHorasExtra.AccionesMenu.Add(Menu)
    End Sub

    ''' <summary>
    ''' The API call runs on the thread pool, and the grid is assigned after the await. An empty
    ''' list clears the grid. On an error status the grid keeps its previous rows, and the function
    ''' returns True on every path.
    ''' </summary>
    Public Async Function CargarHorasExtra() As Task(Of Boolean)
        Dim resultado As ApiResponse
        Dim lista As List(Of NominaHoraExtra)
        Dim rta = Await Task.Run(Function() ApiNomina.GetHoraExtra(EmpleadoActual.LiquidacionActual.Id, Nothing))
        resultado = rta.Item1
        lista = rta.Item2
        If resultado.Resultado = ApiEstado.OK Then
            If lista.Count > 0 Then
                gridHorasExtra.Datos = lista
            Else
                gridHorasExtra.Datos = Nothing
            End If
        Else
            PeldenixMensaje.Mostrar(resultado.DetalleTexto, "Error Consultando Horas Extras", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' If the save fails, the form keeps its values so the user can correct them and save again.
    ''' </summary>
    Private Async Sub BtnGuardar_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        Dim resultado As ApiResponse
        HoraExtraActual = GetHoraExtra()
        PeldenixCargando.SetCargando(Me, "Guardando...")
        resultado = Await Task.Run(Function() ApiNomina.GuardarHoraExtra(HoraExtraActual))
        PeldenixCargando.RemoveCargando(Me)

        If resultado.Resultado = ApiEstado.OK Then
            PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
            Limpiar()
            Await CargarHorasExtra()
        Else
            PeldenixMensaje.Mostrar(resultado.DetalleTexto, "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    ''' <summary>
    ''' The list is reloaded after every removal attempt, successful or not, but the form is cleared
    ''' only when the API reports success.
    ''' </summary>
    Private Async Sub QuitarHoraSeleccionada()
        Dim item As NominaHoraExtra = CType(gridHorasExtra.ItemSeleccionado, NominaHoraExtra)
        If Not IsNothing(item) Then
            Dim resultado = ApiNomina.EliminarHoraExtra(item)
            If resultado.Item1.Resultado <> ApiEstado.OK Then
                PeldenixMensaje.Mostrar(resultado.Item2, "Error al eliminar", MessageBoxButton.OK, MessageBoxImage.Error)
            Else
                Limpiar()
            End If
            PeldenixCargando.SetCargando(Me, "Cargando Horas Extra...")
            Await CargarHorasExtra()
            PeldenixCargando.RemoveCargando(Me)
        End If
    End Sub

End Class
