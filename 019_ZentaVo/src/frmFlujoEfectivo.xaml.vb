' Screen that queries a cash-flow statement for an office and a range of months, shows its rows in
' a grid with totals per activity type, and offers export, printing and notes. On first load it
' sets the button icons, builds the grid columns, fills both month lists, loads the offices and
' registers as an observer so office changes reload that list. Consultar stores the fetched rows
' in listaFlujoEfectivo, which the totals, account-code list, notes popup and report then read.
' Consultar enables export and print only when the query returns rows, and Limpiar resets fields,
' grid, totals and buttons.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports DevExpress.XtraReports.UI
Imports VelraRo
Imports ElreNor
Imports MelnoLia
Imports AlbeNor
Imports AlbeNor.Parametros
Imports AlbeNor.Helpers

Public Class frmFlujoEfectivo : Implements IObserver

    ''' <summary>
    ''' WPF raises Loaded again each time the control re-enters the visual tree, so this flag keeps
    ''' setup, and above all Observable.Attach, to a single run.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Assigned only by Consultar when the query returns at least one row, and read by the totals,
    ''' account codes, notes popup and report.
    ''' </summary>
    Private listaFlujoEfectivo As List(Of FlujoEfectivo)


#Region "LoadUnload Eventos"
    ''' <summary>
    ''' The office list is awaited before the default office code is assigned and before the
    ''' observer is attached, with the loading overlay covering that wait.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then Return
        CargarImagenesFormulario()
        CrearGrillaFlujoEfectivo()
        cbxMesDesde.ItemsSource = ListaMeses
        cbxMesHasta.ItemsSource = ListaMeses
        PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
        Await CargarOficinas()
        Me.txbOficina.ValordelControl = OficinaIngreso.Codigo
        PeldenixCargando.RemoveCargando(Me)
        Observable.Attach(Me)
        txbOficina.Enfocar()
        cargoForm = True
    End Sub

    ''' <summary>
    ''' Async Sub because the interface member is a Sub. Event types other than ActualizarOficinas
    ''' are ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarOficinas
                Await CargarOficinas()
        End Select
    End Sub
#End Region

#Region "Metodos"

    Private Sub CargarImagenesFormulario()
        ImgBtnCrear.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/EditarDatos_32x32.png", UriKind.Relative))
        ImgBtnAsociar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Asociar_32x32.png", UriKind.Relative))
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnExportar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
        ImgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnConsultar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub
    ''' <summary>
    ''' The columns built here go ahead of any columns already declared on the grid. The whole list
    ''' is then reassigned so the grid picks up the new set.
    ''' </summary>
    Private Sub CrearGrillaFlujoEfectivo()
        Dim columnas As New ListaColumnaGrilla()
        columnas.Add(New ColumnaGrilla With {.Dato = "TipoActividad", .Titulo = "Tipo de Actividad", .TipoDato = TipoDatoGrilla.TEXTO, .AlineacionHeader = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "Concepto", .Titulo = "Concepto", .TipoDato = TipoDatoGrilla.TEXTO, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "NomConcepto", .Titulo = "Detalle", .TipoDato = TipoDatoGrilla.TEXTO, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        columnas.Add(New ColumnaGrilla With {.Dato = "Entradas", .Titulo = "Entradas", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla With {.Dato = "Salidas", .Titulo = "Salidas", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        For Each Columna As ColumnaGrilla In gridFlujoEfectivo.Columnas
            columnas.Add(Columna)
        Next
        gridFlujoEfectivo.Columnas = columnas
    End Sub
    Private Sub BtnCrear_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Mostrar(New frmFlujoEfectivoConcepto, "Conceptos para el Flujo de Efectivo", Me, 0, 0, False, False, 0, SizeToContent.Manual)
    End Sub

    Private Sub BtnAsociar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Mostrar(New frmFlujoEfectivoAsociar, "Asociación de Conceptos a las Cuentas Contables", Me, 0, 0, False, False, 0, SizeToContent.Manual)
    End Sub
    ''' <summary>
    ''' The total labels are reset to the same text that the "$#,##0.00" format gives for zero.
    ''' </summary>
    Private Sub Limpiar()
        Me.txbOficina.ValordelControl = ""
        Me.cbxMesDesde.ValordelControl = Nothing
        Me.cbxMesHasta.ValordelControl = Nothing
        Me.gridFlujoEfectivo.Datos = Nothing
        lbFinanciacion.Text = "$0.00"
        lbFlujoEfectivo.Text = "$0.00"
        lbInversion.Text = "$0.00"
        lbOperación.Text = "$0.00"
        Me.btnExportar.IsEnabled = False
        Me.btnImprimir.IsEnabled = False
        txbOficina.Enfocar()
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    ''' <summary>
    ''' Sums Neto per FE_TipoAC value 1, 2 and 3, while the grand total sums every row, so a row
    ''' with any other type counts only in the grand total. For example, Neto 100 (type 1), -40
    ''' (type 2) and 25 (type 3) show $100.00, -$40.00, $25.00 and $85.00. An empty list leaves the
    ''' labels unchanged.
    ''' </summary>
    Private Sub CalcularTotal()
        If listaFlujoEfectivo.Count > 0 Then
            Dim totalOperacion As Decimal = listaFlujoEfectivo.Where(Function(o) o.FE_TipoAC = 1).Sum(Function(o) o.Neto)
            Dim totalInversion As Decimal = listaFlujoEfectivo.Where(Function(i) i.FE_TipoAC = 2).Sum(Function(i) i.Neto)
            Dim totalFinanciacion As Decimal = listaFlujoEfectivo.Where(Function(f) f.FE_TipoAC = 3).Sum(Function(f) f.Neto)
            Dim totalFlujoEfectivo As Decimal = listaFlujoEfectivo.Sum(Function(n) n.Neto)
            lbOperación.Text = totalOperacion.ToString("$#,##0.00")
            lbInversion.Text = totalInversion.ToString("$#,##0.00")
            lbFinanciacion.Text = totalFinanciacion.ToString("$#,##0.00")
            lbFlujoEfectivo.Text = totalFlujoEfectivo.ToString("$#,##0.00")
        End If
    End Sub

    ''' <summary>
    ''' Gives one code per row in grid order, with duplicates kept, for example "1105,1110,1105". It
    ''' is the account filter for the notes request when printing.
    ''' </summary>
    Private Function ObtenerCodigosCuentas() As String
        Dim separador As String = ","
        Return String.Join(separador, listaFlujoEfectivo.Select(Function(c) c.Mov_Cuenta))
    End Function

    ''' <summary>
    ''' Enter on an empty "from" month defaults it to 1 and does not move focus.
    ''' </summary>
    Private Sub CbxMesDesde_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            If IsNothing(cbxMesDesde.ValordelControl) Then
                cbxMesDesde.ValordelControl = 1
            End If

        End If
    End Sub

    ''' <summary>
    ''' Enter on an empty "to" month defaults it to the month of FechaTrabajo, then sends focus to
    ''' the query button.
    ''' </summary>
    Private Sub CbxMesHasta_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            If IsNothing(cbxMesHasta.ValordelControl) Then
                cbxMesHasta.ValordelControl = FechaTrabajo.Month
            End If
            EnfocarControlAsync(btnConsultar)
        End If
    End Sub

    Private Sub BtnExportar_Click(sender As Object, e As RoutedEventArgs)
        gridFlujoEfectivo.ExportarExcel("", Nothing)
    End Sub
    Private Sub BtnNotas_Click(sender As Object, e As RoutedEventArgs)
        If listaFlujoEfectivo.Count > 0 Then
            ' The clicked control's Tag is read late-bound and is expected to hold the row's
            ' FlujoEfectivo.
            Dim item As FlujoEfectivo = sender.tag
            ' Uses the same EstadoFlujoEfectivo that printing passes to GetNotasEstadosFinancieros, so this popup
            ' and the printed notes refer to the same statement.
            Dim frmNotas As New frmPopUpConsultaNotaEstadoFinanciero() With {
                .Estado = TipoEstadoFinanciero.EstadoFlujoEfectivo, .Cuenta = item.Mov_Cuenta, .NomCuenta = item.NomCuenta, .EstadoFinanciero = TipoEstadoFinanciero.EstadoFlujoEfectivo
            }
            PeldenixVentana.Mostrar(frmNotas, "Notas de un Estado Financiero", Me, 450, 650, False, False, 0, SizeToContent.Manual)
        End If
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' TryParse leaves 0 when a value does not parse, so an empty office reaches the API as office
    ''' code 0. A month still at 0 marks its combo as in error and returns before any request is
    ''' made. Every path returns True.
    ''' </summary>
    Private Async Function Consultar() As Task(Of Boolean)
        Dim codOficina As Integer = 0
        Dim mesDesde As Integer = 0
        Dim mesHasta As Integer = 0
        Dim errorEnCampos As Boolean = False

        Dim Res1 As (ApiResponse, List(Of FlujoEfectivo))
        Int32.TryParse(Me.txbOficina.ValordelControl, codOficina)
        Int32.TryParse(cbxMesDesde.ValordelControl, mesDesde)
        Int32.TryParse(cbxMesHasta.ValordelControl, mesHasta)
        If cbxMesDesde.ValordelControl = 0 Then
            errorEnCampos = True
            cbxMesDesde.TieneErrorControl = True
        End If
        If cbxMesHasta.ValordelControl = 0 Then
            errorEnCampos = True
            cbxMesHasta.TieneErrorControl = True
        End If
        If errorEnCampos Then Return True

        PeldenixCargando.SetCargando(Me, "Cargando Flujo de Efectivo...")
        ' The request runs on a worker thread so the UI stays responsive while the overlay is
        ' shown.
        Res1 = Await Task.Run(Function() ApiContabilidad.GetFlujodeEfectivo(mesDesde, mesHasta, codOficina))
        PeldenixCargando.RemoveCargando(Me)

        If Res1.Item1.Resultado = ApiEstado.OK Then

            ' An empty result clears the grid and disables export and print, but leaves the total
            ' labels and the stored list as they were.
            If Res1.Item2.Count > 0 Then
                listaFlujoEfectivo = Res1.Item2
                Me.gridFlujoEfectivo.Datos = Me.listaFlujoEfectivo
                CalcularTotal()
                btnExportar.IsEnabled = True
                btnImprimir.IsEnabled = True
                txbOficina.Enfocar()
            Else
                Me.gridFlujoEfectivo.Datos = Nothing
                btnExportar.IsEnabled = False
                btnImprimir.IsEnabled = False
                txbOficina.Enfocar()
            End If

        Else
            ' On failure the grid, totals and buttons keep their earlier state, and only the
            ' message is shown.
            PeldenixMensaje.Mostrar(Res1.Item1.DetalleTexto(), $"Error Cargando Flujo de Efectivo", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Sub BtnConsultar_Click(sender As Object, e As RoutedEventArgs)
        Await Consultar()
    End Sub


    Private Async Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)

        ' The selected items are the month entries, and their Nombre values are what the report
        ' receives as the range labels.
        Dim codOficinaDesde As CodigoNombreTipo = cbxMesDesde.SelectedItem
        Dim codOficinaHasta As CodigoNombreTipo = cbxMesHasta.SelectedItem

        Dim incluyeNotas As Boolean = chxIncluyeNotas.IsChecked
        Dim incluyeFirmas As Boolean = chxIncluyeFirmas.IsChecked
        Dim notasEstadosFinancieros As New List(Of NotasEstadosFinancieros)
        ' Notes are requested only when the checkbox is ticked. If the request fails, the list
        ' stays empty and the report still prints without notes.
        If incluyeNotas Then
            Dim Res1 As (ApiResponse, List(Of NotasEstadosFinancieros))
            Dim cuentas As String = ObtenerCodigosCuentas()

            PeldenixCargando.SetCargando(Me, "Cargando Notas a los Estados Financieros...")
            Res1 = Await Task.Run(Function() ApiContabilidad.GetNotasEstadosFinancieros(cuentas, CInt(codOficinaHasta.Codigo), TipoEstadoFinanciero.EstadoFlujoEfectivo))
            PeldenixCargando.RemoveCargando(Me)
            If Res1.Item1.Resultado = ApiEstado.OK Then
                notasEstadosFinancieros = Res1.Item2
            End If
        End If


        PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
        ' The report is built off the UI thread from the rows of the last successful query, then
        ' previewed.
        Dim rep As XtraReport = Await Task.Run(Function() ReportControllerContabilidad.GetRptFlujoEfectivo(GetReportSesion(), Me.listaFlujoEfectivo, codOficinaDesde.Nombre, codOficinaHasta.Nombre, incluyeFirmas, notasEstadosFinancieros))
        PeldenixCargando.RemoveCargando(Me)
        PeldenixRptVisualizar.PrevisualizarReporte(rep, Nothing, True)
    End Sub

    ''' <summary>
    ''' Runs at load and on each ActualizarOficinas notification. On error it shows a message and
    ''' keeps whatever list txbOficina already had.
    ''' </summary>
    Private Async Function CargarOficinas() As Task(Of Boolean)
        Dim Res = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, True))
        If Res.Item1.Resultado = ApiEstado.OK Then
            txbOficina.ListaDatos = Res.Item2
        Else
            PeldenixMensaje.Mostrar(Res.Item1.DetalleTexto(), "Error Cargando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

#End Region


End Class
