' Shows a popup that lists inconsistent orders of one of two kinds, either negative remissions or
' dispatches whose quantities disagree, and lets the user run a recovery on them. A search button
' sets TipoOrden, then BuscarOrdenes rebuilds the grid columns through CrearGridOrdenes, loads
' rows on a background task and enables the Recuperar button. RecuperarOrdenes reads the same
' TipoOrden to pick the matching recovery call. On success it clears the grid and unlocks both
' search buttons. TipoOrden is the shared state, so one of the search buttons must be used before
' recovering.
Imports System.Windows
Imports System.Windows.Controls
Imports VelraRo
Imports BrariNor
Imports ZalvaBex
Imports AlbeNor

Public Class frmPopUpRecuperaOrdenes
    ''' <summary>
    ''' Holds "Remision" or "Despacho", assigned only by the two search buttons; it chooses the
    ''' branch in column building, searching and recovery.
    ''' </summary>
    Private TipoOrden As String
    Private Sub CrearGridOrdenes()
        Dim cols As New ListaColumnaGrilla
        ' Each Dato must match a property name of the rows bound later: remission rows use Sec,
        ' Item, Bodega and so on, while dispatch rows are ConsultaGeneraDocumento objects with
        ' documentoid, itemid and the rest.
        If TipoOrden = "Remision" Then
            cols.Add(New ColumnaGrilla With {.Dato = "Sec", .Titulo = "Sec Doc.", .Alineacion = HorizontalAlignment.Right})
            cols.Add(New ColumnaGrilla With {.Dato = "Item", .Titulo = "Item", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
            cols.Add(New ColumnaGrilla With {.Dato = "Bodega", .Titulo = "Bodega", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
            cols.Add(New ColumnaGrilla With {.Dato = "Producto", .Titulo = "Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
            cols.Add(New ColumnaGrilla With {.Dato = "Descripcion", .Titulo = "Descripcion", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
            cols.Add(New ColumnaGrilla With {.Dato = "Remisionado", .Titulo = "Remisionado", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
            gridOrdenes.Titulo = "Remisiones en Negativo"
        Else
            cols.Add(New ColumnaGrilla With {.Dato = "documentoid", .Titulo = "Sec Doc.", .Alineacion = HorizontalAlignment.Right})
            cols.Add(New ColumnaGrilla With {.Dato = "itemid", .Titulo = "Item", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
            cols.Add(New ColumnaGrilla With {.Dato = "producto", .Titulo = "Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
            cols.Add(New ColumnaGrilla With {.Dato = "nombre", .Titulo = "Descripcion", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
            cols.Add(New ColumnaGrilla With {.Dato = "cantidad", .Titulo = "Despachado", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
            cols.Add(New ColumnaGrilla With {.Dato = "CantDespGuardado", .Titulo = "Cant.Guardado", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
            gridOrdenes.Titulo = "Despachos Inconsistentes"
        End If

        gridOrdenes.Columnas = cols
    End Sub

    Private Sub btnRecuperaRemision_Click(sender As Object, e As Windows.RoutedEventArgs)
        TipoOrden = "Remision"
        ' Remission recovery sends no rows to the API, so filtering columns would not change what
        ' gets recovered.
        gridOrdenes.MostrarFiltroColumnas = False
        BuscarOrdenes()
    End Sub

    Private Sub btnRecuperaDespachos_Click(sender As Object, e As Windows.RoutedEventArgs)
        TipoOrden = "Despacho"
        BuscarOrdenes()
    End Sub

    ''' <summary>
    ''' The columns are rebuilt first so the layout matches the type about to be loaded. A loading
    ''' overlay covers the window while the API call runs. The grid is filled only when the result
    ''' is OK and has rows, and the other search button is then disabled so the type cannot change
    ''' while rows are shown.
    ''' </summary>
    Private Async Sub BuscarOrdenes()
        CrearGridOrdenes()
        If TipoOrden = "Despacho" Then
            Dim ordenesMal As New List(Of ConsultaGeneraDocumento)
            PeldenixCargando.SetCargando(Me, "Consultando Despachos en Negativo...")
            ' Task.Run keeps the window responsive. The reply is a pair: Item1 carries the status
            ' and Item2 carries the rows.
            Dim Resp = Await Task.Run(Function() ApiDespacho.GetDespachosCantidades)
            PeldenixCargando.RemoveCargando(Me)
            If Resp.Item1.Resultado = ApiEstado.OK Then
                If Resp.Item2.Count > 0 Then
                    For Each registro In Resp.Item2
                        ' Only mismatched rows are kept. For example, cantidad 10 with
                        ' CantDespGuardado 8 is listed, while 10 and 10 is skipped.
                        If registro.cantidad <> registro.CantDespGuardado Then
                            ordenesMal.Add(registro)
                        End If
                    Next
                    ' When every row matches, nothing is assigned to the grid and both search
                    ' buttons stay enabled.
                    If ordenesMal.Count > 0 Then
                        gridOrdenes.Datos = ordenesMal
                        btnRecuperaRemision.IsEnabled = False
                    End If
                End If
            End If
        Else
            PeldenixCargando.SetCargando(Me, "Consultando Remisiones en Negativo...")
            Dim Resp = Await Task.Run(Function() ApiFacturacion.GetRemisionEnNegativo)
            PeldenixCargando.RemoveCargando(Me)
            If Resp.Item1.Resultado = ApiEstado.OK Then
                If Resp.Item2.Count > 0 Then
                    gridOrdenes.Datos = Resp.Item2
                    btnRecuperaDespachos.IsEnabled = False
                End If
            End If
        End If

        ' Recuperar is enabled after any search, even when nothing was found or the call did not
        ' return OK.
        btnRecuperar.IsEnabled = True
    End Sub

    ''' <summary>
    ''' For dispatches, only the rows that currently pass the grid's filter are sent. For
    ''' remissions, the API is called without rows. Only an ERROR status counts as failure.
    ''' </summary>
    Private Async Sub RecuperarOrdenes()
        Dim huboError As Boolean = False
        If TipoOrden = "Despacho" Then
            Dim datos As List(Of ConsultaGeneraDocumento) = gridOrdenes.GetDatosFiltrados(Of ConsultaGeneraDocumento)
            PeldenixCargando.SetCargando(Me, "Recuperando Despachos...")
            Dim Resp = Await Task.Run(Function() ApiDespacho.RecuperaCantDespachos(datos))
            PeldenixCargando.RemoveCargando(Me)
            If Resp.Resultado = ApiEstado.ERROR Then
                huboError = True
            End If
        Else
            PeldenixCargando.SetCargando(Me, "Recuperando Remisiones...")
            Dim Resp = Await Task.Run(Function() ApiFacturacion.RecuperaRemisiones)
            PeldenixCargando.RemoveCargando(Me)
            If Resp.Resultado = ApiEstado.ERROR Then
                huboError = True
            End If
        End If

        If huboError Then
            PeldenixMensaje.Mostrar("Ocurrió un error al tratar de Recuperar algunas Ordenes", "Error", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
        Else
            ' Clearing the grid and re-enabling both search buttons lets the user search again for
            ' either type.
            gridOrdenes.Datos = Nothing
            btnRecuperaDespachos.IsEnabled = True
            btnRecuperaRemision.IsEnabled = True

            PeldenixMensaje.Mostrar("Proceso Terminado Correctamente", "Información", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Information)
        End If

    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As Windows.RoutedEventArgs)
        ' Closes the popup without returning a result.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub btnRecuperar_Click(sender As Object, e As Windows.RoutedEventArgs)
        RecuperarOrdenes()
    End Sub
End Class
