' Shows an XtraReport in a document viewer, either in a tab on the main form or, while any
' PeldenixVentana is open, in a window over the main screen. PrevisualizarReporte builds the view
' and derives a title when none is given. The Loaded handler may regenerate the document
' asynchronously before binding it. A delayed helper shows a loading indicator only if generation
' is still running after about a second, sharing flags with the handler so a shown indicator is
' removed.
Imports System.ComponentModel
Imports System.Threading
Imports System.Threading.Tasks
Imports System.Windows
Imports System.Windows.Controls
Imports DevExpress.XtraReports.UI
Imports BelneLio

Public Class PeldenixRptVisualizar
    Property DocumentoReporte As DevExpress.XtraReports.UI.XtraReport
    Property ReGenerarReporte As Boolean = True

    ''' <summary>
    ''' termino is set once generation ends, so the delayed helper skips the indicator; mostroCarga
    ''' records that it was shown, so only then is it removed.
    ''' </summary>
    Dim termino = False
    Dim mostroCarga = False
    ''' <summary>
    ''' Guards Loaded, which WPF can raise more than once, so the report is generated and bound only
    ''' on the first load.
    ''' </summary>
    Dim cargoForm As Boolean = False

    Public Shared Sub PrevisualizarReporte(reporte As XtraReport, Optional titulo As String = Nothing, Optional reGenerarReporte As Boolean = True, Optional MostrarBookMark As Boolean = False)
        Dim vistaReporte = New PeldenixRptVisualizar
        vistaReporte.DocumentoReporte = reporte
        vistaReporte.ReGenerarReporte = reGenerarReporte

        If String.IsNullOrWhiteSpace(titulo) Then
            titulo = ObtenerTituloReporte(reporte)
        End If

        ' While any PeldenixVentana is open, the report opens in a window over the main screen
        ' instead of a new tab.
        If PeldenixVentana.Ventanas.Count > 0 Then
            PeldenixVentana.Mostrar(vistaReporte, titulo, Parametros.PantallaPrincipal, 600, 1000, False, True, 0R, SizeToContent.Manual, 0D, 0D, 0D)
            Return
        End If

        frmPrincipal.AbrirReporteEnTab(vistaReporte, titulo)
    End Sub

    ''' <summary>
    ''' Falls back from DisplayName to a spaced form of the type name, and to "Vista Reporte" when
    ''' nothing usable remains.
    ''' </summary>
    Private Shared Function ObtenerTituloReporte(reporte As XtraReport) As String
        If reporte Is Nothing Then
            Return "Vista Reporte"
        End If

        If Not String.IsNullOrWhiteSpace(reporte.DisplayName) Then
            Return reporte.DisplayName.Trim()
        End If

        Dim tipoNombre = reporte.GetType().Name
        If String.IsNullOrWhiteSpace(tipoNombre) Then
            Return "Vista Reporte"
        End If

        ' Only the first matching prefix is stripped, and only if characters remain after it:
        ' rptVentasMes becomes VentasMes.
        For Each prefijo In New String() {"rpt", "Rpt", "RPT", "Report", "report"}
            If tipoNombre.Length > prefijo.Length AndAlso tipoNombre.StartsWith(prefijo) Then
                tipoNombre = tipoNombre.Substring(prefijo.Length)
                Exit For
            End If
        Next

        Dim texto = New System.Text.StringBuilder()
        For i = 0 To tipoNombre.Length - 1
            Dim c = tipoNombre(i)

            If i > 0 Then
                Dim anterior = tipoNombre(i - 1)
                ' A space goes before an uppercase letter after a non-uppercase one, or before a
                ' digit after a non-digit: VentasMes12 gives "Ventas Mes 12", while capital runs
                ' such as ABCTotal stay joined.
                Dim empiezaNuevaPalabra = (Char.IsUpper(c) AndAlso Not Char.IsUpper(anterior)) OrElse (Char.IsDigit(c) AndAlso Not Char.IsDigit(anterior))

                If empiezaNuevaPalabra Then
                    texto.Append(" "c)
                End If
            End If

            texto.Append(c)
        Next

        Dim titulo = texto.ToString().Trim()
        Return If(String.IsNullOrWhiteSpace(titulo), "Vista Reporte", titulo)
    End Function

    Private Sub BarButtonItem_ItemClick(sender As Object, e As DevExpress.Xpf.Bars.ItemClickEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then
            Return
        End If

        If TypeOf Me.Parent Is ContentControl AndAlso CType(Me.Parent, ContentControl).Tag = "PeldenixVentana" Then

        End If

        ' Not awaited, so it runs alongside generation and checks termino only after its delay.
        MostrarCargaSiDemora()

        documentoVisualizador.ZoomMode = DevExpress.Xpf.DocumentViewer.ZoomMode.PageLevel
        documentoVisualizador.AutoShowDocumentMap = True
        documentoVisualizador.AutoShowParametersPanel = False

        If ReGenerarReporte Then
            ' With ReGenerarReporte False the report's existing document is shown without being
            ' built again.
            Await DocumentoReporte.CreateDocumentAsync(CancellationToken.None)
        End If

        ' Both continuations resume on the UI thread, so the helper either sees termino and skips,
        ' or has already set mostroCarga and the indicator is removed here.
        termino = True
        documentoVisualizador.DocumentSource = DocumentoReporte
        If mostroCarga Then
            PeldenixCargando.RemoveCargando(Me)
        End If

        cargoForm = True
    End Sub

    Private Async Sub MostrarCargaSiDemora()
        Await Task.Run(Sub() Thread.Sleep(1000))

        If Not termino Then
            PeldenixCargando.SetCargando(Me, "Generando reporte...")
            mostroCarga = True
        End If
    End Sub
End Class
