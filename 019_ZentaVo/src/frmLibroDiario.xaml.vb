' Lets the user pick a date range and an account level, fetches LibroDiario rows through
' ApiContabilidad on a background task, shows them in a grid with debit and credit totals, and can
' export them or build a printable report from them. UserControl_Loaded sets up images, grid
' columns, default dates and level once, guarded by cargoForm. ConsultarLibro fills both the grid
' and ListaLibroDiario. CalcularSaldos and BtnInforme_Click then read ListaLibroDiario, so they
' only reflect the last successful query. Limpiar resets the grid and disables report and export
' until the next successful query.
Imports DevExpress.XtraReports.UI
Imports System.Windows
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports ElreNor
Imports MelnoLia
Imports AlbeNor

Public Class frmLibroDiario


  Public Property ListaLibroDiario As New List(Of LibroDiario)
  ''' <summary>
  ''' The default start is the first day of the working month; a working date of 17/03 gives a
  ''' default range of 01/03 to 17/03.
  ''' </summary>
  ReadOnly DiaDesde As Date = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1)
  ReadOnly DiaHasta As Date = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, Parametros.FechaTrabajo.Day)

  ''' <summary>
  ''' Loaded can fire more than once in WPF, so this flag keeps setup to the first time. It also
  ''' stops the radio button handler from querying before defaults exist.
  ''' </summary>
  Private cargoForm As Boolean

  ''' <summary>
  ''' Starts True; Transacciones copies it onto btnNumeracion.IsEnabled on first load.
  ''' </summary>
  <PermisoSistema(2033)>
  Dim PuedeVerNumeracionHojas As Boolean = True

  Public Sub New()
    InitializeComponent()
  End Sub

  Private Sub UserControl_Loaded(ByVal sender As Object, ByVal e As RoutedEventArgs)
    If Not cargoForm Then
      CargarImagenesFormulario()
      CrearGrillaBalanceEstandar()

      txbDiaDesde.ValordelControl = DiaDesde
      txbDiaHasta.ValordelControl = DiaHasta
      ' Same default level that CbxNivel_PresionaTecla restores when the selection is blank.
      cbxNivel.SelectedValue = "4"
      txbDiaDesde.Enfocar()
      Transacciones()
      cargoForm = True
    End If
  End Sub

  Private Sub Transacciones()
    btnNumeracion.IsEnabled = PuedeVerNumeracionHojas
  End Sub

  Private Sub CargarImagenesFormulario()
    ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
    ImgBtnExportar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
    ImgBtnNumeracion.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Numero_32x32.png", UriKind.Relative))
    ImgBtnInforme.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
    ImgBtnConsultar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
    ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
  End Sub

  Private Sub CrearGrillaBalanceEstandar()
    Dim ListaColumnas As New ListaColumnaGrilla
    ListaColumnas.Add(New ColumnaGrilla With {.Dato = "Fecha", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center})
    ListaColumnas.Add(New ColumnaGrilla With {.Dato = "Cta", .Titulo = "Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
    ListaColumnas.Add(New ColumnaGrilla With {.Dato = "cant", .Titulo = "Cantd Movtos", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
    ListaColumnas.Add(New ColumnaGrilla With {.Dato = "Nom", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
    ListaColumnas.Add(New ColumnaGrilla With {.Dato = "DB", .Titulo = "Débitos", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Ancho = 150})
    ListaColumnas.Add(New ColumnaGrilla With {.Dato = "CR", .Titulo = "Créditos", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Ancho = 150})
    grillaLibroDiario.Columnas = ListaColumnas
  End Sub

  Private Sub ChbImprimirNumerosPagina_Checked(sender As Object, e As RoutedEventArgs)
    txbNumeroInicial.Visibility = Windows.Visibility.Visible
    ' Every check resets the starting page number to 1, discarding any earlier entry.
    txbNumeroInicial.ValordelControl = 1
  End Sub

  Private Sub ChbImprimirNumerosPagina_Unchecked(sender As Object, e As RoutedEventArgs)
    txbNumeroInicial.Visibility = Windows.Visibility.Collapsed
  End Sub


  ''' <summary>
  ''' Sums DB and CR over the whole list. Under a culture with comma grouping and dot decimals, a
  ''' total of 1234.5 shows as $1,234.50.
  ''' </summary>
  Private Sub CalcularSaldos()
    If Not IsNothing(ListaLibroDiario) Then
      Dim Debito = ListaLibroDiario.Sum(Function(d) d.DB)
      Dim Credito = ListaLibroDiario.Sum(Function(d) d.CR)
      lbTotalDebitos.Text = Debito.ToString("$#,##0.00")
      lbTotalCreditos.Text = Credito.ToString("$#,##0.00")
    End If
  End Sub

  Private Sub BtnConsultar_Click(sender As Object, e As RoutedEventArgs)
    ConsultarLibro()
  End Sub

  Private Sub Limpiar()
    ' ListaLibroDiario is left as it was; disabling btnInforme is what keeps the old data from
    ' being printed.
    grillaLibroDiario.Datos = Nothing
    grillaLibroDiario.Titulo = "Información Libro Diario"
    lbTotalDebitos.Text = Nothing
    lbTotalCreditos.Text = Nothing
    btnInforme.IsEnabled = False
    btnExportar.IsEnabled = False
  End Sub

  Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
    Limpiar()
  End Sub

  Private Sub BtnExportar_Click(sender As Object, e As RoutedEventArgs)
    grillaLibroDiario.ExportarExcel("", Nothing)
  End Sub

  Private Sub BtnNumeracion_Click(sender As Object, e As RoutedEventArgs)
    PeldenixVentana.Mostrar(New frmLibroOficialNumeracion, "Numeración de Libros", Me, 270, 600, False, False, 0, SizeToContent.Manual)
  End Sub

  Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
    PeldenixVentana.Cerrar(Nothing, Me)
  End Sub

  Private Sub CbxNivel_PresionaTecla(sender As Object, e As Input.KeyEventArgs)
    If e.Key = Input.Key.Enter Then
      ' A blank level on Enter falls back to "4" before focus moves on to the query button.
      If String.IsNullOrWhiteSpace(cbxNivel.SelectedValue) Then cbxNivel.SelectedValue = "4"
      Helpers.EnfocarControlAsync(btnConsultar)
    End If
  End Sub

  Private Sub RbnAunMismoNivel_Checked(sender As Object, e As RoutedEventArgs)
    On Error Resume Next
    ' Re-queries only after the first load, so the initial checked state set while the control is
    ' built does not fire a request.
    If cargoForm Then ConsultarLibro()
  End Sub

  Private Sub GrillaLibroDiario_SeleccionaItem(sender As Object, e As EventArgs)
    Dim LibroDiario As LibroDiario = grillaLibroDiario.ItemSeleccionado
    If Not IsNothing(LibroDiario) Then
      ' The selected row's date is passed as both the start and end date, so the auxiliary view
      ' covers that single day for the row's account.
      frmMovimientoAuxiliarOpciones.AbrirAuxiliaresCuenta(Me, LibroDiario.Cta, LibroDiario.Fecha, LibroDiario.Fecha, 0, 0L, Nothing, 0, 0, 0, Nothing, 0, True, 0, False)
    End If
  End Sub

  Private Async Sub ConsultarLibro()

    ' The button stays disabled until the end of the method, which prevents overlapping requests
    ' while the await is pending.
    btnConsultar.IsEnabled = False
    ' These locals shadow the class fields, so the query uses whatever dates the user has typed.
    Dim DiaDesde As Date = txbDiaDesde.ValordelControl
    Dim DiaHasta As Date = txbDiaHasta.ValordelControl
    Dim Nivel = cbxNivel.SelectedValue
    Dim AunMismoNivel = rbnLasDeMovimientos.IsChecked

    PeldenixCargando.SetCargando(Me, "Consultando...")
    ' Dates travel as dd/MM/yyyy text. The movement flag comes from rbnLasDeMovimientos.
    Dim Respuesta As (Respuesta As ApiResponse, Libro As List(Of LibroDiario)) = Await Task.Run(Function() ApiContabilidad.GetLibroDiario(DiaDesde.ToString("dd/MM/yyyy"), DiaHasta.ToString("dd/MM/yyyy"), Nivel, AunMismoNivel.Value))
    PeldenixCargando.RemoveCargando(Me)

    If Respuesta.Respuesta.Resultado = ApiEstado.OK Then
      If Not IsNothing(Respuesta.Libro) Then
        ' Only the grid is sorted by date, then account. ListaLibroDiario keeps the API's order,
        ' and that order is what the report receives.
        grillaLibroDiario.Datos = Respuesta.Libro.OrderBy(Function(x) x.Fecha).ThenBy(Function(x) x.Cta)
        ' The dates are concatenated through the current culture's default Date-to-string
        ' conversion.
        grillaLibroDiario.Titulo = "Libro Diario Fecha Desde: " & DiaDesde & " Hasta: " & DiaHasta
        ListaLibroDiario = Respuesta.Libro
        CalcularSaldos()
        btnExportar.IsEnabled = True
        btnInforme.IsEnabled = True
      Else
        ' Only a Nothing list lands here. An empty list takes the success branch, showing an empty
        ' grid with zero totals and enabling export.
        Limpiar()
        PeldenixMensaje.Mostrar("No se encontraron Datos", "INFORMACION", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Exclamation)
      End If
    Else
      ' On an API error the previous grid contents and ListaLibroDiario stay in place.
      PeldenixMensaje.Mostrar(Respuesta.Respuesta.DetalleTexto(), "Error Consultando el Libro", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
    End If
    btnConsultar.IsEnabled = True
    btnConsultar.Focus()
  End Sub

  Private Async Sub BtnInforme_Click(sender As Object, e As RoutedEventArgs)
    ' With no rows from the last successful query the button does nothing.
    If ListaLibroDiario.Count > 0 Then
      Dim ImpresNombreEmpresa = False
      Dim ImprimeNitEmpresa = False
      Dim IniciaHoja = False
      Dim ImprimirNumerosPagina = False
      Dim NumeroInicial = 0
      ImpresNombreEmpresa = chbImprimeNomEmpresa.IsChecked.Value
      ImprimeNitEmpresa = chbImprimeNitEmpresa.IsChecked.Value
      IniciaHoja = chbIniciarHoja.IsChecked.Value
      ImprimirNumerosPagina = chbImprimirNumerosPagina.IsChecked.Value
      ' If the entered number does not parse, NumeroInicial is left at 0.
      If ImprimirNumerosPagina Then Integer.TryParse(txbNumeroInicial.ValordelControl, NumeroInicial)

      PeldenixCargando.SetCargando(Me, "Preparando La Impresión...")
      ' The report is built off the UI thread from the unsorted ListaLibroDiario, the four
      ' options, and the current session values.
      Dim rpt As XtraReport = Await Task.Run(Function() ReportControllerContabilidad.GetRptLibroDiario(ImpresNombreEmpresa, ImprimeNitEmpresa, ImprimirNumerosPagina, IniciaHoja, NumeroInicial, ListaLibroDiario, Parametros.GetReportSesion()))
      PeldenixCargando.RemoveCargando(Me)

      PeldenixRptVisualizar.PrevisualizarReporte(rpt, Nothing, True)
    End If
  End Sub
End Class
