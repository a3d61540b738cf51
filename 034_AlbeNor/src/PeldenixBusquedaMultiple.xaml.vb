' Implements a multi-select search panel that lists objects in a grid with a Boolean "Seleccionar"
' check column and returns the values of the checked rows as one semicolon-joined string.
' AbrirBusqueda checks and clones the data, sets the panel's properties and shows it through
' PeldenixVentana. UserControl_Loaded then builds the columns, applies the initial filter and
' pre-checks rows whose value matches ListaItemsSeleccionados. Keys typed in the grid are copied
' into the search box, whose changes filter the grid after a 500 ms pause. The confirm button
' closes the window with the checked values, and ObtenerResponse returns the preselected values
' instead.
Imports System.Reflection
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Input
Imports DevExpress.Office.Model
Imports DevExpress.Spreadsheet
Imports ElreNor
Imports ElreNor.Contratos
Imports System.Threading

Public Class PeldenixBusquedaMultiple
    Inherits UserControl
    Implements IResponseAlCerrar
    Public Property Datos As IList
    Public Property Columnas As ListaColumnaGrilla
    ''' <summary>
    ''' For "PlanDeCuentas" and "Cliente" data this is a prefix match on ColumnaValor; for other
    ''' data it is copied into the search box and passed to the grid's own filter.
    ''' </summary>
    Public Property Filtro As String 'Filtro que se aplica a la grilla al ejecutar la ventana
    Public Property ColumnasFiltro As String 'Columnas por las cuales se aplica el filtro
    ''' <summary>
    ''' Name of the property whose value identifies a row, used for the filter, for pre-checking and
    ''' in the returned string.
    ''' </summary>
    Public Property ColumnaValor As String
    Public Property ValueMember As String

    Public Property BusquedaSobreValores As Boolean = False

    Public Sub New()
        Columnas = New ListaColumnaGrilla
        InitializeComponent()
    End Sub

    ' Gets or sets the list of selected entities.
    Public Property ListaItemsSeleccionados As IList

    ''' <summary>
    ''' Set by AbrirBusqueda to the runtime type name of the first data item, and used only to pick
    ''' the filtering path on load.
    ''' </summary>
    Public Property TipoClase As String

    ''' <summary>
    ''' Time of the latest search-box change; Txbcampo_TextChanged reads it to skip filtering while
    ''' the user is still typing.
    ''' </summary>
    Private fechaInicio As Date

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        Try
            Dim NoDefinido As Boolean = True
            If Not IsNothing(Columnas) Then
                If Columnas.Count > 0 Then
                    NoDefinido = False
                End If
            End If
            ' Columns come from the first item's public properties, so Datos must hold at least
            ' one item here; a property named "Seleccionar" gets the editable Boolean column.
            If NoDefinido Then 'Si la columna no esta definida se toman las columnas por defecto del dato
                If Not IsNothing(Datos) Then
                    For Each dato As PropertyInfo In Datos(0).GetType.GetProperties
                        Dim columna As ColumnaGrilla = If(dato.Name = "Seleccionar", ObtenerColumna(), New ColumnaGrilla)
                        columna.Dato = dato.Name
                        columna.Titulo = dato.Name
                        Columnas.Add(columna)
                    Next
                    ' The first generated column is narrowed to 40 only when more than one column
                    ' was generated.
                    If Columnas.Count > 1 Then
                        Columnas(0).Ancho = 40
                    End If
                End If

            End If
            gridDatos.Columnas = Columnas
            gridDatos.UsarBusquedaSobreDatos = Me.BusquedaSobreValores
            If TipoClase = "PlanDeCuentas" Or TipoClase = "Cliente" Then
                If Not IsNothing(Filtro) Then
                    ' Worked example: with Filtro "11", values "1101" and "11" are kept and "2110"
                    ' is dropped, because the match is StartsWith on the value's ToString.
                    Dim lista As List(Of Object) = Datos.Cast(Of Object).ToList()
                    Dim Resultado As New List(Of Object)
                    For Each item In lista
                        ' First throws when no property is named ColumnaValor. The Catch then
                        ' reports the error and ends the load without the refresh and focus steps.
                        Dim prop As PropertyInfo = item.GetType().GetProperties().First(Function(c) c.Name = ColumnaValor)
                        If prop.GetValue(item).ToString().StartsWith(Filtro) Then
                            Resultado.Add(item)
                        End If
                    Next
                    Datos = Resultado
                End If
                gridDatos.Datos = Datos
            Else
                gridDatos.Datos = Datos
                If Not String.IsNullOrWhiteSpace(Filtro) Then
                    ' The handler is detached while the text is set so the delayed filter does not
                    ' start; FiltrarGrilla runs at once instead.
                    RemoveHandler txbcampo.TextChanged, AddressOf Txbcampo_TextChanged
                    txbcampo.Text = Filtro
                    AddHandler txbcampo.TextChanged, AddressOf Txbcampo_TextChanged
                    FiltrarGrilla()
                End If
            End If

            ' Pre-checking compares each row's ColumnaValor value with the preselected entries by
            ' ToString, so the number 5 and the string "5" match.
            If ListaItemsSeleccionados IsNot Nothing AndAlso ListaItemsSeleccionados.Count > 0 AndAlso Not String.IsNullOrWhiteSpace(ColumnaValor) Then
                Dim datosGrilla = gridDatos.Datos
                If datosGrilla IsNot Nothing Then
                    ' If there are as many preselected entries as grid rows, the "mark all" box
                    ' starts checked.
                    If ListaItemsSeleccionados.Count = datosGrilla.Count Then
                        chbMarcar.Seleccionado = True
                    End If
                    For Each item In datosGrilla
                        Dim valorProperty = item.GetType().GetProperty(ColumnaValor)
                        If valorProperty IsNot Nothing Then
                            Dim valor = valorProperty.GetValue(item)
                            ' Late-bound assignment: every grid item must have a writable
                            ' Seleccionar property.
                            item.Seleccionar = valor IsNot Nothing AndAlso ListaItemsSeleccionados.Cast(Of Object).Any(Function(x) x.ToString() = valor.ToString())
                        End If
                    Next
                End If
                gridDatos.Datos = datosGrilla
            End If

            gridDatos.RefrescarDatos()
            gridDatos.Focus()
            gridDatos.EnfocarPrimerItem()
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing without showing anything when datos is Nothing or empty; otherwise returns
    ''' what PeldenixVentana.Mostrar returns for the window.
    ''' </summary>
    Public Shared Function AbrirBusqueda(datos As Object, columnas As ListaColumnaGrilla, filtroDefecto As String, titulo As String, Optional columnasFiltro As String = Nothing, Optional columnaCodigo As String = Nothing, Optional busquedaSobreValores As Boolean = False, Optional listaItemsSeleccionados As IList = Nothing) As Object
        Dim vbusqueda As New PeldenixBusquedaMultiple
        vbusqueda.BusquedaSobreValores = busquedaSobreValores
        vbusqueda.ListaItemsSeleccionados = listaItemsSeleccionados
        Dim nombreClase As String = ""
        If Not IsNothing(datos) Then
            Dim lista As IList = datos
            If lista.Count = 0 Then
                Return Nothing
            Else
                nombreClase = lista(0).GetType.Name
            End If
        Else
            Return Nothing
        End If

        ' A default filter of "0" is treated as no filter at all.
        If filtroDefecto = "0" Then filtroDefecto = Nothing
        Dim columnasBusqueda As New ListaColumnaGrilla
        If columnas IsNot Nothing Then
            For Each col As ColumnaGrilla In columnas
                columnasBusqueda.Add(col)
            Next
        End If
        ' The check column is appended only when the caller gave columns; with none,
        ' UserControl_Loaded builds all columns from the data.
        If columnasBusqueda.Count > 0 Then columnasBusqueda.Add(ObtenerColumna())
        ' Checking rows sets Seleccionar on the clones, so the caller's objects are not changed.
        vbusqueda.Datos = CloneList(datos)
        vbusqueda.Columnas = columnasBusqueda
        vbusqueda.Filtro = filtroDefecto
        vbusqueda.ColumnasFiltro = columnasFiltro
        vbusqueda.ColumnaValor = columnaCodigo
        vbusqueda.TipoClase = nombreClase
        If String.IsNullOrWhiteSpace(titulo) Then
            titulo = "Busqueda PELDENIX"
        End If
        Return PeldenixVentana.Mostrar(vbusqueda, titulo, Nothing, 0, 0, False, False, 0.0, SizeToContent.Manual, 0D, 0D, 0D)
    End Function
    ''' <summary>
    ''' Makes a shallow copy: each item's T must have a parameterless constructor, and only
    ''' properties that can be both read and written are copied, so reference-typed values stay
    ''' shared with the originals.
    ''' </summary>
    Public Shared Function CloneList(Of T)(lista As List(Of T)) As List(Of T)
        Dim listaClon As New List(Of T)

        For Each item In lista
            Dim clon As T = Activator.CreateInstance(Of T)() ' Crea una nueva instancia del tipo de objeto
            ' Obtén las propiedades del tipo de objeto
            For Each prop As PropertyInfo In GetType(T).GetProperties()
                If prop.CanRead AndAlso prop.CanWrite Then
                    prop.SetValue(clon, prop.GetValue(item))
                End If
            Next
            listaClon.Add(clon) ' Agrega el clon a la lista
        Next

        Return listaClon
    End Function
    ''' <summary>
    ''' Each call returns a new column with Titulo and Dato set to "Seleccionar", editable and
    ''' Boolean, so lists never share the instance.
    ''' </summary>
    Private Shared Function ObtenerColumna() As ColumnaGrilla
        Return New ColumnaGrilla With {
            .Titulo = "Seleccionar",
            .Dato = "Seleccionar",
            .Editable = True,
            .TipoDato = TipoDatoGrilla.Booleano}
    End Function

    Private Sub FiltrarGrilla()
        gridDatos.Filtro = txbcampo.Text
        gridDatos.Focus()
        gridDatos.EnfocarPrimerItem()
    End Sub

    ''' <summary>
    ''' Lets the user type while the grid has focus: each key edits txbcampo, and that text change
    ''' starts the delayed filter.
    ''' </summary>
    Private Sub GridDatos_KeyDown(sender As Object, e As KeyEventArgs)
        If (e.Key = Key.Back) Then ' si presionno borrar
            If txbcampo.Text.Length > 0 Then
                txbcampo.Text = txbcampo.Text.Substring(0, txbcampo.Text.Length - 1)
            End If
        ElseIf e.Key = Key.Space Then
            txbcampo.Text += " "
        ElseIf e.Key = Key.Tab Then
            ' Tab adds two spaces to the search text.
            txbcampo.Text += "  "
        Else
            Dim caracter As Char = Validacion.GetCharFromKey(e.Key)
            ' Keys that give no visible character are ignored.
            If Not String.IsNullOrWhiteSpace(caracter) Then
                txbcampo.Text += caracter
            End If
        End If
    End Sub

    Private Sub BtnAgregar_Click(sender As Object, e As RoutedEventArgs)
        ConfirmarSeleccion()
    End Sub

    Private Sub ConfirmarSeleccion()
        PeldenixVentana.Cerrar(GetSeleccion(True), Me)
    End Sub

    ''' <summary>
    ''' With confirma False the result comes only from ListaItemsSeleccionados; with True it comes
    ''' from the checked grid rows, e.g. checked rows with codes "A1" and "B2" give "A1;B2".
    ''' </summary>
    Private Function GetSeleccion(confirma As Boolean) As String

        Dim Cadena As String

        If Not confirma Then
            Cadena = If(ListaItemsSeleccionados Is Nothing, "", String.Join(";", ListaItemsSeleccionados.Cast(Of Object).Select(Function(x) x.ToString())))
        Else
            ' Refreshing first makes the grid's data show the latest check-box edits before they
            ' are read.
            gridDatos.RefrescarDatos()
            If gridDatos.Datos Is Nothing Then
                Cadena = ""
            Else


                Dim lista As New List(Of String)
                Dim tipo As Type = Nothing
                Dim propSeleccionado As PropertyInfo = Nothing
                Dim propValor As PropertyInfo = Nothing
                For Each item In gridDatos.Datos
                    ' The Seleccionar and value properties are looked up once, from the first
                    ' item, and reused for all later items.
                    If tipo Is Nothing Then
                        tipo = item.GetType()
                        propSeleccionado = tipo.GetProperty("Seleccionar")
                        If propSeleccionado Is Nothing OrElse propSeleccionado.PropertyType IsNot GetType(Boolean) Then
                            Continue For
                        End If
                        If Not String.IsNullOrWhiteSpace(ColumnaValor) Then
                            propValor = tipo.GetProperty(ColumnaValor)
                            If propValor Is Nothing Then
                                ' A wrong ColumnaValor shows an error and the result is an empty
                                ' string.
                                PeldenixMensaje.Mostrar("La propiedad " & ColumnaValor & " no existe", "ERROR")
                                Return ""
                            End If
                        Else
                            ' With no ColumnaValor, the first property that reflection reports
                            ' supplies the value.
                            propValor = tipo.GetProperties().First()
                        End If
                    End If
                    If CBool(propSeleccionado.GetValue(item)) Then
                        Dim valor = propValor.GetValue(item)
                        ' Checked rows whose value is Nothing are left out of the result.
                        If valor IsNot Nothing Then
                            lista.Add(valor.ToString())
                        End If
                    End If
                Next
                Cadena = String.Join(";", lista)
            End If
        End If

        Return Cadena
    End Function
    ''' <summary>
    ''' Sets the caption to match the box state, then checks or unchecks every row that has the
    ''' ColumnaValor property, but only when ColumnaValor is set.
    ''' </summary>
    Private Sub PeldenixIndicadorSeleccionable_CambiaSeleccion(sender As Object, e As EventArgs)
        gridDatos.EnfocarPrimerItem()
        Dim valor As Boolean = chbMarcar.Seleccionado
        If valor Then
            chbMarcar.Texto = "Descarmar Todos"
        Else
            chbMarcar.Texto = "Marcar Todos"
        End If
        If Not String.IsNullOrWhiteSpace(ColumnaValor) Then
            Dim datosGrilla = gridDatos.Datos
            If datosGrilla IsNot Nothing Then
                For Each item In datosGrilla
                    Dim valorProperty = item.GetType().GetProperty(ColumnaValor)
                    If valorProperty IsNot Nothing Then
                        Dim value = valorProperty.GetValue(item)
                        item.Seleccionar = valor
                    End If
                Next
            End If
            gridDatos.Datos = datosGrilla
        End If

        gridDatos.RefrescarDatos()
    End Sub

    Public Function ObtenerResponse() As Object Implements IResponseAlCerrar.ObtenerResponse
        ' Closed with nothing preselected: Nothing, so the caller's field stays as it was.
        If ListaItemsSeleccionados Is Nothing Then Return Nothing
        ' Closed without confirming: the preselected values come back joined by ";".
        Return GetSeleccion(False)
    End Function

    ''' <summary>
    ''' Debounces typing: each change stamps the time and waits 500 ms off the UI thread; Await
    ''' resumes on the UI thread. Only a call with no newer change for over 490 ms filters. Keys at
    ''' 0 and 300 ms: the first wakes at 500 with 200 ms elapsed and does nothing; the second wakes
    ''' at 800 with 500 ms elapsed and filters.
    ''' </summary>
    Private Async Sub Txbcampo_TextChanged(sender As Object, e As TextChangedEventArgs)
        fechaInicio = DateTime.Now
        Await Task.Run(Sub() Thread.Sleep(500))
        If (DateTime.Now - fechaInicio).TotalMilliseconds > 490 Then
            FiltrarGrilla()
        End If
    End Sub
End Class
