' Code-behind for a WPF user control that lists the attachments of one accounting document,
' grouped by category, in two DevExpress galleries. On load, and again after each add or delete,
' it fetches the attachments in a background task into ListaAdjuntos and then rebuilds both
' galleries from that list. Each gallery item holds its DocumentoImg in Tag, and each of its
' context-menu entries holds the gallery item in Tag, so the handlers follow menu to item to
' attachment. PDFs are written to temporary files and opened with the shell, while other files are
' shown in an in-place popup over a blurred main view. Temporary paths collect in
' ArchivosTemporales and are deleted when the control unloads.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports DevExpress.Xpf.Bars
Imports ElreNor
Imports AlbeNor
Public Class frmComprobanteDigitaliza
    ''' <summary>
    ''' Must be set before the control loads, because its Secuencial selects the attachments that
    ''' CargarAdjuntos fetches. It is also passed on to the add dialog.
    ''' </summary>
    Public Property DocumentoActual As DocumentoContabilidadConsulta
    ''' <summary>
    ''' Each successful CargarAdjuntos replaces this list as a whole. MostrarAdjuntos reads it and
    ''' also rewrites blank categories in its items.
    ''' </summary>
    Dim ListaAdjuntos As New List(Of DocumentoImg)
    ''' <summary>
    ''' Holds the PDF paths written by MenuVer_ItemClick. A path leaves this list only after its
    ''' file has been deleted.
    ''' </summary>
    Dim ArchivosTemporales As New List(Of String)
    ''' <summary>
    ''' Runs on Unloaded. RemoveAll drops a path only when the lambda returns True, so any path
    ''' whose Delete throws stays listed for the next unload.
    ''' </summary>
    Private Sub BorrarTemporales(sender As Object, e As Windows.RoutedEventArgs)
        ' Files still held open by a viewer are kept for a later attempt.
        ArchivosTemporales.RemoveAll(Function(archivo)
                                         Try
                                             System.IO.File.Delete(archivo)
                                             Return True
                                         Catch ex As Exception
                                             Return False
                                         End Try
                                     End Function)
    End Sub
    ''' <summary>
    ''' Clears both galleries and rebuilds them from ListaAdjuntos, so calling it after every reload
    ''' leaves no stale items behind.
    ''' </summary>
    Private Sub MostrarAdjuntos()
        galleryCategorias.Items.Clear()
        galleryDocumentos.Groups.Clear()
        ' Categories keep their order of first appearance, and the blank ones go last. For
        ' example, the categories A, blank, B, A give the groups "A", "B" and "Sin Categoria".
        Dim listaCategorias As New List(Of String)
        If ListaAdjuntos.Count > 0 Then
            For Each ad In ListaAdjuntos
                Dim cat As String = ad.Categoria
                If Not listaCategorias.Contains(cat) And Not String.IsNullOrWhiteSpace(cat) Then
                    listaCategorias.Add(cat)
                End If
            Next
            Dim itemSinCat As IEnumerable(Of DocumentoImg) = ListaAdjuntos.Where(Function(a) String.IsNullOrWhiteSpace(a.Categoria))
            If itemSinCat.Count > 0 Then
                listaCategorias.Add("Sin Categoria")
                For Each item In itemSinCat
                    item.Categoria = "Sin Categoria"
                Next
            End If
            For Each cn In listaCategorias
                galleryCategorias.Items.Add(New GalleryItem() With {.Caption = cn})
                Dim GalleryGrupo As New GalleryItemGroup() With {.Caption = cn}
                ' Items are matched by exact, case-sensitive string equality on Categoria.
                Dim itemsGrupo As IEnumerable(Of DocumentoImg) = ListaAdjuntos.Where(Function(a) a.Categoria = cn)
                For Each ia In itemsGrupo
                    'Imagen del documento
                    Dim item As New GalleryItem
                    'Carga a memoria la miniatura del documento
                    Dim aBitmap As New System.Windows.Media.Imaging.BitmapImage()
                    aBitmap.BeginInit()
                    ' PDFs show a bundled logo. Other types load their thumbnail from the server,
                    ' and the random number at the end of the query makes the URL different on
                    ' each rebuild.
                    If ia.TipoArchivo = "PDF" Then
                        aBitmap.UriSource = New Uri("/AlbeNor;component/Recursos/Logo PDF.png", UriKind.Relative)
                    Else
                        aBitmap.UriSource = New Uri(VelraRo.Api.HttpUrlServidor & "/Media/GetImage.ashx?tipo=" & "adjuntoContabilidad" & "&id=" & ia.SecImg & "&token=" & AlbeNor.Parametros.TokenApi & "&rn=" & (New Random()).Next(10, 9999))
                    End If
                    aBitmap.EndInit()
                    ' ShowItemInImageVewer later reads the description and the bitmap back from
                    ' this PhotoInfo.
                    item.Caption = New PhotoInfo() With {.Caption = ia.Descripcion, .Source = aBitmap}
                    item.Tag = ia 'Almaceno el documento en el tag del elemento
                    Dim adjMenu As New ContextMenu
                    'Menu Quitar Adjunto
                    Dim menuQuitar As New MenuItem
                    menuQuitar.Header = "Eliminar"
                    menuQuitar.Icon = New MaterialDesignThemes.Wpf.PackIcon() With {.Kind = MaterialDesignThemes.Wpf.PackIconKind.Delete, .Foreground = Windows.Media.Brushes.Red}
                    AddHandler menuQuitar.Click, AddressOf MenuQuitar_ItemClick
                    ' This back-reference lets MenuQuitar_ItemClick and MenuVer_ItemClick reach
                    ' the gallery item and, through its Tag, the attachment.
                    menuQuitar.Tag = item
                    'Menu Ver Adjunto
                    Dim menuVer As New MenuItem
                    menuVer.Header = "Ver adjunto"
                    menuVer.Icon = New MaterialDesignThemes.Wpf.PackIcon() With {.Kind = MaterialDesignThemes.Wpf.PackIconKind.FileDocumentBoxSearch, .Foreground = Windows.Media.Brushes.Blue}
                    AddHandler menuVer.Click, AddressOf MenuVer_ItemClick
                    menuVer.Tag = item
                    'Agregar opciones al menu
                    adjMenu.Items.Add(menuQuitar)
                    adjMenu.Items.Add(menuVer)
                    item.ContextMenu = adjMenu
                    GalleryGrupo.Items.Add(item)
                Next
                galleryDocumentos.Groups.Add(GalleryGrupo)
            Next
        Else
        End If
    End Sub
    ''' <summary>
    ''' For a PDF, this writes adj.Archivo to a uniquely named temporary file and opens it. For any
    ''' other type, it shows the popup viewer. Any exception is reported in a message instead of
    ''' being rethrown.
    ''' </summary>
    Private Sub MenuVer_ItemClick(sender As Object, e As Windows.RoutedEventArgs)
        Try
            If Not IsNothing(sender) Then
                Dim senderMenu As MenuItem = sender
                If Not IsNothing(senderMenu.Tag) Then
                    Dim galleryItem As GalleryItem = senderMenu.Tag
                    If Not IsNothing(galleryItem) Then
                        'Obtiene el objeto adjunto desde el tag del galleryitem
                        Dim adj As DocumentoImg = galleryItem.Tag
                        If adj.TipoArchivo = "PDF" Then
                            Dim archivoBytes() As Byte = adj.Archivo
                            Dim extension As String = adj.TipoArchivo

                            ' The extension is added so the shell opens the file with the PDF
                            ' handler. The file is deleted when the screen is unloaded.
                            Dim tempFile = System.IO.Path.Combine(System.IO.Path.GetTempPath(), System.IO.Path.GetRandomFileName() & "." & extension)
                            System.IO.File.WriteAllBytes(tempFile, archivoBytes)
                            ArchivosTemporales.Add(tempFile)
                            ' Using only disposes the returned Process object. The code does not
                            ' wait for the opened viewer.
                            Using process = System.Diagnostics.Process.Start(tempFile)
                            End Using
                        Else
                            OpenImageViewPopup(galleryItem)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message)
        End Try
    End Sub
    Private Sub BtnCancelar_Click(sender As Object, e As Windows.RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
    ''' <summary>
    ''' A left click opens the same context menu that a right click would.
    ''' </summary>
    Private Sub GalleryDocumentos_ItemClick(sender As Object, e As GalleryItemEventArgs)
        Dim itemSelecionado As GalleryItem = e.Item
        Dim contextMenu As ContextMenu = itemSelecionado.ContextMenu
        contextMenu.IsOpen = True
    End Sub
#Region "Metodos del ImageViewer"
    ''' <summary>
    ''' The blur on mainView and the visible popup are set together, and CerrarImagen undoes both.
    ''' </summary>
    Private Sub OpenImageViewPopup(ByVal item As GalleryItem)
        ShowItemInImageVewer(item)
        mainView.Effect = New System.Windows.Media.Effects.BlurEffect() With {.Radius = 3}
        imageViewPopup.Visibility = Windows.Visibility.Visible
    End Sub
    Private Sub ShowItemInImageVewer(ByVal item As GalleryItem)
        imageViewerTitle.Text = CType(item.Caption, PhotoInfo).Caption
        imageViewer.Source = CType(item.Caption, PhotoInfo).Source
        imageViewer.Tag = item
    End Sub

    Private Sub FitImageInViewport()

    End Sub
    Private Sub ImageViewer_MouseDown(sender As Object, e As MouseButtonEventArgs)
        CerrarImagen()
    End Sub
    Private Sub ImageViewPopup_MouseDown(sender As Object, e As MouseButtonEventArgs)
        CerrarImagen()
    End Sub
    ''' <summary>
    ''' A click on either the image or the popup backdrop closes the viewer. Clearing Source
    ''' releases the displayed bitmap.
    ''' </summary>
    Private Sub CerrarImagen()
        imageViewPopup.Visibility = Windows.Visibility.Collapsed
        mainView.Effect = Nothing
        imageViewer.Source = Nothing
    End Sub
#End Region
    ''' <summary>
    ''' The API call runs on the thread pool. On failure the previous ListaAdjuntos is kept and an
    ''' error is shown. True is returned in every case, so callers cannot detect a failed load.
    ''' </summary>
    Public Async Function CargarAdjuntos() As Task(Of Boolean)
        Dim adjunRet = Await Task.Run(Function() ApiContabilidad.GetDocumentoImg(0, DocumentoActual.Secuencial))
        If adjunRet.Item1.Resultado = ApiEstado.OK Then
            ListaAdjuntos = adjunRet.Item2
        Else
            PeldenixMensaje.Mostrar(adjunRet.Item1.DetalleTexto, "Error consultando adjuntos", MessageBoxButton.OK, MessageBoxImage.Stop)
        End If
        Return True
    End Function

    ''' <summary>
    ''' A non-Nothing result from the dialog triggers a reload and a rebuild. Nothing leaves the
    ''' galleries as they are.
    ''' </summary>
    Private Async Sub BtnAgregar_Click(sender As Object, e As Windows.RoutedEventArgs)
        Dim newAdj As New frmComprobanteDigitalizaReg
        newAdj.DocumentoActual = DocumentoActual
        Dim Resultado = PeldenixVentana.Mostrar(newAdj, "Agregar Adjunto", Me)
        If Not IsNothing(Resultado) Then
            PeldenixCargando.SetCargando(Me, "Cargando Adjuntos...")
            Await CargarAdjuntos()
            PeldenixCargando.RemoveCargando(Me)
            MostrarAdjuntos()
        End If
    End Sub

    ''' <summary>
    ''' Removing the handler before adding it keeps exactly one Unloaded subscription, even if
    ''' Loaded fires more than once.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As Windows.RoutedEventArgs)
        RemoveHandler Me.Unloaded, AddressOf BorrarTemporales
        AddHandler Me.Unloaded, AddressOf BorrarTemporales
        galleryCategorias.Items.Clear()
        galleryDocumentos.Groups.Clear()
        ' The popup starts hidden, and the galleries are filled only after the attachments have
        ' arrived.
        imageViewPopup.Visibility = Windows.Visibility.Collapsed
        PeldenixCargando.SetCargando(Me, "Cargando Adjuntos...")
        Await CargarAdjuntos()
        PeldenixCargando.RemoveCargando(Me)
        MostrarAdjuntos()
    End Sub

    ''' <summary>
    ''' The user must confirm before anything is deleted. Because this is an Async Sub, the Try
    ''' block is what catches exceptions from the awaited EliminarAdjunto.
    ''' </summary>
    Private Async Sub MenuQuitar_ItemClick(sender As Object, e As Windows.RoutedEventArgs)
        Try
            If PeldenixMensaje.Mostrar("Esta seguro de eliminar este adjunto?", "Advertencia", MessageBoxButton.YesNo, MessageBoxImage.Exclamation) = MessageBoxResult.Yes Then
                If Not IsNothing(sender) Then
                    Dim senderMenu As MenuItem = sender
                    If Not IsNothing(senderMenu.Tag) Then
                        Dim galleryItem As GalleryItem = senderMenu.Tag
                        If Not IsNothing(galleryItem) Then
                            'Obtiene el objeto adjunto desde el tag del galleryitem
                            Dim adj As DocumentoImg = galleryItem.Tag
                            Await EliminarAdjunto(adj.SecImg)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "ERROR")
        End Try
    End Sub
    ''' <summary>
    ''' After a successful delete on the server, the whole list is fetched again instead of removing
    ''' the item locally. On failure the galleries stay unchanged and True is still returned.
    ''' </summary>
    Public Async Function EliminarAdjunto(secuencialAdjunto As Integer) As Task(Of Boolean)
        Dim RetEliminar = Await Task.Run(Function() ApiContabilidad.EliminarAdjuntoDocumentoContable(secuencialAdjunto))
        If RetEliminar.Item1.Resultado = ApiEstado.OK Then
            PeldenixCargando.SetCargando(Me, "Cargando Adjuntos")
            Await CargarAdjuntos()
            PeldenixCargando.RemoveCargando(Me)
            MostrarAdjuntos()
        Else
            PeldenixMensaje.Mostrar(RetEliminar.Item1.DetalleTexto(), "Error consultando adjuntos", MessageBoxButton.OK, MessageBoxImage.Stop)
        End If
        Return True
    End Function

End Class
