Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports DevExpress.Xpf.Bars
Imports VelraRo

''' <summary>
''' Lógica de interacción para frmEmpresaAdjuntos.xaml
''' </summary>
Public Class frmEmpresaAdjuntos

    ''' <summary>
    ''' Holds the attachments as last fetched. CargarAdjuntos replaces the whole list on success,
    ''' and MostrarAdjuntos reads it and also overwrites a blank Categoria on its entries.
    ''' </summary>
    Dim ListaAdjuntos As New List(Of AdjuntosEmpresa)
    ''' <summary>
    ''' Paths of the temporary copies written by MenuVer_ItemClick, which BorrarTemporales tries to
    ''' delete when the control unloads.
    ''' </summary>
    Dim ArchivosTemporales As New List(Of String)

    ''' <summary>
    ''' Runs on Unloaded. RemoveAll drops each path whose delete succeeded. File.Delete does not
    ''' throw for a file that is already gone, so such paths are dropped too.
    ''' </summary>
    Private Sub BorrarTemporales(sender As Object, e As RoutedEventArgs)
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
    ''' Rebuilds both galleries from scratch out of ListaAdjuntos, giving one category entry and one
    ''' group per distinct non-blank category. Categories keep their first-seen order, and "Sin
    ''' Categoria" is always appended last. For example, categories "A", "", "B", "A" give the
    ''' groups A, B, Sin Categoria.
    ''' </summary>
    Private Sub MostrarAdjuntos()

        galleryCategorias.Items.Clear()
        galleryAdjuntos.Groups.Clear()

        ' With an empty list both galleries stay cleared.
        If ListaAdjuntos.Count > 0 Then
            Dim ListaCategorias As New List(Of String)
            'CARGA DE CATEGORIAS UNICAS EXISTENTES
            For Each ad In ListaAdjuntos
                Dim categoria = ad.Categoria
                ' List.Contains compares case-sensitively, so "Ventas" and "ventas" end up as two
                ' groups.
                If Not ListaCategorias.Contains(categoria) And Not String.IsNullOrWhiteSpace(categoria) Then
                    ListaCategorias.Add(categoria)
                End If
            Next
            'BUSCAR ADJUNTOS SIN CATEGORIA
            Dim adjuntosSinCategoria = ListaAdjuntos.Where(Function(a) String.IsNullOrWhiteSpace(a.Categoria))
            ' The query is lazy. Count runs it once, and the loop below runs it again while
            ' renaming the blanks. The renaming lets the category filter further down place them
            ' in the "Sin Categoria" group.
            If adjuntosSinCategoria.Count > 0 Then
                ListaCategorias.Add("Sin Categoria")
                For Each ad In adjuntosSinCategoria
                    ad.Categoria = "Sin Categoria"
                Next
            End If
            'RECORRO EL TOTAL DE CATEGORIAS ENCONTRADAS
            For Each cat In ListaCategorias
                galleryCategorias.Items.Add(New GalleryItem With {.Caption = cat})
                Dim galleryGroup = New GalleryItemGroup With {.Caption = cat}
                Dim list = ListaAdjuntos.Where(Function(a) a.Categoria = cat)
                For Each ad In list
                    Dim item = New GalleryItem
                    ' UriSource may only be set between BeginInit and EndInit, so every branch
                    ' below assigns it inside this pair.
                    Dim imageSource = New BitmapImage()
                    imageSource.BeginInit()

                    ' Extension is compared upper-cased and without a dot. "pdf" gets the PDF
                    ' logo, while an unlisted one such as "jpg" falls to the generic logo.
                    If ad.Extension.ToUpper = "PDF" Then
                        imageSource.UriSource = New Uri("/AlbeNor;component/Recursos/Logo PDF.png", UriKind.Relative)
                    ElseIf ad.Extension.ToUpper = "XLSX" Then
                        imageSource.UriSource = New Uri("/AlbeNor;component/Recursos/Logo XLSX.png", UriKind.Relative)
                    ElseIf ad.Extension.ToUpper = "DOCX" Then
                        imageSource.UriSource = New Uri("/AlbeNor;component/Recursos/Logo DOCX.png", UriKind.Relative)
                    ElseIf ad.Extension.ToUpper = "PNG" Then
                        ' A PNG shows its real image, fetched from the server by attachment id.
                        ' The rn value is a new number from 10 to 9998 each time, so repeated
                        ' loads request a different URL.
                        imageSource.UriSource = New Uri(Api.HttpUrlServidor & "/Media/GetImage.ashx" & "?tipo=" & "adjuntoEmpresa" & "&id=" & ad.SecuencialAdjunto & "&token=" & Parametros.TokenApi & "&rn=" & New Random().Next(10, 9999))
                    Else
                        imageSource.UriSource = New Uri("/AlbeNor;component/Recursos/Logo File.png", UriKind.Relative)
                    End If

                    imageSource.EndInit()
                    ' Caption holds a PhotoInfo, which ShowItemInImageVewer casts back to fill the
                    ' popup.
                    item.Caption = New PhotoInfo With {.Caption = ad.Descripcion, .Source = imageSource}
                    ' The attachment rides on Tag. Both menu handlers reach it through the
                    ' MenuItem's Tag and then the gallery item's Tag.
                    item.Tag = ad
                    ' Creates the custom ContextMenu 
                    Dim customContextMenu As ContextMenu = New ContextMenu

                    ' Creates the custom MenuItem 
                    Dim customMenuItem As MenuItem = New MenuItem
                    customMenuItem.Header = "Eliminar"
                    customMenuItem.Icon = New MaterialDesignThemes.Wpf.PackIcon With {.Kind = MaterialDesignThemes.Wpf.PackIconKind.TrashCanOutline, .Foreground = Brushes.Red}
                    AddHandler customMenuItem.Click, AddressOf MenuQuitar_ItemClick
                    customMenuItem.Tag = item

                    ' Creates the custom MenuItem 
                    Dim menuItemVerAdjunto As MenuItem = New MenuItem
                    menuItemVerAdjunto.Header = "Ver adjunto"
                    menuItemVerAdjunto.Icon = New MaterialDesignThemes.Wpf.PackIcon With {.Kind = MaterialDesignThemes.Wpf.PackIconKind.FileEye, .Foreground = Brushes.Blue}
                    AddHandler menuItemVerAdjunto.Click, AddressOf MenuVer_ItemClick
                    menuItemVerAdjunto.Tag = item

                    ' Adds the customMenuItem to the customContextMenu 
                    customContextMenu.Items.Add(customMenuItem)
                    customContextMenu.Items.Add(menuItemVerAdjunto)

                    ' Adds the customContextMenu as the desired context menu 
                    item.ContextMenu = customContextMenu


                    galleryGroup.Items.Add(item)
                Next
                galleryAdjuntos.Groups.Add(galleryGroup)

            Next
        End If
    End Sub

    ''' <summary>
    ''' Non-PNG attachments are written from their Archivo bytes to a temp file and opened with the
    ''' system's default application. PNGs are shown in the in-window popup instead. Any exception
    ''' is reported as a message and not rethrown.
    ''' </summary>
    Private Sub MenuVer_ItemClick(sender As Object, e As RoutedEventArgs)
        Try

            If IsNothing(sender) Then Exit Sub
            Dim aux = CType(sender, System.Windows.Controls.MenuItem)
            If IsNothing(aux.Tag) Then Exit Sub
            Dim item As GalleryItem = CType(aux.Tag, GalleryItem)
            If IsNothing(item) Then Exit Sub
            Dim adjunto As AdjuntosEmpresa = CType(item.Tag, AdjuntosEmpresa)

            If adjunto.Extension.ToUpper <> "PNG" Then
                Dim imgFile = adjunto.Archivo
                Dim ext = adjunto.Extension
                'GUARDAR ARCHIVO
                Dim tmpFile = System.IO.Path.Combine(System.IO.Path.GetTempPath(), System.IO.Path.GetRandomFileName() & "." & ext)
                System.IO.File.WriteAllBytes(tmpFile, imgFile)
                ' The path is recorded before launching, so the file is still queued for deletion
                ' if Process.Start throws.
                ArchivosTemporales.Add(tmpFile)
                ' Using only disposes the Process object straight away and does not wait for the
                ' viewer to close. A Nothing return is tolerated by Using.
                Using proceso = Process.Start(tmpFile)
                End Using
            Else
                ' No bytes are written for PNGs. The popup reuses the image source already loaded
                ' for the thumbnail.
                OpenImageViewPopup(item)
            End If

        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message)
        End Try
    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Clicking the backdrop or the image itself both close the popup.
    ''' </summary>
    Private Sub ImageViewPopup_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs)
        CerrarImagen()

    End Sub
    Private Sub ImageViewer_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs)
        CerrarImagen()
    End Sub

    ''' <summary>
    ''' A click on an item never acts directly; it only opens that item's menu.
    ''' </summary>
    Private Sub GalleryAdjuntos_ItemClick(sender As Object, e As GalleryItemEventArgs)
        e.Item.ContextMenu.IsOpen = True
    End Sub

    ''' <summary>
    ''' The blur on mainView and the popup's visibility are set together here and undone together by
    ''' CerrarImagen.
    ''' </summary>
    Private Sub OpenImageViewPopup(item As GalleryItem)
        ShowItemInImageVewer(item)
        mainView.Effect = New System.Windows.Media.Effects.BlurEffect With {.Radius = 3}
        imageViewPopup.Visibility = Visibility.Visible
    End Sub

    Private Sub ShowItemInImageVewer(item As GalleryItem)
        imageViewerTitle.Text = CType(item.Caption, PhotoInfo).Caption
        imageViewer.Source = CType(item.Caption, PhotoInfo).Source
        imageViewer.Tag = item
    End Sub

    Private Sub CerrarImagen()
        imageViewPopup.Visibility = Visibility.Collapsed
        mainView.Effect = Nothing
        ' Clearing Source releases the displayed image along with hiding the popup.
        imageViewer.Source = Nothing
    End Sub


    Private Sub GalleryAdjuntos_MouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs)

    End Sub

    Private Sub Item_MouseDown(sender As Object, e As MouseButtonEventArgs)
        ' Only the left button is handled here, since the right button already opens a ContextMenu
        ' by default.
        If e.ChangedButton = MouseButton.Left Then

            CType(sender, GalleryItem).ContextMenu.IsOpen = True
        End If
    End Sub

    ''' <summary>
    ''' Removing before adding keeps a single Unloaded subscription if Loaded fires more than once.
    ''' Loading is then shown, the list is fetched, the indicator is removed, and the galleries are
    ''' drawn, in that order.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        RemoveHandler Me.Unloaded, AddressOf BorrarTemporales
        AddHandler Me.Unloaded, AddressOf BorrarTemporales
        'INICIALIZAR SELECCION
        galleryCategorias.Items.Clear()
        galleryAdjuntos.Groups.Clear()

        imageViewPopup.Visibility = Visibility.Collapsed
        PeldenixCargando.SetCargando(Me, "Cargando Adjuntos...")
        Await CargarAdjuntos()
        PeldenixCargando.RemoveCargando(Me)
        MostrarAdjuntos()
    End Sub

    ''' <summary>
    ''' Confirmation is asked first. On success EliminarAdjunto reloads the list and redraws the
    ''' galleries.
    ''' </summary>
    Private Async Sub MenuQuitar_ItemClick(sender As Object, e As RoutedEventArgs)
        Try
            If PeldenixMensaje.Mostrar("Esta seguro de eliminar este adjunto?", "Advertencia", MessageBoxButton.YesNo, MessageBoxImage.Warning) <> MessageBoxResult.Yes Then Exit Sub

            If IsNothing(sender) Then Exit Sub
            Dim aux = CType(sender, System.Windows.Controls.MenuItem)
            If IsNothing(aux.Tag) Then Exit Sub
            Dim item As GalleryItem = CType(aux.Tag, GalleryItem)
            If IsNothing(item) Then Exit Sub
            Dim anexo As AdjuntosEmpresa = CType(item.Tag, AdjuntosEmpresa)
            Await EliminarAdjunto(anexo.SecuencialAdjunto)

        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' The blocking API call runs on the thread pool. On a non-OK result an error is shown and
    ''' ListaAdjuntos keeps its previous contents. True is returned in both cases, so the result
    ''' does not signal success.
    ''' </summary>
    Public Async Function CargarAdjuntos() As Task(Of Boolean)
        Dim resp = Await Task.Run(Function() VelraRo.Seguridad.Seguridad.GetAdjuntosEmpresa(0, Parametros.EmpresaIngreso.Codigo))
        If resp.Item1.Resultado <> ApiEstado.OK Then
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error consultando adjuntos", MessageBoxButton.OK, MessageBoxImage.Error)
            Return True
        End If
        ' The list reference is replaced, not merged, so the next MostrarAdjuntos reflects only
        ' the server's answer.
        ListaAdjuntos = resp.Item2
        Return True
    End Function

    Public Async Function EliminarAdjunto(secuencialAdjunto As Integer) As Task(Of Boolean)
        Dim resp = Await Task.Run(Function() VelraRo.Seguridad.Seguridad.EliminarAdjuntoEmpresa(secuencialAdjunto))
        ' Reload and redraw happen only when the delete returns OK. Otherwise the gallery is left
        ' as it was and the API detail is shown.
        If resp.Item1.Resultado = ApiEstado.OK Then
            'RECARGAR
            PeldenixCargando.SetCargando(Me, "Cargando Adjuntos")
            Await CargarAdjuntos()
            PeldenixCargando.RemoveCargando(Me)
            MostrarAdjuntos()
        Else
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error consultando adjuntos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Sub BtnAgregar_Click(sender As Object, e As RoutedEventArgs)
        ' A Nothing result from the registration window skips the reload. Any other result fetches
        ' the list again and redraws it.
        If IsNothing(PeldenixVentana.Mostrar(New AlbeNor.frmAdjuntosEmpresaReg, "Agregar Adjunto", Me, 0, 0, False, False, 0, SizeToContent.Manual, 0D, 0D, 0D)) Then Exit Sub

        PeldenixCargando.SetCargando(Me, "Cargando Adjuntos...")
        Await CargarAdjuntos()
        PeldenixCargando.RemoveCargando(Me)
        MostrarAdjuntos()
    End Sub

End Class
