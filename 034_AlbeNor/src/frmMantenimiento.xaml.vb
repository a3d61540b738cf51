' Code-behind for a maintenance control whose buttons run database and accounting repair jobs or
' open related popup windows. On its first Loaded event it sets the button icons, hides the
' database-copy button outside debugging and cloud mode, and enables two buttons according to
' transaction permissions. Most job handlers follow one path: an OKCancel confirmation, a loading
' overlay, the backend call on a worker thread, removal of the overlay, then a success message or
' the returned DetalleTexto. Two handlers first email a generated verification code and run their
' job only when the child window returns that same code.
Imports System.Windows
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports ElreNor
Imports BelneLio
Public Class frmMantenimiento

    ''' <summary>
    ''' Set once setup has run, so a Loaded event raised again for the same instance does not reload
    ''' images or re-run the permission checks.
    ''' </summary>
    Private cargoForm As Boolean = False
    ''' <summary>
    ''' Runs the one-time setup: icons first, then button visibility, then permissions, and finally
    ''' the flag.
    ''' </summary>
    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            CargarImagenesFormulario()
            ' The button stays visible when either a debugger is attached or cloud mode is active,
            ' and collapses only when both are false. The operator is And, not AndAlso, so both
            ' property reads are always evaluated.
            If System.Diagnostics.Debugger.IsAttached = False And VelraRo.Helper.CloudModoActivo = False Then
                btnGenerarCopiaBD.Visibility = Visibility.Collapsed
            End If
            ValidarTransacciones()
            cargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' Each IsEnabled takes the Boolean returned by Helpers.ValidarTransaccion. Any exception is
    ''' swallowed; if the first call throws, the second is never reached and both buttons keep the
    ''' IsEnabled state they already had.
    ''' </summary>
    Private Sub ValidarTransacciones()
        Try
            btnRecalcularContabilidad.IsEnabled = Helpers.ValidarTransaccion(2807)
            btnGestionarBD.IsEnabled = Helpers.ValidarTransaccion(1067)
        Catch ex As Exception

        End Try

    End Sub
    Private Sub CargarImagenesFormulario()
        ' Icons are loaded from AlbeNor assembly resources through relative pack URIs. A renamed
        ' file only shows up when the image is loaded.
        imgBtnActualizarCampos.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Refrescar_32x32.png", UriKind.Relative))
        imgBtnRevalidarCampos.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Reparar_32x32.png", UriKind.Relative))
        imgBtnSincronizarDatosLocal.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Transferencia_32x32.png", UriKind.Relative))
        imgBtnAuditarBaseDatosLocal.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/VerLista_32x32.png", UriKind.Relative))
        imgBtnRevalidarProcedimientos.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ProcedimientoAlmacenado_32x32.png", UriKind.Relative))
        imgBtnGenerarCopiaBD.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/DescargarBD.png", UriKind.Relative))
        imgBtnRecalcular.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Recalcular_32x32.png", UriKind.Relative))
        imgBtnGestionarBD.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ServidorBaseDatos_32x32.png", UriKind.Relative))
        imgBtnProductoActualizaAñoAnterior.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Historico_32x32.png", UriKind.Relative))
        imgBtnVerificar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Pedido_32x32.png", UriKind.Relative))
        imgBtnRevisarCuentas.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/AjusteLista_32x32.png", UriKind.Relative))
        imgBtnRevisarTerceros.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/UsuariosVarios_32x32.png", UriKind.Relative))
        imgBtnReparaSecuencialComp.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/personalizar_32x32.png", UriKind.Relative))
        imgBtnAsignarPerfilHeredados.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Asignar_32x32.png", UriKind.Relative))
    End Sub
    ''' <summary>
    ''' Open the named window through PeldenixVentana.Mostrar, with Me as owner and a size chosen
    ''' for each window. No confirmation is asked and no result is read.
    ''' </summary>
    Private Sub btnAsignarPerfilHeredados_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Mostrar(New frmAsignarPerfilHeredados, "Asignar Perfil a Productos Heredados", Me, 600, 950, False, False, 0, SizeToContent.Manual, 0, 0, 0)

    End Sub

    Private Sub btnAuditarBaseDatosLocal_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Mostrar(New frmAdutoriaBaseDatosLocal, "Auditoria de Tablas Locales", Me, 600, 900, False, False, 0, SizeToContent.Manual, 0, 0, 0)
    End Sub

    ''' <summary>
    ''' Reachable only when the button is visible, which requires a debugger to be attached or cloud
    ''' mode to be active.
    ''' </summary>
    Private Sub BtnGenerarCopiaBD_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Mostrar(New frmPopUpGestionBD, "Descarga de Bases de datos", Me, 400, 600, False, False, 0, SizeToContent.Manual, 0, 0, 0)
    End Sub

    ''' <summary>
    ''' Reachable only when permission check 1067 in ValidarTransacciones enabled the button.
    ''' </summary>
    Private Sub BtnGestionarBD_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Mostrar(New frmInformacionBaseDatos, "Gestionar Base Datos", Me, 550, 900, False, False, 0, SizeToContent.Manual, 0, 0, 0)
    End Sub

    Private Sub btnVerificaMovimientos_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Mostrar(New frmEmpresaVerificaMovs, "Verificacion de Movimientos.(Movimientos que no permiten Movimientos)", Me, 700, 1000, False, False, 0, SizeToContent.Manual, 0, 0, 0)
    End Sub
    ''' <summary>
    ''' The backend returns a tuple of an ApiResponse and a list of ReporteError. On failure, that
    ''' list is turned into a DataTable and shown in the error grid instead of a single text
    ''' message.
    ''' </summary>
    Private Async Sub btnrevalidarProcedimientos_Click(sender As Object, e As RoutedEventArgs)
        Dim resp As MessageBoxResult = PeldenixMensaje.Mostrar("Este Proceso volvera a revalidar los procedimiento almacenados", "Mensaje", MessageBoxButton.OKCancel, MessageBoxImage.Question)
        If resp = MessageBoxResult.OK Then
            PeldenixCargando.SetCargando(Me, "Re-Validando Procedimiento almacenados...")
            ' The explicit tuple type argument on Task.Run fixes the result shape. After the
            ' Await, execution returns to the UI thread, so the overlay and message calls that
            ' follow may touch controls.
            Dim result = Await Task.Run(Of (res As ApiResponse, lista As List(Of ReporteError)))(Function()
                                                                                                     Return BelneLio.ApiGeneral.ValidarProcedimientosAlmacenados()
                                                                                                 End Function)
            PeldenixCargando.RemoveCargando(Me)
            If result.Item1.Resultado = ApiEstado.OK Then
                PeldenixMensaje.Mostrar("Proceso Finalizado", "Revalidacion Procedimientos", MessageBoxButton.OK)
            Else
                PeldenixErrores.Mostrar(TableToClass.ToDataTable(Of ReporteError)(result.Item2), "Error Validando Procedimientos", "Errores", 0, 0, 0, Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enabled only when permission check 2807 passed. The confirmation text warns that the run
    ''' cannot be interrupted.
    ''' </summary>
    Private Async Sub BtnRecalcularContabilidad_Click(sender As Object, e As RoutedEventArgs)
        Dim resp As MessageBoxResult = PeldenixMensaje.Mostrar("Este proceso contabilizara de nuevo todos los documentos contables." & vbCrLf & "Esto puede tomar varios minutos y no puede ser interrumpido." & vbCrLf & "¿desea continuar?", "Confirmacion de Proceso", MessageBoxButton.OKCancel, MessageBoxImage.Question)
        If resp = MessageBoxResult.OK Then
            PeldenixCargando.SetCargando(Me, "Recalculando Contabilidad, Esto puede demorar varios minutos....")
            ' The main menu is disabled before the worker starts and re-enabled before the overlay
            ' is removed, so the user cannot navigate elsewhere while the recalculation runs.
            frmPrincipal.MenuPrincipalActual.IsEnabled = False
            Dim result As ApiResponse = Await Task.Run(Function() ElreNor.ApiContabilidad.RecalcularContabilidad)
            frmPrincipal.MenuPrincipalActual.IsEnabled = True
            PeldenixCargando.RemoveCargando(Me)
            If result.Resultado = ApiEstado.OK Then
                PeldenixMensaje.Mostrar("Proceso finalizado", "Contabilidad")
            Else
                PeldenixMensaje.Mostrar(result.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The job runs only after a verification round trip. A code is generated, emailed with the
    ''' company code in the subject, and the same Integer is handed to frmCodigoVerificacion as the
    ''' expected value. The update runs only when the window returns a matching value.
    ''' </summary>
    Private Async Sub btnProductoActualizaAñoAnterior_Click(sender As Object, e As RoutedEventArgs)
        Dim miCodigoValidacion As Integer
        Dim response As ApiResponse
        ' Declared without a type, so it holds whatever Object PeldenixVentana.Mostrar returns,
        ' and later comparisons use VB's late conversion rules.
        Dim ventanahija
        Dim resp As MessageBoxResult = PeldenixMensaje.Mostrar("Se ha enviado un código de verificación a Peldenix Sistemas Corporativos. Por favor contacte al departamento de soporte para obtener el código e ingréselo en la siguiente ventana. ¿Necesita ayuda? Contacte a soporte técnico.", "Validacion", MessageBoxButton.OKCancel, MessageBoxImage.Information)
        If resp = MessageBoxResult.OK Then
            miCodigoValidacion = Helpers.GenerarCodigo()
            PeldenixCargando.SetCargando(Me, "Enviando codigo de verificacion...")
            ' The overlay covers only the email send. It is removed before the code window opens,
            ' so the user can type into that window.
            response = Await Helpers.EnviarCorreoCodigo(miCodigoValidacion, $"Actualizar Productos Año Anterior: Empresa {Parametros.EmpresaIngreso.Codigo}")
            PeldenixCargando.RemoveCargando(Me)
            If response.Resultado = ApiEstado.OK Then
                ventanahija = PeldenixVentana.Mostrar(New frmCodigoVerificacion With {.CodigoVerificacionValida = miCodigoValidacion}, "Codigo Verficiacion", Me, 0, 0, False, False, 0, SizeToContent.Manual, 0, 0, 0)
                ' A Nothing return means the window produced no value and an error is shown. A
                ' returned value that fails the comparison below ends the handler without any
                ' message.
                If IsNothing(ventanahija) = False Then
                    ' The returned value's text is compared with the generated Integer through
                    ' VB's implicit conversion. For example, a return of "4821" against the code
                    ' 4821 runs the update.
                    If ventanahija.ToString() = miCodigoValidacion Then
                        Await ActualizandoProductoAñoAnterior()
                    End If
                Else
                    PeldenixMensaje.Mostrar("No fue posible validar el codigo", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            Else
                PeldenixMensaje.Mostrar(response.DetalleTexto, "Error al enviar el codigo de verificacion", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Shows its own overlay and result message. The Boolean it returns is True on both branches,
    ''' so success or failure reaches the user only through the message box.
    ''' </summary>
    Private Async Function ActualizandoProductoAñoAnterior() As Task(Of Boolean)
        Dim respuestaActualizacion As ApiResponse
        PeldenixCargando.SetCargando(Me, "Actualizando Productos...")
        respuestaActualizacion = Await Task.Run(Function() BelneLio.ApiGeneral.ProductoActualizaAñoAnterior)
        PeldenixCargando.RemoveCargando(Me)
        If respuestaActualizacion.Resultado = ApiEstado.OK Then
            PeldenixMensaje.Mostrar("Productos anteriores Actualizados correctamente.", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
        Else
            PeldenixMensaje.Mostrar(respuestaActualizacion.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    ''' <summary>
    ''' RevisarPlandeCuentas returns a tuple whose second item is a DataTable of problems found. A
    ''' successful call with zero rows means a clean chart of accounts, and any rows are listed in a
    ''' popup.
    ''' </summary>
    Private Async Sub btnVerificarCuentas_Click(sender As Object, e As RoutedEventArgs)
        Dim resp As MessageBoxResult = PeldenixMensaje.Mostrar("Este proceso revisa todas la cuentas." & vbCrLf & "Esto puede demorar de uno a varios minutos dependiendo de la cantidad de cuentas.", "Confirmacion de Proceso", MessageBoxButton.OKCancel, MessageBoxImage.Question)
        If resp = MessageBoxResult.OK Then
            PeldenixCargando.SetCargando(Me, "Revisando Cuentas...")
            Dim result = Await Task.Run(Function() ElreNor.ApiContabilidad.RevisarPlandeCuentas())
            PeldenixCargando.RemoveCargando(Me)
            If result.Item1.Resultado = ApiEstado.OK Then
                If result.Item2.Rows.Count > 0 Then
                    PeldenixVentana.Mostrar(New frmPopUpRevisaCuentas With {.listaCuentas = result.Item2}, "Revision de Cuentas", Me, 450, 800, False, False, 0, SizeToContent.Manual, 0, 0, 0)
                Else
                    PeldenixMensaje.Mostrar("No se encontraron errores en el plan de cuentas", "Mensaje")
                End If

            Else
                PeldenixMensaje.Mostrar(result.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
    End Sub

    Private Async Sub BtnRevisarTerceros_Click(sender As Object, e As RoutedEventArgs)
        Dim resp As MessageBoxResult = PeldenixMensaje.Mostrar("Este proceso revisa todos terceros y saca lo que no tienen Relaciones." & vbCrLf & "Esto puede demorar de uno a varios minutos dependiendo de la cantidad de Terceros.", "Confirmacion de Proceso", MessageBoxButton.OKCancel, MessageBoxImage.Question)
        If resp = MessageBoxResult.OK Then
            PeldenixCargando.SetCargando(Me, "Cargando Terceros sin movimientos...")
            ' The argument 0 is passed as given. The second tuple item is read as a List of
            ' Cliente.
            Dim result = Await Task.Run(Function() BelneLio.ApiGeneral.GetTercerosSinMovimiento(0))
            PeldenixCargando.RemoveCargando(Me)
            If result.Item1.Resultado = ApiEstado.OK Then
                Dim listaTerceros As List(Of Cliente) = result.Item2
                ' An empty list is reported as an informational message and no popup is opened. A
                ' non-empty list is handed to frmPopUpTercerosSinMovimiento for display.
                If listaTerceros.Count > 0 Then
                    PeldenixVentana.Mostrar(New frmPopUpTercerosSinMovimiento With {.listaClientesSinRelacion = listaTerceros}, "Terceros sin movimientos", Me, 0, 0, False, False, 0, SizeToContent.Manual, 50, 0, 0)
                Else
                    PeldenixMensaje.Mostrar("No existen Terceros sin movimientos en la empresa", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
                End If
            Else
                PeldenixMensaje.Mostrar(result.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the same email-and-code gate as btnProductoActualizaAñoAnterior_Click, including the
    ''' same subject text, and then repairs voucher sequences instead of updating products.
    ''' </summary>
    Private Async Sub BtnReparaSecuencialComp_Click(sender As Object, e As RoutedEventArgs)
        Dim miCodigoValidacion As Integer
        Dim response As ApiResponse
        Dim ventanahija
        Dim resp As MessageBoxResult = PeldenixMensaje.Mostrar("Este proceso revisa todos los secuenciales de los comprobantes que esten mal en el Año Actual, No se tendran en cuenta Comprobantes que no tengan movimientos en el año actual.", "Confirmacion de Proceso", MessageBoxButton.OKCancel, MessageBoxImage.Question)
        If resp = MessageBoxResult.OK Then
            miCodigoValidacion = Helpers.GenerarCodigo()
            PeldenixCargando.SetCargando(Me, "Enviando codigo de verificacion...")
            ' The code is sent before any repair work starts. A failed send shows the response
            ' detail and stops the handler.
            response = Await Helpers.EnviarCorreoCodigo(miCodigoValidacion, $"Actualizar Productos Año Anterior: Empresa {Parametros.EmpresaIngreso.Codigo}")
            PeldenixCargando.RemoveCargando(Me)
            If response.Resultado = ApiEstado.OK Then
                ventanahija = PeldenixVentana.Mostrar(New frmCodigoVerificacion With {.CodigoVerificacionValida = miCodigoValidacion}, "Codigo Verficiacion", Me, 0, 0, False, False, 0, SizeToContent.Manual, 0, 0, 0)
                ' As in the product update, Nothing shows an error, while a value that does not
                ' match the code silently skips the repair.
                If IsNothing(ventanahija) = False Then
                    If ventanahija.ToString() = miCodigoValidacion Then
                        PeldenixCargando.SetCargando(Me, "Reparando Secuenciaes...")
                        Dim result = Await Task.Run(Function() ElreNor.ApiContabilidad.RepararSecuencialesComprobantes())
                        PeldenixCargando.RemoveCargando(Me)
                        If result.Resultado = ApiEstado.OK Then
                            ' On success the backend's own DetalleTexto is shown rather than a
                            ' fixed text, so the message can report what the repair did.
                            PeldenixMensaje.Mostrar(result.DetalleTexto, "Información", MessageBoxButton.OK, MessageBoxImage.Information)
                        Else
                            PeldenixMensaje.Mostrar(result.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                        End If
                    End If
                Else
                    PeldenixMensaje.Mostrar("No fue posible validar el codigo", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            Else
                PeldenixMensaje.Mostrar(response.DetalleTexto, "Error al enviar el codigo de verificacion", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
    End Sub

    ''' <summary>
    ''' ValidarCampos(False) covers the incremental case. The confirmation says only tables whose
    ''' versions were modified are updated.
    ''' </summary>
    Private Async Sub BtnActualizarCampos_Click(sender As Object, e As RoutedEventArgs)
        Dim resp As MessageBoxResult = PeldenixMensaje.Mostrar("Este proceso solo actualizará las versiones de las Tablas que hayan sido modificadas." & vbCrLf & "Esto puede demorar de uno a varios minutos dependiendo de la velocidad del servidor.", "Confirmacion de Proceso", MessageBoxButton.OKCancel, MessageBoxImage.Question)
        If resp = MessageBoxResult.OK Then
            PeldenixCargando.SetCargando(Me, "Actualizando Campos Base Datos...")
            Dim result As ApiResponse = Await Task.Run(Function() BelneLio.ApiGeneral.ValidarCampos(False))
            PeldenixCargando.RemoveCargando(Me)
            If result.Resultado = ApiEstado.OK Then
                PeldenixMensaje.Mostrar("Campos actualizados correctamente", "Validacion Campos")
            Else
                PeldenixMensaje.Mostrar(result.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                ' After a failure, the error text is shown first and then the table-version popup
                ' opens with mostrarTablasError set, so the failing tables can be inspected.
                PeldenixVentana.Mostrar(New frmPopUpVersionTablas With {.mostrarTablasError = True}, "Version de Tablas", Me, 600, 900, False, False, 0, SizeToContent.Manual, 0, 0, 0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow as BtnActualizarCampos_Click, but with ValidarCampos(True). The confirmation says
    ''' this run deletes the table version records and recreates the foreign keys.
    ''' </summary>
    Private Async Sub BtnRevalidarCampos_Click(sender As Object, e As RoutedEventArgs)
        Dim resp As MessageBoxResult = PeldenixMensaje.Mostrar("Este proceso borrara los registros de versiones de las tablas y recreara las foraneas de las tablas." & vbCrLf & "Esto puede demorar de uno a varios minutos dependiendo de la velocidad del servidor.", "Confirmacion de Proceso", MessageBoxButton.OKCancel, MessageBoxImage.Question)
        If resp = MessageBoxResult.OK Then
            PeldenixCargando.SetCargando(Me, "Re-Validando Campos Base Datos...")
            Dim result As ApiResponse = Await Task.Run(Function() BelneLio.ApiGeneral.ValidarCampos(True))
            PeldenixCargando.RemoveCargando(Me)
            If result.Resultado = ApiEstado.OK Then
                PeldenixMensaje.Mostrar("Campos actualizados correctamente", "Validacion Campos")
            Else
                PeldenixMensaje.Mostrar(result.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                PeldenixVentana.Mostrar(New frmPopUpVersionTablas With {.mostrarTablasError = True}, "Version de Tablas", Me, 600, 900, False, False, 0, SizeToContent.Manual, 0, 0, 0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The re-synchronisation of locally stored tables is carried out by calling
    ''' PeldenixModulo.BorrarDatosTabla on a worker thread. Its ApiResponse alone decides which
    ''' message is shown.
    ''' </summary>
    Private Async Sub btnSincronizarDatosLocal_Click(sender As Object, e As RoutedEventArgs)
        Dim resp As MessageBoxResult = PeldenixMensaje.Mostrar("Este Proceso volvera a sincronizar las tablas  que se guardaron en local", "Mensaje", MessageBoxButton.OKCancel, MessageBoxImage.Question)
        If resp = MessageBoxResult.OK Then
            PeldenixCargando.SetCargando(Me, "Re-Sincronizando Datos Locales...")
            Dim result As ApiResponse = Await Task.Run(Function() PeldenixModulo.BorrarDatosTabla())
            PeldenixCargando.RemoveCargando(Me)
            If result.Resultado = ApiEstado.OK Then
                PeldenixMensaje.Mostrar("Proceso Finalizado", "Datos Locales", MessageBoxButton.OK)
            Else
                PeldenixMensaje.Mostrar(result.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
    End Sub

End Class
