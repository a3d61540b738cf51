' A WPF control for viewing, adding, editing, deleting and printing financial-statement notes for
' one month. On Loaded it sets button icons, defines the grid columns and loads the account list.
' It then applies any preset month, statement or account, which locks the matching editors, and
' registers as an observer so the account list can be reloaded later. Changing the month queries
' the notes and fills the grid. Picking a row copies that note into NotaActual and the editors;
' saving reads the editors back into NotaActual, calls the API, reloads the list and clears the
' form.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Windows.Input
Imports System.Windows.Media.Animation
Imports System.Windows.Media.Imaging
Imports DevExpress.XtraReports.UI
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports MelnoLia
Imports AlbeNor

Public Class frmNotasEstadosFinancieros
    Implements IObserver
    ''' <summary>
    ''' Zero means no month was passed in, and VerificarPasoParametros then replaces it with the
    ''' working month. A positive value locks the month combo. Each month selection and each note
    ''' query overwrites it with the combo's value.
    ''' </summary>
    Public Property MesNota As Integer
    ''' <summary>
    ''' When this is not blank, the form is tied to one account: the account editor is locked, the
    ''' header flag is forced to 0 and the info panel is hidden. Limpiar also keeps the
    ''' account-related fields. It is passed to the note query as a filter.
    ''' </summary>
    Public Property CuentaSeleccionada As String
    ''' <summary>
    ''' Only read, never updated from the combo, so the note query always filters by the value
    ''' passed in, not by what the user picks in cbxEstadoFinanciero.
    ''' </summary>
    Public Property EstadoFinanciero As TipoEstadoFinanciero

    ''' <summary>
    ''' The note being edited. A grid selection replaces it with the selected item, GetNota writes
    ''' the editor values into it, and Limpiar swaps in a new empty instance.
    ''' </summary>
    Private NotaActual As New NotasEstadosFinancieros
    ''' <summary>
    ''' Loaded can fire more than once for the same control, so this flag keeps the setup in
    ''' UserControl_Loaded from running twice.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Result of the last successful note query. It drives the duplicate-header check on save and
    ''' is the data sent to the printed report.
    ''' </summary>
    Private ListadoNotas As New List(Of NotasEstadosFinancieros)

    Private Sub CargarImagenesFormulario()
        ImgBtnCopiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Copiar_32x32.png", UriKind.Relative))
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnEliminar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Each Dato names a field of the listed notes. The same fields (Estado, Codigo, Cuenta,
    ''' Descripcion, Valor) are the ones SetNota copies into the editors.
    ''' </summary>
    Private Sub CrearGrillaNotas()
        Dim ListaColumnas As New ListaColumnaGrilla()

        ListaColumnas.Add(New ColumnaGrilla With {
            .Dato = "Estado",
            .Titulo = "EF",
            .TipoDato = TipoDatoGrilla.Texto,
        .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center
            })
        ListaColumnas.Add(New ColumnaGrilla With {
            .Dato = "EstadoNombre",
            .Titulo = "Estado Financiero",
            .TipoDato = TipoDatoGrilla.Texto,
        .AlineacionHeader = HorizontalAlignment.Center,
            .AutoAncho = True
        })
        ListaColumnas.Add(New ColumnaGrilla With {
            .Dato = "EncabezadoLetras",
            .Titulo = "Encabezado",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center
        })
        ListaColumnas.Add(New ColumnaGrilla With {
            .Dato = "Codigo",
            .Titulo = "# Nota",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center
        })
        ListaColumnas.Add(New ColumnaGrilla With {
            .Dato = "Cuenta",
            .Titulo = "Cuenta",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center
        })
        ListaColumnas.Add(New ColumnaGrilla With {
            .Dato = "Descripcion",
            .Titulo = "Descripción",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center,
            .AutoAncho = True
        })
        ' Moneda type with right alignment, so amounts line up by digit.
        ListaColumnas.Add(New ColumnaGrilla With {
            .Dato = "Valor",
            .Titulo = "Valor",
            .TipoDato = TipoDatoGrilla.Moneda,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Right
        })
        ListaColumnas.Add(New ColumnaGrilla With {
            .Dato = "Documento",
            .Titulo = "Documento",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center
        })

        gridNotas.Columnas = ListaColumnas
    End Sub

    ''' <summary>
    ''' Called after CargarCuentas has finished, so the preset account is written only once the
    ''' account list is in place.
    ''' </summary>
    Private Sub VerificarPasoParametros()
        cbxMes.ItemsSource = Parametros.ListaMeses

        ' A preset month is shown and locked; a negative value matches neither this branch nor the
        ' next one.
        If MesNota > 0 Then
            cbxMes.SelectedValue = MesNota
            cbxMes.SoloLectura = True
        End If

        ' With no month passed in, the working month is preselected but left editable.
        If MesNota = 0 Then
            MesNota = Parametros.FechaTrabajo.Month
            cbxMes.SelectedValue = MesNota
        End If

        If EstadoFinanciero > 0 Then
            cbxEstadoFinanciero.ValordelControl = EstadoFinanciero
            cbxEstadoFinanciero.SoloLectura = True
        End If

        ' A note tied to an account can't be a header, so the header flag is fixed at 0 and
        ' locked, keeping the account, value and code fields visible.
        If Not String.IsNullOrWhiteSpace(CuentaSeleccionada) Then
            txbCuentaAsociada.ValordelControl = CuentaSeleccionada
            txbCuentaAsociada.SoloLectura = True
            cbxEsEncabezado.ValordelControl = 0
            cbxEsEncabezado.SoloLectura = True

            pnlInformacion.Visibility = Windows.Visibility.Collapsed
        End If
    End Sub

    ''' <summary>
    ''' Any change of account re-reads that account's balance into the value field.
    ''' </summary>
    Private Sub TxbCuentaAsociada_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        CalcularValor()
    End Sub

    ''' <summary>
    ''' Header notes (value 1) carry no account, value or code, because GetNota forces their code to
    ''' "0". This is why those fields are hidden here; any error while switching is ignored.
    ''' </summary>
    Private Sub CbxEsEncabezado_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        Try
            If cbxEsEncabezado.ValordelControl = 1 Then
                txbCuentaAsociada.Visibility = Windows.Visibility.Collapsed
                txbValorTotal.Visibility = Windows.Visibility.Collapsed
                txbCodigoNota.Visibility = Windows.Visibility.Collapsed
            Else
                txbCuentaAsociada.Visibility = Windows.Visibility.Visible
                txbValorTotal.Visibility = Windows.Visibility.Visible
                txbCodigoNota.Visibility = Windows.Visibility.Visible

            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SetNota(Nota As NotasEstadosFinancieros)
        cbxMes.ValordelControl = Nota.Mes
        cbxEsEncabezado.ValordelControl = Nota.Encabezado
        cbxEstadoFinanciero.ValordelControl = Nota.Estado
        txbCodigoNota.ValordelControl = Nota.Codigo
        txbDescripcion.ValordelControl = Nota.Descripcion
        txbCuentaAsociada.ValordelControl = Nota.Cuenta
        txbValorTotal.ValordelControl = Nota.Valor
        richMsjNota.ValordelControl = Nota.NotaRtf
    End Sub

    ''' <summary>
    ''' Only a real selection loads a note and enables delete; clearing the selection leaves the
    ''' form as it was.
    ''' </summary>
    Private Sub GridNotas_SeleccionaItem(sender As Object, e As EventArgs)
        If Not IsNothing(gridNotas.ItemSeleccionado) Then
            NotaActual = CType(gridNotas.ItemSeleccionado, NotasEstadosFinancieros)
            SetNota(NotaActual)
            btnEliminar.IsEnabled = True
        End If
    End Sub

    ''' <summary>
    ''' The month is never reset. When an account was passed in, the header flag, statement, account
    ''' and value stay as they are, because those editors are locked.
    ''' </summary>
    Private Sub Limpiar()
        NotaActual = New NotasEstadosFinancieros
        txbCodigoNota.ValordelControl = ""
        txbDescripcion.ValordelControl = ""
        richMsjNota.ValordelControl = ""
        btnEliminar.IsEnabled = False

        If (String.IsNullOrWhiteSpace(CuentaSeleccionada)) Then
            cbxEsEncabezado.ValordelControl = 0
            cbxEstadoFinanciero.ValordelControl = Nothing
            txbCuentaAsociada.ValordelControl = ""
            txbValorTotal.ValordelControl = 0
        End If
    End Sub
    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    ''' <summary>
    ''' Returns Nothing when validation fails, otherwise the updated NotaActual. If the header text
    ''' doesn't parse as a Byte, TryParse stores 0, so the note is treated as a non-header note.
    ''' </summary>
    Private Function GetNota() As NotasEstadosFinancieros
        NotaActual.Codigo = CType(txbCodigoNota.ValordelControl, String)
        Byte.TryParse(CStr(cbxEsEncabezado.ValordelControl), NotaActual.Encabezado)

        ' Example: header 1 with code "7" typed in is saved with code "0".
        If NotaActual.Encabezado > 0 Then
            NotaActual.Codigo = "0"
        End If

        ' Checks the typed code, not NotaActual.Codigo, so header notes pass even though their
        ' code was just set to "0". Example: header 0 with code "0" shows the error and returns
        ' Nothing.
        If NotaActual.Encabezado = 0 And txbCodigoNota.ValordelControl = "0" Then
            txbCodigoNota.TieneErrorControl = True
            PeldenixMensaje.Mostrar("El Codigo de Nota no puede ser '0'", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            Return Nothing
        Else
            NotaActual.Cuenta = txbCuentaAsociada.ValordelControl
            NotaActual.Descripcion = CType(txbDescripcion.ValordelControl, String)
            NotaActual.Estado = CType(cbxEstadoFinanciero.ValordelControl, Byte)
            NotaActual.Mes = CType(cbxMes.ValordelControl, Byte)
            NotaActual.NotaRtf = CType(richMsjNota.ValordelControl, String)
            ' If the value text can't be converted (for example the blank that CalcularValor
            ' leaves on error), Valor keeps whatever NotaActual already held.
            Try
                NotaActual.Valor = CDec(txbValorTotal.ValordelControl)
            Catch ex As Exception

            End Try

            Return NotaActual
        End If
    End Function

    ''' <summary>
    ''' Reads NotaActual, not the editors, so delete works only for a note loaded from the grid or
    ''' just saved. After Limpiar, Codigo is Nothing and Mes is 0, so this returns False.
    ''' </summary>
    Private Function PuedeEliminarNota() As Boolean
        Return Not String.IsNullOrWhiteSpace(NotaActual.Codigo) And (NotaActual.Mes > 0 And NotaActual.Estado > 0)
    End Function

    Private Sub txbDescripcion_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            Helpers.EnfocarControlAsync(btnGuardar)
        End If
    End Sub
    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' The steps run in this order so that the preset parameters are applied only after the account
    ''' list has loaded and the busy indicator is gone. Focus then goes to the month combo.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then Exit Sub
        cargoForm = True
        CargarImagenesFormulario()
        CrearGrillaNotas()
        cbxEsEncabezado.ValordelControl = 0

        ' cargar cuentas
        PeldenixCargando.SetCargando(Me, "Cargando Lista de Cuentas...")
        Await CargarCuentas()


        PeldenixCargando.RemoveCargando(Me)
        VerificarPasoParametros()
        ' Registers only once setup is done, so an account refresh can't arrive before the control
        ' is initialised.
        Observable.Attach(Me)
        cbxMes.Enfocar()
    End Sub

    ''' <summary>
    ''' Only account-refresh events are handled; any other event type is ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarCuentas
                Await CargarCuentas()
            Case Else
        End Select
    End Sub
    ''' <summary>
    ''' Runs the query on a worker thread and fills the account editor's list. On failure it shows
    ''' the error and keeps the old list. It returns True either way, so callers can't use the
    ''' result to tell success from failure.
    ''' </summary>
    Public Async Function CargarCuentas() As Task(Of Boolean)
        Dim res = Await Task.Run(Function() ApiContabilidad.GetPlanDeCuentas(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, 0, Nothing, Nothing, Nothing, Nothing, Nothing))

        If res.Item1.Resultado = ApiEstado.OK Then
            txbCuentaAsociada.ListaDatos = res.Item2
        Else
            PeldenixMensaje.Mostrar(res.Item1.DetalleTexto, "Error consultando plan de cuentas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Filters by month, the preset statement and the preset account. An empty result clears the
    ''' grid and disables printing. On an error, the grid and ListadoNotas keep their previous
    ''' contents.
    ''' </summary>
    Public Async Function CargarNotasEstadosFinancieros() As Task(Of Boolean)
        MesNota = cbxMes.SelectedValue

        Dim res = Await Task.Run(Function() ApiContabilidad.ConsultaNotasEstados(MesNota, EstadoFinanciero, CuentaSeleccionada))

        If res.Item1.Resultado = ApiEstado.OK Then
            ListadoNotas = res.Item2

            If ListadoNotas.Count > 0 Then
                gridNotas.Datos = ListadoNotas
                btnImprimir.IsEnabled = True
            Else
                gridNotas.Datos = Nothing
                btnImprimir.IsEnabled = False
            End If

        Else
            PeldenixMensaje.Mostrar(res.Item1.DetalleTexto, "Error consultando Notas de Estado", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Only non-header notes get a value. It needs a chosen account item and a month above 0, and
    ''' it fetches that account's balance for the month.
    ''' </summary>
    Private Async Sub CalcularValor()
        If cbxEsEncabezado.ValordelControl = 0 Then
            Try
                If Not IsNothing(txbCuentaAsociada.ItemSeleccionado) And cbxMes.ValordelControl > 0 Then
                    Dim Cta As String = txbCuentaAsociada.ValordelControl
                    Dim mes As Integer = cbxMes.ValordelControl

                    Dim res = Await Task.Run(Function() ApiContabilidad.GetSaldoPorCuenta(Cta, mes, 0))
                    ' On a non-OK result the shown value is left as it was; only an
                    ' exception clears it.
                    If res.Item1.Resultado = ApiEstado.OK Then
                        txbValorTotal.ValordelControl = res.Item2
                    End If
                End If
            Catch ex As Exception
                txbValorTotal.ValordelControl = ""
            End Try
        End If
    End Sub

    ''' <summary>
    ''' A month change reloads the note list and then recalculates the value for the current
    ''' account. If anything throws, the busy indicator is removed before the error is shown.
    ''' </summary>
    Private Async Sub CbxMes_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        Try
            If cbxMes.ValordelControl > 0 Then
                MesNota = cbxMes.ValordelControl
                PeldenixCargando.SetCargando(Me, "Cargardo Notas...")
                Await CargarNotasEstadosFinancieros()
                PeldenixCargando.RemoveCargando(Me)
            End If

            CalcularValor()
        Catch ex As Exception
            PeldenixCargando.RemoveCargando(Me)
            PeldenixMensaje.Mostrar(ex.Message, "Error consultando Notas de Estado", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Before saving a header note, the form asks for confirmation if the loaded list already has a
    ''' header note for the same statement and month. Example: a header note for statement 2 in
    ''' month 3 prompts when a header row with Estado 2 and Mes 3 is listed; answering No cancels
    ''' the save.
    ''' </summary>
    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Dim Nota As NotasEstadosFinancieros = GetNota()

        ' Encabezado is a Byte used as a Boolean here, so any nonzero value counts as a header.
        If Nota IsNot Nothing AndAlso (ListadoNotas IsNot Nothing And Nota.Encabezado) Then
            Dim NotaExistente = ListadoNotas.Where(Function(x) x.Encabezado And x.Estado = Nota.Estado And x.Mes = Nota.Mes).FirstOrDefault
            If NotaExistente IsNot Nothing Then
                If PeldenixMensaje.Mostrar("Ya existe una nota con encabezado en el estado Financiero elegido, desea editar la nota?", "Confirmación", MessageBoxButton.YesNo) = MessageBoxResult.No Then Exit Sub
            End If
        End If


        If Nota IsNot Nothing Then
            PeldenixCargando.SetCargando(Me, "Guardando...")
            ' This call returns a bare status, unlike the query calls, which return a status and
            ' data pair.
            Dim res = Await Task.Run(Function() ApiContabilidad.GuardarNotaEstadoFinanciero(Nota))
            PeldenixCargando.RemoveCargando(Me)
            If res.Resultado = ApiEstado.OK Then

                PeldenixCargando.SetCargando(Me, "Cargardo Notas...")
                Await CargarNotasEstadosFinancieros()
                PeldenixCargando.RemoveCargando(Me)

                PeldenixMensaje.Mostrar(res.DetalleTexto, "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
                ' Clears only after the list has been reloaded, so the grid shows the saved note
                ' while the form is ready for a new one.
                Limpiar()
            Else
                PeldenixMensaje.Mostrar(res.DetalleTexto, "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The report title is the selected month's name followed by the working year. The notes
    ''' printed are ListadoNotas as last loaded, not a fresh query.
    ''' </summary>
    Private Async Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)
        Dim Mes As CodigoNombreTipo = CType(cbxMes.SelectedItem, CodigoNombreTipo)
        Dim NotasRpt As String = Mes.Nombre + " " + CStr(Parametros.FechaTrabajo.Year)

        PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
        Dim Reporte As XtraReport = Await Task.Run(Function() ReportControllerContabilidad.GetRptNotasEstadosFinancieros(Parametros.GetReportSesion(), ListadoNotas, NotasRpt))
        PeldenixCargando.RemoveCargando(Me)
        PeldenixRptVisualizar.PrevisualizarReporte(Reporte, Nothing, True)
    End Sub

    Private Async Sub BtnEliminar_Click(sender As Object, e As RoutedEventArgs)
        If PuedeEliminarNota() Then
            If PeldenixMensaje.Mostrar("Esta Seguro que desea eliminar la Nota", "", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
                ' eliminar
                PeldenixCargando.SetCargando(Me, "Eliminando Datos de la Nota...")
                ' Unlike the other API calls here, this one runs directly on the UI thread.
                Dim res = ApiContabilidad.EliminarNotaEstadoFinanciero(NotaActual.Codigo, NotaActual.Mes, NotaActual.Estado)
                PeldenixCargando.RemoveCargando(Me)
                ' On success the list is reloaded and the form cleared, which also disables delete
                ' again.
                If res.Item1.Resultado = ApiEstado.OK Then
                    PeldenixCargando.SetCargando(Me, "Cargardo Notas...")
                    Await CargarNotasEstadosFinancieros()
                    PeldenixCargando.RemoveCargando(Me)
                    Limpiar()
                Else
                    PeldenixMensaje.Mostrar(res.Item1.DetalleTexto, "Error Eliminando la Nota")
                End If
            End If
        End If
    End Sub
End Class
