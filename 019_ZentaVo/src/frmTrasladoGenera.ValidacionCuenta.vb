' Loads voucher and office lists into the origin and destination pickers, checks the account
' chosen for a transfer movement against the current transfer class, and then adapts the movement
' input fields to that account. When the account control loses focus, a failed class check clears
' the control, puts focus back on it and stops. A passing account goes on to
' ValidarCuentaMovimiento, which turns the cost center, concept, base, third party and document
' fields on or off from the account's flags. LimpiarFormulario reloads the vouchers and resets the
' numbers, fields, date range and current objects. API calls run on a worker thread through
' Task.Run, and their results are applied to the controls after each Await.
Imports ElreNor
Imports VelraRo
Imports AlbeNor
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Animation
Imports System.Printing
Imports BelneLio
Imports MelnoLia
Imports ZalvaBex
Partial Public Class frmTrasladoGenera
    Inherits UserControl
    Implements IObserver


    ''' <summary>
    ''' Returns True whether the call succeeds or not; on a failed status the detail text is shown
    ''' as an error. ListaComprobantes is assigned on success even when empty, but the pickers only
    ''' receive a non-empty list, so they keep their earlier data otherwise.
    ''' </summary>
    Private Async Function CargarComprobantes() As Task(Of Boolean)
        Dim Resultado = Await Task.Run(Function() ApiContabilidad.GetComprobante(Nothing, 0, 0, True, 8, False, False))
        If Resultado.Item1.Resultado = ApiEstado.Ok Then
            ListaComprobantes = Resultado.Item2
            If ListaComprobantes.Count > 0 Then
                txbDocumentoOrigen.ListaDatos = ListaComprobantes
                txbDocumentoDestino.ListaDatos = ListaComprobantes
            End If
        Else
            PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Unlike the voucher load, both office pickers receive the list even when it is empty; the
    ''' function returns True in every case.
    ''' </summary>
    Private Async Function CargarOficinas() As Task(Of Boolean)
        Dim Resultado = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0L, False))
        If Resultado.Item1.Resultado = ApiEstado.Ok Then
            listaOficinas = Resultado.Item2

            txbOficinaOrigen.ListaDatos = listaOficinas
            txbOficinaDestino.ListaDatos = listaOficinas
        Else
            PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Each check applies only when the current transfer class matches it, and classes not listed
    ''' pass straight through. Example: under Cuentas_por_Pagar an account whose Detalla is "C"
    ''' fails, the control is cleared and focused again, and the movement fields are not
    ''' reconfigured.
    ''' </summary>
    Private Async Sub TxbCuentaMov_SaleControl(sender As Object, e As EventArgs)
        Dim cuenta = DirectCast(txbCuentaMov.ItemSeleccionado, PlanDeCuentas)
        If IsNothing(cuenta) Then Exit Sub
        If TrasladoTipoActual.Clase = ClaseRecursoTraslado.Efectivo_y_o_Fondos Then
            If Not cuenta.Disponible Then
                PeldenixMensaje.Mostrar("La cuenta no es de disponible", "Mensaje", MessageBoxButton.OK, MessageBoxImage.Warning)
                txbCuentaMov.ValordelControl = ""
                txbCuentaMov.Enfocar()
                Exit Sub
            End If
        End If
        If TrasladoTipoActual.Clase = ClaseRecursoTraslado.Cuentas_por_Cobrar Then
            If Not cuenta.Detalla = "C" Then
                PeldenixMensaje.Mostrar("La cuenta no controla saldos de Cuentas por Cobrar", "Mensaje", MessageBoxButton.OK, MessageBoxImage.Warning)
                txbCuentaMov.ValordelControl = ""
                txbCuentaMov.Enfocar()
                Exit Sub
            End If
        End If
        If TrasladoTipoActual.Clase = ClaseRecursoTraslado.Cuentas_por_Pagar Then
            If Not cuenta.Detalla = "P" Then
                PeldenixMensaje.Mostrar("La cuenta no controla saldos de Cuentas por Pagar", "Mensaje", MessageBoxButton.OK, MessageBoxImage.Warning)
                txbCuentaMov.ValordelControl = ""
                txbCuentaMov.Enfocar()
                Exit Sub
            End If
        End If
        If TrasladoTipoActual.Clase = ClaseRecursoTraslado.Traslados_de_Gastos Then
            ' The test is on the code prefix only: a code such as "5105" passes and "4105" fails.
            If Not cuenta.Codigo.StartsWith("5") Then
                PeldenixMensaje.Mostrar("La cuenta no es de gastos", "Mensaje", MessageBoxButton.OK, MessageBoxImage.Warning)
                txbCuentaMov.ValordelControl = ""
                txbCuentaMov.Enfocar()
                Exit Sub
            End If
        End If
        If TrasladoTipoActual.Clase = ClaseRecursoTraslado.Otros_Pasivos Then
            If Not cuenta.Codigo.StartsWith("2") Then
                PeldenixMensaje.Mostrar("La cuenta no es de pasivos", "Mensaje", MessageBoxButton.OK, MessageBoxImage.Warning)
                txbCuentaMov.ValordelControl = ""
                txbCuentaMov.Enfocar()
                Exit Sub
            End If
        End If
        ' Reached only after every check that applies to the current class has passed.
        Await ValidarCuentaMovimiento(cuenta)
    End Sub

    ''' <summary>
    ''' Concept and base are disabled and the third party is enabled before the TerCuenta branch, so
    ''' settings left by a previously selected account do not carry over. A Nothing account returns
    ''' True and leaves the fields as they are.
    ''' </summary>
    Private Async Function ValidarCuentaMovimiento(cuenta As PlanDeCuentas) As Task(Of Boolean)
        If IsNothing(cuenta) Then Return True
        If cuenta.ManejaCentroCostos = True Then
            txbCentrodeCostoMovimiento.IsEnabled = True
        Else
            txbCentrodeCostoMovimiento.IsEnabled = False
        End If
        txbConcepto.IsEnabled = False
        txbBase.IsEnabled = False
        txbTerceroMovimiento.IsEnabled = True
        ' "R" and "I" reuse the same txbConcepto control, so its label and its value and display
        ' property names change together with the list source. If the API call fails, the control
        ' is still enabled but keeps its previous list.
        If cuenta.TerCuenta = "R" Then
            Dim ResultadoRetencion = Await Task.Run(Function() ApiContabilidad.GetConceptosRetencion())
            If ResultadoRetencion.Item1.Resultado = ApiEstado.Ok Then
                txbConcepto.ListaDatos = ResultadoRetencion.Item2
            End If
            txbConcepto.IsEnabled = True 'Mostramos el combo de selección de dato
            txbConcepto.TextoLabel = "Retencion:"
            txbConcepto.PropiedadValor = "Codigo"
            txbConcepto.PropiedadMostrar = "NombreConcepto"
            txbBase.IsEnabled = True
        ElseIf cuenta.TerCuenta = "I" Then
            Dim ResultadoIva = Await Task.Run(Function() ApiFacturacion.GetIvaTipo(0, True, 0))
            If ResultadoIva.Item1.Resultado = ApiEstado.Ok Then
                txbConcepto.ListaDatos = ResultadoIva.Item2
            End If
            txbConcepto.IsEnabled = True 'Mostramos el combo de selección de dato
            txbConcepto.TextoLabel = "Tipo Iva:"
            txbConcepto.PropiedadValor = "CodIva"
            txbConcepto.PropiedadMostrar = "NomIva"
            txbBase.IsEnabled = True
        ElseIf cuenta.TerCuenta = "N" Then
            ' Any other TerCuenta value leaves the third party field enabled.
            txbTerceroMovimiento.IsEnabled = False
        End If
        ' Any Detalla other than "N", including "C" and "P", makes the document field editable.
        If cuenta.Detalla <> "N" Then
            txbDocumento.IsEnabled = True
            txbDocumento.SoloLectura = False
        Else
            txbDocumento.IsEnabled = False
            txbDocumento.SoloLectura = True
        End If
        Return True
    End Function

    ''' <summary>
    ''' Because this is an Async Sub, the caller cannot await it and carries on once the voucher
    ''' reload starts awaiting; the remaining resets run after that reload finishes.
    ''' </summary>
    Private Async Sub LimpiarFormulario()
        Await CargarComprobantes()
        numeroComprobanteOrigen = 0
        numeroComprobanteDestino = 0
        txbOficinaOrigen.ValordelControl = ""
        txbOficinaOrigen.ValordelControl = AlbeNor.Parametros.OficinaIngreso.Codigo
        txbDocumentoOrigen.ValordelControl = ""
        txbOficinaDestino.ValordelControl = ""
        txbDocumentoDestino.ValordelControl = ""
        txbDescripcion.ValordelControl = ""
        dtpFechaDocumento.ValordelControl = Parametros.FechaTrabajo
        ' Limits the selectable dates to the whole calendar year of the working date, from January
        ' 1 to December 31.
        dtpFechaDocumento.ValorMinimo = New Date(Parametros.FechaTrabajo.Year, 1, 1)
        dtpFechaDocumento.ValorMaximo = New Date(Parametros.FechaTrabajo.Year, 12, 31)
        ' Fresh objects replace the current document, the movement and the second document, so
        ' nothing from the previous transfer is reused.
        DocumentoActual = New Documento
        MovimientoActual = New Movimiento
        DocumentoActualOtro = New Documento
        LimpiarMovimientos()
        LimpiarFormularioMovimientos()
        btnGuardar.IsEnabled = True

        dtpFechaDocumento.Enfocar()

    End Sub


End Class
