Imports VelraRo
Imports ElreNor
Imports AlbeNor

''' <summary>
''' Popup of frmComprobanteEgreso listing the tercero's extrajudicial obligations with a pending
''' balance, each with the amount to pay in ValorSugerido (editable). Aceptar returns the ones with
''' an amount above zero as List(Of ObligacionExtrajudicial); Cancelar returns Nothing. Obligations
''' already deducted in this voucher (listaMovimientosHechos) are not offered again.
''' </summary>
Public Class frmObligacionesXPagar
    Public Tercero As Object
    ''' <summary>
    ''' Reports of the tercero's payments; only their obligations with a SaldoPendiente above zero
    ''' are offered, and only by IdObligacionExtrajudicial.
    ''' </summary>
    Public ListaObligacionesTercero As New List(Of PagosPorTerceroReporte)
    ''' <summary>
    ''' Movements already in the voucher; those with TipoMovimiento "OBLIGACION" keep their
    ''' IdObligacionExt out of the grid.
    ''' </summary>
    Public listaMovimientosHechos As New List(Of MovimientosTesoreria)

    ''' <summary>
    ''' The list given to the grid; btnAceptar reads ValorSugerido back from this same list, and it
    ''' stays empty if loading fails.
    ''' </summary>
    Private ListaObligaciones As New List(Of ObligacionExtrajudicial)
    ''' <summary>
    ''' WPF can raise Loaded more than once; this flag keeps the columns from being rebuilt and the
    ''' obligations from being loaded again.
    ''' </summary>
    Private CargoForm As Boolean

    ''' <summary>
    ''' Only the Vr Abono column (ValorSugerido) is editable; the other columns are for reading.
    ''' </summary>
    Private Sub CrearGrillaObligaciones()
        Dim listaColumnas As New ListaColumnaGrilla
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "NumObligacion", .Titulo = "Obligación", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "NombreTipoObligacion", .Titulo = "Tipo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "NombreConceptoTesoreria", .Titulo = "Concepto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "FechaVencimiento", .Titulo = "Vence", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "SaldoPendiente", .Titulo = "Saldo pendiente", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "ValorSugerido", .Titulo = "Vr Abono", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Editable = True})
        gridObligaciones.Columnas = listaColumnas
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If CargoForm Then Return
        CargoForm = True
        CrearGrillaObligaciones()
        ' Reports whose Obligaciones is Nothing are skipped, and the ids are gathered before the
        ' await.
        Dim pendientes = ListaObligacionesTercero.Where(Function(p) p.Obligaciones IsNot Nothing).
            SelectMany(Function(p) p.Obligaciones).Where(Function(o) o.SaldoPendiente > 0).Select(Function(o) o.IdObligacionExtrajudicial).ToList()
        Dim deducidas = listaMovimientosHechos.Where(Function(m) m.TipoMovimiento = "OBLIGACION").Select(Function(m) m.IdObligacionExt).ToList()
        PeldenixCargando.SetCargando(Me, "Cargando obligaciones...")
        ' The server call runs off the UI thread, and the loading overlay is removed before its
        ' result is checked.
        Dim resultado = Await Task.Run(Function() ApiTesoreria.CargarObligacionesExtrajudiciales())
        PeldenixCargando.RemoveCargando(Me)
        If resultado.Item1.Resultado = ApiEstado.OK Then
            ' Keeps pending obligations not yet deducted: with pending ids {5, 8} and deducted
            ' {8}, only obligation 5 is listed.
            ListaObligaciones = resultado.Item2.Where(Function(o) pendientes.Contains(o.IdObligacionExtrajudicial) AndAlso Not deducidas.Contains(o.IdObligacionExtrajudicial)).ToList()
            gridObligaciones.Datos = ListaObligaciones
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(), "Error consultando las obligaciones", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As RoutedEventArgs)
        ' An amount of zero or less leaves the obligation out; with none above zero the window
        ' stays open.
        Dim seleccionadas = ListaObligaciones.Where(Function(o) o.ValorSugerido > 0).ToList()
        If seleccionadas.Count = 0 Then
            PeldenixMensaje.Mostrar("Debe ingresar el valor a abonar de al menos una obligación.", "Validación", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Return
        End If
        PeldenixVentana.Cerrar(seleccionadas, Me)
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As RoutedEventArgs)
        ' Nothing tells the caller that no obligation was chosen.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
End Class
