' Shows a list of bank reconciliation audit entries in a grid inside a popup. The caller assigns
' ListaAuditoria before the control loads. The Loaded handler then builds the four grid columns
' and binds the list, and the exit button closes the window.
Imports System.Windows
Imports AlbeNor

Public Class frmConciliacionAuditoria

   Private _ListaAuditoria As List(Of PeldenixApiConciliacionBancaria.ConciliacionAuditoria)
   Public Property ListaAuditoria() As List(Of PeldenixApiConciliacionBancaria.ConciliacionAuditoria)
      Get
         Return _ListaAuditoria
      End Get
      Set(ByVal value As List(Of PeldenixApiConciliacionBancaria.ConciliacionAuditoria))
         _ListaAuditoria = value
      End Set
   End Property

   Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

      CrearGrillaConciliaciones()
      ' If ListaAuditoria was never assigned, the grid receives Nothing.
      gridlistaCambios.Datos = ListaAuditoria

   End Sub

   Private Sub CrearGrillaConciliaciones()
      Dim columnas As New AlbeNor.ListaColumnaGrilla

      ' All columns auto-size, with centered headers and left-aligned cells; they differ only in
      ' source field, title and data type.
      columnas.Add(New ColumnaGrilla With {.Dato = "UsuarioCambio", .Titulo = "Usuario Cambio", .TipoDato = TipoDatoGrilla.Texto,
                                             .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})

      columnas.Add(New ColumnaGrilla With {.Dato = "TerminalCambio", .Titulo = "Terminal Cambio", .TipoDato = TipoDatoGrilla.Texto,
                                             .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})

      columnas.Add(New ColumnaGrilla With {.Dato = "FechaCambio", .Titulo = "Fecha Cambio", .TipoDato = TipoDatoGrilla.FechaHora,
                                             .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})

      ' TipoAuditar is shown as a number under the title Tipo Cambio.
      columnas.Add(New ColumnaGrilla With {.Dato = "TipoAuditar", .Titulo = "Tipo Cambio", .TipoDato = TipoDatoGrilla.Numero,
                                             .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})

      gridlistaCambios.Columnas = columnas

   End Sub

   Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
      ' Passes Nothing as the first argument and this control as the window to close.
      Call PeldenixVentana.Cerrar(Nothing, Me)
   End Sub
End Class
