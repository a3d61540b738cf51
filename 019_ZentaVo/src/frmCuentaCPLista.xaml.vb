' Shows a selectable list of CuentasCP records for the given Tercero, Oficina, TipoCP and
' Establecimiento, loading them and the Tercero's details in the background. Closing returns the
' chosen record, or Nothing on cancel.
Imports System.Windows
Imports System.Windows.Input
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports BelneLio
Imports AlbeNor


Public Class frmCuentaCPLista 

    ''' <summary>
    ''' When True, the load hides the button panel and double-click selection is ignored.
    ''' </summary>
    Public Property SoloLectura As Boolean = False
    Public Property TipoCP As String
    Public Property Tercero As String
    Public Property Establecimiento As Integer
    Public Property Oficina As Integer

    ''' <summary>
    ''' Set only when the request returns OK, so it stays Nothing after a failed load.
    ''' </summary>
    Dim ListaCuentasCP As List(Of CuentasCP)

    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub BtnAceptar_Click(sender As Object, e As RoutedEventArgs)
        ConfirmarSeleccion()
    End Sub

    Private Sub GridCuentasCP_SeleccionaItemDobleClick(sender As Object, e As KeyEventArgs)
        If SoloLectura Then Exit Sub
        ConfirmarSeleccion()
    End Sub

    Private Sub ConfirmarSeleccion()
        ' With no row selected the method returns and the window stays open.
        Dim item As CuentasCP = CType(gridCuentasCP.ItemSeleccionado, CuentasCP)
        If IsNothing(item) Then Exit Sub
        PeldenixVentana.Cerrar(item, Me)
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If SoloLectura Then pnlBotones.Visibility = Windows.Visibility.Collapsed

        '==== Traemos los datos =========================================
        PeldenixCargando.SetCargando(Me, "Cargando Documentos...")
        Dim response = Await Task.Run(Function() ApiContabilidad.GetCuentasCPBasico((Tercero), Oficina, TipoCP, Establecimiento, Nothing))

        PeldenixCargando.SetText("Cargando Tercero...", Me)
        ' CLng throws if Tercero is not numeric text.
        Dim responseTerc = Await Task.Run(Function() ApiGeneral.GetTercero(CLng(Tercero), Nothing, Nothing))

        '==== Mostramos los datos ========================================
        PeldenixCargando.RemoveCargando(Me)

        txbTercero.ListaDatos = responseTerc.Item2
        txbTercero.ValordelControl = Tercero

        ' On any other result the grid and labels keep their design-time contents, while the
        ' Tercero box is still filled.
        If response.Item1.Resultado = ApiEstado.OK Then
            ListaCuentasCP = response.Item2
            gridCuentasCP.Datos = ListaCuentasCP
            lbInfo.Text = ListaCuentasCP.Count & " Facturas: "
            ' For amounts 1000 and 234.5 the label reads "$1,234.50".
            lbTotal.Text = ListaCuentasCP.Sum(Function(c) c.Monto).ToString("$#,##0.00")
        End If

        gridCuentasCP.Focus()
    End Sub

End Class
