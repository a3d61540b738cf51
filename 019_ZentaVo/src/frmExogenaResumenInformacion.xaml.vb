' Shows a read-only summary of account totals for one selected format version. On the first Loaded
' event it sets the close icon, builds the grid columns and writes the title. It then shows a
' loading overlay, fetches the summary rows on a background thread and fills the grid and row
' count. If the fetch fails, it shows an error message instead. FormatoActual must be assigned
' before the control loads.
Imports System.Windows
Imports System.Windows.Media.Imaging
Imports BelneLio
Imports AlbeNor
Imports VelraRo

Public Class frmExogenaResumenInformacion
    'Variables generales
    Public FormatoActual As ExogenaFormatoPorVersionConsulta
    ''' <summary>
    ''' Becomes True only after the first load finishes, so later Loaded events skip setup and do
    ''' not fetch again.
    ''' </summary>
    Dim cargoForm As Boolean

#Region "Cargue Inicial"

    Private Sub CrearGrillaResumen()
        Dim colGrilla As New ListaColumnaGrilla
        colGrilla.Add(New ColumnaGrilla With {.Dato = "Formato", .Titulo = "Formato", .TipoDato = TipoDatoGrilla.Texto,
                                              .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        colGrilla.Add(New ColumnaGrilla With {.Dato = "CodExogena", .Titulo = "Cod.Exogena", .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        colGrilla.Add(New ColumnaGrilla With {.Dato = "Cuenta", .Titulo = "Cuenta", .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        colGrilla.Add(New ColumnaGrilla With {.Dato = "NombreCuenta", .Titulo = "Nombre Cuenta", .TipoDato = TipoDatoGrilla.Texto,
                                              .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        ' Total is shown as money with the "#,##0.00" format, so 1234.5 displays as 1,234.50.
        colGrilla.Add(New ColumnaGrilla With {.Dato = "Total", .Titulo = "Total", .TipoDato = TipoDatoGrilla.Moneda,
                                              .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .FormatoDato = "#,##0.00"})
        gridResumen.Columnas = colGrilla
    End Sub

    Private Sub CargarImagenesBotones()
        imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' If CargarResumen throws, RemoveCargando is skipped and cargoForm stays False.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            CargarImagenesBotones()
            CrearGrillaResumen()
            lbTitulo.Text = $"RESUMEN INFORMACION POR CUENTA CONTABLE DEL FORMATO {FormatoActual.CodigoFormato} | Año: {FormatoActual.AñoVerion}"
            PeldenixCargando.SetCargando(Me, "Cargando Resumen")

            Await CargarResumen()

            PeldenixCargando.RemoveCargando(Me)
            cargoForm = True
        End If
    End Sub
#End Region

#Region "Boton"

    Private Sub BtnSalir_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

#End Region

#Region "Obtener Datos"
    Public Async Function CargarResumen() As Task(Of Boolean)
        ' Task.Run keeps the API call off the UI thread. The tuple's Item1 carries the status and
        ' Item2 the rows.
        Dim resResumen = Await Task.Run(Function() ApiGeneral.GetExogenaResumenInformacionCuentaPorFormato(CStr(FormatoActual.Secuencial)))

        If (resResumen.Item1.Resultado = ApiEstado.Ok) Then
            gridResumen.Datos = resResumen.Item2
            ' The counter shows how many rows the API returned.
            txbCantidad.ValordelControl = resResumen.Item2.Count
        Else
            PeldenixMensaje.Mostrar(resResumen.Item1.DetalleTexto, "Error generandoInformacion", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        ' Both branches return True, so the outcome is visible only in the grid or the message
        ' box.
        Return True
    End Function
#End Region

End Class
