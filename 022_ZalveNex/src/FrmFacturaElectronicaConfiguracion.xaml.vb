' Code-behind for a WPF screen that loads, edits and saves the electronic invoicing configuration
' of the current company. On load, the record is fetched off the UI thread and either shown or
' replaced by defaults, and the window closes if the fetch fails. On save, the controls are
' written back into the same object and it is sent to the API. The ConfiguracionFacturaActual
' field is the state shared between loading and saving.
Imports System.ComponentModel
Imports ZalvaBex
Imports AlbeNor

Public Class frmFacturaElectronicaConfiguracion
    ''' <summary>
    ''' Holds the record being edited. After loading it is the API's instance, so properties without
    ''' a control keep their loaded values when saved.
    ''' </summary>
    Dim ConfiguracionFacturaActual As New FacturaElectronica

    Private Sub CargarImagenesFormulario()
        imgDian.Source = New Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Menus/DianLogo.png", UriKind.Relative))
        imgTufactura.Source = New Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Menus/TuFacturaLogo.png", UriKind.Relative))
    End Sub

    Private Sub SetConfiguracion(config As FacturaElectronica)
        chbHabilitada.IsChecked = config.Habilitada
        dtpFecha.ValordelControl = config.FechaHabilitacion
        txbTiempo.ValordelControl = config.TiempoServicio
        txbUsuario.ValordelControl = config.Usuario
        txbContraseña.ValordelControl = config.Password
        txbSuscriptor.ValordelControl = config.Suscriptor
        ' The control expects a numeric index, so the boolean becomes 1 for True and 0 for False.
        cbxAmbiente.ValordelControl = If(config.Ambiente, 1, 0)
        cbxAmbienteNomina.ValordelControl = config.AmbienteNomina
        txbEmpleadorId.ValordelControl = config.EmpleadorId
    End Sub

    Private Function GetConfiguracion() As FacturaElectronica
        ' Stamps the logged-in company code, so a save creates or updates that company's record
        ' even when the loaded record had NumEmpresa 0.
        ConfiguracionFacturaActual.NumEmpresa = Parametros.EmpresaIngreso.Codigo
        ' Reading .Value assumes the checkbox never reaches the indeterminate state, because
        ' .Value on a Nothing nullable throws.
        ConfiguracionFacturaActual.Habilitada = chbHabilitada.IsChecked.Value

        ConfiguracionFacturaActual.FechaHabilitacion = dtpFecha.ValordelControl
        ConfiguracionFacturaActual.TiempoServicio = txbTiempo.ValordelControl
        ConfiguracionFacturaActual.Usuario = txbUsuario.ValordelControl
        ConfiguracionFacturaActual.Password = txbContraseña.ValordelControl
        ConfiguracionFacturaActual.Suscriptor = txbSuscriptor.ValordelControl
        ConfiguracionFacturaActual.Ambiente = cbxAmbiente.ValordelControl
        ConfiguracionFacturaActual.AmbienteNomina = cbxAmbienteNomina.ValordelControl
        ConfiguracionFacturaActual.EmpleadorId = txbEmpleadorId.ValordelControl

        Return ConfiguracionFacturaActual
    End Function

    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        CargarImagenesFormulario()
        PeldenixCargando.SetCargando(Me, "Cargando...")
        ' The loading overlay is removed before any close, so it does not stay up on a window that
        ' is going away.
        Dim cargado = Await CargarConfiguracion()
        PeldenixCargando.RemoveCargando(Me)
        If Not cargado Then PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Async Function CargarConfiguracion() As Task(Of Boolean)
        Try
            ' Runs the API call on a worker thread so the UI stays responsive while the overlay is
            ' shown.
            Dim resultado = Await Task.Run(Function()
                                               Return ApiFacturacion.GetConfiguracionFacturaElectronica(Parametros.EmpresaIngreso.Codigo)
                                           End Function)

            If resultado.Item1.Resultado = VelraRo.ApiEstado.OK Then
                ConfiguracionFacturaActual = resultado.Item2
                ' NumEmpresa > 0 marks an existing stored record. With 0 nothing is stored yet, so
                ' only a few default control values are filled and the other controls keep their
                ' initial state.
                If ConfiguracionFacturaActual.NumEmpresa > 0 Then
                    SetConfiguracion(ConfiguracionFacturaActual)
                Else
                    txbTiempo.ValordelControl = "7200"
                    txbUsuario.ValordelControl = "900000000"
                    txbContraseña.ValordelControl = "<PASSWORD>"
                End If
            Else
                PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto, "Error consultando Configuración de Factura Electronica", MessageBoxButton.OK, MessageBoxImage.Error)
                Return False
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Error consultando Configuración de Factura Electronica", MessageBoxButton.OK, MessageBoxImage.Error)
            Return False
        End Try

        Return True
    End Function

    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        ' The controls are read here on the UI thread, before Task.Run, because WPF controls
        ' cannot be touched from the worker thread.
        Dim config = GetConfiguracion()

        PeldenixCargando.SetCargando(Me, "Guardando...")

        Try
            Dim response = Await Task.Run(Function()
                                              Return ApiFacturacion.GuardarConfiguracionFacturaElectronica(config)
                                          End Function)

            ' There is no Finally block, so the overlay is removed separately on the success path
            ' and in the Catch block.
            PeldenixCargando.RemoveCargando(Me)

            If response.Item1.Resultado = VelraRo.ApiEstado.OK Then
                PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
            Else
                PeldenixMensaje.Mostrar(response.Item1.DetalleTexto, "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Catch ex As Exception
            PeldenixCargando.RemoveCargando(Me)
            PeldenixMensaje.Mostrar(ex.Message, "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub
End Class
