' Edits a client's address, email, neighbourhood and mobile number and saves the record through
' the API. SetCliente copies TerceroActual into the input controls when the control loads, and
' GetCliente writes the edited values back into that same object and fills blank fields with
' defaults. The Save handler runs the save and then the client-list reload on background tasks,
' showing a loading overlay during each. When the save succeeds, it replaces the shared
' ApiGeneral.ListaTerceros and notifies observers.
Imports System.Windows
Imports VelraRo
Imports ZalvaBex
Imports BelneLio
Imports AlbeNor


Partial Public Class frmActualizaTerceroElectronico
    Public Property TerceroActual As BelneLio.Cliente
    Dim cargoForm As Boolean

    ''' <summary>
    ''' Fields are filled only when TerceroActual was assigned before the control is shown.
    ''' </summary>
    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm = True Then
            If Not IsNothing(TerceroActual) Then
                SetCliente(TerceroActual)
            End If
        End If
    End Sub


    ''' <summary>
    ''' The edits are written into TerceroActual itself, so TerceroActual must be set, and the
    ''' returned object is that same instance.
    ''' </summary>
    Private Function GetCliente() As Cliente
        TerceroActual.Direccion = CStr(txbDireccion.ValordelControl)
        TerceroActual.Email = CStr(txbEmail.ValordelControl)
        TerceroActual.Barrio = CStr(txbBarrio.ValordelControl)
        TerceroActual.NumeroCelular = CStr(txbNumeroCelular.ValordelControl)

        ' Blank or whitespace values get fixed defaults so the saved record always carries them;
        ' existing values are left unchanged.
        If String.IsNullOrWhiteSpace(TerceroActual.Genero) Then
            TerceroActual.Genero = "I"
        End If

        If String.IsNullOrWhiteSpace(TerceroActual.Municipio) Then
            TerceroActual.Municipio = "18001"
        End If

        If String.IsNullOrWhiteSpace(TerceroActual.CodigoPostal) Then
            TerceroActual.CodigoPostal = "18001"
        End If
        Return TerceroActual
    End Function

    Private Sub SetCliente(tercero As Cliente)
        ' Only the reference is kept, so GetCliente later modifies the caller's object.
        TerceroActual = tercero

        lbNombreTercero.Text = TerceroActual.NombreTercero
        txbDireccion.ValordelControl = TerceroActual.Direccion
        txbEmail.ValordelControl = TerceroActual.Email
        txbBarrio.ValordelControl = TerceroActual.Barrio
        txbNumeroCelular.ValordelControl = TerceroActual.NumeroCelular
        txbDireccion.Enfocar()
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(False, Me)
    End Sub


    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)

        Dim newTercero = GetCliente()
        If Not IsNothing(newTercero) Then
            PeldenixCargando.SetCargando(Me, "Guardando Datos...")

            ' The overlay is removed before the result is checked, so both branches run without
            ' it.
            Dim ReponseGestion = Await Task.Run(Function() ApiGeneral.GuardarCliente(newTercero))
            PeldenixCargando.RemoveCargando(Me)

            If ReponseGestion.Resultado = ApiEstado.OK Then
                ' The list is emptied during the reload, and the old one is kept so it can be
                ' restored if the reload returns Nothing or no items.
                Dim listaAnterior = ApiGeneral.ListaTerceros
                ApiGeneral.ListaTerceros = New List(Of Cliente)
                PeldenixCargando.SetCargando(Me, "Cargando Terceros...")
                Dim respuestaTerceros = Await Task.Run(Function() ApiGeneral.GetTercero(0L, Nothing, Nothing))
                If IsNothing(respuestaTerceros.Item2) OrElse respuestaTerceros.Item2.Count = 0 Then
                    ApiGeneral.ListaTerceros = listaAnterior
                    PeldenixCargando.RemoveCargando(Me)
                    PeldenixMensaje.Mostrar("Tercero guardado, pero no se pudo recargar el listado de terceros", "ERROR",
                        MessageBoxButton.OK, MessageBoxImage.Error)
                    ' The window still closes with True because the save itself succeeded.
                    PeldenixVentana.Cerrar(True, Me)
                    Return
                End If
                ApiGeneral.ListaTerceros = respuestaTerceros.Item2

                ' Observers are notified only after the new list is in place.
                Observable.Notify(TiposEventosObservables.ActualizarTerceros)
                PeldenixCargando.RemoveCargando(Me)
                PeldenixMensaje.Mostrar("Tercero Actualizado correctamente", "OK")
                PeldenixVentana.Cerrar(True, Me)
            Else
                ' On a failed save the window stays open with the edits kept.
                PeldenixMensaje.Mostrar(ReponseGestion.DetalleTexto(), "ERROR",
                    MessageBoxButton.OK, MessageBoxImage.Error)
            End If

        End If
    End Sub
End Class
