' A screen for listing, editing, saving and deleting commercial programs. CargarListaProgramas
' loads the programs from ApiFacturacion into the grid and into ListProgramas. Selecting a row
' copies that program into the input controls and into ProgramaActual. Saving gathers the controls
' back into ProgramaActual through GetPrograma, sends it to the service, then reloads the list and
' clears the form. The one-time setup in Loaded sets up the grid, loads programs and offices, adds
' a delete action and registers with Observable, so that a host change reloads the offices.
Imports System.Windows
Imports System.Windows.Media
Imports DevExpress.Xpf.Bars
Imports VelraRo
Imports ZalvaBex
Imports AlbeNor

Public Class frmProgramaComercial
    Implements IObserver


    ''' <summary>
    ''' Holds the last list returned by CargarListaProgramas. It stays Nothing until the first
    ''' successful load, and GenerarSecuencial reads it to propose the next number.
    ''' </summary>
    Private ListProgramas As List(Of ProgramaComercial)
    ''' <summary>
    ''' The instance GetPrograma fills in: a fresh object after LimpiarPrograma, or the selected
    ''' grid item after a row selection.
    ''' </summary>
    Private ProgramaActual As New ProgramaComercial
    ''' <summary>
    ''' Set at the end of the first Loaded. Loaded can fire again when the control is shown again,
    ''' and this flag stops a second delete action or a second observer registration.
    ''' </summary>
    Private CargoForm As Boolean

    Private Sub CargarImagenesFormulario()
        ImgBtnLimpiar.Source = New Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnGuardar.Source = New Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    Private Sub CrearGrillaProgramaComercial()
        Dim ListaColumnas As New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "Secuencial", .Titulo = "Secuencial", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "Oficina", .Titulo = "Oficina", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "DescPrograma", .Titulo = "Descripcion", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "NombreTipo", .Titulo = "Tipo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "FechaInicio", .Titulo = "Fecha Inicio", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "FechaFin", .Titulo = "Fecha Fin", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "ValorInicio", .Titulo = "Val Inicio", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Right, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "ValorAumento", .Titulo = "Val Aumenta", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Right, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "CantAumenta", .Titulo = "Cant Aumenta", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Right, .Alineacion = HorizontalAlignment.Right}
            }
        gridProgramasComerciales.Columnas = ListaColumnas
    End Sub

    ''' <summary>
    ''' Acts only when the secuencial box is empty. It proposes the highest loaded Secuencial plus
    ''' one, or "1" when nothing is loaded. Example: loaded values 3, 7 and 5 sort to 3, 5, 7, so
    ''' the box gets "8".
    ''' </summary>
    Private Sub GenerarSecuencial()
        If String.IsNullOrWhiteSpace(txbSecuencial.ValordelControl) Then
            If ListProgramas IsNot Nothing AndAlso ListProgramas.Count > 0 Then
                Dim UltProg = ListProgramas.OrderBy(Function(P) P.Secuencial).ToList.Last
                ' The Long sum is implicitly converted to String for the text control.
                Dim Sec As String = UltProg.Secuencial + 1L
                txbSecuencial.ValordelControl = Sec
                txbDescripcion.Enfocar()
            Else
                txbSecuencial.ValordelControl = "1"
                txbDescripcion.Enfocar()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each assignment has its own Try, so a control value that fails to convert keeps that
    ''' property's previous value and does not stop the other assignments.
    ''' </summary>
    Private Function GetPrograma() As ProgramaComercial
        Try
            ProgramaActual.Secuencial = txbSecuencial.ValordelControl
        Catch ex As Exception
        End Try

        Try
            ProgramaActual.Oficina = txbOficina.ValordelControl
        Catch ex As Exception
        End Try

        Try
            ProgramaActual.DescPrograma = txbDescripcion.ValordelControl
        Catch ex As Exception
        End Try

        Try
            ProgramaActual.TipoPrograma = cbxTipoPrograma.ValordelControl
        Catch ex As Exception
        End Try

        Try
            ProgramaActual.FechaInicio = txbFechaInicio.ValordelControl
        Catch ex As Exception
        End Try

        Try
            ProgramaActual.FechaFin = txbFechaFin.ValordelControl
        Catch ex As Exception
        End Try

        ' These three share one Try, so a failure on ValorInicio also skips ValorAumento and
        ' CantAumenta.
        Try
            ProgramaActual.ValorInicio = txbValorInicia.ValordelControl
            ProgramaActual.ValorAumento = txbValorAumenta.ValordelControl
            ProgramaActual.CantAumenta = txbValorCantAumenta.ValordelControl
        Catch ex As Exception
        End Try

        ' The update time is set to the local clock on every call, whatever the controls hold.
        ProgramaActual.FechaActualiza = DateTime.Now

        Return ProgramaActual
    End Function

    ''' <summary>
    ''' A new instance here stops the next save from reusing a previously selected program. The
    ''' secuencial is cleared before GenerarSecuencial runs, because that method only fills an empty
    ''' box.
    ''' </summary>
    Private Sub LimpiarPrograma()
        ProgramaActual = New ProgramaComercial
        txbSecuencial.ValordelControl = Nothing
        ' Defaults the office to the office the session logged in with.
        txbOficina.ValordelControl = AlbeNor.Parametros.OficinaIngreso.Codigo
        txbDescripcion.ValordelControl = Nothing
        cbxTipoPrograma.ValordelControl = 0
        txbFechaInicio.ValordelControl = DateTime.Now
        txbFechaFin.ValordelControl = DateTime.Now
        txbValorInicia.ValordelControl = 0
        txbValorAumenta.ValordelControl = 0
        txbValorCantAumenta.ValordelControl = 0

        GenerarSecuencial()
    End Sub

    ''' <summary>
    ''' Handler for the grid menu's delete action. The selected item can be Nothing, and QuitarItem
    ''' ignores that case.
    ''' </summary>
    Private Sub QuitarItem_ItemClick(sender As Object, e As ItemClickEventArgs)
        Dim programa As ProgramaComercial = gridProgramasComerciales.ItemSeleccionado
        QuitarItem(programa)
    End Sub

    ''' <summary>
    ''' The inverse of GetPrograma. It copies every edited field into its control; FechaActualiza
    ''' has no control and is not shown.
    ''' </summary>
    Private Sub SetPrograma(programa As ProgramaComercial)
        txbSecuencial.ValordelControl = programa.Secuencial
        txbOficina.ValordelControl = programa.Oficina
        txbDescripcion.ValordelControl = programa.DescPrograma
        cbxTipoPrograma.ValordelControl = programa.TipoPrograma
        txbFechaInicio.ValordelControl = programa.FechaInicio
        txbFechaFin.ValordelControl = programa.FechaFin
        txbValorInicia.ValordelControl = programa.ValorInicio
        txbValorAumenta.ValordelControl = programa.ValorAumento
        txbValorCantAumenta.ValordelControl = programa.CantAumenta
    End Sub

    Private Sub gridProgramasComerciales_SeleccionaItem(sender As Object, e As EventArgs)
        If Not IsNothing(gridProgramasComerciales.ItemSeleccionado) Then
            Dim Pro = gridProgramasComerciales.ItemSeleccionado
            SetPrograma(Pro)
            ' From here on, GetPrograma writes into the selected item instead of a fresh object.
            ProgramaActual = Pro
        End If
    End Sub

    ''' <summary>
    ''' The only validation is that the description is not Nothing. Otherwise the description
    ''' control is flagged and nothing is sent.
    ''' </summary>
    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(txbDescripcion.ValordelControl) Then
            Dim programa = GetPrograma()
            ' The service call runs on a worker thread. The code after Await resumes on the UI
            ' thread and touches controls there.
            Dim ResultadoProm = Await Task.Run(Function() ApiFacturacion.GuardarProgramaComercial(programa))
            PeldenixCargando.RemoveCargando(Me)
            If ResultadoProm.Item1.Resultado = ApiEstado.OK Then
                PeldenixMensaje.Mostrar("Programa guardado Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
                ' The list is reloaded before the form is cleared, so that GenerarSecuencial in
                ' LimpiarPrograma counts from the list that includes the saved program.
                Await CargarListaProgramas()
                LimpiarPrograma()
            Else
                PeldenixMensaje.Mostrar(ResultadoProm.Item1.DetalleTexto, "Error Guardando Programa", MessageBoxButton.OK, MessageBoxImage.Error)
                ' On failure the list is refreshed, but the form keeps the user's input so it can
                ' be corrected.
                Await CargarListaProgramas()
            End If
        Else
            txbDescripcion.TieneErrorControl = True
        End If
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarPrograma()
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub txbValorCantAumenta_SaleControl(sender As Object, e As EventArgs)
        ' Leaving the last input field moves focus to the save button.
        Helpers.EnfocarControlAsync(BtnGuardar)
    End Sub

    Private Sub gridProgramasComerciales_PresionaBotonExportar(sender As Object, e As ComponentModel.CancelEventArgs)
        gridProgramasComerciales.ExportarExcel("", Nothing)
    End Sub

    ''' <summary>
    ''' Deletes by Secuencial only after the user answers Yes. On success it reloads the list behind
    ''' a loading overlay and clears the form; on failure the service's detail text is shown and the
    ''' form is left as is.
    ''' </summary>
    Private Async Sub QuitarItem(programa As ProgramaComercial)
        If Not IsNothing(programa) Then
            If PeldenixMensaje.Mostrar($"¿Esta seguro que desea eliminar el Programa {programa.Secuencial} {programa.DescPrograma} ?", "Confirmacion", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then
                Dim RespDetal = Await Task.Run(Function() ApiFacturacion.EliminarPrograma(programa.Secuencial))
                If RespDetal.Item1.Resultado = ApiEstado.OK Then
                    PeldenixMensaje.Mostrar("Datos Eliminados Correctamente", "Eliminado", MessageBoxButton.OK, MessageBoxImage.Information)
                    PeldenixCargando.SetCargando(Me, "Cargando Lista de Programas...")
                    Await CargarListaProgramas()
                    PeldenixCargando.RemoveCargando(Me)

                    LimpiarPrograma()
                Else
                    PeldenixMensaje.Mostrar(RespDetal.Item1.DetalleTexto, "Error al Eliminar el Programa", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Setup runs once. The grid columns exist before any data is bound, and the program list is
    ''' loaded before GenerarSecuencial runs so the proposed number reflects stored programs.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not CargoForm Then
            CargarImagenesFormulario()
            CrearGrillaProgramaComercial()

            ' Both dates start at the logged-in office's sales date, not at today; LimpiarPrograma
            ' later resets them to the current time.
            txbFechaInicio.ValordelControl = AlbeNor.Parametros.OficinaIngreso.FechaVentas.ToShortDateString
            txbFechaFin.ValordelControl = AlbeNor.Parametros.OficinaIngreso.FechaVentas.ToShortDateString
            cbxTipoPrograma.ValordelControl = 0

            PeldenixCargando.SetCargando(Me, "Cargando Lista de Promociones...")
            Await CargarListaProgramas()
            PeldenixCargando.SetText("Cargando Lista de Oficinas...", Me)
            Await CargarOficinas()
            ' The office code is set after CargarOficinas has supplied the control's data list.
            txbOficina.ValordelControl = AlbeNor.Parametros.OficinaIngreso.Codigo
            PeldenixCargando.RemoveCargando(Me)

            Dim BtnEliminar As New BarButtonItem With {
                .Content = "Eliminar Programa",
                .Glyph = New Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
            }
            AddHandler BtnEliminar.ItemClick, AddressOf QuitarItem_ItemClick
            ' Registers this control for notifications, which arrive in UpdateFromObservable.
            Observable.Attach(Me)
            gridProgramasComerciales.AccionesMenu.Add(BtnEliminar)
            GenerarSecuencial()
            CargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' Only CambioHost is handled, by reloading the office list; every other event type is ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.CambioHost
                Await CargarOficinas()
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Always returns True, even when the service reports an error. In that case a message is shown
    ''' and the previous office list stays in the control.
    ''' </summary>
    Public Async Function CargarOficinas() As Task(Of Boolean)
        Dim RespOfi = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, True))
        If RespOfi.Item1.Resultado = ApiEstado.OK Then
            txbOficina.ListaDatos = RespOfi.Item2
        Else
            PeldenixMensaje.Mostrar(RespOfi.Item1.DetalleTexto, "Error Consultando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Always returns True. On failure ListProgramas and the grid keep their earlier contents, and
    ''' a message shows the service's detail text.
    ''' </summary>
    Public Async Function CargarListaProgramas() As Task(Of Boolean)
        Dim ResultadoProm = Await Task.Run(Function() ApiFacturacion.GetProgramasComercial(0))
        If ResultadoProm.Item1.Resultado = ApiEstado.OK Then
            ListProgramas = ResultadoProm.Item2
            ' Datos is cleared before the new list is assigned, so the grid passes through an
            ' empty state before it shows the reloaded programs.
            gridProgramasComerciales.Datos = Nothing
            gridProgramasComerciales.Datos = ListProgramas

        Else
            PeldenixMensaje.Mostrar(ResultadoProm.Item1.DetalleTexto, "Error Cargando la lista de Programas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function


End Class
