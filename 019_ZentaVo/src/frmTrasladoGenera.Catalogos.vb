' Fills the entry controls of a WPF transfer-generation form. Catalogs (cost centers, transfer
' types, chart of accounts, third parties) are loaded through the accounting and general APIs on
' background threads and assigned as each control's data list. An existing movement can be loaded
' into the entry fields, which sets the EditandoMovimiento flag. Leaving the destination document
' field refreshes the next number.
Imports System.Windows
Imports System.Windows.Controls
Imports VelraRo
Imports AlbeNor
Imports ElreNor
Imports BelneLio
Partial Public Class frmTrasladoGenera
    Inherits UserControl
    Implements IObserver

    ''' <summary>
    ''' Runs when focus leaves the destination document field and awaits the refresh of the next
    ''' number.
    ''' </summary>
    Private Async Sub txbDocumentoDestino_SaleControl(sender As Object, e As EventArgs)
        Await ActualizaNumeroSiguiente()
    End Sub

#Region "Funciones Privados"

    Private Async Sub CargarMovimientoEnForm(movimiento As Movimiento)
        txbItem.ValordelControl = movimiento.Item
        txbCuentaMov.ValordelControl = movimiento.Cuenta
        ' Awaited right after the account is set, so the validation sees the selected
        ' chart-of-accounts item before the remaining fields are filled.
        Await ValidarCuentaMovimiento(CType(txbCuentaMov.ItemSeleccionado, PlanDeCuentas))
        txbTerceroMovimiento.ValordelControl = movimiento.Tercero
        txbActivo.ValordelControl = movimiento.CodigoActivoFijo
        txbDocumento.ValordelControl = movimiento.NumeroFactura
        txbDetalleMovimiento.ValordelControl = movimiento.Detalle
        txbConcepto.ValordelControl = movimiento.ConceptoGeneral
        txbBase.ValordelControl = movimiento.Base
        txbCentrodeCostoMovimiento.ValordelControl = movimiento.CentroCosto
        txbControlP.ValordelControl = movimiento.ControlPerzonalizado
        txbDC.ValordelControl = movimiento.NaturalezaDC
        txbValor.ValordelControl = movimiento.Valor
        txbCuenta.Enfocar()
        ' Set only after every field is loaded, so the form treats later entry as an edit of this
        ' movement.
        EditandoMovimiento = True
    End Sub

    Public Async Function CargarCentrodeCosto() As Task(Of Boolean)
        ' Task.Run keeps the API call off the UI thread; Item1 carries the status and Item2 the
        ' data.
        Dim result = Await Task.Run(Function() ApiContabilidad.GetCentroCosto(0, True))
        If result.Item1.Resultado = ApiEstado.OK Then
            txbCentrodeCostoMovimiento.ListaDatos = result.Item2
        Else
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto, "Error consultando centros de costos", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
        ' Returns True even on failure; errors surface only through the message box.
        Return True
    End Function

    Private Async Function CargarTrasladosTipo() As Task(Of Boolean)
        Dim result = Await Task.Run(Function() ApiContabilidad.GetTrasladoTipo(0, "V"))
        If result.Item1.Resultado = ApiEstado.OK Then
            ' Kept in a field as well as on the control, so other members can reuse the loaded
            ' types.
            listaTiposTraslados = result.Item2
            txbTipoTraslado.ListaDatos = listaTiposTraslados
        Else
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
        Return True
    End Function

    Private Async Function CargarCuentas() As Task(Of Boolean)
        Dim result = Await Task.Run(Function() ApiContabilidad.GetPlanDeCuentas(Nothing, Nothing, Nothing, Nothing, True, True, 0, Nothing, Nothing, Nothing, Nothing, Nothing))
        If result.Item1.Resultado = ApiEstado.OK Then
            txbCuenta.ListaDatos = result.Item2
            ' One query feeds both account controls with the same list.
            txbCuentaMov.ListaDatos = result.Item2
        Else
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
        Return True
    End Function

    Private Async Function CargarTerceros() As Task(Of Boolean)
        Dim result = Await Task.Run(Function() ApiGeneral.GetTercero(0L, Nothing, Nothing))
        If result.Item1.Resultado = ApiEstado.OK Then
            txbTerceroMovimiento.ListaDatos = result.Item2
        Else
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
        Return True
    End Function

#End Region
End Class
