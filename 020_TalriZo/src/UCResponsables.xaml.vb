' Edits the three responsible parties of a contracting request through three selector controls
' that all get the same list of third parties. On first load, the list is fetched in the
' background through ApiGeneral.GetTercero. Then the selectors are filled from SolicitudEditar if
' it is set, and the panels are laid out by Orientacion. The cargoForm flag stops later Loaded
' events from repeating this. Orientacion is a dependency property whose change callback lays out
' the grid again straight away.
Imports System.Windows
Imports System.Windows.Controls
Imports VelraRo
Imports PeldeFen
Imports BelneLio
Imports AlbeNor

Partial Public Class UCResponsables
    ''' <summary>
    ''' Set at the end of the first Loaded run, because WPF can raise Loaded again and that would
    ''' refetch and reload the saved values over the user's edits.
    ''' </summary>
    Private cargoForm As Boolean
    Public Enum TipoOrientacion
        Horizontal
        Vertical
    End Enum
    ''' <summary>
    ''' The change callback runs only when the value differs from the default Horizontal, so a
    ''' control left at the default is laid out by the Loaded handler instead.
    ''' </summary>
    Public Shared ReadOnly OrientacionProperty As DependencyProperty =
        DependencyProperty.Register(
            "Orientacion",
            GetType(TipoOrientacion),
            GetType(UCResponsables),
            New PropertyMetadata(TipoOrientacion.Horizontal, AddressOf OnOrientacionChanged))
    ''' <summary>
    ''' Read only once, on first load, so it must be assigned before the control is loaded.
    ''' </summary>
    Public Property SolicitudEditar As SolicitudContratacion
    Public Property Orientacion As TipoOrientacion
        Get
            Return GetValue(OrientacionProperty)
        End Get
        Set(value As TipoOrientacion)
            SetValue(OrientacionProperty, value)
        End Set
    End Property
    Private Shared Sub OnOrientacionChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
        Dim control = DirectCast(d, UCResponsables)
        control.AplicarOrientacion()
    End Sub
    ''' <summary>
    ''' Reads straight from the selectors, so it reflects the user's current choices rather than
    ''' SolicitudEditar.
    ''' </summary>
    Public Function ObtenerDatos() As SolicitudResponsablesDto
        Return New SolicitudResponsablesDto() With {
        .LiderSolicitante = txtLiderSolicitante.ValordelControl,
        .InterventorSupervisorSugerido = txtInterventor.ValordelControl,
        .LiderBeneficiario = txtLiderBeneficiario.ValordelControl
    }
    End Function
    Public Sub Limpiar()
        txtLiderSolicitante.ValordelControl = Nothing
        txtInterventor.ValordelControl = Nothing
        txtLiderBeneficiario.ValordelControl = Nothing
    End Sub
    ''' <summary>
    ''' A Nothing request leaves the selectors as they are instead of clearing them; Limpiar does
    ''' the clearing.
    ''' </summary>
    Public Sub CargarDatos(solicitud As SolicitudContratacion)
        If solicitud IsNot Nothing Then
            txtLiderSolicitante.ValordelControl = solicitud.LiderSolicitante
            txtInterventor.ValordelControl = solicitud.InterventorSupervisorSugerido
            txtLiderBeneficiario.ValordelControl = solicitud.LiderBeneficiario
        End If
    End Sub
    ''' <summary>
    ''' Horizontal sets three equal star columns in row 0, with separate headings and no inline
    ''' labels. Vertical collapses the headings and gives each selector a 110-wide inline label. It
    ''' also stacks the panels in rows 0 to 2 of column 0 and sets the other two columns to zero
    ''' width.
    ''' </summary>
    Private Sub AplicarOrientacion()
        If Orientacion = TipoOrientacion.Horizontal Then
            lblSolicitante.Visibility = Windows.Visibility.Visible
            lblBeneficiario.Visibility = Windows.Visibility.Visible
            lblInterventor.Visibility = Windows.Visibility.Visible

            txtLiderSolicitante.AnchoLabel = New GridLength(0)
            txtLiderBeneficiario.AnchoLabel = New GridLength(0)
            txtInterventor.AnchoLabel = New GridLength(0)

            formContenedor.ColumnDefinitions(0).Width = New GridLength(1, GridUnitType.Star)
            formContenedor.ColumnDefinitions(1).Width = New GridLength(1, GridUnitType.Star)
            formContenedor.ColumnDefinitions(2).Width = New GridLength(1, GridUnitType.Star)

            Grid.SetRow(spSolicitante, 0)
            Grid.SetColumn(spSolicitante, 0)

            Grid.SetRow(spBeneficiario, 0)
            Grid.SetColumn(spBeneficiario, 1)

            Grid.SetRow(spInterventor, 0)
            Grid.SetColumn(spInterventor, 2)
            Return
        End If
        lblSolicitante.Visibility = Windows.Visibility.Collapsed
        lblBeneficiario.Visibility = Windows.Visibility.Collapsed
        lblInterventor.Visibility = Windows.Visibility.Collapsed

        txtLiderSolicitante.AnchoLabel = New GridLength(110)
        txtLiderBeneficiario.AnchoLabel = New GridLength(110)
        txtInterventor.AnchoLabel = New GridLength(110)

        formContenedor.ColumnDefinitions(0).Width = New GridLength(1, GridUnitType.Star)
        formContenedor.ColumnDefinitions(1).Width = New GridLength(0)
        formContenedor.ColumnDefinitions(2).Width = New GridLength(0)

        Grid.SetRow(spSolicitante, 0)
        Grid.SetColumn(spSolicitante, 0)

        Grid.SetRow(spBeneficiario, 1)
        Grid.SetColumn(spBeneficiario, 0)

        Grid.SetRow(spInterventor, 2)
        Grid.SetColumn(spInterventor, 0)
    End Sub
    ''' <summary>
    ''' If an exception is raised while loading, its message is shown and the method carries on, so
    ''' saved values are still assigned even if the selectors got no list.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then Exit Sub
        Try
            ' Removed in Finally, so the overlay goes away on both success and error.
            PeldenixCargando.SetCargando(Me, "Cargando Terceros...")
            Await CargarTerceros()
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Error Cargando Terceros", MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            PeldenixCargando.RemoveCargando(Me)
        End Try
        ' Runs after CargarTerceros, so each selector already has its ListaDatos when its value is
        ' set.
        If SolicitudEditar IsNot Nothing Then
            CargarDatos(SolicitudEditar)
        End If
        ' Needed here because a default Orientacion never triggers OnOrientacionChanged.
        AplicarOrientacion()
        ' Also set after a failed fetch, so a later Loaded does not retry it.
        cargoForm = True
    End Sub
    Private Async Function CargarTerceros() As Task
        ' The call runs on a thread-pool thread, and the Await resumes on the UI thread, where the
        ' selectors can be updated; Item1 holds the status and Item2 the list.
        Dim ResT = Await Task.Run(Function() ApiGeneral.GetTercero(0, Nothing, True, Nothing))
        If ResT.Item1.Resultado = ApiEstado.OK Then
            txtLiderSolicitante.ListaDatos = ResT.Item2
            txtInterventor.ListaDatos = ResT.Item2
            txtLiderBeneficiario.ListaDatos = ResT.Item2
        Else
            ' An API error is reported here without throwing, so the caller's Catch only sees
            ' exceptions that are actually thrown.
            PeldenixMensaje.Mostrar(ResT.Item1.DetalleTexto, "Error Cargando Terceros", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Function


End Class
