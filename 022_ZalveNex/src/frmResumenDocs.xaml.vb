' Shows a per-voucher-type summary of document counts, totals, voided amounts and electronic
' counts, optionally filtered by month. On first load it builds the grid columns, fetches the
' summary, and only then fills the month combo box. CargarResumenDocumentos reads the month, calls
' the billing API on a worker thread, and either binds the returned table or shows the API's error
' detail. Consultar reruns that load, while Limpiar only clears the month.
Imports AlbeNor
Imports System.Windows
Imports ZalvaBex
Imports VelraRo
Imports System.Windows.Controls
Imports DradeNo
Imports ElreNor


Public Class frmResumenDocs
    ''' <summary>
    ''' Replaced only on an Ok result, so a failed query leaves the grid showing the previous data.
    ''' </summary>
    Dim ListaDocumentos As New DataTable
    ''' <summary>
    ''' Set after the first load because WPF can raise Loaded again when the control re-enters the
    ''' visual tree, which would otherwise rebuild columns and refetch.
    ''' </summary>
    Dim cargoForm As Boolean = False

#Region "Funcion que crea la grilla de las facturas gestionadas"

    Private Sub CrearGrillaResumenDocumentos()

        Dim cla As New ListaColumnaGrilla

        cla.Add(New ColumnaGrilla With {.Dato = "idtc", .Titulo = "Tipo Comprobante", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})

        cla.Add(New ColumnaGrilla With {.Dato = "Nomtc", .Titulo = "Nombre Comprobante", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})

        cla.Add(New ColumnaGrilla With {.Dato = "Cantidad", .Titulo = "Cantidad", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})

        cla.Add(New ColumnaGrilla With {.Dato = "Valor", .Titulo = "Total", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})

        cla.Add(New ColumnaGrilla With {.Dato = "CantAnulado", .Titulo = "Cantidad Anulado", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})

        cla.Add(New ColumnaGrilla With {.Dato = "ValorAnulado", .Titulo = "Total Anulado", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})

        cla.Add(New ColumnaGrilla With {.Dato = "Elect", .Titulo = "Cantidad Electronicas", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})

        gridDocumentos.Columnas = (cla)

    End Sub

#End Region

#Region "Botones"

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        ' Clears only the filter; the grid keeps its rows until Consultar runs the query again.
        cbxMes.ValordelControl = Nothing
    End Sub

#End Region

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm = False Then
            CrearGrillaResumenDocumentos()
            Await CargarResumenDocumentos()
            cbxMes.ItemsSource = Parametros.ListaMeses
            cargoForm = True
        End If
    End Sub

    Async Function CargarResumenDocumentos() As Task(Of Boolean)
        Dim mes As Integer = 0
        ' TryParse leaves mes at 0 when the selection is empty or not numeric, so the request is
        ' still sent.
        Integer.TryParse(CStr(cbxMes.ValordelControl), mes)
        Try
            PeldenixCargando.SetCargando(Me, "Cargando Resumen Documentos")
            ' Item1 carries the API status and Item2 the data table.
            Dim Datos = Await Task.Run(Function() ApiFacturacion.GetResumenCantidadDocumentos(mes))

            ' Removed before the status check so the loading overlay doesn't stay up behind an
            ' error message.
            PeldenixCargando.RemoveCargando(Me)
            If Datos.Item1.Resultado = ApiEstado.Ok Then
                ListaDocumentos = Datos.Item2
                gridDocumentos.Datos = ListaDocumentos
            Else
                PeldenixMensaje.Mostrar(Datos.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Catch ex As Exception
            PeldenixCargando.RemoveCargando(Me)
            PeldenixMensaje.Mostrar(ex.Message, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
        ' The Boolean doesn't report success; failures surface only through the message box.
        Return True
    End Function

    Private Async Sub btnConsultar_Click(sender As Object, e As RoutedEventArgs)
        Await CargarResumenDocumentos()
    End Sub

End Class
