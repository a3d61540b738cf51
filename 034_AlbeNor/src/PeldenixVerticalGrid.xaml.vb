' Wraps a DevExpress property grid so that a list of EditorGridDefinition rows decides which model
' properties are shown and which editor each one uses. Assigning the list, or changing its
' contents, rebuilds every row definition, but only once the control has loaded. Configurar can
' also create a model instance from a type, filling each writable property from the row's initial
' value. That value is first normalized into text for its editor kind and then converted to the
' property's type. GetValor and SetValor read and write the selected model by property name
' through reflection.
Imports DevExpress.Xpf.Editors
Imports DevExpress.Xpf.Editors.Settings
Imports DevExpress.Xpf.PropertyGrid
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Collections.ObjectModel
Imports DevExpress.Xpf.Grid
Imports DevExpress.Xpf.Grid.LookUp
Imports System.Globalization

Public Class PeldenixVerticalGrid

    ''' <summary>
    ''' Holds the current definition list; its CollectionChanged handler is attached and detached by
    ''' hand in the ListaEditores setter.
    ''' </summary>
    Private WithEvents _ListaEditores As ObservableCollection(Of EditorGridDefinition)

    ''' <summary>
    ''' Lets a list assigned before load take effect here, since the setter only rebuilds once
    ''' IsLoaded is true.
    ''' </summary>
    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        If _ListaEditores IsNot Nothing Then
            ConfigurarEditores(_ListaEditores)
        End If

        AplicarEstiloPropertyGridControl(gridConfiguraciones)
    End Sub

    Private Sub AplicarEstiloPropertyGridControl(Vgrid As PropertyGridControl)

        Try
            ' Crear estilo para las propiedades
            Dim rowStyle As New Style(GetType(DevExpress.Xpf.PropertyGrid.RowControl))

            ' ===========================================
            ' ESTILO PARA CATEGORÍAS NO SELECCIONADAS
            ' ===========================================
            Dim normalTrigger As New MultiTrigger()
            ' Matches category rows that are not selected.
            normalTrigger.Conditions.Add(New Condition(DevExpress.Xpf.PropertyGrid.RowControlBase.IsCategoryProperty, True))
            normalTrigger.Conditions.Add(New Condition(DevExpress.Xpf.PropertyGrid.RowControlBase.IsSelectedProperty, False))

            normalTrigger.Setters.Add(New Setter(Control.FontWeightProperty, FontWeights.Bold))
            normalTrigger.Setters.Add(New Setter(Control.BackgroundProperty, Brushes.Black))
            normalTrigger.Setters.Add(New Setter(Control.ForegroundProperty, Brushes.White))

            rowStyle.Triggers.Add(normalTrigger)

            ' ===========================================
            ' ESTILO PARA CATEGORÍA SELECCIONADA
            ' ===========================================
            Dim selectedTrigger As New MultiTrigger()
            selectedTrigger.Conditions.Add(New Condition(DevExpress.Xpf.PropertyGrid.RowControlBase.IsCategoryProperty, True))
            selectedTrigger.Conditions.Add(New Condition(DevExpress.Xpf.PropertyGrid.RowControlBase.IsSelectedProperty, True))

            ' Sombreamos el background de la categoría
            selectedTrigger.Setters.Add(New Setter(Control.BackgroundProperty, Brushes.Yellow))
            selectedTrigger.Setters.Add(New Setter(Control.BackgroundProperty, Brushes.DarkRed))

            rowStyle.Triggers.Add(selectedTrigger)

            ' ===========================================
            ' ESTILO PARA FILAS SELECCIONADAS
            ' ===========================================
            Dim selectedPropertyTrigger As New Trigger()
            ' Applies to every selected row, categories included; being added last, its Foreground
            ' and FontWeight take precedence over the earlier triggers when they overlap.
            selectedPropertyTrigger.Property = DevExpress.Xpf.PropertyGrid.RowControlBase.IsSelectedProperty
            selectedPropertyTrigger.Value = True

            selectedPropertyTrigger.Setters.Add(New Setter(Control.FontWeightProperty, FontWeights.Bold))
            selectedPropertyTrigger.Setters.Add(New Setter(Control.ForegroundProperty, Brushes.Yellow))

            rowStyle.Triggers.Add(selectedPropertyTrigger)

            ' Registered under the type key in the grid's resources, so it acts as the implicit
            ' style for every RowControl inside that grid.
            Vgrid.Resources(GetType(DevExpress.Xpf.PropertyGrid.RowControl)) = rowStyle


        Catch ex As Exception
            Dim err As Exception = ex

        End Try

    End Sub


    Public Property SelectedObject As Object
        Get
            ' Has no storage of its own; it reads and writes the grid's selected object directly.
            Return gridConfiguraciones.SelectedObject
        End Get
        Set(value As Object)
            gridConfiguraciones.SelectedObject = value
        End Set
    End Property

    Public Property ListaEditores As ObservableCollection(Of EditorGridDefinition)
        Set(value As ObservableCollection(Of EditorGridDefinition))
            ' Detaches from the old collection so its changes no longer rebuild this grid;
            ' assigning the same list again still leaves one subscription.
            If _ListaEditores IsNot Nothing Then
                RemoveHandler _ListaEditores.CollectionChanged, AddressOf ListaEditores_Changed
            End If
            _ListaEditores = value
            If _ListaEditores IsNot Nothing Then
                AddHandler _ListaEditores.CollectionChanged, AddressOf ListaEditores_Changed
            End If
            ' Before load, the rebuild is deferred to UserControl_Loaded.
            If IsLoaded Then ConfigurarEditores(_ListaEditores)
        End Set
        Get
            Return _ListaEditores
        End Get
    End Property

    ''' <summary>
    ''' Any add, remove or replace rebuilds all rows from scratch rather than patching one row.
    ''' </summary>
    Private Sub ListaEditores_Changed(sender As Object, e As System.Collections.Specialized.NotifyCollectionChangedEventArgs)
        ConfigurarEditores(_ListaEditores)
    End Sub

    ' Método para limpiar todos los editores del grid
    Public Sub Limpiar()
        gridConfiguraciones.PropertyDefinitions.Clear()
    End Sub

    ''' <summary>
    ''' A Nothing list exits without touching existing rows; tipoModelo must have a public
    ''' parameterless constructor for Activator.CreateInstance.
    ''' </summary>
    Public Sub Configurar(definiciones As ObservableCollection(Of EditorGridDefinition), Optional tipoModelo As Type = Nothing)

        If definiciones Is Nothing Then Exit Sub

        ' Goes through the property setter, so the rows are rebuilt now if loaded, and the list is
        ' watched for later changes.
        ListaEditores = definiciones

        If tipoModelo IsNot Nothing Then
            SelectedObject = CrearObjeto(tipoModelo, definiciones)
        End If

    End Sub

    Private Function CrearObjeto(tipoModelo As Type,
                                defs As IEnumerable(Of EditorGridDefinition)) As Object
        Dim instancia = Activator.CreateInstance(tipoModelo)

        For Each def In defs
            ' Matches a public property by exact name; a missing or read-only property is skipped
            ' silently and keeps its default.
            Dim prop = tipoModelo.GetProperty(def.NombreCampo)
            If prop Is Nothing OrElse Not prop.CanWrite Then Continue For

            Dim raw As Object = def.ValorInicial
            ' Example: SpinEdit with ValorInicial "abc" becomes "0", which converts to 0 for an
            ' Integer property.
            raw = ConvertirValor(prop.PropertyType, NormalizarValorInicial(prop.PropertyType, def, raw))

            ' Nothing comes back for an empty non-string value, such as an unparseable date, so
            ' the property keeps its constructor value.
            If raw IsNot Nothing Then prop.SetValue(instancia, raw)

        Next
        Return instancia
    End Function

    Private Function ConvertirValor(propType As Type, texto As String) As Object
        ' String and Object properties take the text as is, even empty, so a TextEdit with no
        ' initial value is set to "".
        If propType Is GetType(String) OrElse propType Is GetType(Object) Then Return texto
        Dim destino As Type = If(Nullable.GetUnderlyingType(propType), propType)
        ' The target type is unwrapped from Nullable first, so Integer? is converted like Integer.
        If String.IsNullOrEmpty(texto) Then Return Nothing
        Dim dt As Date
        ' Uses the same culture as NormalizarValorInicial, so the date separator written there
        ' parses back here.
        If destino Is GetType(Date) AndAlso Date.TryParseExact(texto, "dd/MM/yyyy", CultureInfo.CurrentCulture, DateTimeStyles.None, dt) Then Return dt
        Dim n As Decimal
        ' Booleans and dates are kept out of the decimal route so that "True"/"False" reach
        ' Convert.ChangeType as text.
        If destino IsNot GetType(Boolean) AndAlso destino IsNot GetType(Date) AndAlso
            Decimal.TryParse(texto, NumberStyles.Number, CultureInfo.InvariantCulture, n) Then
            ' Converting a Decimal to an integer type rounds a fractional value.
            Return Convert.ChangeType(n, destino, CultureInfo.InvariantCulture)
        End If
        Return Convert.ChangeType(texto, destino, CultureInfo.InvariantCulture)
    End Function

    Private Function NormalizarValorInicial(propType As Type,
                                    def As EditorGridDefinition,
                                    valor As Object) As String

        ' Nothing becomes "", and surrounding spaces are removed before any check.
        Dim expradovalor As String = If(valor, "").ToString().Trim()

        Select Case def.TipoEditor
            Case TipoEditorVerticalGrid.SpinEdit, TipoEditorVerticalGrid.CalcEdit
                ' Para editores numéricos, 0 si está vacío o no es numérico
                If String.IsNullOrEmpty(expradovalor) Then Return "0"
                Dim n As Decimal
                ' Parses in the current culture but writes invariant text, which is the form
                ' ConvertirValor expects; in a comma-decimal culture "3,5" becomes "3.5".
                If Decimal.TryParse(expradovalor, n) Then Return n.ToString(CultureInfo.InvariantCulture)
                Return "0"

            Case TipoEditorVerticalGrid.DateEdit
                ' Fechas: vacío o no vale retorna vacío; si vale texto se convierte a fecha
                Dim dt As Date
                If Date.TryParse(expradovalor, dt) Then Return dt.ToString("dd/MM/yyyy")
                Return ""

            Case TipoEditorVerticalGrid.CheckEdit
                If String.IsNullOrEmpty(expradovalor) Then Return "False"
                Select Case expradovalor.ToLower()
                    ' Comparison is on the lowercased text, so "Sí" and "TRUE" also give "True".
                    Case "1", "true", "si", "sí", "yes" : Return "True"
                    Case Else : Return "False"
                End Select

            Case TipoEditorVerticalGrid.TextEdit,
                TipoEditorVerticalGrid.ButtonEdit,
                TipoEditorVerticalGrid.MemoEdit
                Return expradovalor

            Case TipoEditorVerticalGrid.ComboBox,
                TipoEditorVerticalGrid.ListBox,
                TipoEditorVerticalGrid.LookUpEdit
                ' Para combos y listas, retornamos el valor inicial como está
                ' (puede ser DisplayMember o ValueMember según la definición)
                Return expradovalor

            Case Else
                Return expradovalor
        End Select
    End Function

    ' Metodo para adicionar editores dinamicamente al grid (con valores opcionales)
    '   Descr: ButtonEdit NO usa icono de calendar automatico
    Public Sub AdicionarEditor(NombreCampo As String,
                            MiEditorgrid As TipoEditorVerticalGrid,
                            Optional dataSource As Object = Nothing,
                            Optional displayMember As String = "",
                            Optional valueMember As String = "",
                            Optional formato As String = "",
                            Optional minValue As Decimal? = Nothing,
                            Optional maxValue As Decimal? = Nothing,
                            Optional OnButtonClickSimple As System.Action(Of String) = Nothing)
        ' Rows need a path, so an empty name is rejected with an exception instead of being added.
        If String.IsNullOrEmpty(NombreCampo) Then
            Throw New ArgumentException("NombreCampo no puede ser vacío")
        End If

        ' The Path ties the row to the model property of the same name on the selected object.
        Dim def As New DevExpress.Xpf.PropertyGrid.PropertyDefinition With {
            .Path = NombreCampo
        }

        ' A TipoEditor value not listed here leaves EditSettings unset, so the grid chooses its
        ' default editor for that property.
        Select Case MiEditorgrid

            Case TipoEditorVerticalGrid.CheckEdit
                def.EditSettings = New CheckEditSettings()

            Case TipoEditorVerticalGrid.ComboBox
                ' The user can only pick from the list, not type free text.
                Dim cb As New ComboBoxEditSettings() With {
                    .IsTextEditable = False
                }
                ' Without a data source, the display and value member names are ignored.
                If dataSource IsNot Nothing Then
                    cb.ItemsSource = dataSource
                    cb.DisplayMember = displayMember
                    cb.ValueMember = valueMember
                End If
                def.EditSettings = cb

            Case TipoEditorVerticalGrid.ListBox
                Dim lb As New ListBoxEditSettings()
                If dataSource IsNot Nothing Then
                    lb.ItemsSource = dataSource
                    lb.DisplayMember = displayMember
                    lb.ValueMember = valueMember
                End If
                def.EditSettings = lb

            Case TipoEditorVerticalGrid.DateEdit
                Dim de As New DateEditSettings()
                If Not String.IsNullOrEmpty(formato) Then
                    de.DisplayFormat = formato
                End If
                def.EditSettings = de

            Case TipoEditorVerticalGrid.SpinEdit
                Dim se As New SpinEditSettings() With {
                    .IsFloatValue = False,
                    .MaskType = MaskType.Numeric
                }
                If Not String.IsNullOrEmpty(formato) Then
                    se.Mask = formato
                    ' The numeric mask is also used to display the value when it is not being
                    ' edited.
                    se.MaskUseAsDisplayFormat = True
                End If
                If minValue.HasValue Then se.MinValue = minValue.Value
                If maxValue.HasValue Then se.MaxValue = maxValue.Value
                def.EditSettings = se

            Case TipoEditorVerticalGrid.LookUpEdit
                Dim lu As New LookUpEditSettings() With {
                    .IsTextEditable = False
                }
                If dataSource IsNot Nothing Then
                    lu.ItemsSource = dataSource
                    lu.DisplayMember = displayMember
                    lu.ValueMember = valueMember
                End If
                def.EditSettings = lu

            Case TipoEditorVerticalGrid.TextEdit
                Dim te As New TextEditSettings()
                If Not String.IsNullOrEmpty(formato) Then
                    ' The format is taken as a regular-expression mask that limits what can be
                    ' typed.
                    te.MaskType = MaskType.Regular
                    te.Mask = formato
                End If
                def.EditSettings = te

            Case TipoEditorVerticalGrid.ButtonEdit
                Dim be As New ButtonEditSettings()
                If OnButtonClickSimple IsNot Nothing Then
                    ' The lambda captures the field name, so the callback learns which row's
                    ' button was pressed.
                    AddHandler be.DefaultButtonClick, Sub(s, e) OnButtonClickSimple(NombreCampo)
                End If
                def.EditSettings = be

            Case TipoEditorVerticalGrid.ColorEdit
                def.EditSettings = New ColorEditSettings()

            Case TipoEditorVerticalGrid.MemoEdit
                def.EditSettings = New MemoEditSettings()

            Case TipoEditorVerticalGrid.CalcEdit
                def.EditSettings = New CalcEditSettings()
        End Select

        ' Rows are appended in call order, so the grid follows the order of the definition list.
        gridConfiguraciones.PropertyDefinitions.Add(def)
    End Sub

    Public Sub ConfigurarEditores(definiciones As IEnumerable(Of EditorGridDefinition))
        If definiciones Is Nothing Then Exit Sub

        ' Clears first, so repeated calls replace the rows rather than duplicate them.
        Limpiar()

        For Each d In definiciones
            AdicionarEditor(
                d.NombreCampo,
                d.TipoEditor,
                d.DataSource,
                d.DisplayMember,
                d.ValueMember,
                d.Formato,
                d.MinValue,
                d.MaxValue,
                d.OnButtonClickSimple
            )
        Next
    End Sub

    ' Obtiene el valor de una propiedad del SelectedObject
    Public Function GetValor(Of T)(nombreCampo As String) As T
        ' Returns default(T), for example 0 for Integer, when there is no model or no such
        ' property.
        If SelectedObject Is Nothing Then
            Return Nothing
        End If

        Dim prop = SelectedObject.GetType().GetProperty(nombreCampo)
        If prop Is Nothing Then Return Nothing

        ' The stored value must already be of type T, or the cast throws.
        Return CType(prop.GetValue(SelectedObject), T)
    End Function

    ' Establece un valor en una propiedad del SelectedObject
    Public Sub SetValor(nombreCampo As String, valor As Object)
        If SelectedObject Is Nothing Then Return

        Dim modelo = SelectedObject
        Dim prop = modelo.GetType().GetProperty(nombreCampo)
        ' A missing or read-only property is ignored without error.
        If prop Is Nothing OrElse Not prop.CanWrite Then Return

        prop.SetValue(modelo, valor)
        ' Clearing and reassigning the selected object makes the grid bind again and show the new
        ' value.
        gridConfiguraciones.SelectedObject = Nothing
        gridConfiguraciones.SelectedObject = modelo
    End Sub

End Class

''' <summary>
''' One instance describes one grid row: the property it binds to, its editor kind, its list source
''' and format, and the value used by Configurar to fill a new model.
''' </summary>
Public Class EditorGridDefinition
    Public Property NombreCampo As String
    Public Property TipoEditor As TipoEditorVerticalGrid
    Public Property DataSource As Object
    Public Property DisplayMember As String
    Public Property ValueMember As String
    Public Property Formato As String
    Public Property MinValue As Decimal?
    Public Property MaxValue As Decimal?
    Public Property TipoBusqueda As Integer
    Public Property ValorInicial As Object
    Public Property OnButtonClickSimple As System.Action(Of String)
End Class
