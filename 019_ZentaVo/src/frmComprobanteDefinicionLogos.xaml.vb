' Edits a receipt's logo settings. On load, four print flags are copied from ComprobanteActual
' into checkboxes, and three images (right logo, header logo, watermark) are requested from the
' server's GetImage.ashx handler using the receipt's Codigo and the API token. Each checkbox
' enables or disables its matching image editor. Accept writes the flags and images back and
' closes with the object as the result; Cancel closes with Nothing. ComprobanteActual must be
' assigned before Loaded fires, because the image URLs are built from its Codigo.
Imports System.Windows
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports ElreNor
Imports AlbeNor

Public Class frmComprobanteDefinicionLogos
    ''' <summary>
    ''' Starts as an empty Comprobante; whatever instance is assigned here is the one edited in
    ''' place and handed back by BtnAceptar_Click.
    ''' </summary>
    Property ComprobanteActual As Comprobante = New Comprobante


    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' Setting IsChecked here raises the Checked/Unchecked handlers below whenever the value
        ' changes, so each image editor's enabled state follows the stored flag.
        chbImprimeLogoEmpresa.IsChecked = ComprobanteActual.ImprimeLogo
        chbUsaLogoDerecha.IsChecked = ComprobanteActual.UsaLogoD
        chbUsaLogoEncabezado.IsChecked = ComprobanteActual.UsaLogoEncabezado
        chbUsaMarcaAgua.IsChecked = ComprobanteActual.UsaMarcaAgua


        Dim imgLogoDF As BitmapImage = New BitmapImage()
        imgLogoDF.BeginInit()
        ' The rn value, from 10 to 9998 because Next excludes its upper bound, makes repeated
        ' loads of the same id use differing URLs, so an earlier cached response is not reused.
        imgLogoDF.UriSource = New Uri(Api.HttpUrlServidor & "/Media/GetImage.ashx" & "?tipo=" & "comprobanteLogoDerecha" & "&id=" & ComprobanteActual.Codigo & "&token=" & Parametros.TokenApi & "&rn=" & New Random().Next(10, 9999))
        imgLogoDF.EndInit()
        imgLogoDerecha.EditValue = imgLogoDF

        ' logo encabezado
        Dim imgLogoEnc As BitmapImage = New BitmapImage()
        imgLogoEnc.BeginInit()
        imgLogoEnc.UriSource = New Uri(Api.HttpUrlServidor & "/Media/GetImage.ashx" & "?tipo=" & "comprobanteLogoEncab" & "&id=" & ComprobanteActual.Codigo & "&token=" & Parametros.TokenApi & "&rn=" & New Random().Next(10, 9999))
        imgLogoEnc.EndInit()
        imgLogoEncabezado.EditValue = imgLogoEnc

        ' logo marca de agua
        Dim imgLogoMA As BitmapImage = New BitmapImage()
        imgLogoMA.BeginInit()
        imgLogoMA.UriSource = New Uri(Api.HttpUrlServidor & "/Media/GetImage.ashx" & "?tipo=" & "comprobanteImageMarcaAgua" & "&id=" & ComprobanteActual.Codigo & "&token=" & Parametros.TokenApi & "&rn=" & New Random().Next(10, 9999))
        imgLogoMA.EndInit()
        imgLogoMarcaAgua.EditValue = imgLogoMA
    End Sub


    ''' <summary>
    ''' Each Checked/Unchecked pair only toggles IsEnabled; the stored image is neither loaded nor
    ''' cleared here.
    ''' </summary>
    Private Sub ChbUsaLogoDerecha_Checked(sender As Object, e As RoutedEventArgs)
        imgLogoDerecha.IsEnabled = True
    End Sub

    Private Sub ChbUsaLogoDerecha_Unchecked(sender As Object, e As RoutedEventArgs)
        imgLogoDerecha.IsEnabled = False
    End Sub

    Private Sub ChbUsaLogoEncabezado_Checked(sender As Object, e As RoutedEventArgs)
        imgLogoEncabezado.IsEnabled = True
    End Sub

    Private Sub ChbUsaLogoEncabezado_Unchecked(sender As Object, e As RoutedEventArgs)
        imgLogoEncabezado.IsEnabled = False
    End Sub

    Private Sub ChbUsaMarcaAgua_Checked(sender As Object, e As RoutedEventArgs)
        imgLogoMarcaAgua.IsEnabled = True
    End Sub

    Private Sub ChbUsaMarcaAgua_Unchecked(sender As Object, e As RoutedEventArgs)
        imgLogoMarcaAgua.IsEnabled = False
    End Sub

    ''' <summary>
    ''' Only BtnAceptar_Click copies control values into ComprobanteActual, so closing here leaves
    ''' its fields as they were.
    ''' </summary>
    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
        Call PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub BtnAceptar_Click(sender As Object, e As RoutedEventArgs)
        ' The flags are written before the images, so they are already stored even if an image
        ' conversion below fails.
        ComprobanteActual.ImprimeLogo = chbImprimeLogoEmpresa.IsChecked
        ComprobanteActual.UsaLogoD = chbUsaLogoDerecha.IsChecked
        ComprobanteActual.UsaLogoEncabezado = chbUsaLogoEncabezado.IsChecked
        ComprobanteActual.UsaMarcaAgua = chbUsaMarcaAgua.IsChecked

        ' logo derecho
        Try
            ' A Byte() editor value is stored as is; anything else, such as the BitmapImage set at
            ' load, goes through Helpers.toByteArray. A Nothing value leaves the property
            ' unchanged, and the empty Catch means a failed conversion also keeps the previous
            ' value and moves on to the next image.
            If Not IsNothing(imgLogoDerecha.EditValue) Then
                If imgLogoDerecha.EditValue.GetType() Is GetType(Byte()) Then
                    ComprobanteActual.ImageLogoD = imgLogoDerecha.EditValue
                Else
                    ComprobanteActual.ImageLogoD = Helpers.toByteArray(imgLogoDerecha.EditValue)
                End If
            End If
        Catch ex As Exception

        End Try

        ' logo de marca de agua
        Try
            If Not IsNothing(imgLogoMarcaAgua.EditValue) Then
                If imgLogoMarcaAgua.EditValue.GetType() Is GetType(Byte()) Then
                    ComprobanteActual.ImageMarcaAgua = imgLogoMarcaAgua.EditValue
                Else
                    ComprobanteActual.ImageMarcaAgua = Helpers.toByteArray(imgLogoMarcaAgua.EditValue)
                End If
            End If
        Catch ex As Exception

        End Try

        ' logo de encabezado
        Try
            If Not IsNothing(imgLogoEncabezado.EditValue) Then
                If imgLogoEncabezado.EditValue.GetType() Is GetType(Byte()) Then
                    ComprobanteActual.LogoEncabezado = imgLogoEncabezado.EditValue
                Else
                    ComprobanteActual.LogoEncabezado = Helpers.toByteArray(imgLogoEncabezado.EditValue)
                End If
            End If
        Catch ex As Exception

        End Try

        ' The same instance passed in, now updated, is given to Cerrar as the result.
        Call PeldenixVentana.Cerrar(ComprobanteActual, Me)
    End Sub
End Class
