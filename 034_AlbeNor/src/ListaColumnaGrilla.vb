' Keeps ColumnaGrilla objects in a public generic list and exposes them through the non-generic
' IList and ICollection contracts, so code written for untyped lists can read and edit them.
' Clear, Insert, Remove, RemoveAt and Add change the inner list and then raise CambioLista with
' Nothing as the event arguments. Reads, CopyTo and the indexer setter raise nothing, so listeners
' only hear about those five calls.
Imports System.Collections.Generic
Imports System.Windows.Controls.Primitives

Public Class ListaColumnaGrilla
    Implements System.Collections.IList, System.Collections.ICollection

    Sub New()

    End Sub

    'El involucrado
    Event CambioLista(sender As Object, e As EventArgs)
    'Que implementan de la interface IList
    Public _listaInterna As New List(Of ColumnaGrilla)
    ''' <summary>
    ''' Values assigned here are converted to ColumnaGrilla on the way into the inner list, so a
    ''' value of any other type fails at that conversion. Replacing an item this way does not raise
    ''' CambioLista.
    ''' </summary>
    Default Public Property Item(index As Integer) As Object Implements IList.Item
        Get
            Return _listaInterna(index)
        End Get
        Set(value As Object)
            _listaInterna(index) = value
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
        _listaInterna.Insert(index, value)
        RaiseEvent CambioLista(Me, Nothing)
    End Sub

    ''' <summary>
    ''' CambioLista is raised even when the value was not in the list and nothing was removed.
    ''' </summary>
    Public Sub Remove(value As Object) Implements IList.Remove
        _listaInterna.Remove(value)
        RaiseEvent CambioLista(Me, Nothing)
    End Sub

    Public Sub RemoveAt(index As Integer) Implements IList.RemoveAt
        _listaInterna.RemoveAt(index)
        RaiseEvent CambioLista(Me, Nothing)
    End Sub

    Public Sub CopyTo(array As Array, index As Integer) Implements ICollection.CopyTo
        _listaInterna.CopyTo(array, index)
    End Sub

    ''' <summary>
    ''' The returned index is Count - 1 taken after the append, so adding to a list of three columns
    ''' returns 3.
    ''' </summary>
    Public Function Add(value As Object) As Integer Implements IList.Add
        _listaInterna.Add(value)
        RaiseEvent CambioLista(Me, Nothing)
        Return _listaInterna.Count - 1
    End Function

    Public Function Contains(value As Object) As Boolean Implements IList.Contains
        Return _listaInterna.Contains(value)
    End Function

    Public Function IndexOf(value As Object) As Integer Implements IList.IndexOf
        Return _listaInterna.IndexOf(value)
    End Function

    ''' <summary>
    ''' Enumeration walks the inner list directly, so changing the list inside a For Each loop makes
    ''' the enumerator throw.
    ''' </summary>
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return _listaInterna.GetEnumerator
    End Function


End Class
