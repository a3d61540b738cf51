' Wraps a DevExpress GridControl and its TableView in a WPF user control with a header bar holding
' a title, subtitle, extra controls and buttons for export, print, column chooser, filter and
' reload. Most public properties write straight through to the grid or view, so they only work
' once InitializeComponent has created those fields. Column definitions live in a
' ListaColumnaGrilla; when that list changes, all grid columns are rebuilt, and the rebuild also
' resets editing and navigation. A word-based search runs in CustomRowFilter from the view's
' SearchString. Grid and view events are raised again under the control's own event names, and
' export goes either through a detached DevExpress grid to XLSX or through EPPlus for workbooks
' with several sheets.
Imports System.Collections.Concurrent
Imports System.Reflection
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging
Imports DevExpress.Data.Filtering
Imports DevExpress.Xpf.Core.ConditionalFormatting
Imports DevExpress.Xpf.Grid
Imports DevExpress.Export
Imports DevExpress.XtraPrinting
Imports DevExpress.Xpf.Bars
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.ComponentModel
Imports BelveRo.Seguridad
Imports OfficeOpenXml

Public Class PeldenixGrilla
#Region "Atributos"
    Private _Titulo As String
    Private _SubTitulo As String
    Private _PlaceHolder As String
    Private _SubTituloColorLetra As Media.Brush
    ''' <summary>
    ''' Column definitions shown by the grid. The constructor subscribes to this instance's
    ''' CambioLista event and also pushes it into ColumnasProperty, so any edit to the list rebuilds
    ''' the grid columns.
    ''' </summary>
    Private _Columnas As New ListaColumnaGrilla
    Private _MostrarFiltroGeneral As Boolean
    Private _MostrarFiltroColumnas As Boolean
    Private _AlineacionPanelBusquedaGrilla As HorizontalAlignment = HorizontalAlignment.Right
    Private _MostrarBotonFiltrarEnColumnas As Boolean
    Private _PermiteAgrupamiento As Boolean
    Private _ModoEditaFila As EditFormShowMode = EditFormShowMode.Inline
    Private _ShowGroupColumns As Boolean
    Private _GroupSummaryDisplayMode As GroupSummaryDisplayMode
    Private _ColumnasFiltro As String
    Private _Filtro As String
    Private _MostrarTotalFilas As Boolean = False
    Private _AgruparPor As String
    Private _ExpandirAutomaticamenteGrupos As Boolean = False
    Private _MostrarResultadoEnBusqueda As Boolean = False
    Private _MostrarPanelFiltroCuandoFiltre As Boolean = False
    Private _MostrarTotalesColumnas As Boolean = False
    Private _GrillaDetail As PeldenixGrilla
    Private _GrillaDetalleCampo As String
    Private _EncabezadoTooltip As String
    Private _AlternarColorFondoFilasColor As Media.Brush = Brushes.Beige
    Private _AlternarColorFondoFilas As Boolean = False
    ''' <summary>
    ''' Only a scratch value: the TieneColumnasOcultas getter overwrites it on every read, so it
    ''' never holds a stale result between reads.
    ''' </summary>
    Private _TieneColumnasOcultas As Boolean = False
    ' Caché thread-safe de propiedades por tipo (se calcula una vez, sin locks)
    Private Shared ReadOnly _cachePropiedades As New ConcurrentDictionary(Of Type, PropertyInfo())
    Private _originalItems As IEnumerable = Nothing                ' items originales
    ''' <summary>
    ''' The search text from which _filtroPalabras was last split. It is compared ordinally in
    ''' Grid_CustomRowFilter, so the split runs once per change of text and not once per row.
    ''' </summary>
    Private _filtroTextoPalabras As String = Nothing               ' último texto con el que se
    Private _filtroPalabras As String() = {}                       ' palabras ya troceadas del filtro
#Region "Utilidades para CustomRowFilter"
    ''' <summary>
    ''' Obtiene (con caché) solo las propiedades leíbles y sin parámetros del tipo.
    ''' </summary>
    Private Shared Function PropiedadesDe(tipo As Type) As PropertyInfo()
        ' Indexers are left out because GetValue(obj) with no index arguments would throw for
        ' them. Under concurrent first use of one type, GetOrAdd may run the factory more than
        ' once, but only one array is stored and every run builds the same list.
        Return _cachePropiedades.GetOrAdd(tipo,
                                          Function(t) t.GetProperties().
                                                        Where(Function(p) p.CanRead AndAlso p.GetIndexParameters().Length = 0).
                                                        ToArray())
    End Function
    ''' <summary>
    ''' Comprueba si el objeto “coincide” con TODAS las palabras recibidas.
    ''' Cada palabra debe aparecer (case-insensitive) en ALGUNA de sus propiedades.
    ''' </summary>
    Private Shared Function CoincideObjeto(obj As Object, palabras As String()) As Boolean
        If obj Is Nothing Then Return False
        ' ----- recopilamos los valores de las propiedades -----
        Dim props = PropiedadesDe(obj.GetType())
        ' A type with no readable properties never matches. If palabras were empty the word loop
        ' would not run and the result would be True, but Grid_CustomRowFilter returns before
        ' calling with no words.
        If props.Length = 0 Then Return False
        ' Guardaremos un texto por cada propiedad (si alguna lanza excepción, la ignoramos)
        Dim textos(props.Length - 1) As String
        ' Each getter is read once per call and before any matching, so a getter that throws only
        ' leaves its slot Nothing and costs that property its chance to match.
        For i = 0 To props.Length - 1
            Try
                Dim valor = props(i).GetValue(obj)       ' cálculo (o acceso) del getter
                textos(i) = valor?.ToString()            ' lo convertimos a string
            Catch
                textos(i) = Nothing                      ' cualquier error → la saltamos
            End Try
        Next
        ' ----- verificamos que TODAS las palabras aparecen -----
        For Each pal In palabras
            Dim encontrada As Boolean = False
            For j = 0 To textos.Length - 1
                ' Properties that returned Nothing, or whose getter threw, are skipped, so they
                ' can never supply a match.
                If textos(j) IsNot Nothing AndAlso
                   textos(j).IndexOf(pal, StringComparison.OrdinalIgnoreCase) >= 0 Then
                    encontrada = True
                    Exit For
                End If
            Next
            If Not encontrada Then Return False            ' una palabra no aparece ⇒ descarta
        Next
        Return True                                        ' todas las palabras encontradas
    End Function
    ''' <summary>
    ''' Filtro personalizado que muestra fila(s) si COINCIDEN con las palabras
    ''' de la cadena de búsqueda.
    ''' </summary>
    Private Sub Grid_CustomRowFilter(sender As Object, e As RowFilterEventArgs)
        ' Any exception lands in the empty Catch with e.Handled still False, so the grid applies
        ' its own filtering to that row.
        Try
            ' Si alguien internamente ya marcó la fila/grupo lo respetamos
            If e.Handled Then Return
            ' SearchString is the same text that the Filtro setter writes and LimpiarBuscador
            ' clears, so both drive this filter.
            Dim texto As String = view.SearchString
            ' 1) Nada que filtrar
            If String.IsNullOrWhiteSpace(texto) Then Return
            ' 2) Re-calculamos palabras solo cuando cambia el texto
            If Not String.Equals(texto, _filtroTextoPalabras, StringComparison.Ordinal) Then
                _filtroTextoPalabras = texto
                _filtroPalabras = texto _
                    .Trim() _
                    .Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
            End If
            Dim palabras = _filtroPalabras
            If palabras.Length = 0 Then Return
            ' 3) Obtenemos la fila REAL: ListSourceRowIndex es su índice en la fuente de datos, no un handle
            Dim fila As Object = grid.GetRowByListIndex(e.ListSourceRowIndex)
            If fila Is Nothing Then Return
            ' Setting Handled keeps the grid's built-in search from hiding a row this code has
            ' chosen to show.
            If CoincideObjeto(fila, palabras) Then
                e.Visible = True                           ' marcamos como visible...
                e.Handled = True                           ' ...y evitamos que el motor interno vuelva a decidir
                Return
            End If
            ' 4) (opcional) ---- buscar también dentro de detalles ----
            If Not String.IsNullOrEmpty(GrillaDetalleCampo) Then
                Dim detalles = fila.GetType() _
           .GetProperty(GrillaDetalleCampo)?.GetValue(fila)
                If TypeOf detalles Is IEnumerable Then
                    For Each itemDet In DirectCast(detalles, IEnumerable)
                        If CoincideObjeto(itemDet, palabras) Then
                            e.Visible = True
                            e.Handled = True
                            Return
                        End If
                    Next
                End If
            End If
            ' 5) Si llega aquí → fila no coincide
            e.Visible = False
            e.Handled = True
        Catch
            ' Excepción silenciosa: preferimos mostrar todo antes que romper la grilla
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Limpia el cuadro de búsqueda de la grilla.
    ''' </summary>
    Public Sub LimpiarBuscador()
        ' With an empty SearchString, Grid_CustomRowFilter returns early for every row, so only
        ' the grid's other filters decide what is visible.
        If view IsNot Nothing Then
            view.SearchString = ""    ' Resetea el texto de búsqueda
        End If
    End Sub


    ''' <summary>
    ''' Set after the Copiar Datos menu item is first added in UserControl_Loaded. Loaded can fire
    ''' again when the control re-enters the visual tree, and this flag keeps the item from being
    ''' added twice.
    ''' </summary>
    Private cargoControl = False
    Private _UsarBusquedaSobreDatos As Boolean = False
    Private _eventoBusquedaAsignado As Boolean = False
    Private _SeleccionaItemConEnter As Boolean = True
    Private _RowsMaxHeight As Double
    Private _MostrarMenuContextual As Boolean = False
#End Region
#Region "Propiedades"
    <Category("PeldenixPropiedades")>
    Public Property MostrarResultadoEnBusqueda As Boolean
        Get
            Return _MostrarResultadoEnBusqueda
        End Get
        Set(value As Boolean)
            ' Besides the result info and the filter toggle, this setter always stretches the
            ' search panel. That overrides any AlineacionPanelBusquedaGrilla assigned earlier, so
            ' assign the alignment after this property if it must hold.
            _MostrarResultadoEnBusqueda = value
            view.ShowSearchPanelResultInfo = _MostrarResultadoEnBusqueda
            view.SearchPanelAllowFilter = _MostrarResultadoEnBusqueda
            view.SearchPanelHorizontalAlignment = HorizontalAlignment.Stretch
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    Public Property MostrarPanelFiltroCuandoFiltre As Boolean
        Get
            Return _MostrarPanelFiltroCuandoFiltre
        End Get
        Set(value As Boolean)
            _MostrarPanelFiltroCuandoFiltre = value
            view.ShowFilterPanelMode = ShowFilterPanelMode.Default
        End Set
    End Property
    Public ReadOnly Property TieneColumnasOcultas As Boolean
        Get
            ' Scans every grid column on each read and stops at the first hidden one, so the
            ' answer always reflects the current columns.
            _TieneColumnasOcultas = False
            For Each col As BaseColumn In grid.Columns
                If Not col.Visible Then
                    _TieneColumnasOcultas = True
                    Exit For
                End If
            Next
            Return _TieneColumnasOcultas
        End Get
    End Property
    <Category("PeldenixPropiedades")>
    Public Property Titulo As String
        Get
            Return _Titulo
        End Get
        Set(value As String)
            ' A blank or whitespace title collapses the label so it takes no space. While lbTitulo
            ' is Nothing, only the value is stored.
            _Titulo = value
            If Not IsNothing(lbTitulo) Then
                If Not String.IsNullOrWhiteSpace(_Titulo) Then
                    lbTitulo.Text = _Titulo
                    lbTitulo.Visibility = Visibility.Visible
                Else
                    lbTitulo.Text = Nothing
                    lbTitulo.Visibility = Visibility.Collapsed
                End If
            End If
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    Public Property AlternarColorFondoFila_Color As Media.Brush
        Get
            Return _AlternarColorFondoFilasColor
        End Get
        Set(value As Media.Brush)
            _AlternarColorFondoFilasColor = value
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    Public Property AlternarColorFondoFila As Boolean
        Get
            Return _AlternarColorFondoFilas
        End Get
        Set(value As Boolean)
            ' Row striping also needs Parametros.ParametrosInventario.AlternarColorFondoFila;
            ' alternar_Color applies the brush only when both flags are True.
            _AlternarColorFondoFilas = value
            alternar_Color()
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    Public Property SubTitulo As String
        Get
            Return _SubTitulo
        End Get
        Set(value As String)
            _SubTitulo = value
            ' Follows the same rules as Titulo: a blank value collapses the label, and a value set
            ' while lbSubTitulo is Nothing is only stored.
            If Not IsNothing(lbSubTitulo) Then
                If Not String.IsNullOrWhiteSpace(_SubTitulo) Then
                    lbSubTitulo.Text = _SubTitulo
                    lbSubTitulo.Visibility = Visibility.Visible
                Else
                    lbSubTitulo.Text = Nothing
                    lbSubTitulo.Visibility = Visibility.Collapsed
                End If
            End If
        End Set
    End Property
    ''' <summary>Controls shown in the header bar, before the grid's own buttons (e.g. an "Agregar" button).</summary>
    <Category("PeldenixPropiedades")>
    Public Property ControlesAdicionales As Object
        Get
            Return pnlControlesAdicionales.Content
        End Get
        Set(value As Object)
            pnlControlesAdicionales.Content = value
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    Public Property SubTituloColorLetra As Media.Brush
        Get
            Return _SubTituloColorLetra
        End Get
        Set(value As Media.Brush)
            ' Assigning Nothing is ignored, so the label keeps its current brush.
            If Not IsNothing(value) Then
                _SubTituloColorLetra = value
                lbSubTitulo.Foreground = _SubTituloColorLetra
            End If
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    Public Property EncabezadoTooltip As String
        Get
            Return _EncabezadoTooltip
        End Get
        Set(value As String)
            _EncabezadoTooltip = value
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    Public Property MostrarBorde As Boolean
        Get
            ' Reads only the top thickness, so any positive border counts as True, even one set
            ' from XAML with other values.
            Return IIf(borderCard.BorderThickness.Top > 0, True, False)
        End Get
        Set(value As Boolean)
            If value Then
                borderCard.BorderThickness = New Thickness(1)
            Else
                borderCard.BorderThickness = New Thickness(0)
            End If
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    Public Property MostrarMenuContextual As Boolean
        Get
            Return _MostrarMenuContextual
        End Get
        Set(value As Boolean)
            _MostrarMenuContextual = value
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    Public Property PermiteArrastrarFilas As Boolean
        Get
            Return view.AllowDragDrop
        End Get
        Set(value As Boolean)
            view.AllowDragDrop = value
        End Set
    End Property

    <Category("PeldenixPropiedades")>
    Public Property AccionesMenu As BarManagerActionCollection
        Get
            Return view.RowCellMenuCustomizations
        End Get
        Set(value As BarManagerActionCollection)
            ' Replaces the row and cell menu items with a copy of the given collection.
            ' UserControl_Loaded appends Copiar Datos on the first load, after XAML-assigned
            ' values, so that item ends up after this list.
            view.RowCellMenuCustomizations.Clear()
            For Each actionBar In value
                view.RowCellMenuCustomizations.Add(actionBar)
            Next
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    Public Property FormatoCondiciones As FormatConditionCollection
        Get
            Return view.FormatConditions
        End Get
        Set(value As FormatConditionCollection)
            ' Clears the view's conditions and copies the given ones in, so this assignment
            ' replaces rather than adds. CustomRowAppearance reads this collection's count.
            view.FormatConditions.Clear()
            For Each formatcondition As FormatConditionBase In value
                view.FormatConditions.Add(formatcondition)
            Next
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    Public Property AgregarSumasGrupoTotal As GridSummaryItemCollection
        Get
            Return grid.GroupSummary
        End Get
        Set(value As GridSummaryItemCollection)
            ' Appends without clearing, so assigning the same collection twice duplicates its
            ' group summaries.
            For Each summaryitem In value
                grid.GroupSummary.Add(summaryitem)
            Next
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    Public Property AgregarTotalesAColumna As GridSummaryItemCollection
        Get
            Return grid.TotalSummary
        End Get
        Set(value As GridSummaryItemCollection)
            ' Appends without clearing, the same as AgregarSumasGrupoTotal, so repeated assignment
            ' duplicates the totals.
            For Each summaryitem In value
                grid.TotalSummary.Add(summaryitem)
            Next
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    Public Property MostrarBotonExportar As Boolean
        Get
            ' True only for Visible. A button that is Hidden or Collapsed reads as False, and this
            ' holds for the button properties below as well.
            Return IIf(btnExportar.Visibility = Visibility.Visible, True, False)
        End Get
        Set(value As Boolean)
            If value Then
                btnExportar.Visibility = Visibility.Visible
            Else
                btnExportar.Visibility = Visibility.Collapsed
            End If
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    Public Property MostrarBotonColumnas As Boolean
        Get
            Return IIf(btnMostrarCols.Visibility = Visibility.Visible, True, False)
        End Get
        Set(value As Boolean)
            If value Then
                btnMostrarCols.Visibility = Visibility.Visible
            Else
                btnMostrarCols.Visibility = Visibility.Collapsed
            End If
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    Public Property MostrarBotonImprimir As Boolean
        Get
            Return IIf(btnImprimir.Visibility = Visibility.Visible, True, False)
        End Get
        Set(value As Boolean)
            If value Then
                btnImprimir.Visibility = Visibility.Visible
            Else
                btnImprimir.Visibility = Visibility.Collapsed
            End If
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    Public Property MostrarBotonRecargarDatos As Boolean
        Get
            Return IIf(btnRecargar.Visibility = Visibility.Visible, True, False)
        End Get
        Set(value As Boolean)
            If value Then
                btnRecargar.Visibility = Visibility.Visible
            Else
                btnRecargar.Visibility = Visibility.Collapsed
            End If
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    Public Property MostrarBotonFiltrar As Boolean
        Get
            Return IIf(btnFiltrar.Visibility = Visibility.Visible, True, False)
        End Get
        Set(value As Boolean)
            If value Then
                btnFiltrar.Visibility = Visibility.Visible
            Else
                btnFiltrar.Visibility = Visibility.Collapsed
            End If
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    Public Property MostrarFiltroGeneral As Boolean
        Get
            Return _MostrarFiltroGeneral
        End Get
        Set(value As Boolean)
            _MostrarFiltroGeneral = value
            ' While view is Nothing, only the flag is stored; UserControl_Loaded applies the
            ' stored flag to the search panel mode again.
            If Not IsNothing(view) Then
                If _MostrarFiltroGeneral Then
                    view.ShowSearchPanelMode = ShowSearchPanelMode.Always
                Else
                    view.ShowSearchPanelMode = ShowSearchPanelMode.Never
                End If
            End If
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    Public Property PlaceHolder As String
        Get
            Return _PlaceHolder
        End Get
        Set(value As String)
            _PlaceHolder = value
            If Not IsNothing(view) Then
                view.SearchPanelNullText = _PlaceHolder
            End If
        End Set
    End Property
    '   Por defecto False, solo filtrar por campos en el motor de busqueda
    <Category("PeldenixPropiedades")>
    Public Property MostrarFiltroColumnas As Boolean
        Get
            Return _MostrarFiltroColumnas
        End Get
        Set(value As Boolean)
            _MostrarFiltroColumnas = value
            view.ShowAutoFilterRow = _MostrarFiltroColumnas            'view.ShowAutoFilterRow As estable si se muestran las filas de filtro para cada columna
            view.ShowCriteriaInAutoFilterRow = _MostrarFiltroColumnas  'view.ShowCriteriaInAutoFilterRow indica si quiere mostrar el criterio de filtros o permitir seleccionar datos para el filtrado
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    Public Property AlineacionPanelBusquedaGrilla As HorizontalAlignment
        Get
            Return _AlineacionPanelBusquedaGrilla
        End Get
        Set(value As HorizontalAlignment)
            _AlineacionPanelBusquedaGrilla = value
            ' MostrarResultadoEnBusqueda forces Stretch, so whichever of the two setters runs last
            ' decides the alignment.
            view.SearchPanelHorizontalAlignment = _AlineacionPanelBusquedaGrilla
        End Set
    End Property
    ''' <summary>Datos as a bindable property (the grid's ItemsSource).</summary>
    Public Shared ReadOnly DatosProperty As DependencyProperty =
        DependencyProperty.Register("Datos", GetType(Object), GetType(PeldenixGrilla), New PropertyMetadata(Nothing, AddressOf Datos_Cambiado))

    ''' <summary>
    ''' Forwards a bound or styled value to the CLR setter, so binding Datos has the same effect as
    ''' assigning it. The getter reads grid.ItemsSource, not this dependency property.
    ''' </summary>
    Private Shared Sub Datos_Cambiado(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
        DirectCast(d, PeldenixGrilla).Datos = e.NewValue
    End Sub

    <Category("PeldenixPropiedades")>
    Public Property Datos As Object
        Get
            Return grid.ItemsSource
        End Get
        Set(value As Object)
            ' After the source changes, the column chooser button is shown if any column is
            ' hidden. This code only ever shows the button and never collapses it again.
            If Not IsNothing(grid) Then
                grid.ItemsSource = value
                If TieneColumnasOcultas Then
                    btnMostrarCols.Visibility = Visibility.Visible
                End If
            End If
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    Public ReadOnly Property DatosVisibles As Object
        Get
            ' VisibleItems reflects the grid's current filtering, unlike Datos, which returns the
            ' whole source.
            Return grid.VisibleItems
        End Get
    End Property
    ''' <summary>Columnas as a bindable property (a Binding or a Style Setter gives the grid its list).</summary>
    Public Shared ReadOnly ColumnasProperty As DependencyProperty =
        DependencyProperty.Register("Columnas", GetType(ListaColumnaGrilla), GetType(PeldenixGrilla), New PropertyMetadata(Nothing, AddressOf Columnas_Cambiado))

    Private Shared Sub Columnas_Cambiado(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
        Dim grilla = DirectCast(d, PeldenixGrilla)
        ' The IsNot test skips the constructor's SetCurrentValue, which passes the same _Columnas
        ' instance, so the columns are not rebuilt twice. Nothing values are ignored too.
        If e.NewValue IsNot Nothing AndAlso e.NewValue IsNot grilla._Columnas Then grilla.Columnas = e.NewValue
    End Sub

    <Category("PeldenixPropiedades")>
    Public Property Columnas As ListaColumnaGrilla
        Get
            Return _Columnas
        End Get
        Set(value As ListaColumnaGrilla)
            ' Rebuilds the grid at once by calling the CambioLista handler directly with the new
            ' list.
            _Columnas = value
            CambioListaColumnas(_Columnas, Nothing)
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    Public Property PermiteMoverColumnas As Boolean
        Get
            Return view.AllowColumnMoving
        End Get
        Set(value As Boolean)
            view.AllowColumnMoving = value
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    Public Property ShowGroupColumns As Boolean
        Get
            Return view.ShowGroupedColumns
        End Get
        Set(value As Boolean)
            view.ShowGroupedColumns = value
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    Public Property GroupSummaryDisplayMode As GroupSummaryDisplayMode
        Get
            Return view.GroupSummaryDisplayMode
        End Get
        Set(value As GroupSummaryDisplayMode)
            view.GroupSummaryDisplayMode = value
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    Public Property ModoEditaFila As EditFormShowMode
        Get
            Return view.EditFormShowMode
        End Get
        Set(value As EditFormShowMode)
            view.EditFormShowMode = value
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    Public Property ModoPegarFila As PasteMode
        Get
            Return view.PasteMode
        End Get
        Set(value As PasteMode)
            view.PasteMode = value
        End Set
    End Property
    <CategoryAttribute("PeldenixPropiedades")>
    Public ReadOnly Property Getgridview As TableView
        Get
            Return view
        End Get
    End Property
    <Category("PeldenixPropiedades")>
    Public Property HabilitarGeneracionColumnas As Boolean
        Get
            Return grid.EnableSmartColumnsGeneration
        End Get
        Set(value As Boolean)
            grid.EnableSmartColumnsGeneration = value
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    <TypeConverter(GetType(ConvertidorGenerarColumnas))>
    Public Property AutoGenerarColumnas As AutoGenerateColumnsMode
        Get
            Return grid.AutoGenerateColumns
        End Get
        Set(value As AutoGenerateColumnsMode)
            grid.AutoGenerateColumns = value
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    Public Property PermiteResizarColumnas As Boolean
        Get
            Return view.AllowResizing
        End Get
        Set(value As Boolean)
            view.AllowResizing = value
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    Public Property PermiteReordenarColumnas As Boolean
        Get
            Return view.AllowColumnMoving
        End Get
        Set(value As Boolean)
            view.AllowColumnMoving = value
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    Public Property PermiteEditarFilas As Boolean
        Get
            Return view.AllowEditing
        End Get
        Set(value As Boolean)
            view.AllowEditing = value
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    <TypeConverter(GetType(ConvertidorPosicionFilaNueva))>
    Public Property PermiteAgregarFilas As NewItemRowPosition
        Get
            Return view.NewItemRowPosition
        End Get
        Set(value As NewItemRowPosition)
            view.NewItemRowPosition = value
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    Public Property PermiteBorrarFilas As Boolean
        Get
            Return view.AllowDrop
        End Get
        Set(value As Boolean)
            view.AllowDrop = value
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    Public Property PermiteAgrupamiento As Boolean
        Get
            Return _PermiteAgrupamiento
        End Get
        Set(value As Boolean)
            ' One flag drives three view settings: grouping itself, the group panel, and the group
            ' panel's menu.
            _PermiteAgrupamiento = value
            view.AllowGrouping = _PermiteAgrupamiento
            view.ShowGroupPanel = _PermiteAgrupamiento
            view.IsGroupPanelMenuEnabled = _PermiteAgrupamiento
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    Public Property AutoAncho As Boolean
        Get
            Return view.AutoWidth
        End Get
        Set(value As Boolean)
            view.AutoWidth = value
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    Public Property ColumnasFiltro As String
        Get
            Return _ColumnasFiltro
        End Get
        Set(value As String)
            _ColumnasFiltro = value
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    Public Property Filtro As String
        Get
            Return _Filtro
        End Get
        Set(value As String)
            ' Prepares the view so that SearchString feeds Grid_CustomRowFilter. The built-in
            ' search is restricted to visible String-typed columns.
            _Filtro = value
            view.SearchPanelHighlightResults = True
            view.SearchPanelFindFilter = FilterCondition.Contains
            view.SearchPanelParseMode = DevExpress.Xpf.Editors.SearchPanelParseMode.And
            Dim list As New List(Of String)()
            For Each c As GridColumn In view.VisibleColumns
                If c.FieldType Is GetType(String) Then
                    list.Add(c.FieldName)
                End If
            Next
            ' Example: visible columns Nombre (String), Precio (Decimal) and Codigo (String) give
            ' "Nombre;Codigo".
            view.SearchColumns = String.Join(";", list)
            view.IncrementalSearchMode = IncrementalSearchMode.Contains
            ' The search panel is hidden, so this text is applied only through code and the user
            ' cannot see or edit it.
            view.ShowSearchPanelMode = ShowSearchPanelMode.Never
            view.SearchString = _Filtro
            ' Clears any FilterString so that only the search text narrows the rows.
            grid.FilterString = ""
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    Public Property AgruparPor As String
        Get
            Return _AgruparPor
        End Get
        Set(value As String)
            _AgruparPor = value
            ' Clears any existing grouping first, so this property groups by a single field at
            ' most; a blank value just removes grouping.
            grid.ClearGrouping()
            If Not String.IsNullOrWhiteSpace(_AgruparPor) Then
                grid.GroupBy(_AgruparPor, False)
            End If
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    Public Property ExpandirAutomaticamenteGrupos As Boolean
        Get
            Return _ExpandirAutomaticamenteGrupos
        End Get
        Set(value As Boolean)
            _ExpandirAutomaticamenteGrupos = value
            grid.AutoExpandAllGroups = _ExpandirAutomaticamenteGrupos
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    Public Property MostrarTotalesColumnas As Boolean
        Get
            Return _MostrarTotalesColumnas
        End Get
        Set(value As Boolean)
            _MostrarTotalesColumnas = value
            view.ShowTotalSummary = _MostrarTotalesColumnas
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    Public Property PermitirOrdenarColumnas As Boolean
        Get
            Return view.AllowSorting
        End Get
        Set(value As Boolean)
            view.AllowSorting = value
            ' Every assignment also turns off the column header menu, whichever value is given.
            view.IsColumnMenuEnabled = False
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    Public Property MostrarTotalFilas As Boolean
        Get
            Return _MostrarTotalFilas
        End Get
        Set(value As Boolean)
            _MostrarTotalFilas = value
            If _MostrarTotalFilas Then
                pnlTotalFilas.Visibility = Visibility.Visible
            Else
                pnlTotalFilas.Visibility = Visibility.Collapsed
            End If
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    Public Property ModoMasterDetail As Boolean
        Get
            Return view.AllowMasterDetail
        End Get
        Set(value As Boolean)
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    Public Property MasterDetail As DetailDescriptorBase
        Get
            Return grid.DetailDescriptor
        End Get
        Set(value As DetailDescriptorBase)
            grid.DetailDescriptor = value
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    Public Property GrillaDetalleCampo As String
        Get
            Return _GrillaDetalleCampo
        End Get
        Set(value As String)
            _GrillaDetalleCampo = value
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    Public Property GrillaDetalle As PeldenixGrilla
        Get
            Return _GrillaDetail
        End Get
        Set(value As PeldenixGrilla)
            _GrillaDetail = value
            ' GetDetailGrid reads _GrillaDetalleCampo at this moment as the detail items path, so
            ' GrillaDetalleCampo must be assigned before GrillaDetalle.
            MasterDetail = GetDetailGrid(_GrillaDetail)
        End Set
    End Property
    ''' <summary>
    ''' Activa el uso de búsqueda avanzada sobre todos los datos (no solo coincidencias visibles).
    ''' </summary>
    <Category("PeldenixPropiedades")>
    Public Property UsarBusquedaSobreDatos As Boolean
        Get
            Return _UsarBusquedaSobreDatos
        End Get
        Set(value As Boolean)
            _UsarBusquedaSobreDatos = value
            If _UsarBusquedaSobreDatos Then
                If Not _eventoBusquedaAsignado Then
                    _eventoBusquedaAsignado = True
                End If
            Else
                If _eventoBusquedaAsignado Then
                    _eventoBusquedaAsignado = False
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Determina si se dispara el evento SeleccionaItem al presionar Enter sobre una fila.
    ''' </summary>
    <Category("PeldenixPropiedades")>
    Public Property SeleccionaItemConEnter As Boolean
        Get
            Return _SeleccionaItemConEnter
        End Get
        Set(value As Boolean)
            _SeleccionaItemConEnter = value
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    Public Property RowsMaxHeight As Double
        Get
            Return _RowsMaxHeight
        End Get
        Set(value As Double)
            _RowsMaxHeight = value
            ' Swaps the first setter of the existing RowStyle for a Height setter. This needs a
            ' RowStyle that already has at least one setter; zero or negative values are only
            ' stored.
            If _RowsMaxHeight > 0 AndAlso view.RowStyle.Setters.Count > 0 Then
                view.RowStyle.Setters.Remove(view.RowStyle.Setters(0))
                view.RowStyle.Setters.Add(New Setter(FrameworkElement.HeightProperty, _RowsMaxHeight))
            End If
        End Set
    End Property
    <Category("PeldenixPropiedades")>
    Public Property MostrarBotonFiltrarEnColumnas As Boolean
        Get
            Return _MostrarBotonFiltrarEnColumnas
        End Get
        Set(value As Boolean)
            _MostrarBotonFiltrarEnColumnas = value
            view.AllowColumnFiltering = _MostrarBotonFiltrarEnColumnas
        End Set
    End Property
    Public Sub ColorcaColorEncabezado(fondoColor As Media.Brush, textoColor As Media.Brush)
        Try
            ' Gives each current column a new header Style that replaces any earlier HeaderStyle.
            ' A Nothing brush only leaves that property unset. ActualizarGrid clears and recreates
            ' the columns, so call this again after Columnas changes. Errors are swallowed.
            For Each columna As GridColumn In grid.Columns
                Dim style As New Style(GetType(BaseGridHeader))
                If Not IsNothing(fondoColor) Then
                    style.Setters.Add(New Setter(Control.BackgroundProperty, fondoColor))
                End If
                If Not IsNothing(textoColor) Then
                    style.Setters.Add(New Setter(Control.ForegroundProperty, textoColor))
                End If
                columna.HeaderStyle = style
            Next
        Catch ex As Exception
        End Try
    End Sub
#End Region
#Region "Eventos"
#Region "Eventos TotalGrid"
    ''' <summary>
    ''' EnfocaItem is raised on a non-null selection change. SeleccionaItem is raised on a row
    ''' double click, on Enter when SeleccionaItemConEnter is True, and on a double click in a
    ''' detail grid.
    ''' </summary>
    Public Event EnfocaItem(sender As Object, e As EventArgs)
    Public Event SeleccionaItem(sender As Object, e As EventArgs)
    ''' <summary>
    ''' Captura el click derecho del usuario
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Public Event ClickDerecho(sender As Object, e As MouseButtonEventArgs)
#End Region
#Region "Eventos GridControl"
    Public Event DisplayText(sender As Object, e As CustomColumnDisplayTextEventArgs)
    Public Event DisplayGroupText(sender As Object, e As CustomGroupDisplayTextEventArgs)
    Public Event DobleClick(sender As Object, e As RowDoubleClickEventArgs)
    Public Event EditarValorCelda(sender As Object, e As CellValueChangedEventArgs)
    Public Event EditaValorFila(sender As Object, e As RowEventArgs)
    Public Event CambioFilasEnGrid(sender As Object, e As ItemsSourceChangedEventArgs)
    Public Event AgregarFila(sender As Object, e As AddingNewEventArgs)
    Public Event PresionaTecla(sender As Object, e As KeyEventArgs)
    Public Event PresionaTeclaAbajo(sender As Object, e As KeyEventArgs)
    Public Event EnfocaColumna(sender As Object, e As FocusedColumnChangedEventArgs)
    ''' <summary>
    ''' Se dispara cuando se aplica un filtro
    ''' </summary>
    Public Event CambioFiltro(sender As Object, e As RoutedEventArgs)
    Public Event IniciarNuevaFila(sender As Object, e As InitNewRowEventArgs)
    ''' <summary>
    ''' Se dispara cuando se presiona el boton de agregar fila
    '''  Solo cuando  ´PermiteAgregarFilas´ es verdadero
    '''   o cuando ModoEditadFila es diferente d 3
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Public Event MuestraEditForm(sender As Object, e As EditFormShowingEventArgs)
    Public Event ExpandeMasterDetail(sender As Object, e As RowEventArgs)
    Public Event EnfocaFila(sender As Object, e As FocusedRowChangedEventArgs)

    ''' <summary>
    ''' Se dispara cuando se suelta la fila arrastrada 
    '''    es necesario  .PermiteArrastrarFilas=True
    ''' </summary>
    ''' <param name="sender">Datos de arrastre </param>
    ''' <param name="e">Datos e la fila sobre la que se ha soltado</param>
    Public Event TerminaDeArrastrarFila(sender As Object, e As DevExpress.Xpf.Core.DropRecordEventArgs)
    ''' <summary>
    ''' Cuando la fila arrastrada pasa por encima de las filas del grid 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Public Event ArrastroAfueraGrid(sender As Object, e As DevExpress.Xpf.Core.DragRecordOverEventArgs)
    ''' <summary>
    ''' Se dispara cuando se arrastra y se suelta la fila, pero previamente no fuera del grid 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Public Event CambioDatosGrid(sender As Object, e As EventArgs)
    Public Event PresionaBotonExportar(sender As Object, e As System.ComponentModel.CancelEventArgs)
    Public Event PresionaBotonImprimir(sender As Object, e As System.ComponentModel.CancelEventArgs)
    Public Event PresionaBotonFiltrar(sender As Object, e As System.ComponentModel.CancelEventArgs)
    Public Event PresionaBotonRecargarDatos(sender As Object, e As System.Windows.RoutedEventArgs)
    Public Event CustomColumnSort(sender As Object, e As DevExpress.Xpf.Grid.CustomColumnSortEventArgs)
    '''  <summary>
    '''  El evento ,MostrarEditor se produce antes del evento de editación de la celda y así poder controlar como se deban reaccionar ante 
    '''  un mismo evento dependiendo de cada editor
    '''  </summary>
    Public Event MostrarEditor(sender As Object, e As ShowingEditorEventArgs)
#End Region
#End Region
#Region "Metodos"
#Region "Constructor"
    ''' <summary>
    ''' Inicializa la grilla con valores predeterminados
    ''' </summary>
    Public Sub New()
        ' Esta llamada es exigida por el diseñador.
        InitializeComponent()
        ' Both labels start collapsed until a non-blank Titulo or SubTitulo makes them visible.
        ' Then CambioLista is subscribed so column edits rebuild the grid, and the list is stored
        ' as the current value of ColumnasProperty without replacing any binding.
        If Not IsNothing(lbTitulo) Then
            lbTitulo.Visibility = Visibility.Collapsed
        End If
        If Not IsNothing(lbSubTitulo) Then
            lbSubTitulo.Visibility = Visibility.Collapsed
        End If
        '   Se establece que la grilla debe actualizarse cada vez que se actualiza el objeto Columnas
        AddHandler _Columnas.CambioLista, AddressOf CambioListaColumnas
        ' The XAML's column elements are added to this same list.
        SetCurrentValue(ColumnasProperty, _Columnas)
    End Sub
    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' The search panel mode is applied again from the stored flag, since MostrarFiltroGeneral
        ' may have been set while view was still Nothing.
        If _MostrarFiltroGeneral Then
            view.ShowSearchPanelMode = ShowSearchPanelMode.Always
        Else
            view.ShowSearchPanelMode = ShowSearchPanelMode.Never
        End If
        ' The word-based filter is attached on load, and from then on it runs for every row
        ' whenever SearchString is non-blank.
        AddHandler grid.CustomRowFilter, AddressOf Grid_CustomRowFilter
        view.SearchPanelHighlightResults = True               'view.SearchPanelHighlightResults aparte de mostrar el resultado, marca en AMARILLO, el texto buscado en la Grilla que coincide con la
        view.ClipboardCopyOptions = ClipboardCopyOptions.All
        view.ClipboardMode = ClipboardMode.Formatted
        ' The menu item goes into AccionesMenu, which is the view's row and cell menu collection,
        ' only on the first load.
        If Not cargoControl Then
            Dim menuCopiar As New DevExpress.Xpf.Bars.BarButtonItem()
            menuCopiar.Content = "Copiar Datos"
            ' Relative pack URI to an image resource inside the AlbeNor assembly.
            menuCopiar.Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Copiar_32x32.png", UriKind.Relative))
            AddHandler menuCopiar.ItemClick, AddressOf MenuCopiar_ItemClick
            AccionesMenu.Add(menuCopiar)
            cargoControl = True
        End If
    End Sub
    Private Sub MenuCopiar_ItemClick(sender As Object, e As DevExpress.Xpf.Bars.ItemClickEventArgs)
        ' Copies with the options set on load: all copy options, in formatted form.
        view.CopySelectedCellsToClipboard()
    End Sub
#End Region
#Region "Metodos de la grilla"
    ''' <summary>
    ''' Exports the given data through a temporary grid that has only the columns marked
    ''' VisibleExcel, headed by each Titulo and bound by each Dato. The opened file lets the user
    ''' check the result. The on-screen grid is not touched.
    ''' </summary>
    Public Sub ExportarPlantillaExcel(ListaColumnas As ListaColumnaGrilla, listaDatos As Object, Optional NombreArchivo As String = "", Optional opciones As DevExpress.XtraPrinting.XlsxExportOptions = Nothing)
        'Exporta los datos de la grilla a un archivo Excel
        Try
            'Obtiene las columnas visibles
            Dim columnasVisibles As New List(Of GridColumn)
            For Each col As ColumnaGrilla In ListaColumnas
                If col.VisibleExcel = True Then
                    Dim columnaDatos As New GridColumn
                    columnaDatos.FieldName = col.Dato
                    columnaDatos.Header = col.Titulo
                    columnaDatos.Visible = True ' Aseguramos que siempre sean visibles
                    columnasVisibles.Add(columnaDatos)
                End If
            Next

            ' With no exportable columns, a warning is shown and no dialog opens.
            If columnasVisibles.Count = 0 Then
                PeldenixMensaje.Mostrar("No hay columnas para exportar en la plantilla.", "Exportar Plantilla", MessageBoxButton.OK, MessageBoxImage.Warning)
                Exit Sub
            End If

            'Crea y configura el explorador para guardar el archivo
            Dim dialog As New System.Windows.Forms.SaveFileDialog() With {
    .Filter = "Excel (*.xlsx)|*.xlsx",
    .Title = "Ruta para exportar plantilla",
    .FileName = If(String.IsNullOrEmpty(NombreArchivo), "PlantillaExportacion.xlsx", NombreArchivo)
}

            Dim result As System.Windows.Forms.DialogResult = dialog.ShowDialog()

            ' A cancelled dialog returns a result other than OK, so no file is written even when a
            ' file name is filled in.
            If Not dialog.FileName = "" Then
                If result = System.Windows.Forms.DialogResult.OK Then
                    Dim exportFilePath As String = dialog.FileName

                    'Procede con la exportación
                    Dim nuevagrid As New DevExpress.Xpf.Grid.GridControl
                    ' This local named view hides the class's view field inside this block, so the
                    ' lines that follow configure only the temporary export grid.
                    Dim view As New TableView
                    nuevagrid.View = view

                    'Añade las columnas al nuevo grid
                    For Each columna In columnasVisibles
                        nuevagrid.Columns.Add(columna)
                    Next

                    nuevagrid.ItemsSource = listaDatos

                    ' A data-aware export writes cell values rather than display text, and
                    ' conditional formatting is left out.
                    Dim options = New DevExpress.XtraPrinting.XlsxExportOptionsEx() With {
                .TextExportMode = TextExportMode.Value,
                .ExportType = DevExpress.Export.ExportType.DataAware,
                .AllowConditionalFormatting = DevExpress.Utils.DefaultBoolean.False,
                .ApplyFormattingToEntireColumn = DevExpress.Utils.DefaultBoolean.True
            }

                    nuevagrid.View.ExportToXlsx(exportFilePath, options)

                    ' Opens the file that was written through the shell's association for .xlsx.
                    If System.IO.File.Exists(exportFilePath) Then
                        System.Diagnostics.Process.Start(exportFilePath)
                    End If
                End If
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar("Error al exportar plantilla: " & ex.Message, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Exporta multiples fuentes de datos a un archivo Excel con hojas separadas
    ''' </summary>
    ''' <param name="nombreArchivo">Nombre base del archivo Excel</param>
    ''' <param name="hojas">Diccionario con nombre de hoja y datos</param>
    ''' <param name="columnas">Diccionario con nombre de hoja y definición de columnas</param>
    Public Shared Sub ExportarExcelMultipleHojas(nombreArchivo As String, hojas As Dictionary(Of String, Object), columnas As Dictionary(Of String, ListaColumnaGrilla))
        ' Asks for a destination, removes any existing file there, then builds the whole workbook
        ' with EPPlus and opens it. Any failure, including an unsupported sheet data type, ends in
        ' the error message below.
        Try
            'Implementación de exportación
            Dim saveFileDialog As New Microsoft.Win32.SaveFileDialog()
            saveFileDialog.Filter = "Archivos Excel (*.xlsx)|*.xlsx"
            saveFileDialog.Title = "Exportar Múltiples Hojas"
            saveFileDialog.FileName = If(String.IsNullOrEmpty(nombreArchivo), "Exportacion.xlsx", nombreArchivo)

            ' ShowDialog returns a nullable Boolean, and only True, meaning the user confirmed,
            ' continues.
            If saveFileDialog.ShowDialog() = True Then
                Dim rutaArchivo As String = saveFileDialog.FileName
                If System.IO.File.Exists(rutaArchivo) Then
                    System.IO.File.Delete(rutaArchivo)
                End If
                ExportarConEPPlus(rutaArchivo, hojas, columnas)
            End If
        Catch ex As Exception
            MessageBox.Show($"Error al exportar: {ex.Message}", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    'Implementación con EPPlus
    Private Shared Sub ExportarConEPPlus(archivoDestino As String, hojas As Dictionary(Of String, Object), columnas As Dictionary(Of String, ListaColumnaGrilla))
        ' Crear nuevo paquete Excel
        Using package = New ExcelPackage()
            'Procesar cada hoja
            For Each kvp In hojas
                ' The key is kept apart from the possibly truncated sheet name, so the column
                ' lookup below still uses the full key.
                Dim nombreHoja = kvp.Key
                Dim datosHoja = kvp.Value

                ' Truncar nombre si excede límite
                If nombreHoja.Length > 31 Then
                    nombreHoja = nombreHoja.Substring(0, 31)
                End If

                ' Crear hoja de trabajo
                Dim worksheet = package.Workbook.Worksheets.Add(nombreHoja)

                'Obtener las columnas para esta hoja
                Dim listaColumnas As ListaColumnaGrilla = Nothing
                ' A sheet with no entry in columnas exports all of its data columns, in their
                ' original order and with their original names.
                If columnas.ContainsKey(kvp.Key) Then
                    listaColumnas = columnas(kvp.Key)
                End If

                ' Exportar datos según su tipo
                If TypeOf datosHoja Is DataTable Then
                    ExportarDataTable(worksheet, DirectCast(datosHoja, DataTable), listaColumnas)
                ElseIf TypeOf datosHoja Is IEnumerable Then
                    ExportarLista(worksheet, DirectCast(datosHoja, IEnumerable), listaColumnas)
                Else
                    ' This exception reaches the catch in ExportarExcelMultipleHojas before SaveAs
                    ' runs, so nothing is saved, while any earlier file at that path has already
                    ' been deleted.
                    Throw New Exception($"Tipo de datos no soportado para la hoja '{nombreHoja}': {datosHoja.GetType().Name}")
                End If

                ' Ajustar columnas automáticamente
                worksheet.Cells.AutoFitColumns()
            Next
            'Guardar archivo
            package.SaveAs(New System.IO.FileInfo(archivoDestino))
        End Using
        'Abrir archivo generado
        AbrirArchivoExcel(archivoDestino)
    End Sub
    'Función para abrir el archivo Excel generado en la aplicación predeterminada
    Private Shared Sub AbrirArchivoExcel(archivoDestino As String)
        ' UseShellExecute makes the operating system open the file in the application associated
        ' with it, not run it as a program.
        Try
            If System.IO.File.Exists(archivoDestino) Then
                Dim proceso As New System.Diagnostics.Process()
                proceso.StartInfo.FileName = archivoDestino
                proceso.StartInfo.UseShellExecute = True
                proceso.Start()
            Else
                MessageBox.Show("No se pudo encontrar el archivo exportado.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            End If
        Catch ex As Exception
            MessageBox.Show($"Error al abrir el archivo: {ex.Message}", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    ''' <summary>
    ''' With column definitions, a new table holding only the defined columns that exist in dt, in
    ''' definition order, is loaded at A1, and row 1 is then rewritten with titles. Without
    ''' definitions, dt is loaded as it is. In both cases the header row is styled and known total
    ''' columns are tinted.
    ''' </summary>
    Private Shared Sub ExportarDataTable(worksheet As ExcelWorksheet, dt As DataTable, listaColumnas As ListaColumnaGrilla)
        ' Determinar qué columnas incluir y en qué orden
        If listaColumnas IsNot Nothing AndAlso listaColumnas.Count > 0 Then
            ' Crear un nuevo DataTable con las columnas ordenadas según listaColumnas
            Dim dtOrdenado As New DataTable

            ' Añadir columnas en el orden especificado 
            For Each colDef As ColumnaGrilla In listaColumnas
                ' Definitions whose Dato is not a column of dt are skipped, both here and in the
                ' row copy below.
                If dt.Columns.Contains(colDef.Dato) Then
                    dtOrdenado.Columns.Add(colDef.Dato, dt.Columns(colDef.Dato).DataType)
                End If
            Next
            For Each row As DataRow In dt.Rows
                Dim newRow As DataRow = dtOrdenado.NewRow()

                For Each colDef As ColumnaGrilla In listaColumnas
                    If dt.Columns.Contains(colDef.Dato) Then
                        newRow(colDef.Dato) = row(colDef.Dato)
                    End If
                Next

                dtOrdenado.Rows.Add(newRow)
            Next
            'Cargar datos ordenados
            worksheet.Cells("A1").LoadFromDataTable(dtOrdenado, True)
            ' colIndex advances only for columns that were actually added, so titles stay aligned.
            ' Example: definitions Codigo titled "Código", Stock (absent) and Precio with an empty
            ' title give A1 "Código" and B1 "Precio".
            Dim colIndex As Integer = 1
            For Each colDef As ColumnaGrilla In listaColumnas
                If dt.Columns.Contains(colDef.Dato) Then
                    worksheet.Cells(1, colIndex).Value = If(String.IsNullOrEmpty(colDef.Titulo), colDef.Dato, colDef.Titulo)
                    colIndex += 1
                End If
            Next
        Else
            'Cargar datos en su estado original
            worksheet.Cells("A1").LoadFromDataTable(dt, True)
        End If

        ' Estilo para encabezados
        Using headerRange = worksheet.Cells(1, 1, 1, worksheet.Dimension.End.Column)
            ' Styles row 1 across every used column: bold, solid light gray fill and a medium
            ' bottom border.
            headerRange.Style.Font.Bold = True
            headerRange.Style.Fill.PatternType = OfficeOpenXml.Style.ExcelFillStyle.Solid
            headerRange.Style.Fill.BackgroundColor.SetColor(System.Drawing.Color.LightGray)
            headerRange.Style.Border.Bottom.Style = OfficeOpenXml.Style.ExcelBorderStyle.Medium
        End Using

        ' Aplicar colores a las columnas de totales
        If worksheet.Dimension IsNot Nothing Then
            Dim ultimaFila = worksheet.Dimension.End.Row

            For i = 1 To worksheet.Dimension.End.Column
                Dim encabezado = worksheet.Cells(1, i).Value?.ToString()?.Trim()
                Dim colorRelleno As System.Drawing.Color? = Nothing

                ' Matches the trimmed header text exactly, which is the Titulo when one was given.
                ' A matching column is filled from the header down to the last used row.
                Select Case encabezado
                    Case "Total Devengado"
                        colorRelleno = System.Drawing.Color.FromArgb(226, 239, 218) ' Verde claro
                    Case "Total Deducido"
                        colorRelleno = System.Drawing.Color.FromArgb(252, 228, 214) ' Naranja claro
                    Case "Neto a Pagar"
                        colorRelleno = System.Drawing.Color.FromArgb(221, 235, 247) ' Azul claro
                End Select

                If colorRelleno IsNot Nothing Then
                    Using columnaRange = worksheet.Cells(1, i, ultimaFila, i)
                        columnaRange.Style.Fill.PatternType = OfficeOpenXml.Style.ExcelFillStyle.Solid
                        columnaRange.Style.Fill.BackgroundColor.SetColor(colorRelleno.Value)
                    End Using
                    ' Negrita solo al encabezado
                    worksheet.Cells(1, i).Style.Font.Bold = True
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Exporta una lista de objetos a una hoja de Excel
    ''' </summary>
    Private Shared Sub ExportarLista(worksheet As ExcelWorksheet, lista As IEnumerable, listaColumnas As ListaColumnaGrilla)
        ' Convertir la lista a DataTable
        Dim dt = ConvertirListaADataTable(lista, listaColumnas)
        ' After conversion, the column names equal each Dato, so ExportarDataTable copies the
        ' columns in the same order and then replaces the header names with titles.
        ExportarDataTable(worksheet, dt, listaColumnas)
    End Sub
    ''' <summary>
    ''' Convierte una lista de objetos a un DataTable respetando las columnas definidas
    ''' </summary>
    Private Shared Function ConvertirListaADataTable(lista As IEnumerable, listaColumnas As ListaColumnaGrilla) As DataTable
        ' Takes the schema from the first element's type: the defined columns that exist as
        ' properties, or every public property when there are no definitions. An empty or Nothing
        ' list gives a table with no columns.
        Dim dt As New DataTable()

        If lista Is Nothing Then Return dt

        ' Obtener el primer elemento para inferir propiedades
        Dim primerElemento As Object = Nothing
        Dim iterator = lista.GetEnumerator()
        ' The enumerator is only used to peek at the first element. The For Each below starts a
        ' new enumeration, so the first element is still exported, and the sequence is enumerated
        ' twice.
        If Not iterator.MoveNext() Then Return dt
        primerElemento = iterator.Current

        ' Si tenemos definiciones de columnas, crear columnas en ese orden
        If listaColumnas IsNot Nothing AndAlso listaColumnas.Count > 0 Then
            For Each colDef As ColumnaGrilla In listaColumnas
                ' A Dato that is not a property of the first element gets no column, so its data
                ' is left out of the sheet.
                Dim prop = primerElemento.[GetType]().GetProperty(colDef.Dato)
                If prop IsNot Nothing Then
                    dt.Columns.Add(colDef.Dato, prop.PropertyType)
                End If
            Next
        Else
            ' Si no hay definiciones, usar todas las propiedades
            For Each prop As PropertyInfo In primerElemento.[GetType]().GetProperties()
                dt.Columns.Add(prop.Name, prop.PropertyType)
            Next
        End If

        ' Añadir filas
        For Each item In lista
            Dim row As DataRow = dt.NewRow()

            For Each col As DataColumn In dt.Columns
                ' Each item's own type is reflected, so an item without one of the column
                ' properties leaves that cell unset, and a Nothing value is stored as DBNull.
                Dim prop = item.[GetType]().GetProperty(col.ColumnName)
                If prop IsNot Nothing Then
                    Dim value = prop.GetValue(item)
                    row(col.ColumnName) = If(value Is Nothing, DBNull.Value, value)
                End If
            Next

            dt.Rows.Add(row)
        Next
        Return dt
    End Function
    ''' <summary>
    ''' Retorna los datos filtrados mostrados en la grilla.
    ''' </summary>
    Public Function GetDatosFiltrados(Of T)() As List(Of T)
        ' Rows come in the grid's current filter and sort order. A Nothing result becomes an empty
        ' list, and Cast throws if any row is not a T.
        Dim datosFiltrados As IList = grid.DataController.GetAllFilteredAndSortedRows()
        If datosFiltrados Is Nothing Then
            Return New List(Of T)
        End If
        Return datosFiltrados.Cast(Of T).ToList()
    End Function
    ''' <summary>
    ''' Obtiene los datos filtrados Y ORDENADOS tal como se ven en la grilla.
    ''' Aplica el filtro y ordenación activos en el datacontroller del grid.
    ''' Si no hay datos, se devuelve Nothing.
    ''' </summary>
    ''' <returns>Lista de datos filtrados y ordenados.</returns>
    Public Function GetDatosFiltradosOrdenados() As IList
        ' Obtener datos filtrados Y ORDENADOS usando DataController
        Dim datosFiltradosOrdenados As IList = grid.DataController.GetAllFilteredAndSortedRows()

        ' Verificar si hay datos
        If datosFiltradosOrdenados Is Nothing OrElse datosFiltradosOrdenados.Count = 0 Then
            ' Unlike GetDatosFiltrados, an empty result comes back as Nothing here rather than as
            ' an empty list, so callers must check for Nothing.
            Return Nothing
        End If
        Return datosFiltradosOrdenados
    End Function
    ''' <summary>
    ''' Retorna el texto del filtro que contiene el grid con sus datos
    ''' </summary>
    ''' <returns></returns>
    Public Function GetTextoFiltro() As String
        Return grid.ActiveFilterInfo.ToString()
    End Function
    ''' <summary>
    ''' Enfoca el primer item de la grilla. Se usa siempre cuando se haga alguna accion
    ''' que modifique la cantidad de datos que contiene.
    ''' El unico caso donde no se puede usar cuando se hizo filtros previos, ya que los
    ''' rows afectados varian en relacion a los datos mostrados en la grillasy no al datasource.
    ''' Es decir tiene 5 items en la grilla pero en Datasource tiene 10 elementos.
    ''' </summary>
    Public Sub EnfocarPrimerItem()
        ' Skipped while the column filter row is shown. Grid_FilterChanged calls this after every
        ' filter change, so otherwise focus would jump to the first row while a filter is being
        ' typed.
        If Not MostrarFiltroColumnas Then
            'Enfoca el primer item de la grilla
            grid.SelectedItem = Nothing
            view.MoveFirstRow()
            ' Clearing SelectedItem first and then selecting handle 0 leaves exactly the first row
            ' selected.
            grid.SelectRange(0, 0)
        End If
    End Sub
    Public Sub EnfocarSiguienteItem()
        ' As in EnfocarAnteriorItem, the selection is cleared and then set to the newly focused
        ' handle, so exactly one row stays selected as focus moves.
        grid.SelectedItem = Nothing
        view.MoveNextRow()
        grid.SelectRange(view.FocusedRowHandle, view.FocusedRowHandle)
    End Sub
    Public Sub EnfocarAnteriorItem()
        grid.SelectedItem = Nothing
        view.MovePrevRow()
        grid.SelectRange(view.FocusedRowHandle, view.FocusedRowHandle)
    End Sub
    Public Sub EnfocarColumna(campo As String)
        ' Looks for an exact FieldName match; with no match, the current column is left unchanged.
        Dim enfocarColumna = grid.Columns.FirstOrDefault(Function(c) c.FieldName = campo)
        If Not IsNothing(enfocarColumna) Then
            grid.CurrentColumn = enfocarColumna
        End If
    End Sub
    ''' <summary>
    ''' Obtiene el indice del item enfocado de la grilla
    ''' Tomando como referencia el datasource 
    ''' asi no tenga una fila visible dentro de la grilla (filtro)
    ''' Un uso puede ser para actualizar a la grilla otra grilla que no se esta usando 
    ''' cuando ´PermiteEditarFilas := False 
    ''' </summary>
    ''' <returns>Index</returns>
    Public Function GetItemEnfocadoIndex() As Integer
        ' The value is the view's focused row handle, the same kind of number that SetItemEnfocado
        ' and EstablecerValorCelda accept.
        Return view.FocusedRowHandle
    End Function
    ''' <summary>
    ''' Obtiene los items seleccionados de la grilla dependiendo de los siguientes parametros:
    ''' grid.SelectionMode=[True,False]
    ''' </summary>
    ''' <returns>Una lista que contiene todos los items seleccionados o un elemento cuando grid.SelectionMode=False</returns>
    Public Function GetItemsSeleccionados() As IList(Of GridRowInfo)
        Return view.GetSelectedRows()
    End Function
    ''' <summary>
    ''' Establece el "enfocado" un item de la grilla.
    ''' Pueden ser varias filas ( rango ), si se asignan los valores de IndexFinal.
    ''' Tomando como referencia el datasource 
    ''' asi no tenga una fila visible dentro de la grilla (filtro)
    ''' Un uso puede ser actualizar a la grilla otra grilla que no se esta usando 
    ''' cuando ´PermiteEditarFilas:= True 
    ''' </summary>
    Public Sub SetItemEnfocado(index As Integer, Optional indexFinal As Integer = Nothing)
        ' index is a row handle. When indexFinal is omitted or 0, it becomes the focused handle,
        ' so one row is selected. Example: SetItemEnfocado(3) selects 3 to 3, and
        ' SetItemEnfocado(3, 6) selects 3 to 6.
        grid.SelectedItem = Nothing
        view.FocusedRowHandle = index
        If indexFinal = Nothing Then
            indexFinal = view.FocusedRowHandle
        End If
        grid.SelectRange(view.FocusedRowHandle, indexFinal)
    End Sub
    ''' <summary>
    ''' Establece el valor de una columna de una fila enfocada en base a su Nombre de columna
    ''' </summary>
    Public Sub EstablecerValorCelda(indexFila As Integer, nombreColumna As String, valor As Object)
        grid.SetCellValue(indexFila, nombreColumna, valor)
    End Sub

    ''' <summary>
    ''' Expande automaticamente todos los controles master detail
    ''' </summary>
    Public Sub ExpandirAutomaticamenteMasterDetail()
        ' Expands the detail of each row at a visible index, using the grid's single
        ' DetailDescriptor. The first exception stops the loop without any message.
        Try
            For m As Integer = 0 To grid.VisibleRowCount - 1
                Dim rowHandle = grid.GetRowHandleByVisibleIndex(m)
                Dim detailDesc = grid.DetailDescriptor
                grid.ExpandMasterRow(rowHandle, detailDesc)
            Next
        Catch ex As Exception
        End Try
    End Sub
#End Region
#End Region
#Region "Controles"
#Region "Cambios en propiedades"
    Private Sub CustomRowAppearance(sender As Object, e As CustomRowAppearanceEventArgs)
        Try
            ' Acts only when format conditions exist and the row is selected. The conditional
            ' value is then applied even over the selection look.
            If FormatoCondiciones.Count > 0 AndAlso e.RowSelectionState <> SelectionState.None Then
                Dim resultado As Object = e.ConditionalValue
                If e.Property Is TextBlock.ForegroundProperty OrElse e.Property Is TextBlock.BackgroundProperty Then
                    Dim original As SolidColorBrush = TryCast(e.OriginalValue, SolidColorBrush)
                    Dim condicional As SolidColorBrush = TryCast(e.ConditionalValue, SolidColorBrush)
                    If condicional IsNot Nothing Then
                        ' A conditional brush that differs from the original is darkened by
                        ' ShadeBrush, so selected rows keep a recognisable conditional color.
                        ' Other properties get the conditional value unchanged.
                        If original Is Nothing OrElse original.Color <> condicional.Color Then
                            resultado = ShadeBrush(condicional)
                        End If
                    End If
                End If
                e.Result = resultado
                e.Handled = True
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Scales each RGB channel by 0.9. Example: a color with A 200, R 200, G 100 and B 50 becomes
    ''' 200, 180, 90, 45 while the grid has keyboard focus, and 100, 180, 90, 45 when it does not.
    ''' If anything fails, Nothing is returned.
    ''' </summary>
    Private Function ShadeBrush(brush As SolidColorBrush) As SolidColorBrush
        Dim resultado As SolidColorBrush = Nothing
        Try
            Dim colorBase As Color = brush.Color
            Dim factor As Single = 0.9F
            Dim alfa As Byte = colorBase.A
            If Not grid.IsKeyboardFocusWithin Then
                ' Halving alpha makes the conditional color fainter when keyboard focus is outside
                ' the grid.
                alfa = CByte(colorBase.A / 2)
            End If
            Dim rojo As Byte = CByte(colorBase.R * factor)
            Dim verde As Byte = CByte(colorBase.G * factor)
            Dim azul As Byte = CByte(colorBase.B * factor)
            resultado = New SolidColorBrush(Color.FromArgb(alfa, rojo, verde, azul))
        Catch ex As Exception
        End Try
        Return resultado
    End Function
    ''' <summary>Resource key of a DataTemplate that the grid shows as a last column of row buttons (bind to RowData.Row).</summary>
    Public Shared ReadOnly ColumnaAcciones As String = "ColumnaAcciones"
    ''' <summary>
    ''' Rebuilds every column from _Columnas, then appends an actions column when the control's
    ''' resources hold a template under ColumnaAcciones. The order matters: ActualizarGrid clears
    ''' all columns, so appending first would lose the actions column.
    ''' </summary>
    Private Sub CambioListaColumnas(sender As Object, e As EventArgs)
        ActualizarGrid(grid, _Columnas, view)
        If Resources.Contains(ColumnaAcciones) Then
            ' The actions column uses the resource key as its Dato and has an empty title.
            Dim acciones As New ColumnaGrilla With {.Dato = ColumnaAcciones, .Titulo = "", .PlantillaContenido = CType(Resources(ColumnaAcciones), DataTemplate)}
            acciones.GenerarColumna(grid)
        End If
    End Sub
    ''' <summary>
    ''' Clears and regenerates the columns. Editing and navigation are then set from whether any
    ''' column is editable, which overrides PermiteEditarFilas assigned earlier. Without a view,
    ''' only the selection mode and the columns change.
    ''' </summary>
    Private Shared Sub ActualizarGrid(grid As GridControl, columnas As ListaColumnaGrilla, Optional view As TableView = Nothing)
        If Not IsNothing(grid) Then       ' Se limpian las columnas que habian antes de hacer los cambios
            grid.Columns.Clear()
            Dim TieneColumnasEditables As Boolean = False
            For Each item As ColumnaGrilla In columnas
                item.GenerarColumna(grid)
                If item.Editable Then
                    TieneColumnasEditables = True
                End If
            Next
            If TieneColumnasEditables Then                                      'Verifica si va a permitir editar datos en la grilla
                grid.SelectionMode = DevExpress.Xpf.Grid.MultiSelectMode.Row
                If Not IsNothing(view) Then                                         'Se establecen la "cantidad de items a recorrer con los enter" y se activan las filas vacias de la grilla para poderlas editar
                    ' In Dialog edit-form mode, navigation is by row, since editing happens in a
                    ' dialog; otherwise navigation is by cell. Both branches allow editing.
                    If view.EditFormShowMode <> EditFormShowMode.Dialog Then
                        view.NavigationStyle = GridViewNavigationStyle.Cell
                        view.AllowEditing = True
                    Else
                        view.NavigationStyle = GridViewNavigationStyle.Row
                        view.AllowEditing = True
                    End If
                End If
            Else ' si no hay columnas editables 
                grid.SelectionMode = DevExpress.Xpf.Grid.MultiSelectMode.Row
                If Not IsNothing(view) Then
                    view.NavigationStyle = GridViewNavigationStyle.Cell
                    view.AllowEditing = False
                End If
            End If
        End If
    End Sub
    Public Sub AgregarAgrupamiento(nombreColumna As String)
        ' Unlike AgruparPor, this does not clear existing grouping, so repeated calls can group by
        ' several fields.
        grid.GroupBy(nombreColumna, True)
    End Sub
    Public Sub AgregarSumasTotalesAgrid(listaTotales As List(Of GridSummaryItem))
        On Error Resume Next
        ' An empty list does nothing. Items are appended to the existing totals, and the totals
        ' row is turned on.
        If listaTotales.Count > 0 Then
            view.ShowTotalSummary = True
            grid.TotalSummary.AddRange(listaTotales)
        End If
    End Sub
    Public Sub AgregarSumasAColumnaConAgrupamiento(listaColumnas As List(Of GridSummaryItem))
        ' Replaces every group summary with the given list and shows the group footers.
        view.ShowGroupFooters = True
        grid.GroupSummary.Clear()
        grid.GroupSummary.AddRange(listaColumnas)
    End Sub
    Public Sub CalcularAnchosOptimos()
        ' For each column whose Tag is its ColumnaGrilla: without AutoAncho and with Ancho 0, a
        ' positive rendered width is stored, rounded to 4 decimals; otherwise a positive Ancho is
        ' copied. Example: Ancho 0 and ActualWidth 123.456789 give 123.4568, and Ancho 80 gives
        ' 80.
        For Each columna As GridColumn In grid.Columns
            Dim ColumnaGrillaActual As New ColumnaGrilla
            ColumnaGrillaActual = columna.Tag
            If Not ColumnaGrillaActual.AutoAncho And ColumnaGrillaActual.Ancho = Nothing Then
                If columna.ActualWidth > Nothing Then
                    ColumnaGrillaActual.AnchoOptimo = Math.Round(columna.ActualWidth, 4)
                End If
            ElseIf ColumnaGrillaActual.Ancho > Nothing Then
                ColumnaGrillaActual.AnchoOptimo = ColumnaGrillaActual.Ancho
            End If
        Next
    End Sub
    ''' <summary>
    ''' Builds a criteria string in which every word must match some column. Example: columns Nombre
    ''' and Codigo with "ana 12" give "(([Nombre] LIKE '%ana%') OR ([Codigo] LIKE '%ana%')) AND
    ''' (([Nombre] LIKE '%12%') OR ([Codigo] LIKE '%12%'))".
    ''' </summary>
    Private Function GenerarFiltro(textoFiltro As String) As String
        Dim filtro As String = ""
        Dim columnas As New List(Of String)
        ' ColumnasFiltro is split on commas, and the names are used exactly as split, spaces
        ' included; without it, every Dato in _Columnas is used.
        If Not String.IsNullOrWhiteSpace(_ColumnasFiltro) Then
            columnas = _ColumnasFiltro.Split(",").ToList
        Else
            For Each item In _Columnas
                columnas.Add(item.Dato)
            Next
        End If
        textoFiltro = textoFiltro.Trim
        ' A single pass replaces each pair of spaces with one, before the text is split into
        ' words.
        textoFiltro = textoFiltro.Replace("  ", " ")
        Dim palabras As List(Of String) = textoFiltro.Split(" ").ToList
        For Each palabra In palabras
            If palabras.IndexOf(palabra) > 0 And palabras.IndexOf(palabra) < palabras.Count Then
                filtro = filtro & " AND "
            End If
            filtro = filtro & "("
            For Each columna In columnas
                If columnas.IndexOf(columna) > 0 And columnas.IndexOf(columna) < columnas.Count Then
                    filtro = filtro & " OR "
                End If
                ' Each word is placed as it is between the % wildcards, inside the quoted LIKE
                ' pattern.
                filtro = filtro & "([" & columna & "] LIKE '%" & palabra & "%')"
            Next
            filtro = filtro & ")"
        Next
        Return filtro
    End Function
    Public Sub Focus()
        grid.Focus()
    End Sub
    Public Property ItemSeleccionado As Object
        Get
            Return grid.SelectedItem
        End Get
        Set(value As Object)
            grid.SelectedItem = value
        End Set
    End Property
    ''' <summary>
    ''' Retorna el item al que apunta el handled
    ''' </summary>
    ''' <value>grid([handled])</value>
    ''' <returns></returns>
    Default Public ReadOnly Property GetElementRowByHandled(handled As Integer) As Object
        Get
            ' Indexer form: grilla(handle) returns the row's visual element from the view, not the
            ' data item.
            Return view.GetRowElementByRowHandle(handled)
        End Get
    End Property
    Public Sub RefrescarDatos()
        grid.RefreshData()
        ' Keeps the row count label in step with the visible rows after a refresh.
        lbTotalFilas.Text = grid.VisibleRowCount
    End Sub
#End Region
#Region "Cambios en los controles internos"
#Region "Eventos del GridControl"
    Private Sub Grid_SelectedItemChanged(sender As Object, e As SelectedItemChangedEventArgs)
        ' A change to no selection raises nothing.
        If Not IsNothing(grid.SelectedItem) Then
            RaiseEvent EnfocaItem(grid, Nothing)
        End If
    End Sub
#End Region
#Region "Eventos del TableView"
    Private Sub View_RowDoubleClick(sender As Object, e As RowDoubleClickEventArgs)
        ' DobleClick is raised first, then SeleccionaItem, and both only when a row is selected.
        If Not IsNothing(grid.SelectedItem) Then
            RaiseEvent DobleClick(grid, e)
            RaiseEvent SeleccionaItem(grid, Nothing)
        End If
    End Sub
    Private Sub View_CellValueChanged(sender As Object, e As CellValueChangedEventArgs)
        RaiseEvent EditarValorCelda(sender, e)
    End Sub
#End Region
    Private Sub Grid_ItemsSourceChanged(sender As Object, e As ItemsSourceChangedEventArgs)
        ' Updates the count before CambioFilasEnGrid, so handlers see the new number.
        lbTotalFilas.Text = grid.VisibleRowCount
        RaiseEvent CambioFilasEnGrid(sender, e)
    End Sub
    Private Sub Grid_FilterChanged(sender As Object, e As RoutedEventArgs) Handles grid.FilterChanged
        Try
            ' After any filter change, the count is updated, focus is moved to the first row
            ' (unless the filter row is shown), and CambioFiltro is raised with this control as
            ' sender.
            lbTotalFilas.Text = grid.VisibleRowCount
            EnfocarPrimerItem()
            RaiseEvent CambioFiltro(Me, e)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub BtnFiltrar_Click(sender As Object, e As RoutedEventArgs)
        Try
            ' Handlers may set Cancel to stop the default toggle.
            Dim e2 As New System.ComponentModel.CancelEventArgs
            RaiseEvent PresionaBotonFiltrar(Me, e2)
            If Not e2.Cancel Then
                ' Toggles the column filter row and clears any criteria, so no column filter stays
                ' active while its row is hidden.
                MostrarFiltroColumnas = Not MostrarFiltroColumnas
                grid.FilterCriteria = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub Grid_PreviewKeyDown(sender As Object, e As KeyEventArgs)
        Try
            RaiseEvent PresionaTeclaAbajo(Me, e)
            ' PresionaTeclaAbajo is raised first. SeleccionaItem follows on Enter even if a
            ' handler marked the key as handled, because e.Handled is not checked.
            If _SeleccionaItemConEnter AndAlso e.Key = Key.Enter AndAlso Not IsNothing(grid.SelectedItem) Then
                RaiseEvent SeleccionaItem(grid, Nothing)
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub Grid_CustomColumnDisplayText(sender As Object, e As CustomColumnDisplayTextEventArgs)
        RaiseEvent DisplayText(grid, e)
    End Sub
    Private Sub Grid_PreviewKeyUp(sender As Object, e As KeyEventArgs)
        RaiseEvent PresionaTecla(Me, e)
    End Sub
    Private Sub View_FocusedColumnChanged(sender As Object, e As FocusedColumnChangedEventArgs)
        RaiseEvent EnfocaColumna(sender, e)
    End Sub
#End Region
#Region "Inerface con otros controles"
    Public Sub ExportarExcel(Optional NombreArchivo As String = "", Optional opciones As DevExpress.XtraPrinting.XlsxExportOptions = Nothing)
        Try
            ' Obtener columnas visibles y exportables
            Dim columnasVisibles As List(Of GridColumn) =
                grid.Columns.Where(Function(c)
                                       ' A column built from a ColumnaGrilla exports when
                                       ' VisibleExcel is True, whether or not it is shown; any
                                       ' other column exports when it is visible.
                                       Dim col = TryCast(c.Tag, ColumnaGrilla)
                                       If col Is Nothing Then
                                           Return c.Visible ' Si no es ColumnaGrilla, usar propiedad estándar
                                       End If
                                       Return col.VisibleExcel
                                   End Function).ToList()

            If columnasVisibles.Count = 0 Then
                PeldenixMensaje.Mostrar("No hay columnas visibles para exportar.", "Exportar", MessageBoxButton.OK, MessageBoxImage.Warning)
                Exit Sub
            End If

            ' Crear y configurar el Save File Dialog
            Dim saveFileDialog As New System.Windows.Forms.SaveFileDialog() With {
        .Filter = "Excel (*.xlsx)|*.xlsx",
        .Title = "Ruta para exportar",
        .FileName = If(String.IsNullOrEmpty(NombreArchivo),
                       If(String.IsNullOrWhiteSpace(Titulo), "NombreArchivoExcel", Titulo),
                       NombreArchivo)
    }

            Dim result As System.Windows.Forms.DialogResult = saveFileDialog.ShowDialog()

            ' Returns quietly when the dialog is cancelled or no name is given. The default name
            ' is Titulo, or NombreArchivoExcel when Titulo is blank.
            If saveFileDialog.FileName = "" OrElse result <> System.Windows.Forms.DialogResult.OK Then
                Exit Sub ' Usuario canceló o no seleccionó archivo
            End If

            Dim exportFilePath As String = saveFileDialog.FileName
            ' The export grid gets copies of the chosen columns and the whole ItemsSource, with
            ' none of the on-screen filter, sort or grouping applied.
            Dim ExportGrid As New GridControl()
            Dim ExportView As New TableView()
            ExportGrid.View = ExportView

            ' Crear nuevas columnas para exportación
            For Each col In columnasVisibles
                Dim newCol As New GridColumn() With {
            .FieldName = col.FieldName,
            .Header = col.Header,
            .Visible = True
        }

                ' Intentar establecer el ancho si está disponible
                Try
                    ' Carries over the rendered width where available; a failure leaves the new
                    ' column at its default width.
                    newCol.Width = col.ActualWidth
                Catch
                End Try

                ExportGrid.Columns.Add(newCol)
            Next

            ' Asignar los datos al nuevo grid
            ExportGrid.ItemsSource = grid.ItemsSource

            ' Configurar y ejecutar la exportación
            Dim options As New DevExpress.XtraPrinting.XlsxExportOptionsEx() With {
        .TextExportMode = TextExportMode.Value,
        .ExportType = DevExpress.Export.ExportType.DataAware,
        .AllowConditionalFormatting = DevExpress.Utils.DefaultBoolean.False,
        .ApplyFormattingToEntireColumn = DevExpress.Utils.DefaultBoolean.True
    }

            ' SheetName is the only setting taken from opciones; every other export setting is
            ' fixed above.
            If opciones IsNot Nothing AndAlso Not String.IsNullOrEmpty(opciones.SheetName) Then
                options.SheetName = opciones.SheetName
            End If

            ' Exportar
            ExportGrid.View.ExportToXlsx(exportFilePath, options)

            ' Abrir el archivo si existe
            If IO.File.Exists(exportFilePath) Then
                System.Diagnostics.Process.Start(exportFilePath)
            End If

        Catch ex As Exception
            PeldenixMensaje.Mostrar("Error al exportar: " & ex.Message, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    Private Sub BtnExportar_Click(sender As Object, e As RoutedEventArgs)
        ' Handlers of PresionaBotonExportar can cancel the built-in export, for example to export
        ' in their own way.
        Dim e2 As New System.ComponentModel.CancelEventArgs
        RaiseEvent PresionaBotonExportar(Me, e2)
        If Not e2.Cancel Then
            ExportarExcel()
        End If
    End Sub
    Private Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)
        ' Only raises PresionaBotonImprimir; this control does no printing itself, and the Cancel
        ' flag is not read.
        Dim e2 As New System.ComponentModel.CancelEventArgs
        RaiseEvent PresionaBotonImprimir(Me, e2)
    End Sub
    Private Sub Grid_CustomGroupDisplayText(sender As Object, e As CustomGroupDisplayTextEventArgs)
        RaiseEvent DisplayGroupText(grid, e)
    End Sub
    Private Sub View_AddingNewRow(sender As Object, e As AddingNewEventArgs)
        RaiseEvent AgregarFila(sender, e)
    End Sub
    Private Sub View_RowUpdated(sender As Object, e As RowEventArgs)
        RaiseEvent EditaValorFila(sender, e)
    End Sub
    Private Sub View_InitNewRow(sender As Object, e As InitNewRowEventArgs)
        RaiseEvent IniciarNuevaFila(sender, e)
    End Sub
    Private Sub View_EditFormShowing(sender As Object, e As EditFormShowingEventArgs)
        RaiseEvent MuestraEditForm(sender, e)
    End Sub
    Private Sub View_DropRecord(sender As Object, e As DevExpress.Xpf.Core.DropRecordEventArgs)
        RaiseEvent TerminaDeArrastrarFila(sender, e)
    End Sub
    Dim invalidaArrastrar As Boolean = False
    ''' <summary>
    ''' Dragging is refused while any filter criteria are active, and invalidaArrastrar is set so
    ''' that View_CompleteRecordDragDrop raises no CambioDatosGrid for this attempt.
    ''' </summary>
    Private Sub View_StartRecordDrag(sender As Object, e As DevExpress.Xpf.Core.StartRecordDragEventArgs)
        If Not IsNothing(grid.FilterCriteria) Then
            e.AllowDrag = False
            invalidaArrastrar = True
            PeldenixMensaje.Mostrar("Para poder mover filas debe quitar los filtros de la lista.",
                                    "Accion Invalida",
                                    MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If
        invalidaArrastrar = False
        e.AllowDrag = True
    End Sub
    Private Sub View_DragRecordOver(sender As Object, e As DevExpress.Xpf.Core.DragRecordOverEventArgs)
        RaiseEvent ArrastroAfueraGrid(sender, e)
    End Sub
    Private Sub View_CompleteRecordDragDrop(sender As Object, e As DevExpress.Xpf.Core.CompleteRecordDragDropEventArgs)
        Try
            ' The flag is reset after every completed drag, so each drag is judged on its own.
            If invalidaArrastrar = False Then
                RaiseEvent CambioDatosGrid(sender, Nothing)
            End If
            invalidaArrastrar = False
        Catch ex As Exception
        End Try
    End Sub
    Private Sub View_ShowGridMenu(sender As Object, e As GridMenuEventArgs)
        ' Styles the popup menu each time it opens. With MostrarMenuContextual False, only the
        ' column header menu is suppressed; row and cell menus still open.
        Dim info As GridCellMenuInfo = TryCast(CType(view.GridMenu, DataControlPopupMenu).MenuInfo, GridCellMenuInfo)
        Dim stylePopup As New Style(GetType(DataControlPopupMenu))
        Try
            stylePopup.Setters.Add(New Setter(BarPopupExpandable.BackgroundProperty, Brushes.LightGray))
            stylePopup.Setters.Add(New Setter(BarPopupExpandable.BorderThicknessProperty, New Thickness(2)))
            stylePopup.Setters.Add(New Setter(BarPopupExpandable.CornerRadiusProperty, New CornerRadius(7)))
            stylePopup.Setters.Add(New Setter(BarPopupExpandable.PaddingProperty, New Thickness(5)))
            info.Menu.Style = stylePopup
            If Not _MostrarMenuContextual Then
                If e.MenuType = GridMenuType.Column Then
                    e.Handled = True
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub Grid_MasterRowExpanded(sender As Object, e As RowEventArgs) Handles grid.MasterRowExpanded
        RaiseEvent ExpandeMasterDetail(sender, e)
    End Sub
    Private Sub view_FocusedRowChanged(sender As Object, e As FocusedRowChangedEventArgs)
        RaiseEvent EnfocaFila(sender, e)
    End Sub
    Private Sub btnRecargar_Click(sender As Object, e As RoutedEventArgs)
        RaiseEvent PresionaBotonRecargarDatos(sender, e)
    End Sub
    Private Sub PeldenixGrilla_Loaded(sender As Object, e As RoutedEventArgs) Handles MyBase.Loaded
        ' A color parameter that is empty, or equal to the fully transparent "#00000000", keeps
        ' the current brush; otherwise the text is parsed with BrushConverter.
        If Parametros.ParametrosInventario.AlternarColorFondoFila_Color <> "#00000000" And Not String.IsNullOrEmpty(Parametros.ParametrosInventario.AlternarColorFondoFila_Color) Then
            _AlternarColorFondoFilasColor = New BrushConverter().ConvertFromString(Parametros.ParametrosInventario.AlternarColorFondoFila_Color)
        End If
        alternar_Color()
    End Sub
    Private Sub alternar_Color()
        ' Striping needs both the global parameter and this instance's AlternarColorFondoFila;
        ' otherwise the alternate background is cleared.
        If Parametros.ParametrosInventario.AlternarColorFondoFila And _AlternarColorFondoFilas Then
            view.AlternateRowBackground = _AlternarColorFondoFilasColor
        Else
            view.AlternateRowBackground = Nothing
        End If
    End Sub
    Private Sub grid_CustomColumnSort(sender As Object, e As CustomColumnSortEventArgs)
        RaiseEvent CustomColumnSort(sender, e)
    End Sub
    Private Sub BtnMostrar_Click(sender As Object, e As RoutedEventArgs)
        ' Toggles the column chooser window; any error is skipped by On Error Resume Next.
        On Error Resume Next
        If view.IsColumnChooserVisible Then
            view.HideColumnChooser()
        Else
            view.ShowColumnChooser()
        End If
    End Sub
    Private Sub view_ShowingEditor(sender As Object, e As ShowingEditorEventArgs)
        RaiseEvent MostrarEditor(sender, e)
    End Sub

    Private Sub view_MouseRightButtonDown(sender As Object, e As MouseButtonEventArgs)
        RaiseEvent ClickDerecho(sender, e)
    End Sub
#End Region
#End Region
#Region "Exportacion"
    ''' <summary>
    ''' Builds a detail descriptor whose grid copies grilla's settings, summaries, format
    ''' conditions, menu items and columns. The items path is read from this control's
    ''' GrillaDetalleCampo.
    ''' </summary>
    Public Function GetDetailGrid(grilla As PeldenixGrilla) As DataControlDetailDescriptor
        Dim DetailControl As New DataControlDetailDescriptor
        DetailControl.ItemsSourcePath = _GrillaDetalleCampo
        Dim UnDetailgrid As New GridControl
        ' Each setting is copied once, when the descriptor is built, so later changes to grilla do
        ' not reach this detail grid.
        UnDetailgrid.AutoGenerateColumns = grilla.AutoGenerarColumnas
        UnDetailgrid.SelectionMode = MultiSelectMode.Row
        UnDetailgrid.EnableSmartColumnsGeneration = grilla.HabilitarGeneracionColumnas 'Se cargan automaticamente las columnas basandose en el contenido
        UnDetailgrid.ItemsSource = grilla.Datos
        If Not IsNothing(grilla.AgregarSumasGrupoTotal) Then
            For Each summaryitem In grilla.AgregarSumasGrupoTotal
                UnDetailgrid.GroupSummary.Add(summaryitem)
            Next
        End If
        If Not IsNothing(grilla.AgregarTotalesAColumna) Then
            For Each summaryitem In grilla.AgregarTotalesAColumna
                UnDetailgrid.TotalSummary.Add(summaryitem)
            Next
        End If
        'Configura la vista de la grilla
        Dim unaVista As New TableView
        unaVista.AllowEditing = grilla.PermiteEditarFilas
        unaVista.AllowGrouping = grilla.PermiteAgrupamiento 'Permite agrupar columnas contra campos
        unaVista.AutoWidth = grilla.AutoAncho  'Establece que la grilla se auto adapte teniendo en cuetna las columnas posibles del contenido
        unaVista.NavigationStyle = GridViewNavigationStyle.Cell 'Si es celda, se puede recorrer con el Enter los items de una fila en vez de pasar a la siguiente fila
        unaVista.ShowGroupedColumns = grilla.ShowGroupColumns  'Si más de una fila esta agrupada por un campo
        unaVista.ShowGroupPanel = grilla.PermiteAgrupamiento
        unaVista.AllowColumnMoving = grilla.PermiteMoverColumnas
        unaVista.AllowResizing = grilla.PermiteResizarColumnas
        unaVista.AllowSorting = grilla.PermitirOrdenarColumnas
        unaVista.NewItemRowPosition = grilla.PermiteAgregarFilas
        unaVista.AllowDragDrop = grilla.PermiteArrastrarFilas
        unaVista.AllowDrop = grilla.PermiteBorrarFilas
        unaVista.ShowTotalSummary = grilla.MostrarTotalesColumnas
        unaVista.GroupSummaryDisplayMode = grilla.GroupSummaryDisplayMode
        unaVista.EditFormShowMode = grilla.ModoEditaFila
        unaVista.PasteMode = grilla.ModoPegarFila
        unaVista.AllowColumnFiltering = grilla.MostrarBotonFiltrarEnColumnas
        unaVista.ShowAutoFilterRow = grilla.MostrarFiltroColumnas
        If Not IsNothing(grilla.FormatoCondiciones) Then
            For Each formatcondish In grilla.FormatoCondiciones
                unaVista.FormatConditions.Add(formatcondish)
            Next
        End If
        If Not IsNothing(grilla.AccionesMenu) Then
            For Each accionmenu In grilla.AccionesMenu
                unaVista.RowCellMenuCustomizations.Add(accionmenu)
            Next
        End If
        ' A double click in the detail grid reaches TableView_RowDoubleClick, which raises
        ' SeleccionaItem from this control.
        AddHandler unaVista.RowDoubleClick, AddressOf TableView_RowDoubleClick
        UnDetailgrid.View = unaVista
        'Genera la configuarcion de las columnas y sus llamadas
        If Not IsNothing(grilla.Columnas) Then
            ' ActualizarGrid is called without a view, so the detail view keeps the editing and
            ' navigation copied above and only the columns and selection mode are set.
            ActualizarGrid(UnDetailgrid, grilla.Columnas)
        End If
        'Carga el tercer nivel del Grid de ser necesario
        If Not IsNothing(grilla.GrillaDetalle) Then
            If Not String.IsNullOrWhiteSpace(grilla.GrillaDetalleCampo) Then
                DetailControl.ItemsSourcePath = grilla.GrillaDetalleCampo
                UnDetailgrid.DetailDescriptor = GetDetailGrid(grilla.GrillaDetalle)
            End If
        End If
        DetailControl.DataControl = UnDetailgrid
        Return DetailControl
    End Function
    Private Sub TableView_RowDoubleClick(sender As Object, e As RowDoubleClickEventArgs)
        ' The sender is the detail grid's DataControl, so handlers can tell a detail selection
        ' apart from one in the master grid, whose sender is grid.
        RaiseEvent SeleccionaItem(e.Source.DataControl, Nothing)
    End Sub
#End Region
End Class
