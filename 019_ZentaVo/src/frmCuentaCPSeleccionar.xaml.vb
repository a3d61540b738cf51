' A form for picking or editing one account receivable or payable entry (the titles say "por
' COBRAR" or "por PAGAR"). The caller sets the public properties, and on load they are copied into
' a CuentasCP object, which is shown in the editors. The document search can swap that object for
' an entry chosen from frmCuentaCPLista. Changing the payment amount recalculates the balance
' labels. Accept validates the editors, writes them back into the object and returns it through
' PeldenixVentana.Cerrar, while Cancel returns Nothing.
Imports System.ComponentModel
Imports System.Windows
Imports DevExpress.Xpf.Editors
Imports ElreNor
Imports AlbeNor

Public Class frmCuentaCPSeleccionar
    Public Property TipoCP As String
    Public Property Tercero As Long
    Public Property Establecimiento As Integer
    Public Property Oficina As Integer
    Public Property Nombredocumento As String
    Public Property Cuota As Integer
    Public Property FechaVence As Date
    Public Property Abono As Decimal

    ''' <summary>
    ''' The entry being edited and returned on accept; the document search replaces it wholesale.
    ''' </summary>
    Private CuentaCPActual As New CuentasCP

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        'Carga los datos recibidos en la cuenta cp actual
        CuentaCPActual.Detalla = TipoCP
        CuentaCPActual.Tercero = Tercero
        CuentaCPActual.Sucursal = Oficina
        CuentaCPActual.NumDoc = Nombredocumento
        CuentaCPActual.Cuota = Cuota
        CuentaCPActual.FechaVence = FechaVence
        CuentaCPActual.FechaDoc = Parametros.FechaTrabajo

        SetCuentaCP()
        txbDocumento.Enfocar()
    End Sub

    Private Sub SetCuentaCP()
        txbDocumento.ValordelControl = CuentaCPActual.NumDoc
        txbFechaVence.ValordelControl = CuentaCPActual.FechaVence
        txbCuota.ValordelControl = CuentaCPActual.Cuota
        ' An Abono of zero means the full SaldoFinal is offered, so with a balance of 500 the new
        ' balance shows 0.
        txbAbono.ValordelControl = If(Abono = 0, CuentaCPActual.SaldoFinal, Abono)

        ' For any TipoCP other than "C" or "P", both buttons keep the visibility set in the
        ' markup.
        If TipoCP = "C" Then
            btnCuentasC.Visibility = Windows.Visibility.Visible
            btnCuentasP.Visibility = Windows.Visibility.Collapsed
        ElseIf TipoCP = "P" Then
            btnCuentasP.Visibility = Windows.Visibility.Visible
            btnCuentasC.Visibility = Windows.Visibility.Collapsed
        End If

        CalcularTotal()
    End Sub

    ''' <summary>
    ''' The checks are nested, so only the first failing field is flagged. Fields that pass before
    ''' it are already written into CuentaCPActual even when the result is False; a valid document
    ''' and cuota with a 1990 date update NumDoc and Cuota, flag the date and never check the abono.
    ''' </summary>
    Private Function ValidaCuentaCP() As Boolean
        Dim Cuotafinal As Integer = 0
        Dim Abonofinal As Decimal = 0
        Dim NumDocFinal = txbDocumento.ValordelControl
        ' A failed parse leaves 0, which then fails the greater-than-zero check.
        Integer.TryParse(txbCuota.ValordelControl, Cuotafinal)
        Dim FechaFinal As Date = txbFechaVence.ValordelControl
        Decimal.TryParse(txbAbono.ValordelControl, Abonofinal)

        Dim Resultado = True

        If Not String.IsNullOrWhiteSpace(NumDocFinal) Then
            'Ya ingresó los datos de la cuenta bien
            CuentaCPActual.NumDoc = NumDocFinal
            If Cuotafinal > 0 Then
                'Cuota Bien Ingresada
                CuentaCPActual.Cuota = Cuotafinal
                If FechaFinal.Year > 1991 Then
                    CuentaCPActual.FechaVence = FechaFinal
                    If Abonofinal > 0 Then
                        CuentaCPActual.Abono = Abonofinal
                    Else
                        Resultado = False
                        txbAbono.TieneErrorControl = True
                    End If
                Else
                    Resultado = False
                    txbFechaVence.TieneErrorControl = True
                End If
            Else
                Resultado = False
                txbCuota.TieneErrorControl = True
            End If
        Else
            Resultado = False
            txbDocumento.TieneErrorControl = True
        End If

        Return Resultado
    End Function

    Private Sub CalcularTotal()
        Dim Abonofinal As Decimal = 0
        ' Text that does not parse leaves the labels showing their previous values.
        If Decimal.TryParse(txbAbono.ValordelControl, Abonofinal) Then
            ' A SaldoFinal of 1000 with an abono of 250 shows a new balance of 750.
            Dim resultado = CuentaCPActual.SaldoFinal - Abonofinal

            lbFecha.Text = CuentaCPActual.FechaDoc.ToString("dd/MM/yyyy")
            lbSaldoAntes.Text = CuentaCPActual.SaldoFinal.ToString("$#,##0.00")
            lbSaldoNuevo.Text = resultado.ToString("$#,##0.00")
            lbObservaciones.Text = CuentaCPActual.Observaciones
        End If
    End Sub

    Private Sub TxbDocumento_AbriendoBusqueda(sender As Object, e As CancelEventArgs)
        ' Cancels the editor's built-in search and opens the list window instead.
        e.Cancel = True

        Dim Titulo = "Listado de Cuentas por " & IIf(TipoCP = "C", "COBRAR", "PAGAR")
        Titulo &= ", Ofi: " & Oficina & ", Tercero: " & Tercero
        Dim Lista As Object = PeldenixVentana.Mostrar(New frmCuentaCPLista With {.Tercero = Tercero, .Establecimiento = Establecimiento, .Oficina = Oficina, .TipoCP = TipoCP}, Titulo, Me, 0, 0, False, False, 0, Windows.SizeToContent.Manual)
        ' Nothing means the list closed without a choice, so the current entry is kept.
        If Not IsNothing(Lista) Then
            ' The Abono property is still applied by SetCuentaCP when it is nonzero, overriding
            ' the chosen entry's SaldoFinal.
            CuentaCPActual = Lista
            SetCuentaCP()
        End If
    End Sub

    Private Sub TxbCuota_AbriendoBusqueda(sender As Object, e As CancelEventArgs)
        ' No search is offered for the cuota field.
        e.Cancel = True
    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub BtnAceptar_Click(sender As Object, e As RoutedEventArgs)
        If ValidaCuentaCP() Then
            ' The window stays open on failure so that the flagged fields can be corrected.
            PeldenixVentana.Cerrar(CuentaCPActual, Me)
        End If
    End Sub

    Private Sub TxbAbono_CambioTexto(sender As Object, e As EditValueChangedEventArgs)
        CalcularTotal()
    End Sub

    Private Sub BtnCuentas_Click(sender As Object, e As RoutedEventArgs)
        Dim Titulo = "Listado de Cuentas por " & IIf(TipoCP = "C", "COBRAR", "PAGAR")
        Titulo &= ", Ofi: Todas, Tercero: " & Tercero
        ' Read-only listing across all offices (Oficina 0, titled "Todas"), and its result is
        ' ignored.
        PeldenixVentana.Mostrar(New frmCuentaCPLista With {.SoloLectura = True, .Tercero = Tercero, .Establecimiento = Establecimiento, .Oficina = 0, .TipoCP = TipoCP}, Titulo, Me, 0, 0, False, False, 0, Windows.SizeToContent.Manual)
    End Sub
End Class
