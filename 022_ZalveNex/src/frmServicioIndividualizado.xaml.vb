' Builds a data-entry form for the individualized fields of a product or service and returns the
' entered values to the caller that opened the window. On load it fetches the field configuration
' for the product's configuration code on a background task. It then creates one control per
' field: a catalog search control or a typed text box, prefilled from DatosInd when that data's
' configuration code matches. Each control's Tag holds its field configuration, which is how
' prefill, the previous-services search and the final collection map controls back to fields.
' Accept closes with the collected data only when no field is blank, while Exit closes with
' Nothing.
Imports System.Windows
Imports ZalvaBex
Imports AlbeNor

Public Class frmServicioIndividualizado
    Public Property Producto As Producto
    Public Property DatosInd As IndividualizadoDatos

    ''' <summary>
    ''' Filled by CargarCamposConfiguracion and left Nothing when that call fails, which the Loaded
    ''' handler treats as a reason to close.
    ''' </summary>
    Private ListaCamposConfig As List(Of ProductoConfiguracionINDCampos)

    ''' <summary>
    ''' Label width starts at 80 and becomes the widest text-field title length times 8, capped at
    ''' 200; a 15-character name plus its colon gives 16 * 8 = 128. Catalog fields never widen it.
    ''' </summary>
    Private Sub CrearCampos()
        Dim AltoTextos As Double = 0
        Dim anchoLabel As Integer = 80
        For Each Campo In ListaCamposConfig
            ' Untyped so the same late-bound members work on both PeldenixBusq and PeldenixTexto.
            Dim ctl
            If Campo.UsaCatalogo Then
                Dim u As New PeldenixBusq
                u.TextoLabel = Campo.NombreCampo
                u.AlineacionTitulo = AlinearTexto.Izquierda
                u.PropiedadValor = "Codigo"
                u.PropiedadMostrar = "Valor"
                u.Tag = Campo
                ctl = u
                Dim _listcol As New ListaColumnaGrilla
                _listcol.Add(New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center})
                _listcol.Add(New ColumnaGrilla With {.Dato = "Valor", .Titulo = "Nombre ", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Left, .AutoAncho = True})
                ctl.ColumnasBusqueda = _listcol
                ' Item2 of the returned tuple becomes the search list, whose Codigo and Valor
                ' properties match the grid columns and the value and display properties set
                ' above.
                Dim Cat = BelneLio.ApiGeneral.GetCatalogo(, True, , Campo.TablaCatalogo)
                ctl.ListaDatos = Cat.Item2
            Else
                Dim u As New PeldenixTexto
                u.Tag = Campo
                u.Titulo = Campo.NombreCampo & ":"
                u.AlineacionTitulo = AlinearTexto.Izquierda
                ctl = u
                If ctl.Titulo.Length * 8 > anchoLabel Then
                    anchoLabel = ctl.Titulo.Length * 8
                    If anchoLabel > 200 Then anchoLabel = 200
                End If
                ' TipoDato 1 maps to currency, 2 to numbers, and any other value to plain text.
                If Campo.TipoDato = 1 Then
                    ctl.TipodeDatos = AlbeNor.TipodeDato.Moneda
                ElseIf Campo.TipoDato = 2 Then
                    ctl.TipodeDatos = AlbeNor.TipodeDato.Numeros
                Else
                    ctl.TipodeDatos = AlbeNor.TipodeDato.Cadena
                End If
                ' A Largo of zero or less leaves the control's own maximum width unchanged.
                If Campo.Largo > 0 Then
                    ctl.MaximoAncho = Campo.Largo
                End If

            End If
            'Valores
            If Not IsNothing(DatosInd) Then
                ' Saved values are applied only when they belong to the same configuration as the
                ' product; otherwise every field starts empty.
                If DatosInd.CodigoConfiguracion = Producto.CodConfigIND Then
                    If Not IsNothing(DatosInd.ListaDatos) Then
                        If DatosInd.ListaDatos.Count > 0 Then
                            Dim Campof = Nothing
                            Try
                                ' First throws when no saved entry matches this field, and the
                                ' empty Catch leaves Campof as Nothing, so the field stays blank.
                                Campof = DatosInd.ListaDatos.First(Function(d) d.CodigoCampo = Campo.CodigoCampo)
                            Catch ex As Exception

                            End Try
                            If Not IsNothing(Campof) Then
                                ctl.ValordelControl = Campof.Valor
                            End If
                        End If
                    End If
                End If
            End If
            pnlControles.Children.Add(ctl)
            AltoTextos += ctl.AltodelControl
        Next

        ' Done after the loop because the final width is known only once every title has been
        ' measured, so all labels end up aligned.
        For Each c In pnlControles.Children
            c.AnchoLabel = New GridLength(anchoLabel)
        Next

        ' The window grows by the summed control heights plus 30 and is capped at 650; with
        ' ActualHeight 200 and five 40-pixel controls it becomes 430.
        Dim AltoNecesario As Double = Me.ActualHeight + AltoTextos + 30
        If AltoNecesario > 650 Then
            PeldenixVentana.SetAltoVentana(Me, 650)
        Else
            PeldenixVentana.SetAltoVentana(Me, AltoNecesario)
        End If
        PeldenixVentana.CentrarVentana(Me)
        pnlControles.Visibility = Windows.Visibility.Collapsed
        pnlControles.Visibility = Windows.Visibility.Visible

    End Sub

    ''' <summary>
    ''' Every blank or whitespace control is marked in error, focus goes to the first one, and
    ''' Nothing is returned. Otherwise ListaDatos follows panel order, and CodigoIndividualizado is
    ''' 0.
    ''' </summary>
    Private Function AgregarCamposIND() As IndividualizadoDatos
        Dim _resp As New IndividualizadoDatos
        _resp.CodigoIndividualizado = 0
        _resp.CodigoConfiguracion = CInt(Producto.CodConfigIND)
        _resp.ListaDatos = New List(Of IndividualizadoCampoDato)
        Dim TieneError As Boolean = False
        Dim primerControlVacio = Nothing
        For Each ct In pnlControles.Children
            Dim _camp As ProductoConfiguracionINDCampos = ct.Tag
            Dim _val = ct.ValordelControl
            If Not String.IsNullOrWhiteSpace(_val) Then
                Dim _campvalor As New IndividualizadoCampoDato With {.CodigoCampo = _camp.CodigoCampo, .NombreCampo = _camp.NombreCampo, .Valor = CStr(_val)}
                _resp.ListaDatos.Add(_campvalor)
            Else
                If IsNothing(primerControlVacio) Then primerControlVacio = ct
                ct.TieneErrorControl = True
                TieneError = True
            End If
        Next
        If TieneError Then
            primerControlVacio.Enfocar()
            Return Nothing
        End If

        Return _resp
    End Function

    ''' <summary>
    ''' When validation fails the window stays open with the error marks set by AgregarCamposIND.
    ''' </summary>
    Private Sub BtnAceptar_Click(sender As Object, e As RoutedEventArgs)
        Dim _rp As IndividualizadoDatos = AgregarCamposIND()
        If Not IsNothing(_rp) Then
            PeldenixVentana.Cerrar(_rp, Me)
        End If
    End Sub

    Private Sub btnBuscar_Click(sender As Object, e As RoutedEventArgs)
        ' The result is used as a list of field values. Each control takes the first value with
        ' its field code, and controls with no match keep what they already show.
        Dim resp = PeldenixVentana.Mostrar(New frmServicioIndividualizadoBuscar() With {.Producto = Producto.Codigo, .ModoFacturar = True}, "Buscar Servicios Anteriores", Me, 500, 800, False, False, 0, SizeToContent.Manual)
        If Not IsNothing(resp) Then
            Dim CamposSeleccionados As List(Of IndividualizadoCampoDato) = resp
            For Each ct In pnlControles.Children
                Dim _camp As ProductoConfiguracionINDCampos = ct.Tag
                Dim _listsel = CamposSeleccionados.Where(Function(d) d.CodigoCampo = _camp.CodigoCampo)
                If _listsel.Count > 0 Then
                    ct.ValordelControl = _listsel.First.Valor
                End If
            Next
        End If
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Returns True on both branches, so callers judge success by whether ListaCamposConfig was
    ''' set.
    ''' </summary>
    Private Async Function CargarCamposConfiguracion() As Task(Of Boolean)
        Dim _resp = Await Task.Run(Function() ApiFacturacion.GetProductoCampoIND(0, CInt(Producto.CodConfigIND)))
        If _resp.Item1.Resultado = VelraRo.ApiEstado.OK Then
            ListaCamposConfig = _resp.Item2
        Else
            PeldenixMensaje.Mostrar(_resp.Item1.DetalleTexto(), "Error Consultando Campos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' The title changes only for types "S" and "P". The window then closes on a failed load or an
    ''' empty configuration, and builds controls otherwise.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Producto.TipoProducto = "S" Then
            lbTitulo.Text = "Campos del Servicio Individualizado"
        ElseIf Producto.TipoProducto = "P" Then
            lbTitulo.Text = "Campos del Producto Individualizado"
        End If
        PeldenixCargando.SetCargando(Me, "Cargando Campos de la Configuración...")
        Await CargarCamposConfiguracion()
        PeldenixCargando.RemoveCargando(Me)
        If IsNothing(ListaCamposConfig) Then
            PeldenixVentana.Cerrar(Nothing, Me)
        ElseIf ListaCamposConfig.Count > 0 Then
            CrearCampos()
        Else
            PeldenixMensaje.Mostrar("La configuración del servicio no tiene campos asignados", "Error Consultando Campos", MessageBoxButton.OK, MessageBoxImage.Error)
            PeldenixVentana.Cerrar(Nothing, Me)
        End If

    End Sub

End Class
