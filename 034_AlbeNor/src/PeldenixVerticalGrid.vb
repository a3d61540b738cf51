' Keeps an ordered list of grid columns and turns it into WPF rows for a vertical grid. The list
' raises CambioLista with Nothing as event args after Add, Insert, Remove, RemoveAt and Clear.
' GetRows reads the list and collects category names in order of first appearance. Each category
' becomes a panel with a bold title over its indented rows, and columns without a category follow
' as plain rows. Each row is a Grid holding one PeldenixTexto, set from the column and from the
' parent grid's AnchoTitulos.
Imports System.Windows
Imports System.Windows.Controls

Public Class ListaColumnaVGrid
    Implements IList
    ''' <summary>
    ''' Every IList member passes through to this list and casts Object values to ColumnaVGrid, so a
    ''' value of any other type throws InvalidCastException.
    ''' </summary>
    Private _listaInterna As List(Of ColumnaVGrid) = New List(Of ColumnaVGrid)

    ''' <summary>
    ''' Setting an element through Item changes the list without raising this event.
    ''' </summary>
    Public Event CambioLista(sender As Object, e As System.EventArgs)

    Default Public Property Item(index As Integer) As Object Implements IList.Item
        Get
            Return _listaInterna.Item(index)
        End Get
        Set
            _listaInterna.Item(index) = CType(Value, ColumnaVGrid)
        End Set
    End Property

    Public ReadOnly Property IsReadOnly As Boolean Implements IList.IsReadOnly
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property IsFixedSize As Boolean Implements IList.IsFixedSize
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property Count As Integer Implements ICollection.Count
        Get
            Return _listaInterna.Count
        End Get
    End Property

    Public ReadOnly Property SyncRoot As Object Implements ICollection.SyncRoot
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property IsSynchronized As Boolean Implements ICollection.IsSynchronized
        Get
            Return False
        End Get
    End Property

    Public Sub Clear() Implements IList.Clear
        _listaInterna.Clear()
        RaiseEvent CambioLista(Me, Nothing)
    End Sub

    Public Sub Insert(index As Integer, value As Object) Implements IList.Insert
        _listaInterna.Insert(index, CType(value, ColumnaVGrid))
        RaiseEvent CambioLista(Me, Nothing)
    End Sub

    Public Sub Remove(value As Object) Implements IList.Remove
        _listaInterna.Remove(CType(value, ColumnaVGrid))
        RaiseEvent CambioLista(Me, Nothing)
    End Sub

    Public Sub RemoveAt(index As Integer) Implements IList.RemoveAt
        _listaInterna.RemoveAt(index)
        RaiseEvent CambioLista(Me, Nothing)
    End Sub

    Public Sub CopyTo(array As System.Array, index As Integer) Implements ICollection.CopyTo
        ' The target array must be an actual ColumnaVGrid() array for the cast to succeed.
        _listaInterna.CopyTo(CType(array, ColumnaVGrid()), index)
    End Sub

    Public Function Add(value As Object) As Integer Implements IList.Add
        _listaInterna.Add(CType(value, ColumnaVGrid))
        RaiseEvent CambioLista(Me, Nothing)
        ' The new item is always appended, so its index is the old count; adding to a list of 3
        ' returns 3.
        Return _listaInterna.Count - 1
    End Function

    Public Function Contains(value As Object) As Boolean Implements IList.Contains
        Return _listaInterna.Contains(CType(value, ColumnaVGrid))
    End Function

    Public Function IndexOf(value As Object) As Integer Implements IList.IndexOf
        Return _listaInterna.IndexOf(CType(value, ColumnaVGrid))
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        ' Because this is the inner list's enumerator, it becomes invalid if the list changes
        ' during enumeration.
        Return _listaInterna.GetEnumerator()
    End Function
End Class
Public Class ColumnaVGrid
    Public Property Dato As String
    Public Property Titulo As String
    Public Property Categoria As String
    ''' <summary>
    ''' A new column is editable and shows text unless these defaults are overridden.
    ''' </summary>
    Public Property Editable As Boolean = True
    Public Property TipoDato As TipoDatoGrilla = TipoDatoGrilla.Texto
    Public Property FormatoDato As String
    Public Property Alineacion As HorizontalAlignment = HorizontalAlignment.Stretch
    Public Property AlineacionHeader As HorizontalAlignment = HorizontalAlignment.Left
    Public Property Editor As DevExpress.XtraEditors.Repository.RepositoryItem
    Public Shared Function GetRows(ByVal lista As ListaColumnaVGrid, ByVal padre As PeldenixVerticalGrid) As List(Of Object)
        Dim rows As New List(Of Object)
        Dim sinCategoria As New List(Of ColumnaVGrid)
        Dim categorias As New List(Of String)
        ' The first pass groups by category. For example, columns A("X"), B(blank), C("Y"), D("X")
        ' produce panel X [A, D], then panel Y [C], then row B.
        For Each Col As ColumnaVGrid In lista
            ' A category that is Nothing, empty or only whitespace counts as no category.
            If Not String.IsNullOrWhiteSpace(Col.Categoria) Then
                If Not categorias.Contains(Col.Categoria) Then categorias.Add(Col.Categoria)
            Else
                sinCategoria.Add(Col)
            End If
        Next
        For Each categoria As String In categorias
            Dim titulo_ As New TextBlock
            titulo_.Text = categoria
            titulo_.FontWeight = FontWeights.Bold
            titulo_.FontSize = 16
            Dim stackPanel As New StackPanel
            stackPanel.Children.Add(titulo_)
            ' The whole list is rescanned for each category, so the rows inside a panel keep the
            ' list's order.
            For Each Col As ColumnaVGrid In lista
                If Col.Categoria = categoria Then
                    Dim row As Grid = Col.GetRowColumna(padre)
                    ' The left margin indents category rows under the bold title. Uncategorized
                    ' rows get no margin.
                    row.Margin = New Thickness(10, 0, 0, 0)
                    stackPanel.Children.Add(row)
                End If
            Next
            rows.Add(stackPanel)
        Next
        For Each Col As ColumnaVGrid In sinCategoria
            Dim row As Grid = Col.GetRowColumna(padre)
            rows.Add(row)
        Next
        Return rows
    End Function
    ''' <summary>
    ''' Only Editable, Titulo, FormatoDato and the parent's AnchoTitulos shape the row. The other
    ''' column properties are not read here.
    ''' </summary>
    Public Function GetRowColumna(ByVal padre As PeldenixVerticalGrid) As Grid
        Dim txt As New PeldenixTexto
        txt.SoloLectura = Not Me.Editable
        txt.TextoLabel = Me.Titulo
        ' A blank format leaves FormatoNumero at PeldenixTexto's default.
        If Not String.IsNullOrWhiteSpace(Me.FormatoDato) Then txt.FormatoNumero = Me.FormatoDato
        ' Using the parent's title width for every row lines up the labels of all rows.
        txt.AnchoLabel = padre.AnchoTitulos
        Dim cont As New Grid
        cont.Children.Add(txt)
        Return cont
    End Function
End Class
Public Enum TipoDatoVGrid
    Texto
    Numero
    Moneda
    Booleano
    Fecha
    FechaHora
    Imagen
    Ruta
End Enum
