' A maintenance panel that starts long server jobs: revalidating database fields, re-posting
' accounting documents, resyncing local tables, finding third parties with no relations, checking
' the chart of accounts and reporting the subscriber. Most handlers follow the same order. They
' ask for confirmation, show a loading overlay, run the API call on a background task, remove the
' overlay, and then show either a success message or the response's DetalleTexto as an error. The
' subscriber report skips the confirmation step. Two permission flags decide at load time whether
' the revalidate and recalculate buttons are enabled.
Imports System.Windows
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports BelneLio
Imports AlbeNor

Public Class frmMantenimientoContabilidad

    '===================================================================================
    ' PERMISOS SISTEMA 
    '===================================================================================
    <PermisoSistema(PermisoSistema.RecalcularContabilidad)>
    Private PuedeRecalcularContabilidad As Boolean = True

    ''' <summary>
    ''' Each flag is linked to a system permission by the attribute. Both start as True, so their
    ''' buttons stay enabled unless the flag is False by the time Loaded runs.
    ''' </summary>
    <PermisoSistema(PermisoSistema.RevalidarCampos)>
    Private PuedeRevalidarCampos As Boolean = True
    ''' <summary>
    ''' Only these two buttons are gated by permission here; this handler leaves the state of the
    ''' other buttons alone.
    ''' </summary>
    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        btnActualizarCampos.IsEnabled = PuedeRevalidarCampos
        btnRecalcularContab.IsEnabled = PuedeRecalcularContabilidad
    End Sub
    '¬¬ validar caampos
    Private Async Sub BtnActualizarCampos_Click(sender As Object, e As RoutedEventArgs)
        ' Any result other than OK ends the handler before the overlay is shown, so nothing
        ' reaches the server.
        If PeldenixMensaje.Mostrar("Este proceso borrara los registros de versiones de las tablas y recreara las foraneas de las tablas." & vbCrLf & "Esto puede demorar de uno a varios minutos dependiendo de la velocidad del servidor.", "Confirmacion de Proceso", MessageBoxButton.OKCancel, MessageBoxImage.Question) = MessageBoxResult.OK Then
            AlbeNor.PeldenixCargando.SetCargando(Me, "Re-Validando Campos Base Datos...")
            ' Task.Run keeps the UI thread responsive while the blocking server call runs. The
            ' Await resumes on the UI thread, so the overlay removal and the message boxes that
            ' follow run there. True is passed straight through to ValidarCampos.
            Dim respuesta As ApiResponse = Await Task.Run(Function() ApiGeneral.ValidarCampos(True))
            AlbeNor.PeldenixCargando.RemoveCargando(Me)
            If respuesta.Resultado = VelraRo.ApiEstado.OK Then
                AlbeNor.PeldenixMensaje.Mostrar("Campos actualizados correctamente", "Validacion Campos")
            Else
                AlbeNor.PeldenixMensaje.Mostrar(respuesta.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
    End Sub

    '¬¬Re calcular contabilidad
    Private Async Sub BtnRecalcularContab_Click(sender As Object, e As RoutedEventArgs)
        If PeldenixMensaje.Mostrar("Este proceso contabilizara de nuevo todos los documentos contables." & vbCrLf & "Esto puede demorar de uno a varios minutos dependiendo de la cantidad de documentos.", "Confirmacion de Proceso", MessageBoxButton.OKCancel, MessageBoxImage.Question) = MessageBoxResult.OK Then
            AlbeNor.PeldenixCargando.SetCargando(Me, "Recalculando Contabilidad...")
            ' Same confirm, overlay, background call, message sequence as field revalidation; only
            ' the API call and the texts differ.
            Dim respuesta As ApiResponse = Await Task.Run(Function() ApiContabilidad.RecalcularContabilidad())
            AlbeNor.PeldenixCargando.RemoveCargando(Me)
            If respuesta.Resultado = VelraRo.ApiEstado.OK Then
                AlbeNor.PeldenixMensaje.Mostrar("Proceso finalizado", "Contabilidad")
            Else
                AlbeNor.PeldenixMensaje.Mostrar(respuesta.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
    End Sub


    Private Async Sub btnSincronizarDatosLocal_Click(sender As Object, e As RoutedEventArgs)
        If PeldenixMensaje.Mostrar("Este Proceso volvera a sincronizar las tablas  que se guardaron en local", "Mensaje", MessageBoxButton.OKCancel, MessageBoxImage.Question) = MessageBoxResult.OK Then
            AlbeNor.PeldenixCargando.SetCargando(Me, "Re-Sincronizando Datos Locales...")
            ' The resync is done entirely by BorrarDatosTabla; the success message depends only on
            ' its returned status.
            Dim respuesta As ApiResponse = Await Task.Run(Function() PeldenixModulo.BorrarDatosTabla())
            AlbeNor.PeldenixCargando.RemoveCargando(Me)
            If respuesta.Resultado = VelraRo.ApiEstado.OK Then
                AlbeNor.PeldenixMensaje.Mostrar("Proceso Finalizado", "Datos Locales", MessageBoxButton.OK)
            Else
                AlbeNor.PeldenixMensaje.Mostrar(respuesta.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
    End Sub

    '¬¬terceros sin movimiento
    Private Async Sub btnTercerosSinMovimiento_Click(sender As Object, e As RoutedEventArgs)
        If PeldenixMensaje.Mostrar("Este proceso revisa todos terceros y saca lo que no tienen Relaciones." & vbCrLf & "Esto puede demorar de uno a varios minutos dependiendo de la cantidad de Terceros.", "Confirmacion de Proceso", MessageBoxButton.OKCancel, MessageBoxImage.Question) = MessageBoxResult.OK Then
            AlbeNor.PeldenixCargando.SetCargando(Me, "Cargando Terceros sin movimientos...")
            ' The call returns a tuple. Item1 carries the status and Item2 the list of clients,
            ' and the list is read only when the status is OK.
            Dim respuesta As (ApiResponse, List(Of Cliente)) = Await Task.Run(Function() ApiGeneral.GetTercerosSinMovimiento())
            AlbeNor.PeldenixCargando.RemoveCargando(Me)
            If respuesta.Item1.Resultado = ApiEstado.OK Then
                Dim lista As List(Of Cliente) = respuesta.Item2
                ' A list with, for example, three clients opens the popup with those three. An
                ' empty list shows an information message and opens no window.
                If lista.Count > 0 Then
                    Dim win As New frmPopUpTercerosSinMovimiento
                    win.listaClientesSinRelacion = lista
                    AlbeNor.PeldenixVentana.Mostrar(win, "Terceros sin movimientos", Me, 450, 800)
                Else
                    AlbeNor.PeldenixMensaje.Mostrar("No existen Terceros sin movimientos en la empresa", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
                End If
            Else
                AlbeNor.PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
    End Sub

    Private Async Sub btnVerificarCuentas_Click(sender As Object, e As RoutedEventArgs)
        If PeldenixMensaje.Mostrar("Este proceso revisa todas la cuentas." & vbCrLf & "Esto puede demorar de uno a varios minutos dependiendo de la cantidad de cuentas.", "Confirmacion de Proceso", MessageBoxButton.OKCancel, MessageBoxImage.Question) = MessageBoxResult.OK Then

            AlbeNor.PeldenixCargando.SetCargando(Me, "Revisando Cuentas...")
            ' Item2 is read through Rows, so each row is one reported account. Only Item1 is
            ' checked before Item2 is used.
            Dim respuesta = Await Task.Run(Function() ElreNor.ApiContabilidad.RevisarPlandeCuentas())
            AlbeNor.PeldenixCargando.RemoveCargando(Me)
            If respuesta.Item1.Resultado = VelraRo.ApiEstado.OK Then
                ' A non-empty result opens the review popup with the same sizes as the third-party
                ' popup. Zero rows is reported as a plan with no errors found.
                If respuesta.Item2.Rows.Count > 0 Then
                    Dim win As New frmPopupRevisaCuentas
                    win.listaCuentas = respuesta.Item2
                    AlbeNor.PeldenixVentana.Mostrar(win, "Revision de Cuentas", Me, 450, 800)
                Else
                    AlbeNor.PeldenixMensaje.Mostrar("No se encontraron errores en el plan de cuentas", "Mensaje")
                End If
            Else
                AlbeNor.PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs without any confirmation prompt and sends the Nit of the company the session logged
    ''' into.
    ''' </summary>
    Private Async Sub btnReportarTuFactura_Click(sender As Object, e As RoutedEventArgs)
        AlbeNor.PeldenixCargando.SetCargando(Me, "Reportando Suscriptor...")
        Dim respuesta As ApiResponse = Await Task.Run(Function() ApiFacturacion.ReportarSuscriptorTuFactura(AlbeNor.Parametros.EmpresaIngreso.Nit))
        AlbeNor.PeldenixCargando.RemoveCargando(Me)
        If respuesta.Resultado = VelraRo.ApiEstado.OK Then
            ' On success the server's own DetalleTexto is shown, not a fixed text as in the other
            ' handlers.
            AlbeNor.PeldenixMensaje.Mostrar(respuesta.DetalleTexto, "Reporte OK")
        Else
            AlbeNor.PeldenixMensaje.Mostrar(respuesta.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

End Class
