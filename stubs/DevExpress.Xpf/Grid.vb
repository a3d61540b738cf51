' Stand-in for DevExpress.Xpf.Grid (called members only): GridControl, its TableView, columns, summaries, format
' conditions and the event arguments the code reads. A GridControl shows a plain DataGrid of its ItemsSource rows,
' one column per visible GridColumn, with its total summaries (Sum, Count, Average) in a line under it when the view's
' ShowTotalSummary is set. Picking, double-clicking and the selection calls set SelectedItem, SelectedItems and the
' view's FocusedRowHandle and raise the grid's and the view's events. Cells of editable columns take typed values and
' ticks into the row (ShowingEditor, CellValueChanged, RowUpdated; a new-item row with AddingNewRow/InitNewRow when
' NewItemRowPosition is set). FilterString (the comparison/And/Or/Not forms the screens build), SearchString (also
' typed in a search box above the rows while the view's ShowSearchPanelMode is Always) and CustomRowFilter hide
' rows, and what the grid reports as visible follows. A right click shows the view's RowCellMenuCustomizations as a
' context menu and raises the items' ItemClick. ExportToXlsx writes the visible columns and rows with EPPlus. The
' current cell going to another column, or CurrentColumn set (which moves it there in the focused row), raises the
' view's FocusedColumnChanged. Other properties and collections only store values; the stand-in does not sort, group
' or show detail rows.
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
        Public Property Row As Object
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
        Private _CurrentColumn As GridColumn
        ''' <summary>The focused column; a change raises the view's FocusedColumnChanged and moves the current cell.</summary>
        Public Property CurrentColumn As GridColumn
            Get
                Return _CurrentColumn
            End Get
            Set(value As GridColumn)
                If value Is _CurrentColumn Then Return
                _CurrentColumn = value
                AlCambiarColumna()
            End Set
        End Property
        Public Property SelectionMode As MultiSelectMode
        Public Property AutoGenerateColumns As AutoGenerateColumnsMode
        Public Property EnableSmartColumnsGeneration As Boolean
        Private _FilterString As String
        ''' <summary>Setting it filters the rows again and raises FilterChanged.</summary>
        Public Property FilterString As String
            Get
                Return _FilterString
            End Get
            Set(value As String)
                _FilterString = value
                AplicarFiltro(True)
            End Set
        End Property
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
        ''' <summary>Follows a new CurrentColumn (set, not Nothing).</summary>
        Friend Overridable Sub AlCambiarColumna()
        End Sub
        ''' <summary>Filters the rows again by FilterString, the view's SearchString and CustomRowFilter; with avisar,
        ''' FilterChanged is raised after.</summary>
        Friend Overridable Sub AplicarFiltro(avisar As Boolean)
        End Sub
        ''' <summary>Raises CustomRowFilter for a row; Visible comes in as the grid's own filter decides.</summary>
        Friend Function FilaVisible(indice As Integer, visible As Boolean) As Boolean
            Dim e As New RowFilterEventArgs With {.ListSourceRowIndex = indice, .Visible = visible}
            RaiseEvent CustomRowFilter(Me, e)
            Return e.Visible
        End Function
        Friend Sub AvisarFiltro()
            RaiseEvent FilterChanged(Me, New RoutedEventArgs())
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

    ''' <summary>The grid. Rows are the items of ItemsSource in their order, less those the filter hides: the stand-in
    ''' does not sort, so a row handle and a visible index are the same number. What the user sees is a DataGrid with a
    ''' line of totals under it: a column per visible GridColumn (its CellTemplate over the row as Row and RowData.Row
    ''' and the cell's value as Value, a check box for CheckEditSettings, else the text of its Binding or FieldName in the DisplayFormat), headed by
    ''' Header. Picking rows sets SelectedItem, SelectedItems and the view's FocusedRowHandle; a double click on a row
    ''' raises the view's RowDoubleClick. A cell can be edited when the TableView allows editing, its column's
    ''' AllowEditing is not False and its property can be written.</summary>
    Public Class GridControl
        Inherits DataControlBase
        Public ReadOnly Property Columns As New GridColumnCollection
        Public ReadOnly Property Bands As New ObservableCollection(Of GridControlBand)
        Public ReadOnly Property GroupSummary As New GridSummaryItemCollection
        Public ReadOnly Property TotalSummary As New GridSummaryItemCollection
        Private ReadOnly _tabla As New DataGrid With {
            .AutoGenerateColumns = False, .CanUserAddRows = False, .CanUserDeleteRows = False,
            .CanUserSortColumns = False, .SelectionMode = DataGridSelectionMode.Extended,
            .SelectionUnit = DataGridSelectionUnit.FullRow, .HeadersVisibility = DataGridHeadersVisibility.Column,
            .ContextMenu = New ContextMenu}
        Private ReadOnly _totales As New TextBlock With {.Margin = New Thickness(4), .Visibility = Visibility.Collapsed}
        Private ReadOnly _buscar As New TextBox With {.Margin = New Thickness(4), .Visibility = Visibility.Collapsed}
        Private ReadOnly _raiz As New DockPanel With {.LastChildFill = True}
        ''' <summary>The GridColumn each shown column stands for.</summary>
        Private ReadOnly _columnas As New Dictionary(Of DataGridColumn, GridColumn)
        ''' <summary>True while SelectedItem is set from the DataGrid, so it is not set back.</summary>
        Private _sincronizando As Boolean
        ''' <summary>Rows the filter hides; the rows shown, worked out again when the DataGrid's items change.</summary>
        Private _ocultas As New HashSet(Of Object)
        Private _visibles As List(Of Object)
        ''' <summary>Value of the cell being edited before the edit; the row whose cell values changed since its
        ''' edit began.</summary>
        Private _anterior As Object
        Private _filaCambiada As Object
        Private _totalesPendientes As Boolean
        Shared Sub New()
            DefaultStyleKeyProperty.OverrideMetadata(GetType(GridControl), New FrameworkPropertyMetadata(GetType(GridControl)))
        End Sub
        Public Sub New()
            DockPanel.SetDock(_totales, Dock.Bottom)
            _raiz.Children.Add(_totales)
            DockPanel.SetDock(_buscar, Dock.Top)
            _raiz.Children.Add(_buscar)
            _raiz.Children.Add(_tabla)
            AddHandler _buscar.TextChanged, Sub(s, e) If View IsNot Nothing Then View.SearchString = _buscar.Text
            AddVisualChild(_raiz)
            IsTabStop = False ' Tab goes straight to the rows (see OnGotKeyboardFocus)
            AddHandler Columns.CollectionChanged, Sub(s, e) ArmarColumnas()
            AddHandler TotalSummary.CollectionChanged, Sub(s, e) PedirTotales()
            AddHandler CType(_tabla.Items, Specialized.INotifyCollectionChanged).CollectionChanged,
                Sub(s, e)
                    _visibles = Nothing
                    PedirTotales()
                End Sub
            AddHandler _tabla.SelectionChanged, AddressOf AlSeleccionarFilas
            AddHandler _tabla.CurrentCellChanged, AddressOf AlCambiarCelda
            AddHandler _tabla.MouseDoubleClick, AddressOf AlDobleClic
            AddHandler _tabla.BeginningEdit, AddressOf AlIniciarEdicion
            AddHandler _tabla.PreparingCellForEdit, AddressOf AlPrepararEdicion
            AddHandler _tabla.CellEditEnding, AddressOf AlTerminarCelda
            AddHandler _tabla.RowEditEnding, AddressOf AlTerminarFila
            AddHandler _tabla.AddingNewItem, Sub(s, e)
                                                 Dim nueva As New AddingNewEventArgs()
                                                 TryCast(View, TableView)?.AgregandoFila(nueva)
                                                 If nueva.NewObject IsNot Nothing Then e.NewItem = nueva.NewObject
                                             End Sub
            AddHandler _tabla.InitializingNewItem, Sub(s, e) TryCast(View, TableView)?.IniciandoFila()
            AddHandler _tabla.ContextMenuOpening, AddressOf AlAbrirMenu
            ' Focus leaving the grid (a button of the screen) posts the row being edited.
            AddHandler _tabla.LostKeyboardFocus, Sub(s, e)
                                                     If Not _tabla.IsKeyboardFocusWithin Then _tabla.CommitEdit(DataGridEditingUnit.Row, True)
                                                 End Sub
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
                AplicarVista()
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
        ''' <summary>All the rows: the list of ItemsSource, or of the DataTable it is (IListSource).</summary>
        Private ReadOnly Property Filas As IList
            Get
                Dim fuente = TryCast(ItemsSource, IListSource)
                Return If(If(fuente?.GetList(), TryCast(ItemsSource, IList)), New ArrayList())
            End Get
        End Property
        Public ReadOnly Property VisibleRowCount As Integer
            Get
                Return VisibleItems.Count
            End Get
        End Property
        ''' <summary>The rows shown, in their order (not the new-item row).</summary>
        Public ReadOnly Property VisibleItems As IList
            Get
                If _visibles Is Nothing Then _visibles = _tabla.Items.Cast(Of Object).Where(Function(f) f IsNot System.Windows.Data.CollectionView.NewItemPlaceholder).ToList()
                Return _visibles
            End Get
        End Property
        Public Function GetRow(rowHandle As Integer) As Object
            Dim lista = VisibleItems
            Return If(rowHandle >= 0 AndAlso rowHandle < lista.Count, lista(rowHandle), Nothing)
        End Function
        Public Function GetRowByListIndex(listSourceRowIndex As Integer) As Object
            Dim lista = Filas
            Return If(listSourceRowIndex >= 0 AndAlso listSourceRowIndex < lista.Count, lista(listSourceRowIndex), Nothing)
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
        ''' AutoGenerateColumns AddNew, a column per property. The filter is applied to the new rows.</summary>
        Friend Overrides Sub MostrarFilas()
            _tabla.ItemsSource = If(TryCast(ItemsSource, IListSource)?.GetList(), TryCast(ItemsSource, IEnumerable))
            _tabla.AutoGenerateColumns = AutoGenerateColumns = AutoGenerateColumnsMode.AddNew AndAlso Columns.Count = 0
            AplicarFiltro(False)
        End Sub
        Friend Overrides Sub MostrarSeleccion()
            If Not _sincronizando Then _tabla.SelectedItem = SelectedItem
        End Sub
        ''' <summary>The row of the DataGrid's current cell while the column change of its move is followed (Nothing
        ''' when code sets CurrentColumn).</summary>
        Private _filaDeCelda As Object
        ''' <summary>The DataGrid's current cell going to a cell of another GridColumn sets CurrentColumn.</summary>
        Private Sub AlCambiarCelda(sender As Object, e As EventArgs)
            Dim columna As GridColumn = Nothing
            If _tabla.CurrentColumn Is Nothing OrElse Not _columnas.TryGetValue(_tabla.CurrentColumn, columna) Then Return
            _filaDeCelda = _tabla.CurrentItem
            Try
                CurrentColumn = columna
            Finally
                _filaDeCelda = Nothing
            End Try
        End Sub
        ''' <summary>Raises the view's FocusedColumnChanged; once the DataGrid is done with its own move, its current
        ''' cell goes to CurrentColumn in the row of the cell the user moved to (a Ctrl- or Shift-click leaves the
        ''' focused row elsewhere), else in the focused row (setting it again inside the event only moves it once).</summary>
        Friend Overrides Sub AlCambiarColumna()
            If CurrentColumn Is Nothing Then Return
            Dim filaDeCelda = _filaDeCelda
            Dispatcher.BeginInvoke(Sub()
                                       Dim mostrada = _columnas.FirstOrDefault(Function(p) p.Value Is CurrentColumn).Key
                                       Dim fila = If(filaDeCelda, If(GetRow(If(View?.FocusedRowHandle, -1)), _tabla.CurrentItem))
                                       If mostrada Is Nothing OrElse mostrada Is _tabla.CurrentColumn OrElse fila Is Nothing Then Return
                                       _tabla.CurrentCell = New DataGridCellInfo(fila, mostrada)
                                   End Sub)
            TryCast(View, TableView)?.EnfocoColumna(CurrentColumn)
        End Sub
        ''' <summary>A row is shown when it meets FilterString and has every word of SearchString in one of the
        ''' SearchColumns (else the visible columns), unless a CustomRowFilter handler decides otherwise. A DataTable's
        ''' rows (no CollectionView filter) are not filtered.</summary>
        Friend Overrides Sub AplicarFiltro(avisar As Boolean)
            ' A row that cannot be posted (a value of the wrong type) is dropped: Filter/Refresh throw during an edit.
            If Not _tabla.CommitEdit(DataGridEditingUnit.Row, True) Then _tabla.CancelEdit(DataGridEditingUnit.Row)
            Dim prueba = If(String.IsNullOrWhiteSpace(FilterString), Nothing, FiltroGrilla.Leer(FilterString))
            Dim palabras = If(View?.SearchString, "").Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
            Dim campos = If(String.IsNullOrWhiteSpace(View?.SearchColumns),
                            Columns.Where(Function(c) c.Visible).Select(Function(c) c.FieldName).ToArray(),
                            View.SearchColumns.Split(";"c))
            Dim lista = Filas
            _ocultas = New HashSet(Of Object)
            For i = 0 To lista.Count - 1
                Dim fila = lista(i)
                Dim visible = (prueba Is Nothing OrElse prueba(fila)) AndAlso
                    palabras.All(Function(p) campos.Any(Function(c) Convert.ToString(ValorCampo(fila, c)).IndexOf(p, StringComparison.OrdinalIgnoreCase) >= 0))
                If Not FilaVisible(i, visible) Then _ocultas.Add(fila)
            Next
            If _tabla.Items.CanFilter Then _tabla.Items.Filter = If(_ocultas.Count = 0, Nothing, New Predicate(Of Object)(Function(f) Not _ocultas.Contains(f)))
            If avisar Then AvisarFiltro()
        End Sub
        ''' <summary>The value of a row's field (a property, or a DataRowView column).</summary>
        Friend Shared Function ValorCampo(fila As Object, campo As String) As Object
            If fila Is Nothing OrElse String.IsNullOrEmpty(campo) Then Return Nothing
            Dim valor = TypeDescriptor.GetProperties(fila)(campo)?.GetValue(fila)
            Return If(TypeOf valor Is DBNull, Nothing, valor)
        End Function
        ''' <summary>Follows the view's AllowEditing and NewItemRowPosition (a new-item row at the bottom),
        ''' ShowSearchPanelMode (the search box) and ShowTotalSummary.</summary>
        Friend Sub AplicarVista()
            Dim vista = TryCast(View, TableView)
            _tabla.CanUserAddRows = vista IsNot Nothing AndAlso vista.AllowEditing AndAlso vista.NewItemRowPosition <> NewItemRowPosition.None
            _buscar.Visibility = If(View IsNot Nothing AndAlso View.ShowSearchPanelMode = ShowSearchPanelMode.Always, Visibility.Visible, Visibility.Collapsed)
            PedirTotales()
        End Sub
        Private Sub PedirTotales()
            If _totalesPendientes Then Return
            _totalesPendientes = True
            Dispatcher.BeginInvoke(Sub()
                                       _totalesPendientes = False
                                       MostrarTotales()
                                   End Sub)
        End Sub
        ''' <summary>One text per total summary over the rows shown: Sum, Count or Average in its DisplayFormat, after
        ''' the header of its column when the format has no text of its own.</summary>
        Private Sub MostrarTotales()
            Dim textos As New List(Of String)
            If View IsNot Nothing AndAlso View.ShowTotalSummary Then
                For Each total In TotalSummary
                    Dim valores = VisibleItems.Cast(Of Object).Select(Function(f) ValorCampo(f, total.FieldName)).Where(Function(v) v IsNot Nothing).Select(Function(v) Convert.ToDecimal(v, Globalization.CultureInfo.CurrentCulture))
                    Dim valor As Object
                    Select Case total.SummaryType
                        Case DevExpress.Data.SummaryItemType.Count
                            valor = VisibleItems.Count
                        Case DevExpress.Data.SummaryItemType.Average
                            valor = If(valores.Any(), valores.Average(), 0D)
                        Case Else
                            valor = valores.Sum()
                    End Select
                    Dim formato = If(String.IsNullOrEmpty(total.DisplayFormat), "{0}", total.DisplayFormat)
                    Dim encabezado = If(Columns(If(total.ShowInColumn, total.FieldName))?.Header, total.FieldName)
                    textos.Add(If(formato.StartsWith("{"), Convert.ToString(encabezado) & ": ", "") & String.Format(formato, valor))
                Next
            End If
            _totales.Text = String.Join("     ", textos)
            _totales.Visibility = If(textos.Count = 0, Visibility.Collapsed, Visibility.Visible)
        End Sub
        Private Sub ArmarColumnas()
            _tabla.AutoGenerateColumns = False
            _tabla.Columns.Clear()
            _columnas.Clear()
            For Each columna In Columns.Where(Function(c) c.Visible)
                Dim mostrada As DataGridColumn
                If columna.CellTemplate IsNot Nothing Then
                    mostrada = New DataGridTemplateColumn With {.CellTemplate = PlantillaCelda(columna.CellTemplate, columna.FieldName)}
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
        ''' <summary>How a cell shows its value; the editor of a cell is bound two-way when its edit starts.</summary>
        Private Shared Function Enlace(columna As GridColumn) As System.Windows.Data.BindingBase
            If columna.Binding IsNot Nothing OrElse String.IsNullOrEmpty(columna.FieldName) Then Return columna.Binding
            Dim formato = columna.EditSettings?.DisplayFormat
            Return New System.Windows.Data.Binding(columna.FieldName) With {
                .Mode = System.Windows.Data.BindingMode.OneWay, .ConverterCulture = Globalization.CultureInfo.CurrentCulture,
                .StringFormat = If(String.IsNullOrWhiteSpace(formato), Nothing, formato)}
        End Function
        Private Shared Function Ancho(valor As GridColumnWidth) As DataGridLength
            If valor.UnitType = GridColumnUnitType.Star AndAlso valor.Value > 0 Then Return New DataGridLength(valor.Value, DataGridLengthUnitType.Star)
            If valor.UnitType = GridColumnUnitType.Pixel AndAlso valor.Value > 0 Then Return New DataGridLength(valor.Value)
            Return DataGridLength.Auto
        End Function
        Private Shared Function PlantillaCelda(plantilla As DataTemplate, campo As String) As DataTemplate
            Dim presentador As New FrameworkElementFactory(GetType(ContentPresenter))
            presentador.SetValue(ContentPresenter.ContentTemplateProperty, plantilla)
            presentador.SetBinding(ContentPresenter.ContentProperty, New System.Windows.Data.Binding With {.Converter = New ConvertidorCelda(), .ConverterParameter = campo})
            Return New DataTemplate With {.VisualTree = presentador}
        End Function
        ''' <summary>An edit starts when the view allows editing, the column's AllowEditing is not False, the row's
        ''' property can be written and no ShowingEditor handler cancels it.</summary>
        Private Sub AlIniciarEdicion(sender As Object, e As DataGridBeginningEditEventArgs)
            Dim vista = TryCast(View, TableView)
            Dim columna As GridColumn = Nothing
            _columnas.TryGetValue(e.Column, columna)
            Dim fila = e.Row.Item
            Dim propiedad = If(columna Is Nothing OrElse String.IsNullOrEmpty(columna.FieldName), Nothing, TypeDescriptor.GetProperties(fila)(columna.FieldName))
            e.Cancel = (vista IsNot Nothing AndAlso Not vista.AllowEditing) OrElse
                (columna IsNot Nothing AndAlso columna.AllowEditing = DevExpress.Utils.DefaultBoolean.False) OrElse
                (propiedad IsNot Nothing AndAlso propiedad.IsReadOnly)
            If e.Cancel OrElse vista Is Nothing OrElse columna Is Nothing Then Return
            Dim mostrar As New ShowingEditorEventArgs With {.Column = columna, .RowHandle = VisibleItems.IndexOf(fila)}
            vista.MostrandoEditor(mostrar)
            e.Cancel = mostrar.Cancel
            _anterior = ValorCampo(fila, columna.FieldName)
        End Sub
        ''' <summary>The editor takes the raw value two-way (a text box without the display format); a tick goes into
        ''' the row at once and ends the cell's edit.</summary>
        Private Sub AlPrepararEdicion(sender As Object, e As DataGridPreparingCellForEditEventArgs)
            Dim columna As GridColumn = Nothing
            If Not _columnas.TryGetValue(e.Column, columna) OrElse columna.Binding IsNot Nothing OrElse String.IsNullOrEmpty(columna.FieldName) Then Return
            Dim enlace As New System.Windows.Data.Binding(columna.FieldName) With {.Mode = System.Windows.Data.BindingMode.TwoWay, .ConverterCulture = Globalization.CultureInfo.CurrentCulture}
            Dim caja = TryCast(e.EditingElement, TextBox)
            If caja IsNot Nothing Then
                ' An edit begun by typing keeps the typed text (the binding would put the row's value back).
                Dim escrito = If(TypeOf e.EditingEventArgs Is Input.TextCompositionEventArgs, caja.Text, Nothing)
                caja.SetBinding(TextBox.TextProperty, enlace)
                If escrito Is Nothing Then
                    caja.SelectAll()
                Else
                    caja.Text = escrito
                    caja.CaretIndex = escrito.Length
                End If
            End If
            Dim marca = TryCast(e.EditingElement, CheckBox)
            If marca IsNot Nothing Then
                Dim marcado = marca.IsChecked
                enlace.UpdateSourceTrigger = System.Windows.Data.UpdateSourceTrigger.PropertyChanged
                marca.SetBinding(Primitives.ToggleButton.IsCheckedProperty, enlace)
                marca.SetCurrentValue(Primitives.ToggleButton.IsCheckedProperty, marcado)
                Dispatcher.BeginInvoke(Sub() _tabla.CommitEdit(DataGridEditingUnit.Cell, True))
            End If
        End Sub
        ''' <summary>Once the value is in the row, raises the view's CellValueChanged if it changed.</summary>
        Private Sub AlTerminarCelda(sender As Object, e As DataGridCellEditEndingEventArgs)
            Dim columna As GridColumn = Nothing
            If e.EditAction <> DataGridEditAction.Commit OrElse Not _columnas.TryGetValue(e.Column, columna) Then Return
            Dim fila = e.Row.Item
            Dim anterior = _anterior
            Dispatcher.BeginInvoke(Sub()
                                       Dim valor = ValorCampo(fila, columna.FieldName)
                                       If Equals(valor, anterior) Then Return
                                       _filaCambiada = fila
                                       TryCast(View, TableView)?.CambioCelda(New CellValueChangedEventArgs With {
                                           .Row = fila, .RowHandle = VisibleItems.IndexOf(fila), .Column = columna, .Value = valor, .OldValue = anterior})
                                       PedirTotales()
                                   End Sub)
        End Sub
        ''' <summary>Once a row with changed values is posted (a new row too), raises the view's RowUpdated.</summary>
        Private Sub AlTerminarFila(sender As Object, e As DataGridRowEditEndingEventArgs)
            If e.EditAction <> DataGridEditAction.Commit Then Return
            Dim fila = e.Row.Item
            Dispatcher.BeginInvoke(Sub()
                                       If _filaCambiada IsNot fila Then Return
                                       _filaCambiada = Nothing
                                       TryCast(View, TableView)?.FilaActualizada(New RowEventArgs With {.Row = fila, .RowHandle = VisibleItems.IndexOf(fila)})
                                   End Sub)
        End Sub
        ''' <summary>The context menu: a menu item per bar item of the view's RowCellMenuCustomizations; none, no menu.</summary>
        Private Sub AlAbrirMenu(sender As Object, e As ContextMenuEventArgs)
            _tabla.ContextMenu.Items.Clear()
            If View IsNot Nothing Then
                For Each item In View.RowCellMenuCustomizations.OfType(Of DevExpress.Xpf.Bars.BarItem)
                    _tabla.ContextMenu.Items.Add(item.ElementoMenu())
                Next
            End If
            e.Handled = _tabla.ContextMenu.Items.Count = 0
        End Sub
        Private Sub AlSeleccionarFilas(sender As Object, e As SelectionChangedEventArgs)
            If e.OriginalSource IsNot _tabla Then Return ' a list inside a cell
            _sincronizando = True
            Try
                ' The new-item row is not a row of the data.
                SelectedItems.Clear()
                For Each fila In _tabla.SelectedItems
                    If fila IsNot System.Windows.Data.CollectionView.NewItemPlaceholder Then SelectedItems.Add(fila)
                Next
                SelectedItem = If(_tabla.SelectedItem Is System.Windows.Data.CollectionView.NewItemPlaceholder, Nothing, _tabla.SelectedItem)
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
        ''' <summary>Focus given to the grid goes to the selected row (else the first), so the arrow keys move.</summary>
        Protected Overrides Sub OnGotKeyboardFocus(e As Input.KeyboardFocusChangedEventArgs)
            MyBase.OnGotKeyboardFocus(e)
            If e.NewFocus IsNot Me Then Return
            Dim fila = TryCast(_tabla.ItemContainerGenerator.ContainerFromIndex(Math.Max(_tabla.SelectedIndex, 0)), DataGridRow)
            If fila Is Nothing Then
                _tabla.Focus()
            Else
                fila.MoveFocus(New Input.TraversalRequest(Input.FocusNavigationDirection.Next))
            End If
        End Sub
        ''' <summary>Adds the rows from startRowHandle to endRowHandle to the selection and brings the first into view.</summary>
        Public Overrides Sub SelectRange(startRowHandle As Integer, endRowHandle As Integer)
            Dim desde = Math.Max(0, Math.Min(startRowHandle, endRowHandle))
            Dim hasta = Math.Min(VisibleItems.Count - 1, Math.Max(startRowHandle, endRowHandle))
            For i = desde To hasta
                If Not _tabla.SelectedItems.Contains(VisibleItems(i)) Then _tabla.SelectedItems.Add(VisibleItems(i))
            Next
            If desde <= hasta Then _tabla.ScrollIntoView(VisibleItems(desde))
        End Sub
        Public Overrides Sub SelectAll()
            _tabla.SelectAll()
        End Sub
        Public Overrides Sub UnselectAll()
            _tabla.UnselectAll()
        End Sub
        ''' <summary>Copies the selected rows' cells (DataGrid's Copy).</summary>
        Friend Sub CopiarSeleccion()
            Input.ApplicationCommands.Copy.Execute(Nothing, _tabla)
        End Sub
        ''' <summary>Posts the row being edited and shows the rows' values again.</summary>
        Public Overrides Sub RefreshData()
            ' A row that cannot be posted (a value of the wrong type) is dropped: Filter/Refresh throw during an edit.
            If Not _tabla.CommitEdit(DataGridEditingUnit.Row, True) Then _tabla.CancelEdit(DataGridEditingUnit.Row)
            _tabla.Items.Refresh()
        End Sub
        Protected Overrides ReadOnly Property VisualChildrenCount As Integer
            Get
                Return 1
            End Get
        End Property
        Protected Overrides Function GetVisualChild(index As Integer) As Media.Visual
            Return _raiz
        End Function
        Protected Overrides Function MeasureOverride(constraint As Size) As Size
            _raiz.Measure(constraint)
            Return _raiz.DesiredSize
        End Function
        Protected Overrides Function ArrangeOverride(arrangeBounds As Size) As Size
            _raiz.Arrange(New Rect(arrangeBounds))
            Return arrangeBounds
        End Function
    End Class

    ''' <summary>What a cell template of the stand-in is bound to: the row, as Row and as RowData.Row, and the cell's
    ''' value (its column's field of the row) as Value.</summary>
    Friend Class DatosCelda
        Public Sub New(fila As Object, valor As Object)
            Row = fila
            Value = valor
        End Sub
        Public ReadOnly Property Row As Object
        Public ReadOnly Property Value As Object
        Public ReadOnly Property RowData As DatosCelda
            Get
                Return Me
            End Get
        End Property
    End Class

    Friend Class ConvertidorCelda
        Implements System.Windows.Data.IValueConverter
        Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert
            Return New DatosCelda(value, GridControl.ValorCampo(value, TryCast(parameter, String)))
        End Function
        Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
            Throw New NotSupportedException()
        End Function
    End Class

    ''' <summary>Rows as the grid shows them: the items the filter leaves, in their order.</summary>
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
        Private _SearchString As String
        ''' <summary>Setting it filters the grid's rows again and raises its FilterChanged.</summary>
        Public Property SearchString As String
            Get
                Return _SearchString
            End Get
            Set(value As String)
                _SearchString = value
                DataControl?.AplicarFiltro(True)
            End Set
        End Property
        Private _ShowSearchPanelMode As ShowSearchPanelMode = ShowSearchPanelMode.Never
        ''' <summary>Always shows the grid's search box.</summary>
        Public Property ShowSearchPanelMode As ShowSearchPanelMode
            Get
                Return _ShowSearchPanelMode
            End Get
            Set(value As ShowSearchPanelMode)
                _ShowSearchPanelMode = value
                TryCast(DataControl, GridControl)?.AplicarVista()
            End Set
        End Property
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
        Private _ShowTotalSummary As Boolean
        Public Property ShowTotalSummary As Boolean
            Get
                Return _ShowTotalSummary
            End Get
            Set(value As Boolean)
                _ShowTotalSummary = value
                TryCast(DataControl, GridControl)?.AplicarVista()
            End Set
        End Property
        ''' <summary>Fields searched by SearchString, separated by ";" (empty: the visible columns).</summary>
        Public Property SearchColumns As String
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
            TryCast(DataControl, GridControl)?.CopiarSeleccion()
        End Sub
        Public Sub ShowColumnChooser()
            _IsColumnChooserVisible = True
        End Sub
        Public Sub HideColumnChooser()
            _IsColumnChooserVisible = False
        End Sub
        ''' <summary>Writes a new workbook with one sheet (options' SheetName, else "Hoja1"): the headers of the grid's
        ''' visible columns, then the value of each shown row under them (dates as dd/MM/yyyy).</summary>
        Public Sub ExportToXlsx(filePath As String, Optional options As DevExpress.XtraPrinting.XlsxExportOptionsEx = Nothing)
            Dim grilla = DirectCast(DataControl, GridControl)
            Dim columnas = grilla.Columns.Where(Function(c) c.Visible).ToList()
            IO.File.Delete(filePath)
            Using libro As New OfficeOpenXml.ExcelPackage(New IO.FileInfo(filePath))
                Dim hoja = libro.Workbook.Worksheets.Add(If(String.IsNullOrEmpty(options?.SheetName), "Hoja1", options.SheetName))
                For c = 0 To columnas.Count - 1
                    hoja.Cells(1, c + 1).Value = Convert.ToString(If(columnas(c).Header, columnas(c).FieldName))
                    For f = 0 To grilla.VisibleItems.Count - 1
                        Dim valor = GridControl.ValorCampo(grilla.VisibleItems(f), columnas(c).FieldName)
                        hoja.Cells(f + 2, c + 1).Value = valor
                        If TypeOf valor Is Date Then hoja.Cells(f + 2, c + 1).Style.Numberformat.Format = "dd/MM/yyyy"
                    Next
                Next
                libro.Save()
            End Using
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
        Private _AllowEditing As Boolean = True
        Public Property AllowEditing As Boolean
            Get
                Return _AllowEditing
            End Get
            Set(value As Boolean)
                _AllowEditing = value
                TryCast(DataControl, GridControl)?.AplicarVista()
            End Set
        End Property
        Public Property AutoWidth As Boolean
        Public Property ShowGroupPanel As Boolean = True
        Public Property ShowGroupedColumns As Boolean
        Public Property ShowGroupFooters As Boolean
        Public Property GroupSummaryDisplayMode As GroupSummaryDisplayMode
        Public Property EditFormShowMode As EditFormShowMode
        Public Property PasteMode As PasteMode
        Public Property AllowGrouping As Boolean = True
        Public Property AllowSorting As Boolean = True
        Public Property AllowResizing As Boolean = True
        Public Property AllowDragDrop As Boolean
        Public Property AllowMasterDetail As Boolean = True
        Public Property AllowColumnFiltering As Boolean = True
        Public Property AllowColumnMoving As Boolean = True
        Public Property ShowAutoFilterRow As Boolean
        Public Property ShowCriteriaInAutoFilterRow As Boolean
        Private _NewItemRowPosition As NewItemRowPosition
        ''' <summary>Bottom gives the grid a new-item row while editing is allowed.</summary>
        Public Property NewItemRowPosition As NewItemRowPosition
            Get
                Return _NewItemRowPosition
            End Get
            Set(value As NewItemRowPosition)
                _NewItemRowPosition = value
                TryCast(DataControl, GridControl)?.AplicarVista()
            End Set
        End Property
        Public Property AlternateRowBackground As Media.Brush
        Public Property RowStyle As Style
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
        Friend Sub EnfocoColumna(columna As GridColumn)
            RaiseEvent FocusedColumnChanged(Me, New FocusedColumnChangedEventArgs With {.NewColumn = columna})
        End Sub
        Friend Sub MostrandoEditor(e As ShowingEditorEventArgs)
            RaiseEvent ShowingEditor(Me, e)
        End Sub
        Friend Sub CambioCelda(e As CellValueChangedEventArgs)
            RaiseEvent CellValueChanged(Me, e)
        End Sub
        Friend Sub FilaActualizada(e As RowEventArgs)
            RaiseEvent RowUpdated(Me, e)
        End Sub
        Friend Sub AgregandoFila(e As AddingNewEventArgs)
            RaiseEvent AddingNewRow(Me, e)
        End Sub
        Friend Sub IniciandoFila()
            RaiseEvent InitNewRow(Me, New InitNewRowEventArgs())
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

    ''' <summary>Reads the filter strings the screens build: comparisons (=, ==, &lt;&gt;, &lt;, &lt;=, &gt;, &gt;=) of a
    ''' field ([Campo] or Campo) with a text ('x'), a number or True/False, IsNullOrEmpty([Campo]), Not, And, Or and
    ''' brackets, e.g. "([Estado] = 'V' OR [Estado] = 'T')" or "(False)".</summary>
    Friend Class FiltroGrilla
        Private ReadOnly _partes As List(Of String)
        Private _posicion As Integer
        Private Sub New(texto As String)
            _partes = Text.RegularExpressions.Regex.Matches(texto, "\[[^\]]*\]|'(?:[^']|'')*'|<>|>=|<=|==|[=<>()]|[^\s()=<>']+").
                Cast(Of Text.RegularExpressions.Match).Select(Function(m) m.Value).ToList()
        End Sub
        ''' <summary>The filter as a test of a row.</summary>
        Public Shared Function Leer(texto As String) As Func(Of Object, Boolean)
            Dim prueba = New FiltroGrilla(texto).LeerO()
            Return Function(fila) CBool(prueba(fila))
        End Function
        Private Function Siguiente() As String
            Return If(_posicion < _partes.Count, _partes(_posicion), "")
        End Function
        ''' <summary>Takes the next part when it is this word (any case).</summary>
        Private Function Toma(palabra As String) As Boolean
            If Not Siguiente().Equals(palabra, StringComparison.OrdinalIgnoreCase) Then Return False
            _posicion += 1
            Return True
        End Function
        Private Function LeerO() As Func(Of Object, Object)
            Dim izquierda = LeerY()
            Do While Toma("Or")
                Dim a = izquierda, b = LeerY()
                izquierda = Function(f) CBool(a(f)) OrElse CBool(b(f))
            Loop
            Return izquierda
        End Function
        Private Function LeerY() As Func(Of Object, Object)
            Dim izquierda = LeerNo()
            Do While Toma("And")
                Dim a = izquierda, b = LeerNo()
                izquierda = Function(f) CBool(a(f)) AndAlso CBool(b(f))
            Loop
            Return izquierda
        End Function
        Private Function LeerNo() As Func(Of Object, Object)
            If Not Toma("Not") Then Return LeerComparacion()
            Dim a = LeerNo()
            Return Function(f) Not CBool(a(f))
        End Function
        Private Function LeerComparacion() As Func(Of Object, Object)
            Dim izquierda = LeerValor()
            Dim operador = Siguiente()
            If Not {"=", "==", "<>", "<", "<=", ">", ">="}.Contains(operador) Then Return izquierda
            _posicion += 1
            Dim derecha = LeerValor()
            Return Function(f) Comparar(izquierda(f), operador, derecha(f))
        End Function
        Private Function LeerValor() As Func(Of Object, Object)
            Dim parte = Siguiente()
            _posicion += 1
            If parte = "(" Then
                Dim dentro = LeerO()
                Toma(")")
                Return dentro
            ElseIf parte.Equals("IsNullOrEmpty", StringComparison.OrdinalIgnoreCase) Then
                Toma("(")
                Dim valor = LeerO()
                Toma(")")
                Return Function(f) String.IsNullOrEmpty(Convert.ToString(valor(f)))
            ElseIf parte.StartsWith("'") Then
                Dim texto = parte.Substring(1, parte.Length - 2).Replace("''", "'")
                Return Function(f) texto
            End If
            Dim logico As Boolean, numero As Decimal
            If Boolean.TryParse(parte, logico) Then Return Function(f) logico
            If Decimal.TryParse(parte, Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, numero) Then Return Function(f) numero
            Dim campo = parte.Trim("["c, "]"c)
            Return Function(f) GridControl.ValorCampo(f, campo)
        End Function
        ''' <summary>Numbers compare as numbers, True/False as such, the rest as text (case counts); a missing value
        ''' equals only a missing value.</summary>
        Private Shared Function Comparar(a As Object, operador As String, b As Object) As Boolean
            Dim orden As Integer
            If a Is Nothing OrElse b Is Nothing Then
                If operador = "<>" Then Return a IsNot b
                Return operador.Contains("=") AndAlso a Is b
            ElseIf TypeOf a Is Boolean OrElse TypeOf b Is Boolean Then
                orden = Convert.ToBoolean(a).CompareTo(Convert.ToBoolean(b))
            ElseIf EsNumero(a) AndAlso EsNumero(b) Then
                orden = Convert.ToDecimal(a).CompareTo(Convert.ToDecimal(b))
            Else
                orden = String.CompareOrdinal(Convert.ToString(a), Convert.ToString(b))
            End If
            Select Case operador
                Case "<>" : Return orden <> 0
                Case "<" : Return orden < 0
                Case "<=" : Return orden <= 0
                Case ">" : Return orden > 0
                Case ">=" : Return orden >= 0
                Case Else : Return orden = 0
            End Select
        End Function
        Private Shared Function EsNumero(valor As Object) As Boolean
            Dim codigo = Type.GetTypeCode(valor.GetType())
            Return codigo >= TypeCode.SByte AndAlso codigo <= TypeCode.Decimal AndAlso Not TypeOf valor Is [Enum]
        End Function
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
