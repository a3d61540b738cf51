' Drives a fingerprint reader inside a WPF control in one of three modes chosen by Modo: enrolling
' one finger from four matching scans, checking a scan against one stored template, or searching a
' list of stored templates for a match. On load the control looks up the connected readers on a
' background task and takes the first one. It then runs the chosen mode's capture steps, awaiting
' each capture on a worker thread so the UI thread is not blocked. Every captured scan is shown as
' an image, turned into a template by reader brand, and compared with Comparison.Compare against
' one fixed score threshold. The result goes back through PeldenixVentana.Cerrar as an enrollment
' object, a Boolean, a matched Huella or Nothing, and the closed flag set on unload is checked
' after awaits so the loops stop once the control is gone.
Imports System.IO
Imports System.Text
Imports System.Threading
Imports System.Windows
Imports System.Windows.Media.Imaging
Imports DPUruNet
Imports VelraRo

Public Class frmHuella
    ''' <summary>
    ''' Selects which branch UserControl_Loaded runs; it is read after the reader is found, so it
    ''' must be set before the control loads.
    ''' </summary>
    Public Property Modo As ModoFuncionamiento
    ''' <summary>
    ''' Only read in Validacion mode, where it goes straight to Fmd.DeserializeXml, so it must hold
    ''' template XML text rather than Base64.
    ''' </summary>
    Public Property HuellaRegistrada As String
    ''' <summary>
    ''' Only read in ValidacionMultiple mode; each entry's Huella string is decoded as Base64, then
    ''' as ASCII text, then as Fmd XML.
    ''' </summary>
    Public Property ListaHuellas As New List(Of Huella)

    ''' <summary>
    ''' Maps a registration step from 1 to 4 onto the pic1 to pic4 slots and, on an OK state, sets
    ''' the hint for the next scan. Step 4 gets no hint because the caller writes the final message
    ''' itself, and any index outside 1 to 4 is ignored.
    ''' </summary>
    Private Sub SetHuella(index As Integer, image As BitmapImage, estado As String)
        Select Case index
            Case 1
                pic1.SetHuella(image, estado)
                If estado = "OK" Then
                    Me.LbInfo.Text = "Quite y vuelva a ubicar el mismo dedo"
                End If
            Case 2
                pic2.SetHuella(image, estado)
                If estado = "OK" Then
                    Me.LbInfo.Text = "Vuelvé a hacerlo de nuevo"
                End If
            Case 3
                pic3.SetHuella(image, estado)
                If estado = "OK" Then
                    Me.LbInfo.Text = "Una ultima vez y acabamos"
                End If
            Case 4
                pic4.SetHuella(image, estado)
        End Select
    End Sub

    ''' <summary>
    ''' Writes the GDI+ bitmap into memory as BMP and decodes it back as a WPF BitmapImage so it can
    ''' be assigned to pbxHuella.Source.
    ''' </summary>
    Public Function ConvertToImageSource(ByVal src As System.Drawing.Bitmap) As BitmapImage
        Dim ms = New MemoryStream()
        Dim bi As BitmapImage = New BitmapImage()
        src.Save(ms, System.Drawing.Imaging.ImageFormat.Bmp)
        bi.BeginInit()
        ' Save leaves the stream position at its end; rewinding lets the decoder read from the
        ' first byte.
        ms.Seek(0, SeekOrigin.Begin)
        bi.StreamSource = ms
        bi.EndInit()
        Return bi
    End Function

    ''' <summary>
    ''' Set only by UserControl_Unloaded. Loaded checks it after awaited captures, because the
    ''' control can be unloaded while a capture is still running on a worker thread.
    ''' </summary>
    Private closed = False
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        pnlHuellasRegistro.Visibility = Visibility.Collapsed
        PeldenixCargando.SetCargando(Me, "Cargando dispositivos...")
        Dim listaLectores As List(Of DispositivoHuella) = Nothing
        ' Any exception from the device lookup is swallowed and leaves listaLectores as Nothing,
        ' which is then reported the same way as missing drivers.
        Try
            listaLectores = Await Task.Run(Function()
                                               Return ControladorHuella.GetListaDispositivos()
                                           End Function)
        Catch ex As Exception

        End Try
        PeldenixCargando.RemoveCargando(Me)
        If IsNothing(listaLectores) Then
            PeldenixMensaje.Mostrar("No hay dispositivos de huella conectados al computador o los drivers necesarios no se encuentran instalados.", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            PeldenixVentana.Cerrar(Nothing, Me)
            Return
        End If
        If listaLectores.Count() = 0 Then
            PeldenixMensaje.Mostrar("No se detecto ningun lector de huellas compatible conectado al equipo.
Puede usar uno de los siguientes modelos:
- DigitalPersona U.are.U 4500
- SecuGen Hamster PRO HUPx")
            PeldenixVentana.Cerrar(Nothing, Me)
            Return
        End If
        ' Only the first detected reader is used, even when several are connected.
        Dim lector As DispositivoHuella = listaLectores(0)
        lbDevice.Text = "Dispositivo actual: " & lector.Marca.ToString() & " - " & lector.Nombre
        Me.LbInfo.Text = "Ubique el dedo en el lector de huellas"

        If Modo = ModoFuncionamiento.Registro Then
            'Estamos en modo registro de huella, hay que registrar 4 huellas con el mismo dedo
            pnlHuellasRegistro.Visibility = Visibility.Visible
            ' Accepted templates in capture order; element 0 is the reference that every later
            ' scan is compared against.
            Dim listaFmd As New List(Of DPUruNet.Fmd)
            Dim index As Integer = 1
            Dim lastindex As Integer = 0
            ' Counts consecutive captures that succeeded but returned no image; a good image
            ' resets it, and three in a row end the loop. Failed captures do not count, so
            ' otherwise the loop runs until four scans are accepted or the control unloads.
            Dim errores As Integer = 0
            While Not closed
                If closed Then Exit While
                ' Resets the slot to waiting only when moving to a new step, so after an invalid
                ' scan the INVALIDO mark stays until the next result replaces it.
                If index <> lastindex Then
                    SetHuella(index, Nothing, "ESPERA")    'Ponemos los pictures en espera
                    lastindex = index
                End If
                Me.IsEnabled = False
                PeldenixCargando.SetCargando(pnlImagen, "Esperando huella..." & vbCrLf & "Registro " & index & " de 4")    'Pintamos el loading
                ' The control stays disabled while the capture runs on a worker thread, so no
                ' input reaches it during the wait.
                Dim resultadoCaptura As Boolean = Await Task.Run(AddressOf lector.CapturarHuella)     'Capturamos la huella
                PeldenixCargando.RemoveCargando(pnlImagen)     'Quitamos el loading
                Me.IsEnabled = True
                If closed Then Exit While
                Dim image As BitmapImage
                If resultadoCaptura Then
                    Dim img As System.Drawing.Bitmap = lector.GetImagenHuella()
                    If Not IsNothing(img) Then
                        errores = 0
                        image = ConvertToImageSource(img)
                        pbxHuella.Source = image
                        Dim huella As Object = Nothing
                        Select Case lector.Marca
                            Case MarcaDispositivoHuella.DigitalPersona
                                huella = lector.Feature.Data
                            Case MarcaDispositivoHuella.SecuGen
                                huella = New DPUruNet.Fmd(lector.Feature, DPUruNet.Constants.Formats.Fmd.ANSI, "1.0.0")
                        End Select

                        If index > 1 Then
                            'Validar que la nueva huella coincida
                            Dim validacion As CompareResult = Comparison.Compare(listaFmd(0), 0, huella, 0)
                            ' A score above the threshold counts as a mismatch. Because / yields a
                            ' Double, the limit is 2147483647 / 100000 = 21474.83647, so a score
                            ' of 21474 is accepted and 21475 is rejected.
                            If validacion.Score > Integer.MaxValue / 100000 Then
                                'No es la misma huella, hay que sacarla de aqui
                                Me.LbInfo.Text = "Invalido, debe ubicar el mismo dedo"
                                ' The index is not advanced, so the same slot is captured again.
                                SetHuella(index, image, "INVALIDO")
                            Else
                                'Excelente es la misma huella, a guardar
                                listaFmd.Add(huella)    'Almacenamos la huella para validacion posterior
                                SetHuella(index, image, "OK")
                                index += 1
                            End If
                        Else
                            'Primera huella del dedo, no hace falta realizar validacion
                            listaFmd.Add(huella)    'Almacenamos la huella para validacion posterior
                            SetHuella(index, image, "OK")
                            index += 1
                        End If
                        ' index reaches 5 only after the fourth accepted scan, so this exit always
                        ' leaves exactly four templates in listaFmd.
                        If index > 4 Then
                            'Ya tomamos todas las huellas, salir
                            lbInfo.Text = "Listo, proceso finalizado!"
                            ' Pauses on a worker thread so the final message stays visible for a
                            ' second without blocking the UI thread.
                            Await Task.Run(Sub() Thread.Sleep(1000))
                            Exit While
                        End If
                    Else
                        errores += 1
                    End If
                Else
                    ' An error text from the reader is shown once and then cleared, so a later
                    ' failure without text falls back to the waiting state instead of repeating
                    ' the old message.
                    If Not String.IsNullOrWhiteSpace(lector.ErrorLector) Then
                        SetHuella(index, Nothing, "ERROR")
                        lbInfo.Text = lector.ErrorLector
                        lector.ErrorLector = ""
                    Else
                        SetHuella(index, Nothing, "ESPERA")
                    End If
                End If
                If closed OrElse errores >= 3 Then Exit While
            End While
            ' Fewer than four templates means the loop ended through three imageless captures or
            ' through the control unloading.
            If listaFmd.Count() = 4 Then
                ' The four accepted scans are merged into one ANSI enrollment template and
                ' returned as XML. HuellaRegistrada in Validacion mode expects that same XML
                ' string.
                ' The XML goes back in Huella.VerificationView of a HuellaEnrolada.
                PeldenixVentana.Cerrar(New HuellaEnrolada(Fmd.SerializeXml(Enrollment.CreateEnrollmentFmd(DPUruNet.Constants.Formats.Fmd.ANSI, listaFmd).Data)), Me)
            Else
                PeldenixMensaje.Mostrar("No se pudo crear el identificador de huella.
Tiempo de espera excedido para leer la huella.", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                PeldenixVentana.Cerrar(Nothing, Me)
            End If
        ElseIf Modo = ModoFuncionamiento.Validacion Then
            'Estamos en modo Verificacion de Huella (1,1)
            'Mostramos una ventana esperando la huella
            'Si la huella coincide con la registrada devolvemos un True, si no un false.
            Dim fmdRegistrada As DPUruNet.Fmd = DPUruNet.Fmd.DeserializeXml(HuellaRegistrada)
            Dim resultado As Boolean = False
            Dim errores As Integer = 0
            ' Each pass uses up one of three attempts whatever its outcome, so at most three
            ' captures are made. errores is raised before the capture result is checked, which is
            ' why the waiting text shows errores + 1 and the mismatch text shows errores.
            While errores < 3 And Not closed
                If closed Then Exit While
                PeldenixCargando.SetCargando(Me, "Esperando huella..." & vbCrLf & "Intento " & errores + 1 & " de 3")    'Pintamos el loading
                Dim resultadoCaptura As Boolean = Await Task.Run(AddressOf lector.CapturarHuella)     'Capturamos la huella
                PeldenixCargando.RemoveCargando(Me)     'Quitamos el loading
                If closed Then Exit While
                errores += 1
                If resultadoCaptura Then
                    Dim img As System.Drawing.Bitmap = lector.GetImagenHuella()
                    If Not IsNothing(img) Then
                        Dim image As BitmapImage = ConvertToImageSource(img)
                        pbxHuella.Source = image
                        'Extraemos la huella tomada con el lector para verificarla
                        Dim huella As Object = Nothing
                        Select Case lector.Marca
                            Case MarcaDispositivoHuella.DigitalPersona
                                huella = lector.Feature.Data
                            Case MarcaDispositivoHuella.SecuGen
                                huella = New DPUruNet.Fmd(lector.Feature, DPUruNet.Constants.Formats.Fmd.ANSI, "1.0.0")
                        End Select
                        ' Compared against the single stored template with the same threshold used
                        ' during enrollment.
                        Dim validacion As CompareResult = Comparison.Compare(fmdRegistrada, 0, huella, 0)
                        If validacion.Score > Integer.MaxValue / 100000 Then
                            LbInfo.Text = "Invalido, la huella no corresponde. Intentos " & errores & " de 3"
                        Else
                            LbInfo.Text = "Ok, verificacion correcta"
                            resultado = True
                            Await Task.Run(Sub() Thread.Sleep(1000))
                            Exit While
                        End If
                    End If
                End If
                If closed Then Exit While
            End While
            ' Closes with True only on a match, otherwise with False, including when the control
            ' was unloaded during a capture.
            PeldenixVentana.Cerrar(resultado, Me)
        ElseIf Modo = ModoFuncionamiento.ValidacionMultiple Then
            'Estamos en modo Verificacion de Huella 1, muchos
            'Mostramos una venta esperando la huella
            'La huella se tomara y se verificara contra cada una de las huellas registradas de la lista entregada.
            'Si coincide con alguna, se retornara la huella encontrada.
            Dim resultado As Boolean = False
            Dim huellaResultado As Huella = Nothing
            PeldenixCargando.SetCargando(Me, "Esperando huella...")    'Pintamos el loading
            ' Only one capture is made in this mode, with no retry loop and no closed check.
            Dim resultadoCaptura As Boolean = Await Task.Run(AddressOf lector.CapturarHuella)     'Capturamos la huella
            PeldenixCargando.RemoveCargando(Me)     'Quitamos el loading
            If resultadoCaptura Then
                Dim img As System.Drawing.Bitmap = lector.GetImagenHuella()
                If Not IsNothing(img) Then
                    Dim image As BitmapImage = ConvertToImageSource(img)
                    pbxHuella.Source = image
                    'Extraemos la huella tomada con el lector para verificarla
                    Dim huella As Object = Nothing
                    Select Case lector.Marca
                        Case MarcaDispositivoHuella.DigitalPersona
                            huella = lector.Feature.Data
                        Case MarcaDispositivoHuella.SecuGen
                            huella = New DPUruNet.Fmd(lector.Feature, DPUruNet.Constants.Formats.Fmd.ANSI, "1.0.0")
                    End Select

                    'Empezamos a comparar la huella tomada en el lector contra cada huella de la lista
                    For Each h In Me.ListaHuellas
                        ' Each stored entry is decoded on every pass: Base64 to bytes, bytes to
                        ' ASCII text, text to an Fmd. Convert.FromBase64String throws a
                        ' FormatException when an entry is not valid Base64.
                        Dim fmdRegistrada As DPUruNet.Fmd = DPUruNet.Fmd.DeserializeXml(System.Text.Encoding.ASCII.GetString(Convert.FromBase64String(h.Huella)))
                        Dim validacion As CompareResult = Comparison.Compare(fmdRegistrada, 0, huella, 0)
                        ' Mismatching entries are skipped and the first entry under the threshold
                        ' wins, so when several entries match, the earliest in ListaHuellas is
                        ' returned.
                        If validacion.Score > Integer.MaxValue / 100000 Then
                            ' No hubieron coincidencias, sigamos buscando
                            resultado = False
                            Continue For
                        End If

                        LbInfo.Text = "Ok, coincide con un registro de huella"
                        resultado = True
                        huellaResultado = h
                        Await Task.Run(Sub() Thread.Sleep(500))
                        ' Closing with the matched Huella and returning here skips the no-match
                        ' branch below.
                        PeldenixVentana.Cerrar(huellaResultado, Me)
                        Return
                    Next
                End If
            End If

            ' Reached after a failed capture, a missing image, an empty ListaHuellas or no
            ' matching entry; each of these closes with Nothing.
            If Not resultado Then
                LbInfo.Text = "Invalido, la huella no coincidio."
                Await Task.Run(Sub() Thread.Sleep(500))
                PeldenixVentana.Cerrar(Nothing, Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only raises the closed flag; a capture already running on its worker thread keeps going, and
    ''' the loops see the flag once the await returns.
    ''' </summary>
    Private Sub UserControl_Unloaded(sender As Object, e As RoutedEventArgs)
        closed = True
    End Sub

    ''' <summary>
    ''' Chooses the branch in UserControl_Loaded; a value matching none of these members leaves the
    ''' control showing the device name without capturing anything.
    ''' </summary>
    Public Enum ModoFuncionamiento
        Registro = 0
        Validacion = 1
        ValidacionMultiple = 2
    End Enum

End Class
