Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports VelraRo.Dashboards

''' <summary>
''' Formulario auto-generado que recibe el conjunto de DataSets de un Dashboard y
''' construye, por cada uno, una fila de parámetros (un <see cref="ctrlParametrosDataSource"/>
''' poblado desde su metadata SQL). Devuelve el diccionario de parámetros al aceptar.
''' </summary>
Partial Public Class frmParametrosDashboard

    ''' <summary>
    ''' Clave is the lookup key for ValoresIniciales and the key of the returned dictionary.
    ''' </summary>
    Private Class PanelDataSource
        Public Property Clave As String
        Public Property Control As ctrlParametrosDataSource
    End Class

    Private ReadOnly Paneles As New List(Of PanelDataSource)

    ''' <summary>DataSets del Dashboard (con su metadata de parámetros ya resuelta).</summary>
    Public Property DataSets As List(Of DashDataSourceMetadata)

    ''' <summary>Nombre del dashboard para el título del formulario.</summary>
    Public Property NombreDashboard As String

    ''' <summary>
    ''' Valores iniciales por DataSource (clave = DisplayName ó Procedure) →
    ''' diccionario de parámetro→valor. Al abrir el formulario se aplican, así los
    ''' controles vienen precargados con los filtros ya cargados por el usuario.
    ''' Puede quedar vacío (sin precarga).
    ''' </summary>
    Public Property ValoresIniciales As Dictionary(Of String, Dictionary(Of String, Object))

    ''' <summary>
    ''' Panels are built here, so DataSets, NombreDashboard and ValoresIniciales must be set before
    ''' the form loads.
    ''' </summary>
    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not String.IsNullOrWhiteSpace(NombreDashboard) Then
            lblTitulo.Text = NombreDashboard
        End If
        GenerarPaneles()
    End Sub

    Private Sub GenerarPaneles()
        pnlDataSources.Children.Clear()
        Paneles.Clear()

        For Each dataSet As DashDataSourceMetadata In If(DataSets, New List(Of DashDataSourceMetadata))
            ' Entries without a DataSource are skipped because ClaveDe and TarjetaDe dereference
            ' it.
            If IsNothing(dataSet) OrElse IsNothing(dataSet.DataSource) Then Continue For

            ' Assigning Metadata generates the controls immediately, which makes
            ' CantidadParametros valid on the next line.
            Dim ctrl As New ctrlParametrosDataSource() With {.Metadata = dataSet}
            ' Solo se muestra si el DataSource realmente tiene parámetros configurados.
            If ctrl.CantidadParametros = 0 Then Continue For

            Dim clave As String = ClaveDe(dataSet)

            ' Precarga los valores ya cargados por el usuario en el Dashboard.
            Dim inicial As Dictionary(Of String, Object) = Nothing
            ' The lookup uses ValoresIniciales' own comparer, which may be case-sensitive, unlike
            ' the result dictionary.
            If Not IsNothing(ValoresIniciales) AndAlso
               ValoresIniciales.TryGetValue(clave, inicial) Then
                ctrl.AplicarValores(inicial)
            End If

            pnlDataSources.Children.Add(TarjetaDe(dataSet, ctrl))
            Paneles.Add(New PanelDataSource() With {.Clave = clave, .Control = ctrl})
        Next

        ' With no panels nothing can be executed. Cancelar still closes and returns Nothing.
        If Paneles.Count = 0 Then
            lblSubtitulo.Text = "Este dashboard no tiene filtros configurables."
            btnEjecutar.IsEnabled = False
        End If
    End Sub

    Private Shared Function TarjetaDe(dataSet As DashDataSourceMetadata, ctrl As ctrlParametrosDataSource) As UIElement
        Dim cabecera As New StackPanel() With {.Margin = New Thickness(0, 0, 0, 6)}
        cabecera.Children.Add(New TextBlock() With {
            .Text = ClaveDe(dataSet),
            .FontWeight = FontWeights.Bold,
            .TextTrimming = TextTrimming.CharacterEllipsis
        })
        If Not String.IsNullOrWhiteSpace(dataSet.DataSource.Description) Then
            cabecera.Children.Add(New TextBlock() With {
                .Text = dataSet.DataSource.Description,
                .FontSize = 11,
                .Foreground = Brushes.Gray,
                .TextWrapping = TextWrapping.Wrap
            })
        End If

        Dim contenido As New StackPanel()
        contenido.Children.Add(cabecera)
        contenido.Children.Add(ctrl)

        Return New MaterialDesignThemes.Wpf.Card() With {
            .Margin = New Thickness(4, 4, 4, 8),
            .Padding = New Thickness(10),
            .Content = contenido
        }
    End Function

    ''' <summary>
    ''' Uses DisplayName, else Procedure, trimmed. When both are blank the key is "", which several
    ''' data sources could then share.
    ''' </summary>
    Private Shared Function ClaveDe(dataSet As DashDataSourceMetadata) As String
        Dim clave As String = dataSet.DataSource.DisplayName
        If String.IsNullOrWhiteSpace(clave) Then clave = dataSet.DataSource.Procedure
        Return (If(clave, "")).Trim()
    End Function

    Private Sub BtnEjecutar_Click(sender As Object, e As RoutedEventArgs)
        Dim faltantes As New List(Of String)
        ' Every panel is validated before reporting, so the message lists all missing fields, for
        ' example " - Desde" and " - Hasta" on separate lines.
        For Each panel As PanelDataSource In Paneles
            panel.Control.Validar(faltantes)
        Next
        If faltantes.Count > 0 Then
            PeldenixMensaje.Mostrar($"Faltan parámetros obligatorios:{vbCrLf}{vbCrLf} - {String.Join(vbCrLf & " - ", faltantes)}",
                                 "Parámetros", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Return
        End If

        ' Toma los valores que el usuario ha cargado y los devuelve al llamador.
        Dim resultado As New Dictionary(Of String, Dictionary(Of String, Object))(StringComparer.CurrentCultureIgnoreCase)
        For Each panel As PanelDataSource In Paneles
            resultado(panel.Clave) = panel.Control.ObtenerParametros()
        Next
        ' On success the caller receives this dictionary. On cancel it receives Nothing, which is
        ' how the two outcomes are told apart.
        PeldenixVentana.Cerrar(resultado, Me)
    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
End Class
