Imports System.Windows.Media

''' <summary>
''' A control shown in a window can give its answer when the window is closed without
''' PeldenixVentana.Cerrar (for example with the close button).
''' </summary>
Public Interface IResponseAlCerrar
    Function ObtenerResponse() As Object
End Interface

''' <summary>
''' Modal host of the library's dialogs: Mostrar puts a control in a new window and waits until the
''' control calls Cerrar with its answer, which Mostrar returns. Ventanas lists the windows that are
''' open, the newest last, so a dialog can find its owner.
''' </summary>
Public NotInheritable Class PeldenixVentana

    Public Shared ReadOnly Property Ventanas As New List(Of Window)

    Private Shared ReadOnly _resultados As New Dictionary(Of Window, Object)
    Private Shared ReadOnly _sinCerrar As New HashSet(Of Window)

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Shows ControlAMostrar in a modal window and returns what the control passed to Cerrar
    ''' (Nothing when the window was closed otherwise). A height or width of 0 sizes the window to the
    ''' control; PorcentajePantalla (or PorcentajeAlto/PorcentajeAncho) sizes it as a percentage of
    ''' the work area instead.
    ''' </summary>
    Public Shared Function Mostrar(ControlAMostrar As FrameworkElement, Titulo As String, PadreDeLaVentana As Object,
                                   Optional AltoDeseado As Double = 0, Optional AnchoDeseado As Double = 0,
                                   Optional SinBordes As Boolean = False, Optional Maximizada As Boolean = False,
                                   Optional Margen As Double = 0, Optional Ajuste As SizeToContent = SizeToContent.Manual,
                                   Optional PorcentajePantalla As Double = 0, Optional PorcentajeAlto As Double = 0,
                                   Optional PorcentajeAncho As Double = 0) As Object
        Dim ventana As New Window With {.Title = Titulo, .ShowInTaskbar = False, .SizeToContent = Ajuste}
        Dim area = SystemParameters.WorkArea
        If PorcentajePantalla > 0 Then
            AltoDeseado = area.Height * PorcentajePantalla / 100
            AnchoDeseado = area.Width * PorcentajePantalla / 100
        End If
        If PorcentajeAlto > 0 Then AltoDeseado = area.Height * PorcentajeAlto / 100
        If PorcentajeAncho > 0 Then AnchoDeseado = area.Width * PorcentajeAncho / 100
        If AltoDeseado > 0 Then ventana.Height = AltoDeseado
        If AnchoDeseado > 0 Then ventana.Width = AnchoDeseado
        If Ajuste = SizeToContent.Manual Then
            If AltoDeseado <= 0 AndAlso AnchoDeseado <= 0 Then
                ventana.SizeToContent = SizeToContent.WidthAndHeight
            ElseIf AltoDeseado <= 0 Then
                ventana.SizeToContent = SizeToContent.Height
            ElseIf AnchoDeseado <= 0 Then
                ventana.SizeToContent = SizeToContent.Width
            End If
        End If
        If SinBordes Then ventana.WindowStyle = WindowStyle.None
        If Maximizada Then ventana.WindowState = WindowState.Maximized
        If Margen > 0 Then ControlAMostrar.Margin = New Thickness(Margen)

        ' The owner is the window of the given parent, else the newest dialog, else the main window.
        Dim duenio = VentanaDe(PadreDeLaVentana)
        If duenio Is Nothing AndAlso Ventanas.Count > 0 Then duenio = Ventanas(Ventanas.Count - 1)
        If duenio Is Nothing AndAlso Application.Current IsNot Nothing Then duenio = Application.Current.MainWindow
        If duenio IsNot Nothing AndAlso duenio.IsVisible Then
            ventana.Owner = duenio
            ventana.WindowStartupLocation = WindowStartupLocation.CenterOwner
        Else
            ventana.WindowStartupLocation = WindowStartupLocation.CenterScreen
        End If

        ventana.Content = ControlAMostrar
        AddHandler ventana.Closing, AddressOf Ventana_Closing
        Ventanas.Add(ventana)
        Try
            ventana.ShowDialog()
        Finally
            Ventanas.Remove(ventana)
            _sinCerrar.Remove(ventana)
            ' The control may be shown again in another window.
            ventana.Content = Nothing
        End Try

        Dim resultado As Object = Nothing
        If _resultados.TryGetValue(ventana, resultado) Then
            _resultados.Remove(ventana)
        ElseIf TypeOf ControlAMostrar Is IResponseAlCerrar Then
            resultado = DirectCast(ControlAMostrar, IResponseAlCerrar).ObtenerResponse()
        End If
        Return resultado
    End Function

    ''' <summary>
    ''' Mostrar with the window's initial state and its title-bar actions in place of a height and a
    ''' width; the window is sized by the other arguments. Predeterminado and Todas are the window
    ''' Mostrar always opens.
    ''' </summary>
    Public Shared Function Mostrar(ControlAMostrar As FrameworkElement, Titulo As String, PadreDeLaVentana As Object,
                                   EstadoInicial As EstadoInicialVentana, Acciones As AccionesVentana,
                                   SinBordes As Boolean, Maximizada As Boolean, Margen As Double, Ajuste As SizeToContent,
                                   PorcentajePantalla As Double, PorcentajeAlto As Double, PorcentajeAncho As Double) As Object
        Return Mostrar(ControlAMostrar, Titulo, PadreDeLaVentana, 0D, 0D, SinBordes, Maximizada, Margen, Ajuste, PorcentajePantalla, PorcentajeAlto, PorcentajeAncho)
    End Function

    ''' <summary>
    ''' Closes the window that shows Control; its Mostrar returns Resultado. A control that no window
    ''' shows is a screen in a tab of the shell (or inside one): the tab that holds it is closed.
    ''' </summary>
    Public Shared Sub Cerrar(Resultado As Object, Control As Object)
        Dim ventana = VentanaAbierta(Control)
        If ventana Is Nothing Then
            Dim pestana = TryCast(Control, DependencyObject)
            While pestana IsNot Nothing AndAlso Not TypeOf pestana Is DevExpress.Xpf.Docking.DocumentPanel
                pestana = LogicalTreeHelper.GetParent(pestana)
            End While
            If pestana IsNot Nothing Then frmPrincipal.MenuPrincipalActual.pnlFormularios.DockController.Close(CType(pestana, DevExpress.Xpf.Docking.DocumentPanel))
            Return
        End If
        _resultados(ventana) = Resultado
        _sinCerrar.Remove(ventana)
        ventana.Close()
    End Sub

    ''' <summary>With False the close button does nothing; only Cerrar closes the window.</summary>
    Public Shared Sub PermitirCerrar(Control As Object, Permitir As Boolean)
        Dim ventana = VentanaAbierta(Control)
        If ventana Is Nothing Then Return
        If Permitir Then _sinCerrar.Remove(ventana) Else _sinCerrar.Add(ventana)
    End Sub

    Public Shared Sub SetAltoVentana(Control As Object, Alto As Double)
        Dim ventana = VentanaAbierta(Control)
        If ventana Is Nothing Then Return
        If ventana.SizeToContent = SizeToContent.WidthAndHeight Then ventana.SizeToContent = SizeToContent.Width Else If ventana.SizeToContent = SizeToContent.Height Then ventana.SizeToContent = SizeToContent.Manual
        ventana.Height = Alto
    End Sub

    Public Shared Sub SetAnchoVentana(Control As Object, Ancho As Double)
        Dim ventana = VentanaAbierta(Control)
        If ventana Is Nothing Then Return
        If ventana.SizeToContent = SizeToContent.WidthAndHeight Then ventana.SizeToContent = SizeToContent.Height Else If ventana.SizeToContent = SizeToContent.Width Then ventana.SizeToContent = SizeToContent.Manual
        ventana.Width = Ancho
    End Sub

    ''' <summary>Centres the window over its owner, or over the work area without one.</summary>
    Public Shared Sub CentrarVentana(Control As Object)
        Dim ventana = VentanaAbierta(Control)
        If ventana Is Nothing Then Return
        ventana.UpdateLayout()
        Dim zona = If(ventana.Owner IsNot Nothing AndAlso ventana.Owner.WindowState <> WindowState.Maximized,
                      New Rect(ventana.Owner.Left, ventana.Owner.Top, ventana.Owner.ActualWidth, ventana.Owner.ActualHeight),
                      SystemParameters.WorkArea)
        ventana.Left = zona.Left + (zona.Width - ventana.ActualWidth) / 2
        ventana.Top = zona.Top + (zona.Height - ventana.ActualHeight) / 2
    End Sub

    ''' <summary>Colours the border of the window (for example red for an error message).</summary>
    Public Shared Sub SetColorVentana(Control As Object, Color As Brush)
        Dim ventana = VentanaAbierta(Control)
        If ventana Is Nothing Then Return
        ventana.BorderBrush = Color
        ventana.BorderThickness = New Thickness(2)
    End Sub

    Private Shared Sub Ventana_Closing(sender As Object, e As ComponentModel.CancelEventArgs)
        If _sinCerrar.Contains(DirectCast(sender, Window)) Then e.Cancel = True
    End Sub

    ''' <summary>The open dialog that shows Control (its content or an element inside it).</summary>
    Private Shared Function VentanaAbierta(Control As Object) As Window
        Dim ventana = Ventanas.LastOrDefault(Function(v) v.Content Is Control)
        If ventana Is Nothing Then
            ventana = VentanaDe(Control)
            If Not Ventanas.Contains(ventana) Then Return Nothing
        End If
        Return ventana
    End Function

    Private Shared Function VentanaDe(elemento As Object) As Window
        If TypeOf elemento Is Window Then Return DirectCast(elemento, Window)
        If TypeOf elemento Is DependencyObject Then Return Window.GetWindow(DirectCast(elemento, DependencyObject))
        Return Nothing
    End Function
End Class
