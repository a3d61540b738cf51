' Shows a comprobante's print settings in a dialog. The user chooses standard or POS printing,
' picks preset models and edits margins and a message. Loaded copies the values from
' ComprobanteActual into the controls, so the caller must set that property before the control
' loads. Margins are stored multiplied by 100 and shown divided by 100. Accept writes the edits
' back and returns the object through PeldenixVentana.Cerrar, while cancel returns Nothing.
Option Explicit On
Option Strict Off
Imports ElreNor
Imports AlbeNor


Public Class frmComprobanteDefinicionImpresion
    Public Property ComprobanteActual As New Comprobante
    ''' <summary>
    ''' Read once when the control is created. Loaded splits it into the non-POS and POS models that
    ''' are flagged to be shown to the user.
    ''' </summary>
    Dim listaModelos As List(Of FormatoReporte) = FormatoReporte.ListaModelos
    Dim ModeloFactura As FormatoReporte

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        Me.imgMargenes.Source = New Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Margins_96x96.png", UriKind.Relative))
        Me.cbxTamañoPagina.ValordelControl = 1
        ' carga las listas de los formatos preconfigurados.
        Me.txbModeloDocumento.ListaDatos = (From m As FormatoReporte In listaModelos Where m.MostrarUsuario = True And m.EsPos = False).ToList
        Me.txbModeloFacturaPos.ListaDatos = (From m As FormatoReporte In listaModelos Where m.MostrarUsuario = True And m.EsPos = True).ToList
        ' If the Checked handler runs while the radios are set, it clears both model fields. That
        ' is why the models are assigned only after this block.
        If ComprobanteActual.FacturaPos Then
            rbnUtilizaPos.IsChecked = ComprobanteActual.FacturaPos
            rbnFormatoEstandar.IsChecked = False
        Else
            rbnUtilizaPos.IsChecked = False
            rbnFormatoEstandar.IsChecked = True
        End If
        ' muestra los datos de la impresión.
        Me.txbModeloFacturaPos.ValordelControl = ComprobanteActual.ModeloFacturaPos
        Me.cbxTamañoPagina.ValordelControl = ComprobanteActual.TamañoPagina
        ' A stored margin of 250 is shown as 2.5.
        Me.txbMargenIzquierdo.ValordelControl = Convert.ToDecimal(ComprobanteActual.MargenIzquierdo / 100)
        Me.txbMargenDerecho.ValordelControl = Convert.ToDecimal(ComprobanteActual.MargenDerecho / 100)
        Me.txbMargenSuperior.ValordelControl = Convert.ToDecimal(ComprobanteActual.MargenSuperior / 100)
        Me.txbMargenInferior.ValordelControl = Convert.ToDecimal(ComprobanteActual.MargenInferior / 100)
        Me.txbModeloDocumento.ValordelControl = ComprobanteActual.ModeloFraStd
        Me.richMsjDocumento.ValordelControl = ComprobanteActual.Mensaje
    End Sub

    ''busca las plantillas predefinidas.
    Private Sub BtnVerModelos_Click(sender As Object, e As RoutedEventArgs)
        Dim VisorPdf As New AlbeNor.PeldenixVisorPdf With {.VerModelos = True}
        Dim retorno As Object
        retorno = AlbeNor.PeldenixVentana.Mostrar(ControlAMostrar:=VisorPdf,
        Titulo:="Ver Modelos Facturas",
        PadreDeLaVentana:=Me,
        AnchoDeseado:=600, AltoDeseado:=1024)
        ' The viewer returns Nothing when the user closes it without a choice, and a code of zero
        ' or less is ignored.
        If Not IsNothing(retorno) Then
            Dim formato As FormatoReporte = retorno
            If formato.Codigo > 0 Then
                Me.txbModeloDocumento.ValordelControl = formato.Codigo
            End If
        End If
    End Sub

    ''' <summary>
    ''' Both model values are cleared and both panels hidden first. Then only the panel for the
    ''' checked radio is shown, so switching format discards the earlier model choice.
    ''' </summary>
    Private Sub RbnFormatoEstandar_Checked(sender As Object, e As RoutedEventArgs)
        Me.pnlPos.Visibility = Visibility.Collapsed
        Me.txbModeloFacturaPos.ValordelControl = Nothing
        Me.txbModeloDocumento.ValordelControl = Nothing
        Me.pnlModeloFactura.Visibility = Visibility.Collapsed
        If Me.rbnUtilizaPos.IsChecked Then
            Me.pnlPos.Visibility = Visibility.Visible
        ElseIf Me.rbnFormatoEstandar.IsChecked Then
            Me.pnlModeloFactura.Visibility = Visibility.Visible
        End If

    End Sub

    Private Sub RbnUtilizaPos_Checked(sender As Object, e As RoutedEventArgs)

    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub BtnAceptar_Click(sender As Object, e As RoutedEventArgs)
        ComprobanteActual.FacturaPos = rbnUtilizaPos.IsChecked
        ' TryParse writes back into the property. When the text does not parse as a Byte, the
        ' model becomes 0.
        Byte.TryParse(txbModeloFacturaPos.ValordelControl, ComprobanteActual.ModeloFacturaPos)
        Byte.TryParse(cbxTamañoPagina.ValordelControl, ComprobanteActual.TamañoPagina)
        ' This is the inverse of Loaded: 2.5 in the field is stored as 250.
        ComprobanteActual.MargenIzquierdo = Convert.ToDecimal(txbMargenIzquierdo.ValordelControl * 100)
        ComprobanteActual.MargenDerecho = Convert.ToDecimal(txbMargenDerecho.ValordelControl * 100)
        ComprobanteActual.MargenSuperior = Convert.ToDecimal(txbMargenSuperior.ValordelControl * 100)
        ComprobanteActual.MargenInferior = Convert.ToDecimal(txbMargenInferior.ValordelControl * 100)
        Byte.TryParse(txbModeloDocumento.ValordelControl, ComprobanteActual.ModeloFraStd)
        ComprobanteActual.Mensaje = richMsjDocumento.ValordelControl
        ' The edited comprobante becomes the return value of the Mostrar call that opened this
        ' dialog.
        PeldenixVentana.Cerrar(ComprobanteActual, Me)
    End Sub

    Private Sub btnVerModelosPos_Click(sender As Object, e As RoutedEventArgs)
        ' Works like BtnVerModelos_Click, but the viewer lists POS models and the chosen code goes
        ' to the POS model field.
        Dim VisorPdf As New AlbeNor.PeldenixVisorPdf With {.VerModelos = True, .EsPos = True}
        Dim retorno As Object
        retorno = AlbeNor.PeldenixVentana.Mostrar(ControlAMostrar:=VisorPdf,
        Titulo:="Ver Modelos Facturas Pos",
        PadreDeLaVentana:=Me,
        AnchoDeseado:=600, AltoDeseado:=1024)
        If Not IsNothing(retorno) Then
            Dim formato As FormatoReporte = retorno
            If formato.Codigo > 0 Then
                Me.txbModeloFacturaPos.ValordelControl = formato.Codigo
            End If
        End If
    End Sub
End Class
