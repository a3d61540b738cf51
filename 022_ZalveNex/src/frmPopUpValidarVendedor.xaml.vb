' Lets a seller identify in a pop-up, either by typing or scanning a code or by fingerprint. A
' typed code is compared with CodBarras in listaVendedor. A fingerprint is validated in a
' frmHuella window, and its Tercero is then compared with each seller's Identificacion. The caller
' must fill listaVendedor before either path runs. On a match, the seller's name replaces the
' input panel for two seconds, and then the pop-up closes through PeldenixVentana.Cerrar,
' returning CodVendedor.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Threading
Imports VelraRo
Imports ZalvaBex
Imports AlbeNor

''' <summary>
''' Pop-up where a seller identifies by code or fingerprint; it closes through
''' PeldenixVentana.Cerrar, passing the seller's CodVendedor.
''' </summary>
Public Class frmPopUpValidarVendedor
    ''' <summary>
    ''' Sellers to match against. Both handlers read Count directly, and when the list is empty
    ''' neither handler shows anything or closes the pop-up.
    ''' </summary>
    Public Property listaVendedor As List(Of Vendedor)

    ''' <summary>
    ''' Focusing the code box on load lets keyboard or scanner input go there without a click.
    ''' </summary>
    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        CargarImagenes()
        txbCodigoVendedor.Enfocar()

    End Sub

    Private Sub CargarImagenes()
        Me.imagePeldenix.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/LogoPeldenixFlat.png", UriKind.Relative))
        Me.VenderdorIcono.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Menus/Usuario_32x32.png", UriKind.Relative))
    End Sub

    Private Async Sub btnIngresoHuella_Click(sender As Object, e As RoutedEventArgs)
        ' Item1 holds the lookup status and its message text, and Item2 holds the registered
        ' fingerprints.
        Dim Huellas = Seguridad.Seguridad.GetHuellasVendedor()
        If Huellas.Item1.Resultado = ApiEstado.OK Then
            Dim huellasVendedor = Huellas.Item2

            If huellasVendedor.Count > 0 Then
                ' The window receives every registered fingerprint. Mostrar returns the validated
                ' one, which is cast to Huella below, or Nothing when validation gives no result.
                Dim frmHuella As New frmHuella With {
                    .Modo = frmHuella.ModoFuncionamiento.ValidacionMultiple,
                    .ListaHuellas = huellasVendedor
                }

                Dim huellaValidada = PeldenixVentana.Mostrar(frmHuella, "Valida con Huella", Me)
                If Not IsNothing(huellaValidada) Then
                    If listaVendedor.Count > 0 Then
                        Dim huellaEncontrada As Huella = CType(huellaValidada, Huella)
                        ' A fingerprint belongs to a seller when its Tercero equals that seller's
                        ' Identificacion. If several sellers match, the first one is taken.
                        Dim VendedorEncontrado As Vendedor = listaVendedor.Where(Function(V) V.Identificacion = huellaEncontrada.Tercero).FirstOrDefault
                        If IsNothing(VendedorEncontrado) Then
                            PeldenixMensaje.Mostrar("La huella no corresponde a ningún vendedor de la lista", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                            Exit Sub
                        End If

                        pnlControlVendedor.Visibility = Visibility.Collapsed
                        lbDatoVendedor.Visibility = Visibility.Visible
                        lbDatoVendedor.Text = "Vendedor : " + VendedorEncontrado.Nombre

                        ' Sleeping on a worker thread keeps the UI thread free while the seller's
                        ' name stays on screen for two seconds before the pop-up closes.
                        Await Task.Run(Sub()
                                           System.Threading.Thread.Sleep(2000)
                                       End Sub)

                        PeldenixVentana.Cerrar(VendedorEncontrado.CodVendedor, Me)
                    End If
                Else
                    PeldenixMensaje.Mostrar("ERROR en la validacion", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                End If

            Else
                PeldenixMensaje.Mostrar("No hay huellas registradas en el sistema", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End If

        Else
            PeldenixMensaje.Mostrar(Huellas.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    Private Async Sub txbCodigoVendedor_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then

            Dim CodVendedor = txbCodigoVendedor.ValordelControl
            If Not IsNothing(CodVendedor) Then
                If listaVendedor.Count > 0 Then

                    ' The entered code is matched against CodBarras, but the value returned
                    ' through Cerrar is CodVendedor.
                    If listaVendedor.Where(Function(V) V.CodBarras = CodVendedor).Count > 0 Then
                        Dim VendedorEncontrado As Vendedor = listaVendedor.Where(Function(V) V.CodBarras = CodVendedor).First

                        lbDatoVendedor.Visibility = Visibility.Visible
                        pnlControlVendedor.Visibility = Visibility.Collapsed
                        lbDatoVendedor.Text = "Vendedor : " + VendedorEncontrado.Nombre

                        Await Task.Run(Sub()
                                           System.Threading.Thread.Sleep(2000)
                                       End Sub)

                        PeldenixVentana.Cerrar(VendedorEncontrado.CodVendedor, Me)
                    Else
                        lbDatoVendedor.Visibility = Visibility.Visible
                        pnlControlVendedor.Visibility = Visibility.Collapsed
                        lbDatoVendedor.Text = "No Existe el Código del Vendedor..."

                        ' After the two-second notice, the input panel comes back and the box is
                        ' cleared and refocused, so the next code can be entered.
                        Await Task.Run(Sub()
                                           System.Threading.Thread.Sleep(2000)
                                       End Sub)
                        lbDatoVendedor.Visibility = Visibility.Collapsed
                        pnlControlVendedor.Visibility = Visibility.Visible
                        txbCodigoVendedor.ValordelControl = Nothing
                        txbCodigoVendedor.Enfocar()
                    End If
                End If
            End If
        End If
    End Sub

End Class
