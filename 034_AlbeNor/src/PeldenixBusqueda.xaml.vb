Imports System.Collections
Imports System.Reflection

''' <summary>
''' Search window with one choice, the twin of PeldenixBusquedaMultiple: a text box that filters a
''' PeldenixGrilla of Datos. Choosing a row (Enter or double click) closes the window with the value
''' of ColumnaValor of that row (the row itself when ColumnaValor is empty); ItemSeleccionado keeps
''' the row.
''' </summary>
Public Class PeldenixBusqueda
    Inherits UserControl

    Public Property Datos As Object
    Public Property Columnas As ListaColumnaGrilla
    ''' <summary>Text the grid is filtered by when the window opens ("0" counts as none).</summary>
    Public Property Filtro As String
    Public Property ColumnasFiltro As String
    Public Property ColumnaValor As String
    Public Property BusquedaSobreValores As Boolean = False
    ''' <summary>1 shows the rows only once something is typed; 0 shows all rows from the start.</summary>
    Public Property ModoBusqueda As Byte
    ''' <summary>With False a chosen row is only kept in ItemSeleccionado and the window stays open.</summary>
    Public Property CerrarAlSeleccionarItem As Boolean = True
    Public ReadOnly Property ItemSeleccionado As Object

    Public Sub New()
        Columnas = New ListaColumnaGrilla
        InitializeComponent()
    End Sub

    Public Shared Function AbrirBusqueda(datos As Object, columnas As ListaColumnaGrilla, filtro As String, titulo As String,
                                         Optional columnasFiltro As String = Nothing, Optional columnaCodigo As String = Nothing,
                                         Optional busquedaSobreValores As Boolean = False, Optional modoBusqueda As Integer = 0) As Object
        Dim lista = TryCast(datos, IList)
        ' An empty or missing list opens no window.
        If lista Is Nothing OrElse lista.Count = 0 Then Return Nothing
        Dim busqueda As New PeldenixBusqueda With {
            .Datos = datos,
            .Columnas = If(columnas, New ListaColumnaGrilla),
            .Filtro = If(filtro = "0", Nothing, filtro),
            .ColumnasFiltro = columnasFiltro,
            .ColumnaValor = columnaCodigo,
            .BusquedaSobreValores = busquedaSobreValores,
            .ModoBusqueda = CByte(modoBusqueda)}
        If String.IsNullOrWhiteSpace(titulo) Then titulo = "Busqueda PELDENIX"
        Return PeldenixVentana.Mostrar(busqueda, titulo, Nothing, 0, 0, False, False, 0.0, SizeToContent.Manual, 60, 0D, 0D)
    End Function

    Public Shared Function AbrirBusqueda(Of T)(datos As List(Of T), columnas As ListaColumnaGrilla, filtro As String, titulo As String,
                                               Optional columnasFiltro As String = Nothing, Optional columnaCodigo As String = Nothing,
                                               Optional busquedaSobreValores As Boolean = False, Optional modoBusqueda As Integer = 0) As Object
        Return AbrirBusqueda(CObj(datos), columnas, filtro, titulo, columnasFiltro, columnaCodigo, busquedaSobreValores, modoBusqueda)
    End Function

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' Without columns, one column per property of the first row.
        Dim lista = TryCast(Datos, IList)
        If Columnas.Count = 0 AndAlso lista IsNot Nothing AndAlso lista.Count > 0 Then
            For Each propiedad As PropertyInfo In lista(0).GetType().GetProperties()
                Columnas.Add(New ColumnaGrilla With {.Dato = propiedad.Name, .Titulo = propiedad.Name})
            Next
        End If
        gridDatos.Columnas = Columnas
        gridDatos.ColumnasFiltro = ColumnasFiltro
        gridDatos.UsarBusquedaSobreDatos = BusquedaSobreValores
        If ModoBusqueda = 0 OrElse Not String.IsNullOrWhiteSpace(Filtro) Then gridDatos.Datos = Datos
        If Not String.IsNullOrWhiteSpace(Filtro) Then
            RemoveHandler txbcampo.TextChanged, AddressOf Txbcampo_TextChanged
            txbcampo.Text = Filtro
            AddHandler txbcampo.TextChanged, AddressOf Txbcampo_TextChanged
            gridDatos.Filtro = Filtro
        End If
        gridDatos.RefrescarDatos()
        txbcampo.Focus()
        txbcampo.CaretIndex = txbcampo.Text.Length
    End Sub

    Private Sub Txbcampo_TextChanged(sender As Object, e As TextChangedEventArgs)
        If gridDatos.Datos Is Nothing Then gridDatos.Datos = Datos
        gridDatos.Filtro = txbcampo.Text
    End Sub

    ''' <summary>Down moves into the grid; Enter chooses the first row that is shown.</summary>
    Private Sub Txbcampo_PreviewKeyDown(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Down Then
            gridDatos.Focus()
            gridDatos.EnfocarPrimerItem()
            e.Handled = True
        ElseIf e.Key = Key.Enter Then
            gridDatos.EnfocarPrimerItem()
            Seleccionar(gridDatos.ItemSeleccionado)
            e.Handled = True
        End If
    End Sub

    Private Sub GridDatos_SeleccionaItem(sender As Object, e As EventArgs)
        Seleccionar(gridDatos.ItemSeleccionado)
    End Sub

    Private Sub Seleccionar(item As Object)
        If item Is Nothing Then Return
        _ItemSeleccionado = item
        If Not CerrarAlSeleccionarItem Then Return
        Dim valor As Object = item
        If Not String.IsNullOrWhiteSpace(ColumnaValor) Then
            Dim propiedad = item.GetType().GetProperty(ColumnaValor)
            If propiedad Is Nothing Then
                PeldenixMensaje.Mostrar("La propiedad " & ColumnaValor & " no existe", "ERROR")
                Return
            End If
            valor = propiedad.GetValue(item)
        End If
        PeldenixVentana.Cerrar(valor, Me)
    End Sub
End Class
