' Stand-in for the other DevExpress WPF controls the XAML and code use (called members only): charts, layout
' control, document preview, PDF viewer, property grid, diagram, dashboard and flip view. The property grid draws
' its object's properties as editable rows; the others keep the values set on them and draw, load, print or close
' nothing.
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Markup

Namespace DevExpress.Xpf.Charts

    <ContentProperty("Diagram")>
    Public Class ChartControl
        Inherits Control
        Public Property DataSource As Object
        Public Property Diagram As Diagram
        Public ReadOnly Property Legends As New ObservableCollection(Of Legend)
        ''' <summary>The stand-in shows no preview.</summary>
        Public Sub ShowPrintPreview(owner As Window)
        End Sub
    End Class

    Public Class Legend
        Inherits DependencyObject
    End Class

    Public Class Diagram
        Inherits DependencyObject
        Public ReadOnly Property Series As New ObservableCollection(Of Series)
    End Class

    Public Class XYDiagram2D
        Inherits Diagram
    End Class

    Public Class XYDiagram3D
        Inherits Diagram
    End Class

    Public Class SimpleDiagram2D
        Inherits Diagram
    End Class

    Public Class SimpleDiagram3D
        Inherits Diagram
    End Class

    Public Class SeriesPoint
        Inherits DependencyObject
        Public Property Argument As String
        Public Property Value As Double
    End Class

    Public Class SeriesLabel
        Inherits DependencyObject
        Public Property TextPattern As String
    End Class

    Public Class PieTotalLabel
        Inherits DependencyObject
        Public Property TextPattern As String
    End Class

    Public Class LineStyle
        Inherits DependencyObject
        Public Property Thickness As Integer
    End Class

    Public Class FlatBar2DModel
        Inherits DependencyObject
    End Class

    Public Class GlarePie2DModel
        Inherits DependencyObject
    End Class

    Public Class CircleMarker2DModel
        Inherits DependencyObject
    End Class

    Public Class Series
        Inherits DependencyObject
        Public Property DisplayName As String
        Public Property ArgumentDataMember As String
        Public Property ValueDataMember As String
        Public Property LabelsVisibility As Boolean
        Public Property LegendTextPattern As String
        Public Property Label As SeriesLabel
        Public ReadOnly Property Points As New ObservableCollection(Of SeriesPoint)
    End Class

    Public Class BarSideBySideSeries2D
        Inherits Series
        Public Property Model As FlatBar2DModel
    End Class

    Public Class BarSideBySideSeries3D
        Inherits Series
    End Class

    Public Class AreaSeries2D
        Inherits Series
        Public Property Transparency As Double
        Public Property MarkerVisible As Boolean
        Public Property MarkerSize As Integer
    End Class

    Public Class AreaSeries3D
        Inherits Series
    End Class

    Public Class PieSeries2D
        Inherits Series
        Public Property HoleRadiusPercent As Double
        Public Property Model As GlarePie2DModel
        Public Property TotalLabel As PieTotalLabel
    End Class

    Public Class PieSeries3D
        Inherits Series
        Public Property HoleRadiusPercent As Double
    End Class

    Public Class LineSeries2D
        Inherits Series
        Public Property LineStyle As LineStyle
        Public Property MarkerVisible As Boolean
        Public Property MarkerSize As Integer
        Public Property MarkerModel As CircleMarker2DModel
    End Class

End Namespace

Namespace DevExpress.Xpf.LayoutControl

    ''' <summary>
    ''' Children here stack as in a StackPanel, and ItemSpace, UseFloatingProperties and
    ''' ItemBorderBrush are only stored, unlike the DevExpress LayoutControl, which uses such
    ''' settings when it arranges its items.
    ''' </summary>
    Public Class LayoutControl
        Inherits StackPanel
        Public Property ItemSpace As Double
        Public Property UseFloatingProperties As Boolean
        Public Property ItemBorderBrush As Media.Brush
    End Class

    Public Class LayoutItem
        Inherits ContentControl
    End Class

End Namespace

Namespace DevExpress.Xpf.DocumentViewer

    Public Enum ZoomMode
        PageLevel
    End Enum

End Namespace

Namespace DevExpress.Xpf.Printing

    Public Enum CommandBarStyle
        Ribbon
    End Enum

    Public Class DocumentPreviewControl
        Inherits Control
        Public Property CommandBarStyle As CommandBarStyle
        Public ReadOnly Property RibbonCustomizationActions As New DevExpress.Xpf.Bars.BarManagerActionCollection
        Public Property DocumentSource As Object
        Public Property ZoomMode As DevExpress.Xpf.DocumentViewer.ZoomMode
        Public Property AutoShowDocumentMap As Boolean
        Public Property AutoShowParametersPanel As Boolean = True
    End Class

End Namespace

Namespace DevExpress.Xpf.Printing.Native

    Public NotInheritable Class DefaultPreviewBarItemNames
        Public Const MainPage As String = "MainPage"
    End Class

End Namespace

Namespace DevExpress.Xpf.PdfViewer

    ''' <summary>The viewer's bar commands, customized through actions.</summary>
    Public Class PdfCommandProvider
        Public ReadOnly Property Actions As New DevExpress.Xpf.Bars.BarManagerActionCollection
    End Class

    Public Class PdfViewerControl
        Inherits Control
        ''' <summary>A Uri, a path or a stream; the stand-in keeps it and shows nothing.</summary>
        Public Property DocumentSource As Object
        Public ReadOnly Property CommandProvider As New PdfCommandProvider
    End Class

End Namespace

Namespace DevExpress.Xpf.PropertyGrid

    Public Class PropertyDefinition
        Inherits DependencyObject
        Public Property Path As String
        Public Property EditSettings As DevExpress.Xpf.Editors.Settings.BaseEditSettings
    End Class

    ''' <summary>One row per PropertyDefinition (or, with none, per public property of SelectedObject): the property's
    ''' name beside an editor bound two-way to SelectedObject's property of that Path: a check box for
    ''' CheckEditSettings, a drop-down list for ComboBox/LookUp settings, a text box otherwise (with a "..." button
    ''' raising DefaultButtonClick for ButtonEditSettings). Rows are built again when SelectedObject or the
    ''' definitions change.</summary>
    Public Class PropertyGridControl
        Inherits Control
        Private ReadOnly _filas As New System.Windows.Controls.Grid
        Private ReadOnly _vista As New ScrollViewer With {.Content = _filas, .VerticalScrollBarVisibility = ScrollBarVisibility.Auto}
        Private _SelectedObject As Object
        Shared Sub New()
            DefaultStyleKeyProperty.OverrideMetadata(GetType(PropertyGridControl), New FrameworkPropertyMetadata(GetType(PropertyGridControl)))
        End Sub
        Public Sub New()
            _filas.ColumnDefinitions.Add(New ColumnDefinition With {.Width = GridLength.Auto})
            _filas.ColumnDefinitions.Add(New ColumnDefinition)
            AddVisualChild(_vista)
            AddHandler PropertyDefinitions.CollectionChanged, Sub() ConstruirFilas()
        End Sub
        Public Property SelectedObject As Object
            Get
                Return _SelectedObject
            End Get
            Set(value As Object)
                _SelectedObject = value
                ConstruirFilas()
            End Set
        End Property
        Public ReadOnly Property PropertyDefinitions As New ObservableCollection(Of PropertyDefinition)
        ''' <summary>
        ''' Each rebuild makes one plain name-and-editor pair per property, with no category rows
        ''' and no RowControl elements, so styles aimed at RowControl or its IsCategory and
        ''' IsSelected states match nothing in this stub; the DevExpress grid builds its rows from
        ''' RowControl.
        ''' </summary>
        Private Sub ConstruirFilas()
            _filas.Children.Clear()
            _filas.RowDefinitions.Clear()
            If SelectedObject Is Nothing Then Return
            Dim definiciones = If(PropertyDefinitions.Count > 0, PropertyDefinitions.ToList(),
                ComponentModel.TypeDescriptor.GetProperties(SelectedObject).Cast(Of ComponentModel.PropertyDescriptor)().Select(Function(p) New PropertyDefinition With {.Path = p.Name}).ToList())
            For Each definicion In definiciones
                Dim enlace As New System.Windows.Data.Binding(definicion.Path) With {.Source = SelectedObject, .Mode = If(ComponentModel.TypeDescriptor.GetProperties(SelectedObject)(definicion.Path)?.IsReadOnly = True, System.Windows.Data.BindingMode.OneWay, System.Windows.Data.BindingMode.TwoWay), .UpdateSourceTrigger = System.Windows.Data.UpdateSourceTrigger.PropertyChanged, .ConverterCulture = Globalization.CultureInfo.CurrentCulture}
                Dim editor As FrameworkElement
                Dim ajustes = definicion.EditSettings
                If TypeOf ajustes Is DevExpress.Xpf.Editors.Settings.CheckEditSettings Then
                    editor = New CheckBox
                    editor.SetBinding(CheckBox.IsCheckedProperty, enlace)
                ElseIf TypeOf ajustes Is DevExpress.Xpf.Editors.Settings.LookUpEditSettingsBase Then
                    Dim lista = DirectCast(ajustes, DevExpress.Xpf.Editors.Settings.LookUpEditSettingsBase)
                    editor = New ComboBox With {.ItemsSource = TryCast(lista.ItemsSource, IEnumerable), .DisplayMemberPath = lista.DisplayMember, .SelectedValuePath = lista.ValueMember}
                    editor.SetBinding(ComboBox.SelectedValueProperty, enlace)
                Else
                    editor = New TextBox
                    editor.SetBinding(TextBox.TextProperty, enlace)
                    If TypeOf ajustes Is DevExpress.Xpf.Editors.Settings.ButtonEditSettings Then
                        Dim boton As New Button With {.Content = "...", .Padding = New Thickness(6, 0, 6, 0)}
                        AddHandler boton.Click, Sub() DirectCast(ajustes, DevExpress.Xpf.Editors.Settings.ButtonEditSettings).PulsarBoton()
                        DockPanel.SetDock(boton, Dock.Right)
                        Dim panel As New DockPanel
                        panel.Children.Add(boton)
                        panel.Children.Add(editor)
                        editor = panel
                    End If
                End If
                editor.Margin = New Thickness(2)
                Dim nombre As New TextBlock With {.Text = definicion.Path, .Margin = New Thickness(4, 2, 8, 2), .VerticalAlignment = VerticalAlignment.Center}
                _filas.RowDefinitions.Add(New RowDefinition With {.Height = GridLength.Auto})
                System.Windows.Controls.Grid.SetRow(nombre, _filas.RowDefinitions.Count - 1)
                System.Windows.Controls.Grid.SetRow(editor, _filas.RowDefinitions.Count - 1)
                System.Windows.Controls.Grid.SetColumn(editor, 1)
                _filas.Children.Add(nombre)
                _filas.Children.Add(editor)
            Next
        End Sub
        Protected Overrides ReadOnly Property VisualChildrenCount As Integer
            Get
                Return 1
            End Get
        End Property
        Protected Overrides Function GetVisualChild(index As Integer) As Media.Visual
            Return _vista
        End Function
        Protected Overrides Function MeasureOverride(constraint As Size) As Size
            _vista.Measure(constraint)
            Return _vista.DesiredSize
        End Function
        Protected Overrides Function ArrangeOverride(arrangeBounds As Size) As Size
            _vista.Arrange(New Rect(arrangeBounds))
            Return arrangeBounds
        End Function
    End Class

    ''' <summary>A row of the property grid; styles name its state properties.</summary>
    Public Class RowControlBase
        Inherits Control
        Public Shared ReadOnly IsCategoryProperty As DependencyProperty =
            DependencyProperty.Register("IsCategory", GetType(Boolean), GetType(RowControlBase))
        Public Shared ReadOnly IsSelectedProperty As DependencyProperty =
            DependencyProperty.Register("IsSelected", GetType(Boolean), GetType(RowControlBase))
    End Class

    Public Class RowControl
        Inherits RowControlBase
    End Class

End Namespace

Namespace DevExpress.Xpf.WindowsUI

    Public Class FlipView
        Inherits Primitives.Selector
    End Class

End Namespace

Namespace DevExpress.Diagram.Core

    ''' <summary>A named shape kind of the diagram.</summary>
    Public Class ShapeDescription
    End Class

    Public NotInheritable Class BasicFlowchartShapes
        Public Shared ReadOnly Property Process As New ShapeDescription
        Public Shared ReadOnly Property Decision As New ShapeDescription
        Public Shared ReadOnly Property OnPageReference As New ShapeDescription
    End Class

    Public Class ConnectorType
        Public Shared ReadOnly Property RightAngle As New ConnectorType
    End Class

End Namespace

Namespace DevExpress.Xpf.Diagram

    Public Class DiagramSelectionChangedEventArgs
        Inherits EventArgs
    End Class

    Public Class DiagramItem
        Inherits Control
        Public Property Stroke As Media.Brush
        Public Property StrokeThickness As Double
    End Class

    Public Class DiagramShape
        Inherits DiagramItem
        Public Property Shape As DevExpress.Diagram.Core.ShapeDescription
        Public Property Content As Object
        Public Property Position As Point
    End Class

    Public Class DiagramConnector
        Inherits DiagramItem
        Public Property BeginItem As DiagramItem
        Public Property EndItem As DiagramItem
        Public Property Type As DevExpress.Diagram.Core.ConnectorType
        Public Property Content As Object
        Public Property BeginItemPointIndex As Integer = -1
        Public Property EndItemPointIndex As Integer = -1
        Public Property EndLeftLabel As Object
    End Class

    Public Class DiagramControl
        Inherits Control
        Public ReadOnly Property Items As New ObservableCollection(Of DiagramItem)
        Public ReadOnly Property SelectedItems As New ObservableCollection(Of DiagramItem)
        Public Property ZoomFactor As Double = 1
        ''' <summary>
        ''' Nothing in this stub raises SelectionChanged, unlike the DevExpress DiagramControl,
        ''' which raises it when its selection changes.
        ''' </summary>
        Public Event SelectionChanged As EventHandler(Of DiagramSelectionChangedEventArgs)
        ''' <summary>
        ''' The body is empty, so ZoomFactor and the view stay as they were, unlike the DevExpress
        ''' method, which zooms and scrolls so that the given items fit in view.
        ''' </summary>
        Public Sub FitToItems(items As IEnumerable(Of DiagramItem))
        End Sub
    End Class

End Namespace

Namespace DevExpress.DashboardCommon

    Public Class Dashboard
    End Class

    Public Class DataLoadingEventArgs
        Inherits EventArgs
        Public Property DataSourceName As String
        Public Property DataSourceComponentName As String
        Public Property Data As Object
    End Class

    Public Class DataLoadingError
        Public Property DataSourceName As String
        Public Property [Error] As String
    End Class

    Public Class DataLoadingErrorEventArgs
        Inherits EventArgs
        Public Property Handled As Boolean
        Public ReadOnly Property Errors As New List(Of DataLoadingError)
    End Class

End Namespace

Namespace DevExpress.DashboardWpf

    Public Class DashboardControl
        Inherits Control
        Public Property DashboardSource As Object
        Public Property Dashboard As DevExpress.DashboardCommon.Dashboard
        Public Property ObjectDataSourceLoadingBehavior As DevExpress.DataAccess.DocumentLoadingBehavior
        ''' <summary>
        ''' Neither event is raised here because no data is loaded, unlike the DevExpress dashboard
        ''' control, which raises them while it loads its data sources.
        ''' </summary>
        Public Event AsyncDataLoading As EventHandler(Of DevExpress.DashboardCommon.DataLoadingEventArgs)
        Public Event DataLoadingError As EventHandler(Of DevExpress.DashboardCommon.DataLoadingErrorEventArgs)
        ''' <summary>The stand-in reads no layout: it keeps an empty dashboard.</summary>
        Public Sub LoadDashboard(stream As IO.Stream)
            Dashboard = New DevExpress.DashboardCommon.Dashboard()
        End Sub
    End Class

End Namespace
