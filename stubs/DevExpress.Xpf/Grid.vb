' Stand-in for DevExpress.Xpf.Grid (called members only): GridControl, its TableView, columns, summaries, format
' conditions and the event arguments the code reads. A GridControl shows a plain read-only DataGrid of its ItemsSource
' rows, one column per visible GridColumn; picking, double-clicking and the selection calls set SelectedItem,
' SelectedItems and the view's FocusedRowHandle and raise the grid's and the view's events. Other properties and
' collections only store values; the stand-in does not edit, sort, filter, group, summarize or export.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Markup

Namespace DevExpress.Xpf.Grid

    Public Delegate Sub ItemsSourceChangedEventHandler(sender As Object, e As ItemsSourceChangedEventArgs)
    Public Delegate Sub SelectedItemChangedEventHandler(sender As Object, e As SelectedItemChangedEventArgs)
    Public Delegate Sub CustomColumnDisplayTextEventHandler(sender As Object, e As CustomColumnDisplayTextEventArgs)
    Public Delegate Sub CustomGroupDisplayTextEventHandler(sender As Object, e As CustomGroupDisplayTextEventArgs)
    Public Delegate Sub CustomColumnSortEventHandler(sender As Object, e As CustomColumnSortEventArgs)
    Public Delegate Sub RowEventHandler(sender As Object, e As RowEventArgs)
    Public Delegate Sub CellValueChangedEventHandler(sender As Object, e As CellValueChangedEventArgs)
    Public Delegate Sub FocusedRowChangedEventHandler(sender As Object, e As FocusedRowChangedEventArgs)
    Public Delegate Sub FocusedColumnChangedEventHandler(sender As Object, e As FocusedColumnChangedEventArgs)
    Public Delegate Sub RowDoubleClickEventHandler(sender As Object, e As RowDoubleClickEventArgs)
    Public Delegate Sub ShowingEditorEventHandler(sender As Object, e As ShowingEditorEventArgs)
    Public Delegate Sub InitNewRowEventHandler(sender As Object, e As InitNewRowEventArgs)
    Public Delegate Sub EditFormShowingEventHandler(sender As Object, e As EditFormShowingEventArgs)
    Public Delegate Sub GridMenuEventHandler(sender As Object, e As GridMenuEventArgs)
    Public Delegate Sub CustomRowAppearanceEventHandler(sender As Object, e As CustomRowAppearanceEventArgs)

    Public Class ItemsSourceChangedEventArgs
        Inherits RoutedEventArgs
    End Class

    Public Class SelectedItemChangedEventArgs
        Inherits RoutedEventArgs
    End Class

    Public Class CustomColumnDisplayTextEventArgs
        Inherits EventArgs
        Public Property Column As GridColumn
        Public Property Value As Object
        Public Property DisplayText As String
    End Class

    Public Class CustomGroupDisplayTextEventArgs
        Inherits EventArgs
        Public Property Column As GridColumn
        Public Property Row As Object
        Public Property Value As Object
        Public Property DisplayText As String
    End Class

    Public Class CustomColumnSortEventArgs
        Inherits EventArgs
        Public Property Column As GridColumn
        Public Property Result As Integer
        Public Property Handled As Boolean
    End Class

    Public Class RowEventArgs
        Inherits RoutedEventArgs
        Public Property Row As Object
        Public Property RowHandle As Integer
    End Class

    Public Class CellValueChangedEventArgs
        Inherits RowEventArgs
        Public Property Column As GridColumn
        Public Property Value As Object
        Public Property OldValue As Object
    End Class

    Public Class FocusedRowChangedEventArgs
        Inherits RoutedEventArgs
    End Class

    Public Class FocusedColumnChangedEventArgs
        Inherits RoutedEventArgs
        Public Property NewColumn As GridColumn
    End Class

    Public Class RowDoubleClickEventArgs
        Inherits RoutedEventArgs
        Public Sub New()
        End Sub
        ''' <summary>Source: the view whose row was double-clicked.</summary>
        Friend Sub New(vista As DataViewBase)
            MyBase.New(Nothing, vista)
        End Sub
        Public Property HitInfo As TableViewHitInfo
    End Class

    Public Class TableViewHitInfo
        Public Property Column As GridColumn
    End Class

    Public Class ShowingEditorEventArgs
        Inherits RoutedEventArgs
        Public Property Column As GridColumn
        Public Property RowHandle As Integer
        Public Property Value As Object
        Public Property Cancel As Boolean
    End Class

    Public Class InitNewRowEventArgs
        Inherits RoutedEventArgs
    End Class

    Public Class EditFormShowingEventArgs
        Inherits RoutedEventArgs
    End Class

    Public Class GridMenuEventArgs
        Inherits RoutedEventArgs
        Public Property MenuType As GridMenuType
    End Class

    Public Enum GridMenuType
        Column
    End Enum

    Public Class CustomRowAppearanceEventArgs
        Inherits RoutedEventArgs
        Public Property [Property] As DependencyProperty
        Public Property OriginalValue As Object
        Public Property ConditionalValue As Object
        Public Property Result As Object
        Public Property RowSelectionState As SelectionState
    End Class

    Public Enum SelectionState
        None
    End Enum

    Public Delegate Sub RowFilterEventHandler(sender As Object, e As RowFilterEventArgs)

    Public Class RowFilterEventArgs
        Inherits EventArgs
        Public Property ListSourceRowIndex As Integer
        Public Property Visible As Boolean
        Public Property Handled As Boolean
    End Class

    ''' <summary>A selected row as the grid reports it.</summary>
    Public Class GridRowInfo
        Public Property Row As Object
        Public Property RowHandle As Integer
    End Class

    ''' <summary>Base of the grid: its data, columns and view.</summary>
    Public Class DataControlBase
        Inherits Control
        Public Shared ReadOnly ItemsSourceProperty As DependencyProperty =
            DependencyProperty.Register("ItemsSource", GetType(Object), GetType(DataControlBase),
                                        New PropertyMetadata(Nothing, AddressOf ItemsSourceCambiado))
        Public Property ItemsSource As Object
            Get
                Return GetValue(ItemsSourceProperty)
            End Get
            Set(value As Object)
                SetValue(ItemsSourceProperty, value)
            End Set
        End Property
        Public Shared ReadOnly SelectedItemProperty As DependencyProperty =
            DependencyProperty.Register("SelectedItem", GetType(Object), GetType(DataControlBase),
                                        New PropertyMetadata(Nothing, AddressOf SelectedItemCambiado))
        Public Property SelectedItem As Object
            Get
                Return GetValue(SelectedItemProperty)
            End Get
            Set(value As Object)
                SetValue(SelectedItemProperty, value)
            End Set
        End Property
        Public ReadOnly Property SelectedItems As New ObservableCollection(Of Object)
        Public Property CurrentColumn As GridColumn
        Public Property SelectionMode As MultiSelectMode
        Public Property AutoGenerateColumns As AutoGenerateColumnsMode
        Public Property EnableSmartColumnsGeneration As Boolean
        Public Property FilterString As String
        Public Property FilterCriteria As DevExpress.Data.Filtering.CriteriaOperator
        Public Property DetailDescriptor As DetailDescriptorBase
        Public Shared Property AllowInfiniteGridSize As Boolean
        Public Event ItemsSourceChanged As ItemsSourceChangedEventHandler
        Public Event SelectedItemChanged As SelectedItemChangedEventHandler
        Public Event CustomColumnDisplayText As CustomColumnDisplayTextEventHandler
        Public Event CustomGroupDisplayText As CustomGroupDisplayTextEventHandler
        Public Event CustomColumnSort As CustomColumnSortEventHandler
        Public Event CustomRowFilter As RowFilterEventHandler
        Public Event FilterChanged As RoutedEventHandler
        Private Shared Sub ItemsSourceCambiado(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
            DirectCast(d, DataControlBase).AlCambiarItemsSource()
        End Sub
        Private Sub AlCambiarItemsSource()
            MostrarFilas()
            RaiseEvent ItemsSourceChanged(Me, New ItemsSourceChangedEventArgs())
        End Sub
        Private Shared Sub SelectedItemCambiado(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
            DirectCast(d, DataControlBase).AlCambiarSelectedItem()
        End Sub
        Private Sub AlCambiarSelectedItem()
            MostrarSeleccion()
            RaiseEvent SelectedItemChanged(Me, New SelectedItemChangedEventArgs())
        End Sub
        ''' <summary>Shows a new ItemsSource (before ItemsSourceChanged is raised).</summary>
        Friend Overridable Sub MostrarFilas()
        End Sub
        ''' <summary>Shows a new SelectedItem (before SelectedItemChanged is raised).</summary>
        Friend Overridable Sub MostrarSeleccion()
        End Sub
        Public Overridable Sub SelectAll()
        End Sub
        Public Overridable Sub UnselectAll()
        End Sub
        Public Overridable Sub SelectRange(startRowHandle As Integer, endRowHandle As Integer)
        End Sub
        Public Overridable Sub RefreshData()
        End Sub
    End Class

    ''' <summary>The grid. Rows are the items of ItemsSource in their order: the stand-in neither filters nor sorts,
    ''' so a row handle, a visible index and a list index are the same number. What the user sees is a DataGrid, the
    ''' grid's only visual child: a column per visible GridColumn (its CellTemplate over the row as Row and RowData.Row,
    ''' a check box for CheckEditSettings, else the text of its Binding or FieldName in the DisplayFormat), headed by
    ''' Header. Picking rows sets SelectedItem, SelectedItems and the view's FocusedRowHandle; a double click on a row
    ''' raises the view's RowDoubleClick.</summary>
    Public Class GridControl
        Inherits DataControlBase
        Public ReadOnly Property Columns As New GridColumnCollection
        Public ReadOnly Property Bands As New ObservableCollection(Of GridControlBand)
        Public ReadOnly Property GroupSummary As New GridSummaryItemCollection
        Public ReadOnly Property TotalSummary As New GridSummaryItemCollection
        Private ReadOnly _tabla As New DataGrid With {
            .AutoGenerateColumns = False, .IsReadOnly = True, .CanUserAddRows = False, .CanUserDeleteRows = False,
            .CanUserSortColumns = False, .SelectionMode = DataGridSelectionMode.Extended,
            .SelectionUnit = DataGridSelectionUnit.FullRow, .HeadersVisibility = DataGridHeadersVisibility.Column}
        ''' <summary>The GridColumn each shown column stands for.</summary>
        Private ReadOnly _columnas As New Dictionary(Of DataGridColumn, GridColumn)
        ''' <summary>True while SelectedItem is set from the DataGrid, so it is not set back.</summary>
        Private _sincronizando As Boolean
        Shared Sub New()
            DefaultStyleKeyProperty.OverrideMetadata(GetType(GridControl), New FrameworkPropertyMetadata(GetType(GridControl)))
        End Sub
        Public Sub New()
            AddVisualChild(_tabla)
            AddHandler Columns.CollectionChanged, Sub(s, e) ArmarColumnas()
            AddHandler _tabla.SelectionChanged, AddressOf AlSeleccionarFilas
            AddHandler _tabla.MouseDoubleClick, AddressOf AlDobleClic
        End Sub
        Private _View As DataViewBase
        ''' <summary>The view; it belongs to the first grid it is given to (its DataControl).</summary>
        Public Property View As DataViewBase
            Get
                Return _View
            End Get
            Set(value As DataViewBase)
                _View = value
                If value IsNot Nothing AndAlso value.DataControl Is Nothing Then value.AsignarControl(Me)
            End Set
        End Property
        Public Property AutoExpandAllGroups As Boolean
        Public ReadOnly Property ActiveFilterInfo As Object
        Public Event MasterRowExpanded As RowEventHandler
        Public ReadOnly Property DataController As GridDataController
            Get
                Return New GridDataController(Me)
            End Get
        End Property
        Private ReadOnly Property Filas As IList
            Get
                Return If(TryCast(ItemsSource, IList), New ArrayList())
            End Get
        End Property
        Public ReadOnly Property VisibleRowCount As Integer
            Get
                Return Filas.Count
            End Get
        End Property
        Public ReadOnly Property VisibleItems As IList
            Get
                Return Filas
            End Get
        End Property
        Public Function GetRow(rowHandle As Integer) As Object
            Return If(rowHandle >= 0 AndAlso rowHandle < Filas.Count, Filas(rowHandle), Nothing)
        End Function
        Public Function GetRowHandleByVisibleIndex(visibleIndex As Integer) As Integer
            Return visibleIndex
        End Function
        Public Sub SetCellValue(rowHandle As Integer, fieldName As String, value As Object)
            Dim fila = GetRow(rowHandle)
            fila?.GetType().GetProperty(fieldName)?.SetValue(fila, value)
        End Sub
        Public Sub GroupBy(fieldName As String, Optional sortOrder As DevExpress.Data.ColumnSortOrder = DevExpress.Data.ColumnSortOrder.Ascending)
        End Sub
        Public Sub GroupBy(column As GridColumn, sortOrder As DevExpress.Data.ColumnSortOrder, Optional add As Boolean = True)
        End Sub
        Public Sub ClearGrouping()
        End Sub
        Public Sub SortBy(fieldName As String, Optional sortOrder As DevExpress.Data.ColumnSortOrder = DevExpress.Data.ColumnSortOrder.Ascending)
        End Sub
        Public Sub SortBy(column As GridColumn, Optional sortOrder As DevExpress.Data.ColumnSortOrder = DevExpress.Data.ColumnSortOrder.Ascending)
        End Sub
        Public Sub ExpandAllGroups()
        End Sub
        ''' <summary>The stand-in has no group rows.</summary>
        Public Function IsGroupRowHandle(rowHandle As Integer) As Boolean
            Return False
        End Function
        Public Function GetGroupRowValue(rowHandle As Integer) As Object
            Return Nothing
        End Function
        Public Sub ExpandMasterRow(rowHandle As Integer, Optional descriptor As DetailDescriptorBase = Nothing)
        End Sub
        ''' <summary>Rows come from a list, or from the list of a DataTable (IListSource); with no GridColumn and
        ''' AutoGenerateColumns AddNew, a column per property.</summary>
        Friend Overrides Sub MostrarFilas()
            Dim fuente = TryCast(ItemsSource, IListSource)
            _tabla.ItemsSource = If(fuente IsNot Nothing, fuente.GetList(), TryCast(ItemsSource, IEnumerable))
            _tabla.AutoGenerateColumns = AutoGenerateColumns = AutoGenerateColumnsMode.AddNew AndAlso Columns.Count = 0
        End Sub
        Friend Overrides Sub MostrarSeleccion()
            If Not _sincronizando Then _tabla.SelectedItem = SelectedItem
        End Sub
        Private Sub ArmarColumnas()
            _tabla.AutoGenerateColumns = False
            _tabla.Columns.Clear()
            _columnas.Clear()
            For Each columna In Columns.Where(Function(c) c.Visible)
                Dim mostrada As DataGridColumn
                If columna.CellTemplate IsNot Nothing Then
                    mostrada = New DataGridTemplateColumn With {.CellTemplate = PlantillaCelda(columna.CellTemplate)}
                ElseIf TypeOf columna.EditSettings Is DevExpress.Xpf.Editors.Settings.CheckEditSettings Then
                    mostrada = New DataGridCheckBoxColumn With {.Binding = Enlace(columna)}
                Else
                    mostrada = New DataGridTextColumn With {.Binding = Enlace(columna)}
                End If
                mostrada.Header = If(columna.Header, If(columna.HeaderCaption, columna.FieldName))
                mostrada.HeaderTemplate = columna.HeaderTemplate
                mostrada.Width = Ancho(columna.Width)
                _tabla.Columns.Add(mostrada)
                _columnas(mostrada) = columna
            Next
            _tabla.AutoGenerateColumns = AutoGenerateColumns = AutoGenerateColumnsMode.AddNew AndAlso Columns.Count = 0
        End Sub
        Private Shared Function Enlace(columna As GridColumn) As System.Windows.Data.BindingBase
            If columna.Binding IsNot Nothing OrElse String.IsNullOrEmpty(columna.FieldName) Then Return columna.Binding
            Dim formato = columna.EditSettings?.DisplayFormat
            Return New System.Windows.Data.Binding(columna.FieldName) With {
                .Mode = System.Windows.Data.BindingMode.OneWay,
                .StringFormat = If(String.IsNullOrWhiteSpace(formato), Nothing, formato)}
        End Function
        Private Shared Function Ancho(valor As GridColumnWidth) As DataGridLength
            If valor.UnitType = GridColumnUnitType.Star Then Return New DataGridLength(valor.Value, DataGridLengthUnitType.Star)
            If valor.UnitType = GridColumnUnitType.Pixel AndAlso valor.Value > 0 Then Return New DataGridLength(valor.Value)
            Return DataGridLength.Auto
        End Function
        Private Shared Function PlantillaCelda(plantilla As DataTemplate) As DataTemplate
            Dim presentador As New FrameworkElementFactory(GetType(ContentPresenter))
            presentador.SetValue(ContentPresenter.ContentTemplateProperty, plantilla)
            presentador.SetBinding(ContentPresenter.ContentProperty, New System.Windows.Data.Binding With {.Converter = New ConvertidorCelda()})
            Return New DataTemplate With {.VisualTree = presentador}
        End Function
        Private Sub AlSeleccionarFilas(sender As Object, e As SelectionChangedEventArgs)
            If e.OriginalSource IsNot _tabla Then Return ' a list inside a cell
            _sincronizando = True
            Try
                SelectedItems.Clear()
                For Each fila In _tabla.SelectedItems
                    SelectedItems.Add(fila)
                Next
                SelectedItem = _tabla.SelectedItem
            Finally
                _sincronizando = False
            End Try
            ' Clearing the selection leaves the focused row where it was.
            If _tabla.SelectedIndex >= 0 AndAlso View IsNot Nothing Then View.FocusedRowHandle = _tabla.SelectedIndex
        End Sub
        Private Sub AlDobleClic(sender As Object, e As Input.MouseButtonEventArgs)
            Dim celda As DataGridCell = Nothing
            Dim elemento = TryCast(e.OriginalSource, DependencyObject)
            Do While elemento IsNot Nothing AndAlso Not TypeOf elemento Is DataGridRow
                If celda Is Nothing Then celda = TryCast(elemento, DataGridCell)
                elemento = If(TypeOf elemento Is Media.Visual, Media.VisualTreeHelper.GetParent(elemento), LogicalTreeHelper.GetParent(elemento))
            Loop
            If elemento Is Nothing Then Return ' a header or the empty area
            Dim columna As GridColumn = Nothing
            If celda IsNot Nothing Then _columnas.TryGetValue(celda.Column, columna)
            TryCast(View, TableView)?.DobleClicFila(columna)
        End Sub
        ''' <summary>Adds the rows from startRowHandle to endRowHandle to the selection and brings the first into view.</summary>
        Public Overrides Sub SelectRange(startRowHandle As Integer, endRowHandle As Integer)
            Dim desde = Math.Max(0, Math.Min(startRowHandle, endRowHandle))
            Dim hasta = Math.Min(_tabla.Items.Count - 1, Math.Max(startRowHandle, endRowHandle))
            For i = desde To hasta
                If Not _tabla.SelectedItems.Contains(_tabla.Items(i)) Then _tabla.SelectedItems.Add(_tabla.Items(i))
            Next
            If desde <= hasta Then _tabla.ScrollIntoView(_tabla.Items(desde))
        End Sub
        Public Overrides Sub SelectAll()
            _tabla.SelectAll()
        End Sub
        Public Overrides Sub UnselectAll()
            _tabla.UnselectAll()
        End Sub
        Public Overrides Sub RefreshData()
            _tabla.Items.Refresh()
        End Sub
        Protected Overrides ReadOnly Property VisualChildrenCount As Integer
            Get
                Return 1
            End Get
        End Property
        Protected Overrides Function GetVisualChild(index As Integer) As Media.Visual
            Return _tabla
        End Function
        Protected Overrides Function MeasureOverride(constraint As Size) As Size
            _tabla.Measure(constraint)
            Return _tabla.DesiredSize
        End Function
        Protected Overrides Function ArrangeOverride(arrangeBounds As Size) As Size
            _tabla.Arrange(New Rect(arrangeBounds))
            Return arrangeBounds
        End Function
    End Class

    ''' <summary>What a cell template of the stand-in is bound to: the row, as Row and as RowData.Row.</summary>
    Friend Class DatosCelda
        Public Sub New(fila As Object)
            Row = fila
        End Sub
        Public ReadOnly Property Row As Object
        Public ReadOnly Property RowData As DatosCelda
            Get
                Return Me
            End Get
        End Property
    End Class

    Friend Class ConvertidorCelda
        Implements System.Windows.Data.IValueConverter
        Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert
            Return New DatosCelda(value)
        End Function
        Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
            Throw New NotSupportedException()
        End Function
    End Class

    ''' <summary>Rows as the grid shows them: here, all the items in their order.</summary>
    Public Class GridDataController
        Private ReadOnly _grid As GridControl
        Public Sub New(grid As GridControl)
            _grid = grid
        End Sub
        Public Function GetAllFilteredAndSortedRows() As IList
            Return _grid.VisibleItems
        End Function
    End Class

    Public Enum MultiSelectMode
        Row
    End Enum

    Public Enum AutoGenerateColumnsMode
        None
        AddNew
    End Enum

    Public Enum FixedStyle
        None
        Left
        Right
    End Enum

    Public Enum GridColumnUnitType
        Pixel
        Star
        Auto
    End Enum

    <TypeConverter(GetType(GridColumnWidthConverter))>
    Public Structure GridColumnWidth
        Public Sub New(value As Double, Optional unitType As GridColumnUnitType = GridColumnUnitType.Pixel)
            Me.Value = value
            Me.UnitType = unitType
        End Sub
        Public ReadOnly Property Value As Double
        Public ReadOnly Property UnitType As GridColumnUnitType
        Public Shared Widening Operator CType(value As Double) As GridColumnWidth
            Return New GridColumnWidth(value)
        End Operator
    End Structure

    ''' <summary>Reads a column width written in XAML: a number, "Auto", "*" or "n*".</summary>
    Public Class GridColumnWidthConverter
        Inherits TypeConverter
        Public Overrides Function CanConvertFrom(context As ITypeDescriptorContext, sourceType As Type) As Boolean
            Return sourceType Is GetType(String) OrElse MyBase.CanConvertFrom(context, sourceType)
        End Function
        Public Overrides Function ConvertFrom(context As ITypeDescriptorContext, culture As Globalization.CultureInfo, value As Object) As Object
            Dim texto = CStr(value).Trim()
            If texto.Equals("Auto", StringComparison.OrdinalIgnoreCase) Then Return New GridColumnWidth(1, GridColumnUnitType.Auto)
            If texto.EndsWith("*") Then
                Dim n = texto.TrimEnd("*"c)
                Return New GridColumnWidth(If(n = "", 1, Double.Parse(n, Globalization.CultureInfo.InvariantCulture)), GridColumnUnitType.Star)
            End If
            Return New GridColumnWidth(Double.Parse(texto, Globalization.CultureInfo.InvariantCulture))
        End Function
    End Class

    Public Class BaseColumn
        Inherits FrameworkContentElement
        Public Property Visible As Boolean = True
    End Class

    Public Class ColumnBase
        Inherits BaseColumn
        Public Property FieldName As String
        Public Property Header As Object
        Public Property HeaderCaption As Object
        Public Property HeaderToolTip As Object
        Public Property HeaderToolTipTemplate As DataTemplate
        Public Property HeaderStyle As Style
        Public Property HeaderTemplate As DataTemplate
        Public Property HorizontalHeaderContentAlignment As HorizontalAlignment
        Public Property Width As GridColumnWidth
        Public Property MinWidth As Double
        Public Property FixedWidth As Boolean
        Public Property ActualWidth As Double
        Public Property VisibleIndex As Integer
        Public Property Fixed As FixedStyle
        Public Property AllowEditing As DevExpress.Utils.DefaultBoolean = DevExpress.Utils.DefaultBoolean.Default
        Public Property Binding As System.Windows.Data.BindingBase
        Public Property CellTemplate As DataTemplate
        Public Property CellStyle As Style
        Public Property CellToolTipTemplate As DataTemplate
        Public Property CellToolTipBinding As System.Windows.Data.BindingBase
        Public Property EditSettings As DevExpress.Xpf.Editors.Settings.BaseEditSettings
        Public Property UnboundType As DevExpress.Data.UnboundColumnType
        Public Property FieldType As Type
        Public Property ShowCheckBoxInHeader As Boolean
        Public Property AutoFilterCriteria As DevExpress.Data.Filtering.Helpers.ClauseType
        Public Property SortOrder As DevExpress.Data.ColumnSortOrder
        Public Property SortMode As DevExpress.XtraGrid.ColumnSortMode
    End Class

    Public Class GridColumn
        Inherits ColumnBase
    End Class

    Public Class GridColumnCollection
        Inherits ObservableCollection(Of GridColumn)
        Default Public Overloads ReadOnly Property Item(fieldName As String) As GridColumn
            Get
                Return Me.FirstOrDefault(Function(c) c.FieldName = fieldName)
            End Get
        End Property
    End Class

    Public Class GridControlBand
        Inherits FrameworkContentElement
        Public Property Header As Object
        Public Property HeaderStyle As Style
        Public Property HeaderToolTip As Object
        Public Property HorizontalHeaderContentAlignment As HorizontalAlignment
        Public Property VisibleIndex As Integer
        Public Property Fixed As FixedStyle
        Public Property MinWidth As Double
        Public Property MaxWidth As Double
        Public ReadOnly Property Columns As New GridColumnCollection
        Public ReadOnly Property Bands As New ObservableCollection(Of GridControlBand)
    End Class

    Public Class GridSummaryItem
        Inherits DependencyObject
        Public Property FieldName As String
        Public Property SummaryType As DevExpress.Data.SummaryItemType
        Public Property DisplayFormat As String
        Public Property ShowInColumn As String
        Public Property ShowInGroupColumnFooter As String
    End Class

    Public Class GridSummaryItemCollection
        Inherits ObservableCollection(Of GridSummaryItem)
        Public Sub AddRange(items As IEnumerable(Of GridSummaryItem))
            For Each elemento In items
                Add(elemento)
            Next
        End Sub
    End Class

    Public Class DetailDescriptorBase
        Inherits DependencyObject
    End Class

    Public Class DataControlDetailDescriptor
        Inherits DetailDescriptorBase
        Public Property ItemsSourcePath As String
        Public Property DataControl As DataControlBase
    End Class

    Public Enum GroupSummaryDisplayMode
        [Default]
    End Enum

    Public Enum EditFormShowMode
        Inline
        Dialog
    End Enum

    Public Enum PasteMode
        None
    End Enum

    Public Enum ShowSearchPanelMode
        Always
        Never
    End Enum

    Public Enum ShowFilterPanelMode
        [Default]
    End Enum

    Public Enum GridViewNavigationStyle
        Row
        Cell
    End Enum

    Public Enum ClipboardCopyOptions
        All
    End Enum

    Public Enum ClipboardMode
        Formatted
    End Enum

    Public Enum IncrementalSearchMode
        Contains
    End Enum

    ''' <summary>Base of the grid's views: what every view offers.</summary>
    Public Class DataViewBase
        Inherits Control
        ''' <summary>The grid the view belongs to.</summary>
        Public ReadOnly Property DataControl As DataControlBase
        Friend Sub AsignarControl(control As DataControlBase)
            _DataControl = control
        End Sub
        Private _FocusedRowHandle As Integer
        ''' <summary>A change raises the view's FocusedRowChanged.</summary>
        Public Property FocusedRowHandle As Integer
            Get
                Return _FocusedRowHandle
            End Get
            Set(value As Integer)
                If value = _FocusedRowHandle Then Return
                _FocusedRowHandle = value
                AlEnfocarFila()
            End Set
        End Property
        Friend Overridable Sub AlEnfocarFila()
        End Sub
        Public Property SearchString As String
        Public Property ShowSearchPanelMode As ShowSearchPanelMode
        Public Property SearchPanelNullText As String
        Public Property SearchPanelHighlightResults As Boolean
        Public Property SearchPanelAllowFilter As Boolean = True
        Public Property SearchPanelFindFilter As DevExpress.Data.Filtering.FilterCondition
        Public Property SearchPanelParseMode As DevExpress.Xpf.Editors.SearchPanelParseMode
        Public Property SearchPanelHorizontalAlignment As HorizontalAlignment
        Public Property ShowSearchPanelResultInfo As Boolean
        Public Property ShowFilterPanelMode As ShowFilterPanelMode
        Public Property IncrementalSearchMode As IncrementalSearchMode
        Public Property ClipboardCopyOptions As ClipboardCopyOptions
        Public Property ClipboardMode As ClipboardMode
        Public Property NavigationStyle As GridViewNavigationStyle
        Public Property ShowTotalSummary As Boolean
        Public Property ShowEmptyText As Boolean
        Public Property ShowColumnHeaders As Boolean = True
        Public ReadOnly Property ActiveEditor As DevExpress.Xpf.Editors.BaseEdit
        Public Sub ShowEditor(Optional selectAll As Boolean = False)
        End Sub
        Public Property IsColumnMenuEnabled As Boolean = True
        Public Property IsGroupPanelMenuEnabled As Boolean = True
        Public ReadOnly Property IsColumnChooserVisible As Boolean
        Public ReadOnly Property VisibleColumns As New ObservableCollection(Of GridColumn)
        Public ReadOnly Property RowCellMenuCustomizations As New DevExpress.Xpf.Bars.BarManagerActionCollection
        Public Property GridMenu As DataControlPopupMenu
        Public Sub MoveFirstRow()
            FocusedRowHandle = 0
        End Sub
        ''' <summary>On the last row (the grid's) focus stays.</summary>
        Public Sub MoveNextRow()
            If FocusedRowHandle < If(TryCast(DataControl, GridControl)?.VisibleRowCount, Integer.MaxValue) - 1 Then FocusedRowHandle += 1
        End Sub
        ''' <summary>On the first row focus stays.</summary>
        Public Sub MovePrevRow()
            If FocusedRowHandle > 0 Then FocusedRowHandle -= 1
        End Sub
        Public Sub CopySelectedCellsToClipboard()
        End Sub
        Public Sub ShowColumnChooser()
            _IsColumnChooserVisible = True
        End Sub
        Public Sub HideColumnChooser()
            _IsColumnChooserVisible = False
        End Sub
        ''' <summary>The stand-in writes no file.</summary>
        Public Sub ExportToXlsx(filePath As String, Optional options As DevExpress.XtraPrinting.XlsxExportOptionsEx = Nothing)
        End Sub
        Public Function GetRowElementByRowHandle(rowHandle As Integer) As FrameworkElement
            Return Nothing
        End Function
    End Class

    ''' <summary>The grid's context menu; MenuInfo tells what was clicked.</summary>
    Public Class DataControlPopupMenu
        Inherits Control
        Public Property MenuInfo As Object
    End Class

    Public Class GridCellMenuInfo
        Public Property Menu As DataControlPopupMenu
    End Class

    Public Class TableView
        Inherits DataViewBase
        Public Property AllowEditing As Boolean = True
        Public Property AutoWidth As Boolean
        Public Property ShowGroupPanel As Boolean = True
        Public Property ShowGroupedColumns As Boolean
        Public Property ShowGroupFooters As Boolean
        Public Property GroupSummaryDisplayMode As GroupSummaryDisplayMode
        Public Property EditFormShowMode As EditFormShowMode
        Public Property PasteMode As PasteMode
        Public Property AllowPerPixelScrolling As Boolean
        Public Property AllowGrouping As Boolean = True
        Public Property AllowSorting As Boolean = True
        Public Property AllowResizing As Boolean = True
        Public Property AllowDragDrop As Boolean
        Public Property AllowMasterDetail As Boolean = True
        Public Property AllowColumnFiltering As Boolean = True
        Public Property AllowColumnMoving As Boolean = True
        Public Property AllowColumnResizing As Boolean = True
        Public Property AllowBandColumnsMove As Boolean
        Public Property AllowBandMoving As Boolean
        Public Property AllowBandResizing As Boolean
        Public Property AllowCascadeUpdate As Boolean
        Public Property AllowScrollAnimation As Boolean
        Public Property ShowAutoFilterRow As Boolean
        Public Property ShowCriteriaInAutoFilterRow As Boolean
        Public Property ShowCheckBoxSelectorColumn As Boolean
        Public Property SearchColumns As String
        Public Property AddNewRowPosition As NewItemRowPosition
        Public Property NewItemRowPosition As NewItemRowPosition
        Public Property TotalSummaryPosition As TotalSummaryPosition
        Public Property AlternateRowBackground As Media.Brush
        Public Property GroupRowTemplate As DataTemplate
        Public Property Theme As Object
        Public Property RowStyle As Style
        Public Property CellStyle As Style
        Public Property ColumnHeaderStyle As Style
        Public ReadOnly Property FormatConditions As New FormatConditionCollection
        ''' <summary>The grid's selected rows with their handles.</summary>
        Public Function GetSelectedRows() As List(Of GridRowInfo)
            Dim grilla = TryCast(DataControl, GridControl)
            If grilla Is Nothing Then Return New List(Of GridRowInfo)
            Return grilla.SelectedItems.Select(Function(fila) New GridRowInfo With {.Row = fila, .RowHandle = grilla.VisibleItems.IndexOf(fila)}).ToList()
        End Function
        Friend Overrides Sub AlEnfocarFila()
            RaiseEvent FocusedRowChanged(Me, New FocusedRowChangedEventArgs())
        End Sub
        ''' <summary>Raises RowDoubleClick, with the view as Source and the clicked cell's column (if any) in HitInfo.</summary>
        Friend Sub DobleClicFila(columna As GridColumn)
            RaiseEvent RowDoubleClick(Me, New RowDoubleClickEventArgs(Me) With {.HitInfo = New TableViewHitInfo With {.Column = columna}})
        End Sub
        Public Event AddingNewRow As AddingNewEventHandler
        Public Event CellValueChanged As CellValueChangedEventHandler
        Public Event CompleteRecordDragDrop As DevExpress.Xpf.Core.CompleteRecordDragDropEventHandler
        Public Event CustomRowAppearance As CustomRowAppearanceEventHandler
        Public Event DragRecordOver As DevExpress.Xpf.Core.DragRecordOverEventHandler
        Public Event DropRecord As DevExpress.Xpf.Core.DropRecordEventHandler
        Public Event EditFormShowing As EditFormShowingEventHandler
        Public Event FocusedColumnChanged As FocusedColumnChangedEventHandler
        Public Event FocusedRowChanged As FocusedRowChangedEventHandler
        Public Event InitNewRow As InitNewRowEventHandler
        Public Event RowDoubleClick As RowDoubleClickEventHandler
        Public Event RowUpdated As RowEventHandler
        Public Event ShowGridMenu As GridMenuEventHandler
        Public Event ShowingEditor As ShowingEditorEventHandler
        Public Event StartRecordDrag As DevExpress.Xpf.Core.StartRecordDragEventHandler
    End Class

    Public Enum NewItemRowPosition
        None
        Bottom
    End Enum

    Public Enum TotalSummaryPosition
        Top
    End Enum

    Public Class FormatConditionBase
        Inherits Freezable
        Public Property FieldName As String
        Public Property ApplyToRow As Boolean
        Protected Overrides Function CreateInstanceCore() As Freezable
            Return DirectCast(Activator.CreateInstance(Me.GetType()), Freezable)
        End Function
    End Class

    <ContentProperty("Format")>
    Public Class ExpressionConditionBase
        Inherits FormatConditionBase
        Public Property Expression As String
        Public Property Format As DevExpress.Xpf.Core.ConditionalFormatting.Format
    End Class

    Public Class FormatCondition
        Inherits ExpressionConditionBase
        Public Property ValueRule As DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule
        Public Property Value1 As Object
    End Class

    Public Class FormatConditionCollection
        Inherits ObservableCollection(Of FormatConditionBase)
    End Class

    ''' <summary>Elements of the grid that the XAML styles.</summary>
    Public Class RowControl
        Inherits Control
    End Class

    Public Class LightweightCellEditorBase
        Inherits Control
    End Class

    Public Class LightweightCellEditor
        Inherits LightweightCellEditorBase
    End Class

    Public Class BaseGridHeader
        Inherits Control
    End Class

    Public Class HeaderControl
        Inherits Control
    End Class

    Public Class BandHeaderControl
        Inherits Control
    End Class

    Public Class DataPresenterBase
        Inherits Control
    End Class

End Namespace

Namespace DevExpress.Xpf.Grid.Themes

    Public Enum GridRowThemeKeys
        TableViewStyle
    End Enum

    ''' <summary>Resource key of a grid theme resource, used as a StaticResource key by the XAML.</summary>
    Public Class GridRowThemeKeyExtension
        Inherits ResourceKey
        Public Property ResourceKey As GridRowThemeKeys
        Public Overrides ReadOnly Property Assembly As Reflection.Assembly
            Get
                Return GetType(GridRowThemeKeyExtension).Assembly
            End Get
        End Property
    End Class

End Namespace
