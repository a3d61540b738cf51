' This popup lists the future-period allocations of one budget item and the totals of their
' amounts. The caller sets RubroPresupuestal before the control loads. On load, the control
' defines the grid columns and sum rows, shows a loading message, fetches the rows on a worker
' thread, and then titles the grid with the item's code and name. An OK status fills the grid. Any
' other status shows the service's error text. Accept closes the window.
Imports System.Windows
Imports DevExpress.Data
Imports DevExpress.Xpf.Grid
Imports VelraRo
Imports ObsaFen
Imports AlbeNor
Imports System.Threading.Tasks

Public Class frmPopUpVigenciasFuturasRubro
    ''' <summary>
    ''' Must be set before Loaded fires. Its Id is parsed as a Guid for the query, and CodCtaPto and
    ''' NomCtaPto make up the grid title.
    ''' </summary>
    Public RubroPresupuestal As RubroSaldoAsignacion

#Region "Métodos"

    ''' <summary>
    ''' Each Dato must match a property name on the rows the service returns. The summary items
    ''' refer to these same names.
    ''' </summary>
    Private Sub CrearColumnasGrilla()
        Dim vListaColumnas = New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "VigenciaFutura", .Titulo = "Vigencia Futura", .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                                    .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "ValorReservado", .Titulo = "Valor Reservado", .AutoAncho = True,
                                    .TipoDato = TipoDatoGrilla.Moneda, .Alineacion = HorizontalAlignment.Right,
                                    .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "ValorAsignado", .Titulo = "Valor Asignado", .AutoAncho = True,
                                    .TipoDato = TipoDatoGrilla.Moneda, .Alineacion = HorizontalAlignment.Right,
                                    .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "ValorLiberado", .Titulo = "Valor Liberado", .AutoAncho = True,
                                    .TipoDato = TipoDatoGrilla.Moneda, .Alineacion = HorizontalAlignment.Right,
                                    .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "SaldoDisponible", .Titulo = "Saldo Disponible", .AutoAncho = True,
                                    .TipoDato = TipoDatoGrilla.Moneda, .Alineacion = HorizontalAlignment.Right,
                                    .AlineacionHeader = HorizontalAlignment.Center}
        }

        GridVigencias.Columnas = vListaColumnas

        ' Totals are attached only after the columns exist, because each total's ShowInColumn
        ' names one of the Dato values above.
        AgregarTotalesGrid()
    End Sub

    ''' <summary>
    ''' Sums the four money columns and shows each total as currency with two decimals. The
    ''' VigenciaFutura column gets no total.
    ''' </summary>
    Private Sub AgregarTotalesGrid()
        Dim vTotalReservado As New GridSummaryItem

        Dim vTotalSaldo As New GridSummaryItem

        Dim vTotalAsignado As New GridSummaryItem

        Dim vTotalLiberado As New GridSummaryItem

        Dim vListaTotales As New List(Of GridSummaryItem)

        With vTotalReservado
            .FieldName = "ValorReservado"
            .SummaryType = SummaryItemType.Sum
            .DisplayFormat = "{0:c2}"
            .ShowInColumn = "ValorReservado"
        End With

        With vTotalSaldo
            .FieldName = "SaldoDisponible"
            .SummaryType = SummaryItemType.Sum
            .DisplayFormat = "{0:c2}"
            .ShowInColumn = "SaldoDisponible"
        End With

        With vTotalAsignado
            .FieldName = "ValorAsignado"
            .SummaryType = SummaryItemType.Sum
            .DisplayFormat = "{0:c2}"
            .ShowInColumn = "ValorAsignado"
        End With

        With vTotalLiberado
            .FieldName = "ValorLiberado"
            .SummaryType = SummaryItemType.Sum
            .DisplayFormat = "{0:c2}"
            .ShowInColumn = "ValorLiberado"
        End With

        ' Added in the same order as their columns appear, left to right.
        vListaTotales.Add(vTotalReservado)
        vListaTotales.Add(vTotalAsignado)
        vListaTotales.Add(vTotalLiberado)
        vListaTotales.Add(vTotalSaldo)

        GridVigencias.AgregarSumasTotalesAgrid(vListaTotales)
    End Sub

#End Region

#Region "Eventos"

    ''' <summary>
    ''' Columns are built before any data arrives, so the rows bind to defined fields. The title is
    ''' set only after the load has been awaited.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        CrearColumnasGrilla()
        SetCargando(Me, "Cargando vigencias futuras")
        Await CargarVigenciasFuturas()
        RemoveCargando(Me)

        GridVigencias.Titulo = $"Vigencias futuras del rubro '{RubroPresupuestal.CodCtaPto} - {RubroPresupuestal.NomCtaPto}'"
    End Sub

    Private Sub BtnAceptar_Click(sender As Object, e As RoutedEventArgs)
        ' Closes the popup with no result value, because the popup only displays data.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

#End Region

#Region "Servicios"

    Private Async Function CargarVigenciasFuturas() As Task
        ' Task.Run keeps the service call off the UI thread. Guid.Parse throws if Id is not valid
        ' Guid text. Item1 carries the status and Item2 carries the rows.
        Dim vRespuesta = Await Task.Run(Function() ApiVigencia.GetVigenciasFuturasRubro(Guid.Parse(RubroPresupuestal.Id)))

        ' Only an OK status replaces the grid data. On any other status the grid is left as it
        ' was.
        If vRespuesta.Item1.Resultado = ApiEstado.OK Then
            GridVigencias.Datos = vRespuesta.Item2
            GridVigencias.RefrescarDatos()
        Else
            PeldenixMensaje.Mostrar(vRespuesta.Item1.DetalleTexto, "Error consultando Vigencias Futuras", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Function

#End Region

End Class
