' Saves the third-party form and enrolls a fingerprint for the current third party. The save click
' checks the form result and runs the save on a worker thread. It then reloads both cached
' third-party lists, notifying observers after each reload, and resets the form. The fingerprint
' click opens an enrollment window and sends the view it captured, encoded in base 64. SetCliente
' loads a record into the form and shows load errors in a message.
Imports System.Windows
Imports System.Windows.Controls
Imports DevExpress.Mvvm.Native
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports BelneLio
Imports SolvoTra
Imports MelnoLia
Imports AlbeNor.PeldenixComboBox

Partial Public Class frmTerceroReg
    Inherits UserControl
    Implements IObserver, IFormularioDinamico

#Region "EVENTOS DE FORMULARIO"
    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Dim Cliente = GetCliente()

        ' A null result from GetCliente aborts. Existing records (Codigo above zero) also need
        ' transaction permission 2091, while new ones (Codigo zero or less) skip that check.
        If IsNothing(Cliente) OrElse (Cliente.Codigo > 0 AndAlso Not PermisoSistema.TransaccionAutorizada(2091, True)) Then Exit Sub

        PeldenixCargando.SetCargando(Me, "Guardando Datos...")
        ' The overlay is removed before the result is checked, so it clears on failure as well as
        ' on success.
        Dim Respuesta = Await Task.Run(Function() EditarTercero(Cliente))
        PeldenixCargando.RemoveCargando(Me)

        If Respuesta.Resultado = ApiEstado.OK Then
            PeldenixCargando.SetCargando(Me, "Cargando Terceros...")

            ' Each cached list is emptied before its reload, and its observers are notified only
            ' after that reload completes.
            ApiGeneral.ListaTerceros = New List(Of Cliente)
            Await CargarTerceros()

            Observable.Notify(TiposEventosObservables.ActualizarTerceros)

            ApiGeneral.ListaTercerosEstab = New List(Of ClientesEstabConsulta)
            Await Task.Run(Function() ApiGeneral.GetTercerosConEstabBD)
            Observable.Notify(TiposEventosObservables.ActualizarTercerosConEstab)
            PeldenixCargando.RemoveCargando(Me)

            PeldenixMensaje.Mostrar("Tercero guardado correctamente", "OK")
            Me.LimpiarFormulario()
            Me.CargarDatosBasicos()
            ' When the form was opened for a given third party (DocumentoTercero above zero), its
            ' window closes after a successful save.
            If Me.DocumentoTercero > 0 Then PeldenixVentana.Cerrar(Nothing, Me)
        Else
            PeldenixMensaje.Mostrar(Respuesta.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            ' Focus goes back to the identification-type field for whichever person type, natural
            ' or juridical, is selected.
            If rbnNatural.IsChecked = True Then txbTipoIdentificacion.Enfocar() Else txbTipoIdentificacionJuridica.Enfocar()
        End If
    End Sub

    Private Async Sub BtnHuella_Click(sender As Object, e As RoutedEventArgs)
        Dim frmHuella = PeldenixVentana.Mostrar(New frmHuella, "Crear identificador de Huella", Me, 0, 0, False, False, 0, SizeToContent.Manual, 0, 0, 0)

        ' A null result from the window stops here, so nothing is sent.
        If IsNothing(frmHuella) Then Exit Sub

        Dim Respuesta = Await Task.Run(Function() GuardarHuellaTercero(frmHuella.Huella.VerificationView))
        If Respuesta.Resultado = ApiEstado.OK Then
            PeldenixMensaje.Mostrar("Huella guardada correctamente.", "OK", MessageBoxButton.OK, MessageBoxImage.Information)
        Else
            PeldenixMensaje.Mostrar(Respuesta.DetalleTexto, "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

#End Region

#Region "FUNCIONES PRIVADAS"
    ''' <summary>Saves the edited third party: SetCliente stores new and existing ones alike.</summary>
    Private Function EditarTercero(Cliente As Cliente) As ApiResponse
        Return ApiGeneral.GuardarCliente(Cliente)
    End Function

    ''' <summary>Stores the enrolled fingerprint template (XML) of the current third party, in base 64 as the server keeps it.</summary>
    Private Function GuardarHuellaTercero(huella As String) As ApiResponse
        ' The text is turned into ASCII bytes and then into base 64, so "AB" is sent as "QUI=".
        Return Seguridad.Seguridad.GuardarHuellaTercero(TerceroActual.Identificacion, Convert.ToBase64String(Text.Encoding.ASCII.GetBytes(huella)))
    End Function

    Private Async Sub SetCliente(Cliente As Cliente)
        Try
            ' Exceptions are caught here because an Async Sub cannot pass them to its caller.
            Await SetClienteDatos(Cliente)
        Catch ex As Exception
            PeldenixMensaje.Mostrar("No fue posible cargar la información del tercero." & vbCrLf & ex.Message, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

#End Region
End Class
