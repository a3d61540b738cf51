' Fills a selectable list with unit behaviours, preselects those whose Id is in the given set, and
' lists historical entries with an inactive catalogue or association flag under a heading that is
' hidden when empty. Seleccionados reads back the Ids currently selected, which are Cargar's
' preselection plus any later user changes.
Imports System.Windows
Imports System.Windows.Controls
Imports TordeVan

Partial Public Class ctrlComportamientosUnidadOperativa
    Inherits UserControl

    Public Sub Cargar(items As IEnumerable(Of ComportamientoUnidadOperativaAlmacen), seleccionados As IEnumerable(Of Guid), Optional historico As IEnumerable(Of UnidadOperativaComportamientoAlmacen) = Nothing)
        lista.ItemsSource = If(items, Enumerable.Empty(Of ComportamientoUnidadOperativaAlmacen)())

        ' A null selection becomes an empty set, and duplicate Ids collapse into one.
        Dim setSeleccionados As New HashSet(Of Guid)(If(seleccionados, Enumerable.Empty(Of Guid)()))
        ' The list is cleared first so that a repeated Cargar drops the selections from the
        ' previous load.
        lista.SelectedItems.Clear()
        For Each item As ComportamientoUnidadOperativaAlmacen In lista.Items
            If setSeleccionados.Contains(item.Id) Then lista.SelectedItems.Add(item)
        Next

        If historico Is Nothing Then
            historicoLista.ItemsSource = Nothing
            txtTituloHistorico.Visibility = Visibility.Collapsed
            Return
        End If

        Dim activos = historico.Where(Function(x)
            Return Not x.ActivoCatalogo OrElse Not x.ActivoAsociacion
        End Function)
        ' An entry with ActivoCatalogo True and ActivoAsociacion False reads "Nombre — asociación
        ' inactiva"; an entry with ActivoCatalogo False reads "catálogo inactivo" whatever its
        ' association flag.
        Dim textos = activos.Select(Function(x) String.Format("{0} — {1}", x.Nombre, If(x.ActivoCatalogo, "asociación inactiva", "catálogo inactivo"))).ToList()
        historicoLista.ItemsSource = textos
        txtTituloHistorico.Visibility = If(textos.Any(), Visibility.Visible, Visibility.Collapsed)
    End Sub

    Public Function Seleccionados() As List(Of Guid)
        Return lista.SelectedItems.Cast(Of ComportamientoUnidadOperativaAlmacen)().Select(Function(x) x.Id).ToList()
    End Function
End Class
