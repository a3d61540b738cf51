' Describes one column of a DevExpress WPF grid as a plain settings object and turns it into a
' live GridColumn. Callers fill the properties (data field, caption, data type, colors, widths,
' filter, editing and button options) and then call GenerarColumna once for each grid. That method
' reads the settings in a fixed order, and later steps can overwrite what earlier steps set.
' TipoDato decides the editor, display format and default filter, while FormatoDato,
' CriterioFiltro and Editable are applied afterwards and take precedence. The finished column is
' added to the grid and keeps a reference to this object in its Tag.
Option Explicit On
Imports DevExpress.Data.Filtering.Helpers
Imports DevExpress.Xpf.Editors.Settings
Imports DevExpress.Xpf.Grid
Imports MaterialDesignThemes.Wpf
Imports Newtonsoft.Json
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Data
Imports System.Windows.Media
''' <summary>
''' One instance per column. The Excel, report and export settings, the formula, the title colors
''' and the note are only stored here; GenerarColumna does not read them.
''' </summary>
Public Class ColumnaGrilla
#Region "Atributos"


    ''' <summary>
    ''' Field name in the row data. GenerarColumna uses it as the column's Name and FieldName, as
    ''' the header when Titulo is blank, and as the key passed to GroupBy.
    ''' </summary>
    Private _Dato As String
    Private _NombreColumna As String
    ''' <summary>
    ''' Header caption; a null, empty or whitespace-only value falls back to Dato.
    ''' </summary>
    Private _Titulo As String
    Private _Visible As Boolean = True
    Private _VisibleExcel As Boolean = True
    ''' <summary>
    ''' False by default, which makes the column both read-only and unfocusable; when True,
    ''' MaximoLargo can also limit the input length.
    ''' </summary>
    Private _Editable As Boolean = False
    ''' <summary>
    ''' Defaults to Texto, so a column with no type set gets a string unbound type and a BeginsWith
    ''' auto-filter.
    ''' </summary>
    Private _TipoDato As TipoDatoGrilla = TipoDatoGrilla.Texto
    ''' <summary>
    ''' When not blank, replaces whatever display format the TipoDato branch chose, for every type.
    ''' </summary>
    Private _FormatoDato As String
    ''' <summary>
    ''' When True, the grid is grouped by this column right after the column is added.
    ''' </summary>
    Private _Agrupar As Boolean
    ''' <summary>
    ''' Pixel width, used only when AutoAncho is False and the value is above zero; the column is
    ''' then also made fixed-width.
    ''' </summary>
    Private _Ancho As Double
    Private _AutoAncho As Boolean
    ''' <summary>
    ''' Minimum width, applied only together with AutoAncho; 150 unless changed.
    ''' </summary>
    Private _AnchoMinimo As Integer = 150
    ''' <summary>
    ''' Cell background. If this or _ColorTexto is set, a LightweightCellEditor style is built
    ''' holding only the brushes that are not Nothing.
    ''' </summary>
    Private _ColorFondo As Brush
    Private _ColorTexto As Brush
    ''' <summary>
    ''' Header brushes are added as setters on the column's HeaderStyle, and an untyped Style is
    ''' created when none exists.
    ''' </summary>
    Private _ColorFondoEncabezado As Brush
    Private _ColorTextoEncabezado As Brush
    Private _ColorTituloFondo As Brush
    Private _ColorTituloTexto As Brush
    Private _FormulaColumna As String
    ''' <summary>
    ''' Cell content alignment, mapped one-to-one onto the editor settings'
    ''' HorizontalContentAlignment.
    ''' </summary>
    Private _Alineacion As HorizontalAlignment = HorizontalAlignment.Stretch
    ''' <summary>
    ''' Header alignment. Center also centers the TextBlock in the generated header template; the
    ''' other values only set HorizontalHeaderContentAlignment.
    ''' </summary>
    Private _AlineacionHeader As HorizontalAlignment = HorizontalAlignment.Left

    ''' <summary>
    ''' Only BeginsWith, EndsWith, Like and NotLike override the column's auto-filter; the default
    ''' Equals leaves whatever the TipoDato branch set.
    ''' </summary>
    Private _CriterioFiltro As ClauseType = ClauseType.Equals
    ''' <summary>
    ''' An empty string means no header tooltip text is assigned.
    ''' </summary>
    Private _EncabezadoTooltip As String = ""
    ''' <summary>
    ''' Typed as Object but cast to DataTemplate in GenerarColumna, so any other non-null value
    ''' makes that cast throw.
    ''' </summary>
    Private _EncabezadoTooltipTemplate As Object

    ''' <summary>
    ''' Nullable, so it can hold True, False or Nothing; Nothing is the starting value.
    ''' </summary>
    Private _VisibleEnReporte As Boolean? = Nothing

    Private _AnchoOptimo As Decimal
    ''' <summary>
    ''' Maximum text length in edit mode; zero or a negative value means no limit is set, and the
    ''' limit is applied only to editable columns.
    ''' </summary>
    Private _MaximoLargo As Integer
    Private _VisibleExporta As Boolean = True
    ''' <summary>
    ''' Any value other than None is copied to the column's Fixed property.
    ''' </summary>
    Private _CongelarColumna As FixedStyle = FixedStyle.None 'Sin congelación
    Private _OrdenarPorDefecto As DevExpress.Data.ColumnSortOrder = DevExpress.Data.ColumnSortOrder.None  'no ordena por defecto
    ''' <summary>
    ''' Font weight of the header TextBlock; DemiBold unless changed.
    ''' </summary>
    Private _HeaderNegrita As FontWeight = FontWeights.DemiBold
    ''' <summary>
    ''' Custom cell template; for a Boton column it is replaced by the generated button template.
    ''' </summary>
    Private _PlantillaContenido As DataTemplate
    ''' <summary>
    ''' When set, becomes the cell tooltip template, with the tooltip bound to the cell's own data
    ''' context.
    ''' </summary>
    Private _PlantillaTooltip As DataTemplate
    Private _Nota As String

    Private _AnchoEnExcel As Double
    Private _FormatoEnExcel As FormatoColumna
    Private _FormatoDatoEnExcel As String
    Private _ValidarDatoEnExcel As Boolean
    Private _CampoObligatorio As Boolean
    Private _ListaValidaTexto As String()
    ''' <summary>
    ''' Name of a Boolean property reached through the cell's Row path. The button is shown only
    ''' when that property is True, and collapsed when it is False, null or cannot be resolved.
    ''' </summary>
    Private _BtnVisibleSi As String
    ''' <summary>
    ''' Icon kind shown inside the Boton column's button.
    ''' </summary>
    Private _IconoBoton As PackIconKind
    ''' <summary>
    ''' Handler attached to the Click event of every button created from the Boton template. The
    ''' clicked button's Tag holds the cell's Row value.
    ''' </summary>
    Private _ClickEvento As RoutedEventHandler

#End Region
#Region "Propiedades"
    Public Property Dato() As String
        Get
            Return _Dato
        End Get
        Set(ByVal value As String)
            _Dato = value
        End Set
    End Property

    Public Property NombreColumna() As String
        Get
            Return _NombreColumna
        End Get
        Set(ByVal value As String)
            _NombreColumna = value
        End Set
    End Property

    Public Property Titulo() As String
        Get
            Return _Titulo
        End Get
        Set(ByVal value As String)
            _Titulo = value
        End Set
    End Property

    Public Property Visible() As Boolean
        Get
            Return _Visible
        End Get
        Set(ByVal value As Boolean)
            _Visible = value
        End Set
    End Property

    Public Property VisibleExcel() As Boolean
        Get
            Return _VisibleExcel
        End Get
        Set(ByVal value As Boolean)
            _VisibleExcel = value
        End Set
    End Property


    Public Property Editable() As Boolean
        Get
            Return _Editable
        End Get
        Set(ByVal value As Boolean)
            _Editable = value
        End Set
    End Property
    Public Property TipoDato As TipoDatoGrilla
        Get
            Return _TipoDato
        End Get
        Set(ByVal value As TipoDatoGrilla)
            _TipoDato = value
        End Set
    End Property

    Public Property FormatoDato() As String
        Get
            Return _FormatoDato
        End Get
        Set(ByVal value As String)
            _FormatoDato = value
        End Set
    End Property

    Public Property Agrupar() As Boolean
        Get
            Return _Agrupar
        End Get
        Set(ByVal value As Boolean)
            _Agrupar = value
        End Set
    End Property

    Public Property Ancho() As Double
        Get
            Return _Ancho
        End Get
        Set(ByVal value As Double)
            _Ancho = value
        End Set
    End Property

    Public Property AutoAncho() As Boolean
        Get
            Return _AutoAncho
        End Get
        Set(ByVal value As Boolean)
            _AutoAncho = value
        End Set
    End Property

    Public Property AnchoMinimo() As Integer
        Get
            Return _AnchoMinimo
        End Get
        Set(ByVal value As Integer)
            _AnchoMinimo = value
        End Set
    End Property

    Public Property ColorFondo() As Brush
        Get
            Return _ColorFondo
        End Get
        Set(ByVal value As Brush)
            _ColorFondo = value
        End Set
    End Property

    Public Property ColorTexto() As Brush
        Get
            Return _ColorTexto
        End Get
        Set(ByVal value As Brush)
            _ColorTexto = value
        End Set
    End Property

    Public Property ColorFondoEncabezado() As Brush
        Get
            Return _ColorFondoEncabezado
        End Get
        Set(ByVal value As Brush)
            _ColorFondoEncabezado = value
        End Set
    End Property

    Public Property ColorTextoEncabezado() As Brush
        Get
            Return _ColorTextoEncabezado
        End Get
        Set(ByVal value As Brush)
            _ColorTextoEncabezado = value
        End Set
    End Property

    Public Property ColorTituloFondo() As Brush
        Get
            Return _ColorTituloFondo
        End Get
        Set(ByVal value As Brush)
            _ColorTituloFondo = value
        End Set
    End Property

    Public Property ColorTituloTexto() As Brush
        Get
            Return _ColorTituloTexto
        End Get
        Set(ByVal value As Brush)
            _ColorTituloTexto = value
        End Set
    End Property
    Public Property FormulaColumna() As String
        Get
            Return _FormulaColumna
        End Get
        Set(ByVal value As String)
            _FormulaColumna = value
        End Set
    End Property


    Public Property Alineacion() As HorizontalAlignment
        Get
            Return _Alineacion
        End Get
        Set(ByVal value As HorizontalAlignment)
            _Alineacion = value
        End Set
    End Property

    Public Property AlineacionHeader() As HorizontalAlignment
        Get
            Return _AlineacionHeader
        End Get
        Set(ByVal value As HorizontalAlignment)
            _AlineacionHeader = value
        End Set
    End Property

    Public Property CriterioFiltro() As ClauseType
        Get
            Return _CriterioFiltro
        End Get
        Set(ByVal value As ClauseType)
            _CriterioFiltro = value
        End Set
    End Property

    Public Property EncabezadoTooltip() As String
        Get
            Return _EncabezadoTooltip
        End Get
        Set(ByVal value As String)
            _EncabezadoTooltip = value
        End Set
    End Property

    ''' <summary>
    ''' Any non-null value must be a DataTemplate, because GenerarColumna casts it with CType.
    ''' </summary>
    Public Property EncabezadoTooltipTemplate() As Object
        Get
            Return _EncabezadoTooltipTemplate
        End Get
        Set(ByVal value As Object)
            _EncabezadoTooltipTemplate = value
        End Set
    End Property

    Public Property VisibleEnReporte As Boolean?
        Get
            Return _VisibleEnReporte
        End Get
        Set(ByVal value As Boolean?)
            _VisibleEnReporte = value
        End Set
    End Property

    ''' <summary>
    ''' Friend, so only code in the same assembly can read or set it.
    ''' </summary>
    Friend Property AnchoOptimo As Decimal
        Get
            Return _AnchoOptimo
        End Get
        Set(ByVal value As Decimal)
            _AnchoOptimo = value
        End Set
    End Property
    Public Property MaximoLargo As Integer
        Get
            Return _MaximoLargo
        End Get
        Set(ByVal value As Integer)
            _MaximoLargo = value
        End Set
    End Property

    Public Property VisibleExporta() As Boolean
        Get
            Return _VisibleExporta
        End Get
        Set(ByVal value As Boolean)
            _VisibleExporta = value
        End Set
    End Property
    Public Property CongelarColumna() As FixedStyle
        Get
            Return _CongelarColumna
        End Get
        Set(ByVal value As FixedStyle)
            _CongelarColumna = value
        End Set
    End Property
    Public Property OrdenarPorDefecto As DevExpress.Data.ColumnSortOrder
        Get
            Return _OrdenarPorDefecto
        End Get
        Set(ByVal value As DevExpress.Data.ColumnSortOrder)
            _OrdenarPorDefecto = value
        End Set
    End Property
    Public Property HeaderNegrita As FontWeight
        Get
            Return _HeaderNegrita
        End Get
        Set(ByVal value As FontWeight)
            _HeaderNegrita = value
        End Set
    End Property
    Public Property PlantillaContenido As DataTemplate
        Get
            Return _PlantillaContenido
        End Get
        Set(ByVal value As DataTemplate)
            _PlantillaContenido = value
        End Set
    End Property
    Public Property PlantillaTooltip As DataTemplate
        Get
            Return _PlantillaTooltip
        End Get
        Set(ByVal value As DataTemplate)
            _PlantillaTooltip = value
        End Set
    End Property

    Public Property Nota As String
        Get
            Return _Nota
        End Get
        Set(ByVal value As String)
            _Nota = value
        End Set
    End Property

    Public Property AnchoEnExcel As Double
        Get
            Return _AnchoEnExcel
        End Get
        Set(ByVal value As Double)
            _AnchoEnExcel = value
        End Set
    End Property

    Public Property FormatoEnExcel As FormatoColumna
        Get
            Return _FormatoEnExcel
        End Get
        Set(ByVal value As FormatoColumna)
            _FormatoEnExcel = value
        End Set
    End Property


    Public Property FormatoDatoEnExcel As String
        Get
            Return _FormatoDatoEnExcel
        End Get
        Set(ByVal value As String)
            _FormatoDatoEnExcel = value
        End Set
    End Property

    Public Property ValidarDatoEnExcel As Boolean
        Get
            Return _ValidarDatoEnExcel
        End Get
        Set(ByVal value As Boolean)
            _ValidarDatoEnExcel = value
        End Set
    End Property

    Public Property CampoObligatorio As Boolean
        Get
            Return _CampoObligatorio
        End Get
        Set(ByVal value As Boolean)
            _CampoObligatorio = value
        End Set
    End Property

    Public Property ListaValidaTexto As String()
        Get
            Return _ListaValidaTexto
        End Get
        Set(ByVal value As String())
            _ListaValidaTexto = value
        End Set
    End Property

    Public Property BtnVisibleSi As String
        Get
            Return _BtnVisibleSi
        End Get
        Set(ByVal value As String)
            _BtnVisibleSi = value
        End Set
    End Property


    Public Property IconoBoton As PackIconKind
        Get
            Return _IconoBoton
        End Get
        Set(ByVal value As PackIconKind)
            _IconoBoton = value
        End Set
    End Property

    Public Property ClickEvento As RoutedEventHandler
        Get
            Return _ClickEvento
        End Get
        Set(ByVal value As RoutedEventHandler)
            _ClickEvento = value
        End Set
    End Property

#End Region
#Region "Funciones y Métodos"
    ''' <summary>
    ''' Builds the GridColumn in stages: editor and mask, caption, colors, header template,
    ''' type-specific settings, then the overrides for format, alignment, filter, editing, width,
    ''' freezing, tooltip and sort. It then adds the column to the grid and applies optional
    ''' grouping. The order matters, because later stages overwrite properties set by earlier ones.
    ''' </summary>
    Public Sub GenerarColumna(ByVal gridView As GridControl)
        Dim UnaColumna As New GridColumn
        ' Default editor for all types. Booleano and Imagen later swap in their own settings, so
        ' later writes to UnaColumna.EditSettings land on the swapped-in object, while MaxLength
        ' is always written to this one.
        Dim EditorTexto As New TextEditSettings
        ' Applied first so that a Boton column can still replace it with the generated button
        ' template.
        If Not IsNothing(PlantillaContenido) Then
            UnaColumna.CellTemplate = PlantillaContenido
        End If
        Select Case TipoDato
            ' Numeric mask used only while editing; MaskUseAsDisplayFormat False leaves the
            ' display to the DisplayFormat set further down.
            Case TipoDatoGrilla.Numero
                EditorTexto.MaskType = DevExpress.Xpf.Editors.MaskType.Numeric
                EditorTexto.MaskUseAsDisplayFormat = False
            Case TipoDatoGrilla.Entero
                EditorTexto.MaskType = DevExpress.Xpf.Editors.MaskType.Numeric
                ' The "d" mask limits input to whole numbers.
                EditorTexto.Mask = "d"
                EditorTexto.MaskUseAsDisplayFormat = False
            Case Else
        End Select
        UnaColumna.EditSettings = EditorTexto
        ' Provisional value; the Editable block near the end sets AllowEditing to an explicit True
        ' or False.
        UnaColumna.AllowEditing = CType(CInt(Me.Editable), DevExpress.Utils.DefaultBoolean)
        If EncabezadoTooltip <> "" Then
            UnaColumna.HeaderToolTip = EncabezadoTooltip
        End If
        If Not IsNothing(EncabezadoTooltipTemplate) Then
            UnaColumna.HeaderToolTipTemplate = CType(EncabezadoTooltipTemplate, DataTemplate)
        End If

        ' Name and FieldName share Dato, so GroupBy at the end receives the same string.
        UnaColumna.Name = Dato
        UnaColumna.FieldName = Dato

        If Not String.IsNullOrWhiteSpace(Titulo) Then
            UnaColumna.Header = Titulo
        Else
            UnaColumna.Header = Dato
        End If
        'Colores y alineación

        If (Not IsNothing(ColorFondo)) Or (Not IsNothing(ColorTexto)) Then
            ' Created only when at least one cell brush is set. The Moneda4Decimales and
            ' DecimalCondicionado branches reuse this style and add their trigger to it.
            Dim nuevoEstilo = New Style(GetType(LightweightCellEditor))
            If Not IsNothing(ColorFondo) Then
                nuevoEstilo.Setters.Add(New Setter(LightweightCellEditor.BackgroundProperty, ColorFondo))
            End If
            If Not IsNothing(ColorTexto) Then
                nuevoEstilo.Setters.Add(New Setter(LightweightCellEditorBase.ForegroundProperty, ColorTexto))
            End If
            UnaColumna.CellStyle = nuevoEstilo
        End If
        If (Not IsNothing(ColorFondoEncabezado)) Or (Not IsNothing(ColorTextoEncabezado)) Then
            ' A HeaderStyle may already exist; the setters are then added to it instead of
            ' replacing it.
            If IsNothing(UnaColumna.HeaderStyle) Then
                UnaColumna.HeaderStyle = New Style()
            End If
            If Not IsNothing(ColorFondoEncabezado) Then
                UnaColumna.HeaderStyle.Setters.Add(New Setter(Control.BackgroundProperty, ColorFondoEncabezado))
            End If
            If Not IsNothing(ColorTextoEncabezado) Then
                UnaColumna.HeaderStyle.Setters.Add(New Setter(Control.ForegroundProperty, ColorTextoEncabezado))
            End If
        End If

        ' Header template: a TextBlock bound to the header content itself through an empty binding
        ' path, so the caption from Titulo or Dato is shown with the HeaderNegrita weight.
        Dim MiTemplate As New DataTemplate
        Dim ContenidoTexto As New FrameworkElementFactory(GetType(TextBlock))
        ContenidoTexto.SetBinding(TextBlock.TextProperty, New Binding())
        If AlineacionHeader = HorizontalAlignment.Center Then
            ContenidoTexto.SetValue(TextBlock.TextAlignmentProperty, TextAlignment.Center)
        End If
        ContenidoTexto.SetValue(TextBlock.FontWeightProperty, HeaderNegrita)
        MiTemplate.VisualTree = ContenidoTexto
        UnaColumna.HeaderTemplate = MiTemplate

        ' Sets the type-specific unbound type, display format and default filter. It runs after
        ' the generic setup, so its EditSettings changes land on the final editor.
        Select Case TipoDato
            Case TipoDatoGrilla.Numero
                UnaColumna.UnboundType = DevExpress.Data.UnboundColumnType.Integer
                ' n0 shows thousands separators and no decimals; for example, 1234567 displays as
                ' 1,234,567 under an en-US culture.
                UnaColumna.EditSettings.DisplayFormat = "{0:n0}"
            Case TipoDatoGrilla.Entero
                UnaColumna.UnboundType = DevExpress.Data.UnboundColumnType.Integer
                UnaColumna.EditSettings.DisplayFormat = "{0:n0}"
            Case TipoDatoGrilla.Booleano
                ' Replaces the text editor with a check box; the header check box appears only for
                ' editable columns.
                Dim ModeloBooleano As New CheckEditSettings
                UnaColumna.UnboundType = DevExpress.Data.UnboundColumnType.Boolean
                UnaColumna.EditSettings = ModeloBooleano
                UnaColumna.ShowCheckBoxInHeader = Me.Editable
            Case TipoDatoGrilla.Texto
                UnaColumna.UnboundType = DevExpress.Data.UnboundColumnType.String
                ' Text columns filter by prefix by default, so typing "ab" in the auto-filter
                ' keeps the values that start with "ab".
                UnaColumna.AutoFilterCriteria = ClauseType.BeginsWith
            Case TipoDatoGrilla.Moneda
                UnaColumna.UnboundType = DevExpress.Data.UnboundColumnType.Decimal
                ' Example: 1234.5 is shown as "$ 1,234.50".
                UnaColumna.EditSettings.DisplayFormat = "$ #,##0.00"
                UnaColumna.AutoFilterCriteria = ClauseType.Equals
            Case TipoDatoGrilla.Moneda4Decimales
                UnaColumna.UnboundType = DevExpress.Data.UnboundColumnType.Decimal
                ' Starts from the color style when one exists, so the trigger is added alongside
                ' the brush setters instead of discarding them.
                Dim NuevoEstilo = New Style(GetType(LightweightCellEditor))
                If Not IsNothing(UnaColumna.CellStyle) Then NuevoEstilo = UnaColumna.CellStyle
                ' When the bound Data.Value equals 0, the trigger sets the text to that value
                ' formatted with N0.
                Dim MiTrigger = New DataTrigger
                MiTrigger.Binding = New Binding("Data.Value")
                MiTrigger.Value = 0
                MiTrigger.Setters.Add(New Setter(TextBlock.TextProperty, New Binding("Data.Value") With {.StringFormat = "N0"}))
                NuevoEstilo.Triggers.Add(MiTrigger)
                ' Shows up to four optional decimals: 2.5 is shown as $2.5 and 1234.56789 as
                ' $1,234.5679.
                UnaColumna.EditSettings.DisplayFormat = "$#,##0.####"
                UnaColumna.CellStyle = NuevoEstilo
                UnaColumna.AutoFilterCriteria = ClauseType.Equals
            Case TipoDatoGrilla.Fecha
                UnaColumna.UnboundType = DevExpress.Data.UnboundColumnType.DateTime
                UnaColumna.EditSettings.DisplayFormat = "dd/MM/yyyy"
            Case TipoDatoGrilla.FechaHora
                UnaColumna.UnboundType = DevExpress.Data.UnboundColumnType.DateTime
                UnaColumna.EditSettings.DisplayFormat = "dd/MM/yyyy hh:mm tt"
            Case TipoDatoGrilla.Imagen
                ' Imagen sets no unbound type; the image editor settings replace the text editor.
                Dim Config As New DevExpress.Xpf.Editors.Settings.ImageEditSettings
                UnaColumna.EditSettings = Config
            ' Uses the same zero trigger as Moneda4Decimales, but with no currency sign and up to
            ' eight optional decimals: 0.125 is shown as 0.125 and 1500 as 1,500.
            Case TipoDatoGrilla.DecimalCondicionado
                UnaColumna.UnboundType = DevExpress.Data.UnboundColumnType.Decimal
                Dim NuevoEstilo = New Style(GetType(LightweightCellEditor))
                If Not IsNothing(UnaColumna.CellStyle) Then NuevoEstilo = UnaColumna.CellStyle
                Dim MiTrigger = New DataTrigger
                MiTrigger.Binding = New Binding("Data.Value")
                MiTrigger.Value = 0
                MiTrigger.Setters.Add(New Setter(TextBlock.TextProperty, New Binding("Data.Value") With {.StringFormat = "N0"}))
                NuevoEstilo.Triggers.Add(MiTrigger)
                UnaColumna.EditSettings.DisplayFormat = "#,##0.########"
                UnaColumna.CellStyle = NuevoEstilo
                UnaColumna.AutoFilterCriteria = ClauseType.Equals
            Case TipoDatoGrilla.Boton
                ' Builds a cell template in code: a centered StackPanel holding a small Button
                ' whose content is a PackIcon. This template replaces any PlantillaContenido.
                Dim PanelPlantilla As New FrameworkElementFactory(GetType(StackPanel))
                PanelPlantilla.SetValue(StackPanel.HorizontalAlignmentProperty, HorizontalAlignment.Center)
                PanelPlantilla.SetValue(StackPanel.MarginProperty, New Thickness(1))
                Dim BotonPlantilla As New FrameworkElementFactory(GetType(Button))
                BotonPlantilla.SetValue(StackPanel.WidthProperty, 22.0)
                BotonPlantilla.SetValue(StackPanel.HeightProperty, 20.0)
                BotonPlantilla.SetValue(StackPanel.MarginProperty, New Thickness(1))
                BotonPlantilla.SetValue(Control.PaddingProperty, New Thickness(2))
                BotonPlantilla.SetValue(Control.ForegroundProperty, Brushes.White)
                ' The button's Tag receives the Row value of the cell's data context, which lets
                ' ClickEvento tell which row was clicked.
                BotonPlantilla.SetBinding(StackPanel.TagProperty, New Binding("Row"))
                ' Without BtnVisibleSi the button is always visible; with it, the button's
                ' visibility follows that row property.
                If Not String.IsNullOrWhiteSpace(BtnVisibleSi) Then
                    BotonPlantilla.SetBinding(Button.VisibilityProperty,
                                          New Binding(String.Format("Row.{0}", BtnVisibleSi)) With {
                                          .Converter = New BooleanToVisibilityConverter(),
                                          .Mode = BindingMode.OneWay,
                                          .FallbackValue = Visibility.Collapsed,
                                          .TargetNullValue = Visibility.Collapsed
                                           })
                End If

                ' This local factory has the same name as the property, so the icon kind is read
                ' through Me.IconoBoton.
                Dim IconoBoton As New FrameworkElementFactory(GetType(PackIcon))
                IconoBoton.SetValue(PackIcon.KindProperty, Me.IconoBoton)
                IconoBoton.SetValue(PackIcon.WidthProperty, 15.0)
                IconoBoton.SetValue(PackIcon.HeightProperty, 15.0)
                IconoBoton.SetValue(PackIcon.HorizontalAlignmentProperty, HorizontalAlignment.Center)
                IconoBoton.SetValue(PackIcon.VerticalAlignmentProperty, VerticalAlignment.Center)

                BotonPlantilla.AppendChild(IconoBoton)
                PanelPlantilla.AppendChild(BotonPlantilla)

                ' The handler is registered on the factory, so every button the template creates,
                ' for every row, gets it.
                If Me.ClickEvento IsNot Nothing Then
                    BotonPlantilla.AddHandler(Button.ClickEvent, ClickEvento)
                End If
                Dim Plantilla As New DataTemplate
                Plantilla.VisualTree = PanelPlantilla
                UnaColumna.CellTemplate = Plantilla

        End Select

        ' Runs after the type branch so a custom format wins; for example, FormatoDato "{0:n2}" on
        ' a Numero column replaces "{0:n0}".
        If Not String.IsNullOrWhiteSpace(FormatoDato) Then
            UnaColumna.EditSettings.DisplayFormat = FormatoDato
        End If
        ' Stretch is the default, so every column gets an explicit content alignment.
        Select Case Alineacion
            Case HorizontalAlignment.Center
                UnaColumna.EditSettings.HorizontalContentAlignment = DevExpress.Xpf.Editors.Settings.EditSettingsHorizontalAlignment.Center
            Case HorizontalAlignment.Left
                UnaColumna.EditSettings.HorizontalContentAlignment = DevExpress.Xpf.Editors.Settings.EditSettingsHorizontalAlignment.Left
            Case HorizontalAlignment.Right
                UnaColumna.EditSettings.HorizontalContentAlignment = DevExpress.Xpf.Editors.Settings.EditSettingsHorizontalAlignment.Right
            Case HorizontalAlignment.Stretch
                UnaColumna.EditSettings.HorizontalContentAlignment = DevExpress.Xpf.Editors.Settings.EditSettingsHorizontalAlignment.Stretch

        End Select

        Select Case Me.AlineacionHeader
            Case HorizontalAlignment.Center
                UnaColumna.HorizontalHeaderContentAlignment = HorizontalAlignment.Center
            Case HorizontalAlignment.Left
                UnaColumna.HorizontalHeaderContentAlignment = HorizontalAlignment.Left
            Case HorizontalAlignment.Right
                UnaColumna.HorizontalHeaderContentAlignment = HorizontalAlignment.Right
            Case HorizontalAlignment.Stretch
                UnaColumna.HorizontalHeaderContentAlignment = HorizontalAlignment.Stretch
        End Select

        ' Example: a Texto column left at the default Equals keeps BeginsWith, and setting
        ' CriterioFiltro to EndsWith replaces it. A Numero column left at Equals gets no filter
        ' criteria set at all.
        Select Case Me.CriterioFiltro
            Case ClauseType.BeginsWith
                UnaColumna.AutoFilterCriteria = ClauseType.BeginsWith
            Case ClauseType.EndsWith
                UnaColumna.AutoFilterCriteria = ClauseType.EndsWith
            Case ClauseType.Like
                UnaColumna.AutoFilterCriteria = ClauseType.Like
            Case ClauseType.NotLike
                UnaColumna.AutoFilterCriteria = ClauseType.NotLike
        End Select

        ' Has the final say on editing and also decides focusability, so read-only cells cannot
        ' take keyboard focus.
        If Editable Then
            UnaColumna.AllowEditing = DevExpress.Utils.DefaultBoolean.True
            UnaColumna.Focusable = True
            If Me.MaximoLargo > 0 Then
                EditorTexto.MaxLength = MaximoLargo
            End If
        Else
            UnaColumna.AllowEditing = DevExpress.Utils.DefaultBoolean.False
            UnaColumna.Focusable = False

        End If
        UnaColumna.Visible = Me.Visible
        ' Width precedence: AutoAncho first, then a positive Ancho as a fixed pixel width,
        ' otherwise a star-unit width.
        If AutoAncho Then
            UnaColumna.Width = New GridColumnWidth(1.0, DevExpress.Xpf.Grid.GridColumnUnitType.Auto)
            UnaColumna.MinWidth = AnchoMinimo


        ElseIf Ancho > 0 Then
            UnaColumna.FixedWidth = True
            UnaColumna.Width = New GridColumnWidth((Ancho), DevExpress.Xpf.Grid.GridColumnUnitType.Pixel)
        Else
            UnaColumna.Width = New GridColumnWidth((0), DevExpress.Xpf.Grid.GridColumnUnitType.Star)
        End If
        ' None leaves the column's Fixed value untouched.
        If CongelarColumna <> DevExpress.Xpf.Grid.FixedStyle.None Then
            UnaColumna.Fixed = CongelarColumna
        End If
        If Not IsNothing(PlantillaTooltip) Then
            UnaColumna.CellToolTipTemplate = PlantillaTooltip
            ' The empty binding passes the cell's data context to PlantillaTooltip.
            UnaColumna.CellToolTipBinding = New Binding()
        End If
        ' A sort direction is set only when it differs from None.
        If OrdenarPorDefecto <> DevExpress.Data.ColumnSortOrder.None Then
            UnaColumna.SortOrder = OrdenarPorDefecto

        End If


        ' Keeps a reference back to this definition, so code holding the GridColumn can reach its
        ' settings.
        UnaColumna.Tag = Me
        ' Added before grouping, so the column is already in Columns when GroupBy receives its
        ' name.
        gridView.Columns.Add(UnaColumna)

        If Me.Agrupar Then
            ' This grouping is appended after any earlier grouping and does not clear or disturb it.
            gridView.GroupBy(UnaColumna.Name)
            UnaColumna.SortMode = DevExpress.XtraGrid.ColumnSortMode.Custom

        End If


    End Sub

#End Region

End Class
