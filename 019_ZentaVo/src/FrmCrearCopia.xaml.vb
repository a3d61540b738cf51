' Collects phrase/replacement pairs in a dialog and applies them to a document before returning it
' as a copy. Loading shows the document's type, id and number; typing enables the Add button, Add
' appends a pair to a list bound to the grid, and Delete removes the selected pair. Continue runs
' every pair over the document's detail and each movement's detail, then closes with a new
' Documento marked EsCopia. Cancel closes with Nothing.
Imports System.Text.RegularExpressions
Imports System.Windows
Imports DevExpress.Xpf
Imports ElreNor
Imports AlbeNor

Public Class frmCrearCopia
    Public Property DocumentoActual As Documento
    ''' <summary>
    ''' Pairs stay in insertion order, and that order decides the order of replacement.
    ''' </summary>
    Private ListaRemplazar As New List(Of DatoRemplazar)

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        lbNombreDocumento.Text = DocumentoActual.TipoComprobante & "-" & DocumentoActual.IdComprobante & "-" & DocumentoActual.NumeroDocumento
        txbFrasepalabra.Enfocar()
        btnContinuar.IsEnabled = True
    End Sub

    Private Sub TxbFrasepalabra_CambioTexto(sender As Object, e As Editors.EditValueChangedEventArgs)
        ' Add is enabled only when both boxes hold non-blank text. A blank replacement box flags
        ' that box, and a blank phrase flags only the phrase box.
        If Not String.IsNullOrWhiteSpace(txbFrasepalabra.ValordelControl) Then
            txbFrasepalabra.TieneErrorControl = False
            If Not String.IsNullOrWhiteSpace(txbReemplazarpor.ValordelControl) Then
                txbReemplazarpor.TieneErrorControl = False
                btnAgregar.IsEnabled = True
            Else
                txbReemplazarpor.TieneErrorControl = True
                btnAgregar.IsEnabled = False
            End If
        Else
            txbFrasepalabra.TieneErrorControl = True
            btnAgregar.IsEnabled = False
        End If
    End Sub

    Private Sub GrillaListaReemplazar_PresionaTecla(sender As Object, e As Input.KeyEventArgs)
        If e.Key = Input.Key.Delete Then
            ListaRemplazar.Remove(grillaListaReemplazar.ItemSeleccionado)
            ' Setting Nothing first makes the property change even though the list instance is the
            ' same, so the grid binds the list again.
            grillaListaReemplazar.Datos = Nothing
            grillaListaReemplazar.Datos = ListaRemplazar
        End If
    End Sub

    Private Sub BtnAgregar_Click(sender As Object, e As RoutedEventArgs)
        Dim Frase As Object = txbFrasepalabra.ValordelControl
        Dim Remplaza As Object = txbReemplazarpor.ValordelControl
        ' The same checks are repeated here because the button can be clicked without a text
        ' change having run.
        If Not String.IsNullOrWhiteSpace(Frase) Then
            If Not String.IsNullOrWhiteSpace(Remplaza) Then
                Dim Nuevoremplazo As New DatoRemplazar With {.Palabra = Frase, .Remplaza = Remplaza}
                ListaRemplazar.Add(Nuevoremplazo)
                grillaListaReemplazar.Datos = Nothing
                grillaListaReemplazar.Datos = ListaRemplazar
            Else
                txbReemplazarpor.TieneErrorControl = True
            End If
        Else
            txbFrasepalabra.TieneErrorControl = True
        End If
        txbFrasepalabra.Enfocar()
    End Sub

    Private Sub BtnContinuar_Click(sender As Object, e As RoutedEventArgs)
        ' Pairs apply in sequence, so later pairs see earlier results. With "a"→"b" then "b"→"c",
        ' an "a" ends up as "c".
        For Each itemlista In ListaRemplazar
            ' Escaping makes the phrase match literally, so "1.5" does not also match "125".
            Dim Patron As String = Regex.Escape(itemlista.Palabra)
            ' Doubling "$" keeps the replacement literal. "$5" becomes "$$5" and is written as
            ' "$5" instead of being read as a group reference.
            Dim Reemplazo As String = itemlista.Remplaza.Replace("$", "$$")
            ' The replacements change DocumentoActual itself, not a separate copy.
            DocumentoActual.Detalle = Regex.Replace(DocumentoActual.Detalle, Patron, Reemplazo, RegexOptions.IgnoreCase)
            For Each itemMovimiento In DocumentoActual.Movimientos
                itemMovimiento.Detalle = Regex.Replace(itemMovimiento.Detalle, Patron, Reemplazo, RegexOptions.IgnoreCase)
            Next
        Next
        Dim Resultado = New Documento() With {
            .Oficina = Parametros.OficinaIngreso.Codigo,
            .Detalle = DocumentoActual.Detalle,
            .Tercero = DocumentoActual.Tercero,
            .TipoComprobante = DocumentoActual.TipoComprobante,
            .IdComprobante = DocumentoActual.IdComprobante,
            .NumeroDocumento = DocumentoActual.NumeroDocumento,
            .Movimientos = DocumentoActual.Movimientos,
            .EsCopia = True,
            .FechaDocumento = DocumentoActual.FechaDocumento,
            .GeneradoEnInventario = DocumentoActual.GeneradoEnInventario,
            .CentroCostoPredeterminado = DocumentoActual.CentroCostoPredeterminado
        }
        PeldenixVentana.Cerrar(Resultado, Me)
    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
End Class

Public Class DatoRemplazar
    Public Property Palabra As String
    Public Property Remplaza As String
End Class
