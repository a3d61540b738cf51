' Stand-in for DevExpress.Xpf.Grid (called members only): GridControl, its TableView, columns, summaries, format
' conditions and the event arguments the code reads. Properties and collections store values; the stand-in does not
' sort, filter, group, draw or export.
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
            DependencyProperty.Register("ItemsSource", GetType(Object), GetType(DataControlBase))
        Public Property ItemsSource As Object
            Get
                Return GetValue(ItemsSourceProperty)
            End Get
            Set(value As Object)
                SetValue(ItemsSourceProperty, value)
            End Set
        End Property
        Public Shared ReadOnly SelectedItemProperty As DependencyProperty =
            DependencyProperty.Register("SelectedItem", GetType(Object), GetType(DataControlBase))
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
        Public Sub SelectAll()
        End Sub
        Public Sub UnselectAll()
        End Sub
        Public Sub SelectRange(startRowHandle As Integer, endRowHandle As Integer)
        End Sub
        Public Sub RefreshData()
        End Sub
    End Class

    ''' <summary>The grid. Rows are the items of ItemsSource in their order: the stand-in neither filters nor sorts,
    ''' so a row handle, a visible index and a list index are the same number.</summary>
    Public Class GridControl
        Inherits DataControlBase
        Public ReadOnly Property Columns As New GridColumnCollection
        Public ReadOnly Property Bands As New ObservableCollection(Of GridControlBand)
        Public ReadOnly Property GroupSummary As New GridSummaryItemCollection
        Public ReadOnly Property TotalSummary As New GridSummaryItemCollection
        Public Property View As DataViewBase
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
        Public Property FocusedRowHandle As Integer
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
        Public Sub MoveNextRow()
            FocusedRowHandle += 1
        End Sub
        Public Sub MovePrevRow()
            FocusedRowHandle -= 1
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
        Public Function GetSelectedRows() As List(Of GridRowInfo)
            Return New List(Of GridRowInfo)
        End Function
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
