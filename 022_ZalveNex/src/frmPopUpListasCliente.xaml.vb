' Shows a client's price lists in a grid whose three text columns are built when the control
' loads, then fills it from ListasDelCliente; a close button shuts the window.
Imports ZalvaBex
Imports BelneLio
Imports System.Windows
Imports AlbeNor

Public Class frmPopUpListasCliente
  Property Cliente As Cliente
  Property ListasDelCliente As List(Of ListaPreciosCliente)
  ''' <summary>
  ''' Columns are defined before the data is assigned, and ListasDelCliente must be set by the
  ''' caller before load, since Cliente is never read here.
  ''' </summary>
  Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
    CrearGrillaListas()
    gridListas.Datos = ListasDelCliente
  End Sub
  ''' <summary>
  ''' Each Dato names a property of the list items shown.
  ''' </summary>
  Private Sub CrearGrillaListas()
    Dim columnas As New ListaColumnaGrilla
    columnas.Add(New ColumnaGrilla With {.Dato = "ClienteNombre", .Titulo = "Nombre del Cliente", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
    columnas.Add(New ColumnaGrilla With {.Dato = "Lista", .Titulo = "Lista", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
    columnas.Add(New ColumnaGrilla With {.Dato = "ListaNombre", .Titulo = "Nombre de lista", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
    gridListas.Columnas = columnas
  End Sub
  Private Sub BtnCerrar_Click(sender As Object, e As RoutedEventArgs)
    PeldenixVentana.Cerrar(Nothing, Me)
  End Sub
End Class
