' Shows point-of-sale cash registers in a grid grouped by office, with each row colored by its
' current sync state. On the first Loaded event the control defines the grid's columns and
' row-format conditions. It then shows a loading overlay while the registers are fetched from
' ApiPos on a background thread and bound to the grid. CargoForm makes later Loaded events skip
' all of this.
Imports System.Runtime.CompilerServices
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Threading
Imports DevExpress.Xpf.Grid
Imports DevExpress.Xpf.Core.ConditionalFormatting
Imports DevExpress.Xpf
Imports AlbeNor
Imports VelraRo
Imports ZalvaBex
Imports ElreNor
Imports BelneLio
Imports RenraVik
Imports BelveRo
Imports DradeNo


Public Class frmAdminPOS

#Region "Variables"

    ''' <summary>
    ''' Set only after the first load finishes; while True, further Loaded events do nothing.
    ''' </summary>
    Private CargoForm As Boolean
    ''' <summary>
    ''' Holds the last list returned with an Ok result, and is the same object bound to the grid.
    ''' </summary>
    Dim ListaCajas As New List(Of Caja)

#End Region

#Region "Eventos"

#End Region

#Region "Grilla Cajas"

    ''' <summary>
    ''' Dato names the Caja property each column shows; grouping uses OficinaCaja, the same field as
    ''' the first column, so rows are collected per office.
    ''' </summary>
    Private Sub CrearGrillaCajas()
        Dim listaColmunas As New ListaColumnaGrilla
        listaColmunas.Add(New ColumnaGrilla With {.Dato = "OficinaCaja", .Titulo = "Oficina", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        listaColmunas.Add(New ColumnaGrilla With {.Dato = "CodCaja", .Titulo = "Numero", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center})
        listaColmunas.Add(New ColumnaGrilla With {.Dato = "NomCaja", .Titulo = "Nombre Caja", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        listaColmunas.Add(New ColumnaGrilla With {.Dato = "EstadoSyncDeseado", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center})
        listaColmunas.Add(New ColumnaGrilla With {.Dato = "EstadoSyncActual", .Titulo = "Actual", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center})
        listaColmunas.Add(New ColumnaGrilla With {.Dato = "FechaUltimoReporte", .Titulo = "Fecha Reporto", .TipoDato = TipoDatoGrilla.FechaHora, .AlineacionHeader = HorizontalAlignment.Center})
        listaColmunas.Add(New ColumnaGrilla With {.Dato = "CantDocumentosSinSincronizar", .Titulo = "Docs. Pendientes", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center})
        listaColmunas.Add(New ColumnaGrilla With {.Dato = "CantDocumentosSinTerminar", .Titulo = "Docs. sin Terminar", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center})
        gridCajas.Columnas = listaColmunas
        gridCajas.AgruparPor = "OficinaCaja"
    End Sub

    Public Sub CrearCondicionesGrilla()

        ' Each condition colors the whole row when EstadoSyncActual equals one text value. The
        ' three values differ, so a row matches at most one, and rows in any other state keep the
        ' default look. For example, 'Pausado' gives a demi-bold orange-red row.
        Dim fc As FormatCondition = New FormatCondition
        fc.ApplyToRow = True
        fc.Expression = "[EstadoSyncActual] = 'Activo'"
        Dim ff As Format = New Format
        ff.FontWeight = FontWeights.Normal
        ff.Background = Brushes.Green
        fc.Format = ff
        gridCajas.FormatoCondiciones.Add(fc)


        fc = New FormatCondition
        fc.ApplyToRow = True
        fc.Expression = "[EstadoSyncActual] = 'Pausado'"
        ff = New Format
        ff.FontWeight = FontWeights.DemiBold
        ff.Background = Brushes.OrangeRed
        fc.Format = ff
        gridCajas.FormatoCondiciones.Add(fc)

        fc = New FormatCondition
        fc.ApplyToRow = True
        fc.Expression = "[EstadoSyncActual] = 'PausadoServidor'"
        ff = New Format
        ff.FontWeight = FontWeights.DemiBold
        ff.Background = Brushes.Red
        fc.Format = ff
        gridCajas.FormatoCondiciones.Add(fc)
    End Sub

    Private Sub gridCajas_SeleccionaItem(sender As Object, e As EventArgs)

    End Sub

#End Region

#Region "Carga datos"

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not CargoForm Then
            CrearGrillaCajas()
            CrearCondicionesGrilla()

            SetCargando(Me, "Cargando...")
            Await CargarCajas()
            RemoveCargando(Me)
            CargoForm = True
        End If
    End Sub

    Async Function CargarCajas() As Task(Of Boolean)
        ' Task.Run keeps the UI thread free during the API call, and the Await resumes on the UI
        ' thread, where the grid is updated.
        Dim dato = Await Task.Run(Function() ApiPos.GetCajas(0, 0, Nothing, 0))

        If dato.Item1.Resultado = ApiEstado.Ok Then
            ListaCajas = dato.Item2

            ' Assigning Nothing first means the grid sees a change even if the same reference is
            ' assigned again.
            gridCajas.Datos = Nothing
            gridCajas.Datos = ListaCajas
        End If
        ' True is returned on every path; on a non-Ok result, ListaCajas and the grid keep their
        ' previous contents.
        Return True
    End Function

#End Region

End Class
