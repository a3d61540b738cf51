' Shows the outcome of a closing process, either as a grid of many detail records or as the full
' text of one record. Loaded picks the mode: listaDetalle wins over DetalleSeleccionado, and with
' neither set nothing is filled in. Each mode hides the other mode's panel and shrinks that
' panel's row to Auto so it takes no space.
Imports System.Windows
Imports System.Windows.Controls
Imports DevExpress.Mvvm.POCO
Imports DevExpress.Xpf.Core.ConditionalFormatting
Imports DevExpress.Xpf.Editors.Helpers
Imports DevExpress.Xpf.Grid
Imports BelneLio
Public Class frmPopUpDetalleCierre
    Inherits System.Windows.Controls.UserControl
    Public Property DetalleSeleccionado As ProcesoCierreDetalles
    Public Property listaDetalle As List(Of ProcesoCierreDetalles)

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        AcomodarInterfaz()
    End Sub

    Private Sub AcomodarInterfaz()

        If listaDetalle IsNot Nothing Then
            CrearGrillaDetalle()
            CrearCondicionGrilla()
            pnlDatos.Visibility = Visibility.Collapsed
            rowDatos.Height = GridLength.Auto
            gridDetalles.Datos = listaDetalle
        ElseIf DetalleSeleccionado IsNot Nothing Then
            MostrarInformacion()
        End If

    End Sub

    Private Sub CrearGrillaDetalle()
        Dim lista = New ListaColumnaGrilla From {
            New ColumnaGrilla() With {.Dato = "NombreTabla", .Titulo = "Nombre Tabla", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True},
            New ColumnaGrilla() With {.Dato = "Respuesta", .Titulo = "Respuesta", .TipoDato = TipoDatoGrilla.Texto},
            New ColumnaGrilla() With {.Dato = "Exitoso", .Titulo = "Exitoso", .TipoDato = TipoDatoGrilla.Booleano}
        }
        gridDetalles.Columnas = lista
    End Sub

    Private Sub CrearCondicionGrilla()
        Dim condicion As New FormatCondition()
        condicion.ApplyToRow = True
        condicion.FieldName = "Exitoso"
        ' Rows whose Exitoso value compares below 1 are drawn bold on light coral. A new rule is
        ' added to the grid's collection on each call.
        condicion.ValueRule = ConditionRule.Less
        condicion.Value1 = 1
        condicion.Format = New Format With {.FontWeight = System.Windows.FontWeights.Bold, .Background = System.Windows.Media.Brushes.LightCoral}
        gridDetalles.FormatoCondiciones.Add(condicion)
    End Sub

    Private Sub MostrarInformacion()
        ' IIf evaluates both branches and returns Object, here one of the two status strings.
        Dim estado = IIf(DetalleSeleccionado.Exitoso, "OK", "ERROR")
        txbFecha.Text = $"Fecha Detalle : {DetalleSeleccionado.Fecha}"
        txbNomTablaEstado.Text = $"TABLA {DetalleSeleccionado.NombreTabla} - ESTADO {estado}"
        TxbComando.ValordelControl = DetalleSeleccionado.Comando
        TxbRespuesta.ValordelControl = DetalleSeleccionado.Respuesta
        pnlDetalles.Visibility = Visibility.Collapsed
        rowDetalles.Height = GridLength.Auto
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        ' Nothing is passed as the result, so the caller gets no outcome from this popup.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
End Class
