' Shows a document either as a PDF or as a bitmap image, taking it from the Archivo bytes or
' downloading it from Url. It can also list report templates for the user to choose from. On load,
' the toolbar actions are adjusted first, then the template list is shown or hidden, and then the
' document is loaded. Picking a template previews it through the server's address. Both confirming
' and cancelling close the hosting window through PeldenixVentana, with the chosen template or
' Nothing as the result.
Imports System.IO
Imports System.Net
Imports System.Windows
Imports System.Windows.Controls
Imports DevExpress.Xpf.Bars
Imports DevExpress.Xpf.DocumentViewer
Imports DevExpress.Xpf.PdfViewer
Imports MaterialDesignThemes.Wpf
Imports VelraRo
Public Class PeldenixVisorPdf
    ''' <summary>
    ''' Muestra la lista de modelos para enviar al pos o para mostrar factura electrónica
    ''' </summary>
    ''' <returns></returns>
    Public Property VerModelos As Boolean
    ''' <summary>
    ''' Identifica si es un modelo para pos o resolución
    ''' </summary>
    ''' <returns></returns>
    Public Property EsPos As Boolean
    ''' <summary>
    ''' When Archivo is empty, this address is downloaded; whether it is blank also decides which
    ''' toolbar button AjustarAcciones removes.
    ''' </summary>
    Public Property Url As String
    ''' <summary>
    ''' When set, CargarPdf displays these bytes directly and skips the download, even if Url is
    ''' also set.
    ''' </summary>
    Public Property Archivo As Byte()

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        AjustarAcciones()

        If VerModelos Then
            CargarListaModelos()
        Else
            OcultarListaModelos()
        End If

        ' With neither a Url nor bytes, nothing is loaded and the viewer stays empty.
        If Not String.IsNullOrWhiteSpace(Url) OrElse Not IsNothing(Archivo) Then
            CargarPdf(Url, Archivo)
        End If

    End Sub

    Private Sub AjustarAcciones()
        If String.IsNullOrWhiteSpace(Url) Then
            ' A blank Url removes the viewer's print button and keeps the selection buttons.
            pdfView.CommandProvider.Actions.Add(New RemoveAction() With {.ElementName = "bPrint"})
        Else
            ' A given Url removes the viewer's close button and collapses the panel with the
            ' select and exit buttons.
            pdfView.CommandProvider.Actions.Add(New RemoveAction() With {.ElementName = "bClose"})
            pnlBotones.Visibility = Visibility.Collapsed
        End If
    End Sub

    Private Sub CargarListaModelos()
        Dim modelos = FormatoReporte.ListaModelos
        ' Lists only the templates marked for the user whose EsPos flag matches this control's
        ' EsPos.
        lstModelos.ItemsSource = modelos.Where(Function(w) w.MostrarUsuario And w.EsPos = EsPos).ToList
        pdfView.Visibility = Visibility.Visible
    End Sub

    Private Sub OcultarListaModelos()
        lstModelos.Visibility = Visibility.Collapsed
        pnlModelos.Visibility = Visibility.Collapsed
        ' With the list collapsed, Auto lets the column shrink to its content.
        columnaModelos.Width = GridLength.Auto
    End Sub

    Private Function EsPdf(data As Byte()) As Boolean
        ' Checks that there are more than four bytes and that the first four match a fixed
        ' signature; any other data is treated as an image.
        Return data IsNot Nothing AndAlso data.Length > 4 AndAlso data(0) = &H25 AndAlso data(1) = &H50 AndAlso data(2) = &H44 AndAlso data(3) = &H46
    End Function

    Private Function CargarBitmap(data As Byte()) As Windows.Media.Imaging.BitmapImage
        Dim imageSource As New Windows.Media.Imaging.BitmapImage

        Using memstr As New IO.MemoryStream(data)
            imageSource.BeginInit()
            ' OnLoad decodes the pixels during EndInit, so the stream can be disposed when the
            ' Using block ends, and Freeze makes the image read-only.
            imageSource.CacheOption = Windows.Media.Imaging.BitmapCacheOption.OnLoad
            imageSource.StreamSource = memstr
            imageSource.EndInit()
            imageSource.Freeze()
        End Using

        Return imageSource
    End Function

    Private Function StringToUri(cadena As String) As Uri
        Return New System.Uri(cadena)
    End Function

    Private Sub CargarModelo()
        Dim modelo = lstModelos.SelectedValue
        Dim UrlPdf = Api.HttpUrlServidor & "/ModelosPDF/" & modelo
        pdfView.DocumentSource = StringToUri(UrlPdf)
    End Sub

    Private Sub LstModelos_SelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        CargarModelo()
    End Sub

    Private Sub SeleccionaModelo()
        Dim modelo As FormatoReporte = lstModelos.SelectedItem
        If Not IsNothing(modelo) Then
            ' With nothing selected, the window stays open.
            PeldenixVentana.Cerrar(modelo, Me)
        End If
    End Sub

    Private Sub BtnSeleccionar_Click(sender As Object, e As RoutedEventArgs)
        SeleccionaModelo()
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Async Sub CargarPdf(url As String, Optional dataBytes As Byte() = Nothing)
        Try
            If dataBytes Is Nothing Then
                Using cliente As New WebClient
                PeldenixCargando.SetCargando(Me, "Cargando documento...")
                Dim descarga = cliente.DownloadDataTaskAsync(url)
                ' Races the download against a 10-second delay; whichever finishes first decides
                ' the path.
                Dim completada = Await Task.WhenAny(descarga, Task.Delay(10000))
                PeldenixCargando.RemoveCargando(Me)
                If completada Is descarga Then
                    ' Reading Result does not block here because the download has already
                    ' completed.
                    dataBytes = descarga.Result
                Else
                    ' On a timeout the download is cancelled, an error is shown and the window
                    ' closes before any rendering.
                    cliente.CancelAsync()
                    PeldenixMensaje.Mostrar("(TimeOut) La Dian no respondió.", "Error Consultando Documento", MessageBoxButton.OK, MessageBoxImage.Error)
                    PeldenixVentana.Cerrar(Nothing, Me)
                    Exit Sub
                End If
                End Using
            End If

            If EsPdf(dataBytes) Then
                imgViewer.Visibility = Visibility.Collapsed
                pdfView.Visibility = Visibility.Visible
                pdfView.DocumentSource = New MemoryStream(dataBytes)
            Else
                pdfView.Visibility = Visibility.Collapsed
                imgViewer.Visibility = Visibility.Visible
                imgViewer.Source = CargarBitmap(dataBytes)
            End If
        Catch ex As Exception
            Dim mensaje = ex.Message
            If ex.InnerException IsNot Nothing Then
                mensaje = mensaje & " " & ex.InnerException.Message
            End If
            PeldenixMensaje.Mostrar(mensaje, "Error Consultando Documento", MessageBoxButton.OK, MessageBoxImage.Error)
            PeldenixVentana.Cerrar(Nothing, Me)
        End Try
    End Sub
End Class
