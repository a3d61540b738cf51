' Draws a DevExpress chart from a list of named series of points, with the kind of chart chosen in
' a combo box. When the selection changes, CrearSeries runs. It puts in a new diagram that matches
' the kind, then adds one series for each entry in ListadoSeries and fills it with that entry's
' points. CrearSeries reads ListadoSeries when it runs, so series added later appear only after
' another call. MostrarBotones hides the print and exit buttons together by collapsing their
' panel.
Imports System.Windows.Controls
Imports DevExpress.Xpf.Charts

Public Class PeldenixGrafico
    ''' <summary>
    ''' Listado de series de graficas
    ''' </summary>
    Public Property ListadoSeries() As List(Of Serie)

    Public Sub New()
        ' The list starts empty, so a CrearSeries call made before any series are added draws an
        ' empty diagram.
        ListadoSeries = New List(Of Serie)
        InitializeComponent()
    End Sub

    Private _MostrarBotones As Boolean = True

    Public Property MostrarBotones() As Boolean
        Get
            Return _MostrarBotones
        End Get
        Set(ByVal value As Boolean)
            _MostrarBotones = value
            ' Collapsed rather than Hidden, so the panel takes no space when the buttons are off.
            pnlBotones.Visibility = If(_MostrarBotones, Windows.Visibility.Visible, Windows.Visibility.Collapsed)
        End Set
    End Property


    Private Sub UserControl_Loaded(ByVal sender As Object, ByVal e As Windows.RoutedEventArgs)
        ' Selects kind 0, 2D bars, when the control loads.
        cbxTipoGrafica.ValordelControl = 0

    End Sub

    Public Sub CrearSeries()

        Dim tipo = cbxTipoGrafica.ValordelControl
        ' The kind picks the diagram: 0, 2 and 6 share a 2D XY diagram, 1 and 3 a 3D XY diagram, 4
        ' a flat pie diagram and 5 a 3D pie diagram. A new diagram object starts with no series,
        ' so the series from the previous call are dropped.
        Select Case tipo

            Case 0, 2, 6
                chartSaldos.Diagram = New XYDiagram2D()

            Case 1, 3
                chartSaldos.Diagram = New XYDiagram3D()

            Case 4
                chartSaldos.Diagram = New SimpleDiagram2D()

            Case 5
                chartSaldos.Diagram = New SimpleDiagram3D()

        End Select

        For Each serie In ListadoSeries

            Select Case tipo

                Case 0 'Barras 2D
                    chartSaldos.Diagram.Series.Add(New BarSideBySideSeries2D With {.DisplayName = serie.Nombre, .Model = New FlatBar2DModel()})

                Case 1 'Barras 3D
                    chartSaldos.Diagram.Series.Add(New BarSideBySideSeries3D With {.DisplayName = serie.Nombre})

                Case 2 'Lineas 2D
                    ' Kind 2 draws a filled area at 0.5 transparency with markers, while kind 6
                    ' draws a 3-pixel line with circle markers.
                    chartSaldos.Diagram.Series.Add(New AreaSeries2D With {.DisplayName = serie.Nombre, .Transparency = 0.5, .MarkerVisible = True, .MarkerSize = 5})

                Case 3 'Lineas 3D
                    chartSaldos.Diagram.Series.Add(New AreaSeries3D With {.DisplayName = serie.Nombre})

                Case 4 'Pastel 2D
                    ' The {VP:P} label shows each point's share of the total as a percent. The
                    ' legend shows argument and value, and the series name appears as the total
                    ' label. HoleRadiusPercent 0 gives a full pie rather than a ring.
                    chartSaldos.Diagram.Series.Add(New PieSeries2D With {.DisplayName = serie.Nombre, .LabelsVisibility = True,
                                                                             .HoleRadiusPercent = 0, .LegendTextPattern = "{A}: {V}",
                                                                             .Model = New GlarePie2DModel, .Label = New SeriesLabel() With {.TextPattern = "{VP:P}"},
                                                                             .TotalLabel = New PieTotalLabel() With {.TextPattern = serie.Nombre}})

                Case 5 'Pastel 3D
                    chartSaldos.Diagram.Series.Add(New PieSeries3D With {.DisplayName = serie.Nombre, .HoleRadiusPercent = 0, .LabelsVisibility = True,
                                                                             .LegendTextPattern = "{A}: {V}", .Label = New SeriesLabel() With {.TextPattern = "{VP:P}"}})

                Case 6 'Lineas 2D
                    chartSaldos.Diagram.Series.Add(New LineSeries2D With {.DisplayName = serie.Nombre, .LineStyle = New LineStyle With {.Thickness = 3},
                                                                              .MarkerVisible = True, .MarkerSize = 6, .MarkerModel = New CircleMarker2DModel})

            End Select

            'agregar los puntos de la serie de la grafica
            For Each punto In serie.ListadoPuntos
                ' Argumento and Valor are Object, so they are converted here, and a value that
                ' cannot become a String or a Double throws. Each point goes to the series just
                ' added, which is the last one in the diagram.
                Dim dataPoint As New SeriesPoint() With {.Argument = CType(punto.Argumento, String), .Value = CType(punto.Valor, Double)}
                chartSaldos.Diagram.Series.Last.Points.Add(dataPoint)
            Next

        Next
    End Sub

    Private Sub cbxTipoGrafica_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)

        CrearSeries()

    End Sub

#Region "Botonera"

    Private Sub btnImprimir_Click(sender As Object, e As Windows.RoutedEventArgs)
        ' The print preview is owned by the main screen.
        chartSaldos.ShowPrintPreview(Parametros.PantallaPrincipal)
    End Sub

    Private Sub btnsalir_Click(sender As Object, e As Windows.RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

#End Region

End Class

#Region "Series"

''' <summary>
''' Nombre becomes the series display name, and each Punto in ListadoPuntos becomes one point.
''' ListadoPuntos is not created here, so it must be assigned before CrearSeries loops over it.
''' </summary>
Public Class Serie
    Public Property Nombre() As String
    Public Property ListadoPuntos() As List(Of Punto)
End Class

''' <summary>
''' Both values are stored as Object, and CrearSeries converts Argumento to String and Valor to
''' Double.
''' </summary>
Public Class Punto
    Public Property Valor() As Object
        Set(ByVal value As Object)
            _Valor = value
        End Set
        Get
            Return _Valor
        End Get
    End Property
    Private _Valor As Object
    Public Property Argumento() As Object
        Set(ByVal value As Object)
            _Argumento = value
        End Set
        Get
            Return _Argumento
        End Get
    End Property
    Private _Argumento As Object
End Class

#End Region
